' Stand-in for the GrapeCity ElTabelle MultiRowSheet grid, written for LP2545 from its callers.
Namespace GrapeCity.Win.ElTabelle

    ''' <summary>
    ''' A read-mostly grid of multi-line records: the template's heading lines on top, then one
    ''' block of the template's record lines per row (MRow). Values are kept per row by cell key
    ''' (a cell without key by its position). Check-box cells toggle 0/1 on a click.
    ''' </summary>
    Public Class MultiRowSheet
        Inherits UserControl
        Implements ISupportInitialize

        Private mTemplate As New Template()
        Private mData As TemplateData
        Private ReadOnly mRows As New List(Of Dictionary(Of String, SheetCell))
        Private ReadOnly mVBar As New VScrollBar()
        Private ReadOnly mHBar As New HScrollBar()
        Private mFreezeColumns As Integer
        Private mFreezeLine As New GridLine(SystemColors.ControlDarkDark)
        Private mScrollBars As ScrollBars = ScrollBars.Both
        Private mCurRow As Integer
        Private mCurCol As Integer

        Public ReadOnly Property ColumnHeaders As New SheetColumnHeaders()
        Public ReadOnly Property RowHeaders As New SheetRowHeaders()
        Public ReadOnly Property RowFooters As New SheetRowFooters()
        Public ReadOnly Property Shortcuts As New SheetShortcuts()
        ''' <summary>While True, using row MaxMRows through Item appends that row.</summary>
        Public Property AllowUserToAddMRows As Boolean

        Public Sub New()
            DoubleBuffered = True
            BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
            mVBar.Visible = False
            mHBar.Visible = False
            mVBar.TabStop = False
            mHBar.TabStop = False
            AddHandler mVBar.ValueChanged, AddressOf Bar_ValueChanged
            AddHandler mHBar.ValueChanged, AddressOf Bar_ValueChanged
            Controls.Add(mVBar)
            Controls.Add(mHBar)
        End Sub

        Public Property Template As Template
            Get
                Return mTemplate
            End Get
            Set(value As Template)
                mTemplate = value
                LayoutGrid()
            End Set
        End Property

        ''' <summary>The template as the resources hold it; setting it replaces Template.</summary>
        Public Property Data As TemplateData
            Get
                Return mData
            End Get
            Set(value As TemplateData)
                mData = value
                Template = If(value Is Nothing, New Template(), value.CreateTemplate())
            End Set
        End Property

        ''' <summary>The cell of the given row (from 0) with the given template key.</summary>
        Default Public ReadOnly Property Item(row As Integer, key As String) As SheetCell
            Get
                If row = mRows.Count AndAlso AllowUserToAddMRows Then MaxMRows = row + 1
                If mTemplate.Cells.Find(key) Is Nothing Then Throw New ArgumentException("No template cell has the key " & key & ".")
                Return GetCell(row, key)
            End Get
        End Property

        Public Property MaxMRows As Integer
            Get
                Return mRows.Count
            End Get
            Set(value As Integer)
                While mRows.Count < value
                    mRows.Add(New Dictionary(Of String, SheetCell))
                End While
                While mRows.Count > value
                    mRows.RemoveAt(mRows.Count - 1)
                End While
                LayoutGrid()
            End Set
        End Property

        ''' <summary>Number of template columns from the left that do not scroll sideways.</summary>
        Public Property FreezeColumns As Integer
            Get
                Return mFreezeColumns
            End Get
            Set(value As Integer)
                mFreezeColumns = value
                LayoutGrid()
            End Set
        End Property

        Public Property FreezeLine As GridLine
            Get
                Return mFreezeLine
            End Get
            Set(value As GridLine)
                mFreezeLine = value
                Invalidate()
            End Set
        End Property

        ''' <summary>Which scroll bars may appear (each only when needed).</summary>
        Public Property ScrollBars As ScrollBars
            Get
                Return mScrollBars
            End Get
            Set(value As ScrollBars)
                mScrollBars = value
                LayoutGrid()
            End Set
        End Property

        ''' <summary>Empties every cell of every row; the rows stay.</summary>
        Public Sub Clear()
            For Each row As Dictionary(Of String, SheetCell) In mRows
                row.Clear()
            Next
            Invalidate()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
            LayoutGrid()
        End Sub

        ' ---- storage -------------------------------------------------------------------------

        Private Function GetCell(row As Integer, storeKey As String) As SheetCell
            Dim cell As SheetCell = Nothing
            If Not mRows(row).TryGetValue(storeKey, cell) Then
                cell = New SheetCell(Me)
                mRows(row).Add(storeKey, cell)
            End If
            Return cell
        End Function

        Private Shared Function StoreKey(tc As TemplateCell, column As Integer, line As Integer) As String
            If tc.Key <> "" Then Return tc.Key
            Return "#" & column & "," & line
        End Function

        ' ---- geometry ------------------------------------------------------------------------

        Private Shared Function Total(list As List(Of Integer), count As Integer) As Integer
            Dim sum As Integer = 0
            For i As Integer = 0 To count - 1
                sum += list(i)
            Next
            Return sum
        End Function

        Private Function HeaderHeight() As Integer
            Return Total(mTemplate.ColumnHeaders.Heights, mTemplate.ColumnHeaders.Heights.Count)
        End Function

        Private Function RecordHeight() As Integer
            Return Math.Max(1, Total(mTemplate.Cells.Heights, mTemplate.Cells.Heights.Count))
        End Function

        Private Function FrozenCount() As Integer
            Return Math.Min(mFreezeColumns, mTemplate.MaxColumns)
        End Function

        Private Function FrozenWidth() As Integer
            Return Total(mTemplate.Widths, FrozenCount())
        End Function

        Private Function ColumnLeft(column As Integer) As Integer
            Dim x As Integer = Total(mTemplate.Widths, column)
            If column >= FrozenCount() Then x -= mHBar.Value
            Return x
        End Function

        Private Function RangeBounds(part As TemplateCells, range As TRange, top As Integer) As Rectangle
            Dim x As Integer = ColumnLeft(range.Left)
            Dim y As Integer = top + Total(part.Heights, range.Top)
            Return New Rectangle(x, y, ColumnLeft(range.Right) + mTemplate.Widths(range.Right) - x,
                                 top + Total(part.Heights, range.Bottom + 1) - y)
        End Function

        Private Function ViewWidth() As Integer
            Return ClientSize.Width - If(mVBar.Visible, mVBar.Width, 0)
        End Function

        Private Function ViewHeight() As Integer
            Return ClientSize.Height - If(mHBar.Visible, mHBar.Height, 0)
        End Function

        Private Sub LayoutGrid()
            Dim w As Integer = ClientSize.Width
            Dim h As Integer = ClientSize.Height
            Dim allowV As Boolean = mScrollBars = ScrollBars.Vertical OrElse mScrollBars = ScrollBars.Both
            Dim allowH As Boolean = mScrollBars = ScrollBars.Horizontal OrElse mScrollBars = ScrollBars.Both
            Dim scrollWidth As Integer = Total(mTemplate.Widths, mTemplate.MaxColumns) - FrozenWidth()
            Dim needV As Boolean = False
            Dim needH As Boolean = False
            For pass As Integer = 1 To 2
                needH = allowH AndAlso scrollWidth > w - If(needV, mVBar.Width, 0) - FrozenWidth()
                needV = allowV AndAlso mRows.Count * RecordHeight() > h - If(needH, mHBar.Height, 0) - HeaderHeight()
            Next

            Dim pageRows As Integer = Math.Max(1, (h - If(needH, mHBar.Height, 0) - HeaderHeight()) \ RecordHeight())
            mVBar.SetBounds(w - mVBar.Width, 0, mVBar.Width, h - If(needH, mHBar.Height, 0))
            mVBar.Maximum = Math.Max(0, mRows.Count - 1)
            mVBar.LargeChange = pageRows
            mVBar.Value = If(needV, Math.Min(mVBar.Value, Math.Max(0, mRows.Count - pageRows)), 0)
            mVBar.Visible = needV

            Dim pageWidth As Integer = Math.Max(1, w - If(needV, mVBar.Width, 0) - FrozenWidth())
            mHBar.SetBounds(0, h - mHBar.Height, w - If(needV, mVBar.Width, 0), mHBar.Height)
            mHBar.Maximum = Math.Max(0, scrollWidth - 1)
            mHBar.LargeChange = pageWidth
            mHBar.SmallChange = 20
            mHBar.Value = If(needH, Math.Min(mHBar.Value, Math.Max(0, scrollWidth - pageWidth)), 0)
            mHBar.Visible = needH
            Invalidate()
        End Sub

        Private Sub Bar_ValueChanged(sender As Object, e As EventArgs)
            Invalidate()
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            LayoutGrid()
        End Sub

        ' ---- drawing -------------------------------------------------------------------------

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim g As Graphics = e.Graphics
            Dim fw As Integer = FrozenWidth()
            g.Clear(SystemColors.AppWorkspace)
            ' Scrolling columns first, clipped to the right of the frozen ones, then the frozen ones.
            g.SetClip(New Rectangle(fw, 0, Math.Max(0, ViewWidth() - fw), ViewHeight()))
            PaintColumns(g, FrozenCount(), mTemplate.MaxColumns - 1)
            g.SetClip(New Rectangle(0, 0, Math.Min(fw, ViewWidth()), ViewHeight()))
            PaintColumns(g, 0, FrozenCount() - 1)
            g.ResetClip()
            If fw > 0 AndAlso Not mFreezeLine.Color.IsEmpty Then
                Using p As New Pen(mFreezeLine.Color)
                    g.DrawLine(p, fw - 1, 0, fw - 1, ViewHeight())
                End Using
            End If
            If Focused AndAlso mCurRow < mRows.Count AndAlso mCurCol < mTemplate.MaxColumns AndAlso mCurRow >= mVBar.Value Then
                Dim top As Integer = HeaderHeight() + (mCurRow - mVBar.Value) * RecordHeight()
                If mCurCol >= FrozenCount() Then g.SetClip(New Rectangle(fw, 0, Math.Max(0, ViewWidth() - fw), ViewHeight()))
                Using p As New Pen(SystemColors.Highlight, 2)
                    g.DrawRectangle(p, ColumnLeft(mCurCol) + 1, top + 1, mTemplate.Widths(mCurCol) - 2, RecordHeight() - 2)
                End Using
                g.ResetClip()
            End If
        End Sub

        Private Sub PaintColumns(g As Graphics, firstColumn As Integer, lastColumn As Integer)
            Dim heads As TemplateCells = mTemplate.ColumnHeaders
            Dim cells As TemplateCells = mTemplate.Cells
            For c As Integer = firstColumn To lastColumn
                For r As Integer = 0 To heads.Heights.Count - 1
                    Dim range As TRange = heads.MergeAt(c, r)
                    If range.Left = c AndAlso range.Top = r Then
                        Dim tc As TemplateCell = heads(c, r)
                        PaintCell(g, RangeBounds(heads, range, 0), tc, tc.Caption, Color.Empty, True)
                    End If
                Next
            Next
            For row As Integer = mVBar.Value To mRows.Count - 1
                Dim top As Integer = HeaderHeight() + (row - mVBar.Value) * RecordHeight()
                If top >= ViewHeight() Then Exit For
                For c As Integer = firstColumn To lastColumn
                    For r As Integer = 0 To cells.Heights.Count - 1
                        Dim range As TRange = cells.MergeAt(c, r)
                        If range.Left = c AndAlso range.Top = r Then
                            Dim tc As TemplateCell = cells(c, r)
                            Dim cell As SheetCell = Nothing
                            mRows(row).TryGetValue(StoreKey(tc, c, r), cell)
                            If cell Is Nothing Then
                                PaintCell(g, RangeBounds(cells, range, top), tc, Nothing, Color.Empty, False)
                            Else
                                PaintCell(g, RangeBounds(cells, range, top), tc, cell.Value, cell.BackColor, False)
                            End If
                        End If
                    Next
                Next
            Next
        End Sub

        Private Sub PaintCell(g As Graphics, bounds As Rectangle, tc As TemplateCell, value As Object, rowBackColor As Color, isHeader As Boolean)
            Dim back As Color = If(Not rowBackColor.IsEmpty, rowBackColor,
                                If(Not tc.BackColor.IsEmpty, tc.BackColor, If(isHeader, mTemplate.HeaderBackColor, SystemColors.Window)))
            Dim fore As Color = If(Not tc.Enabled, tc.DisabledForeColor,
                                If(Not tc.ForeColor.IsEmpty, tc.ForeColor, If(isHeader, mTemplate.HeaderForeColor, SystemColors.WindowText)))
            Using b As New SolidBrush(back)
                g.FillRectangle(b, bounds)
            End Using
            If TypeOf tc.Editor Is Editors.CheckBoxEditor Then
                Dim box As New Rectangle(bounds.X + (bounds.Width - 13) \ 2, bounds.Y + (bounds.Height - 13) \ 2, 13, 13)
                ControlPaint.DrawCheckBox(g, box, If(CInt(value) = 1, ButtonState.Checked, ButtonState.Normal) Or ButtonState.Flat)
            Else
                Dim text As String = ""
                If TypeOf value Is Decimal Then
                    text = CDec(value).ToString("#,0.##")
                ElseIf value IsNot Nothing Then
                    text = value.ToString()
                End If
                Using sf As New StringFormat(StringFormatFlags.NoWrap), b As New SolidBrush(fore)
                    sf.Alignment = If(tc.AlignHorizontal = AlignHorizontal.Right, StringAlignment.Far,
                                      If(tc.AlignHorizontal = AlignHorizontal.Center, StringAlignment.Center, StringAlignment.Near))
                    sf.LineAlignment = StringAlignment.Center
                    g.DrawString(text, If(tc.Font, Font), b, New RectangleF(bounds.X + 2, bounds.Y, bounds.Width - 4, bounds.Height), sf)
                End Using
            End If
            If tc.Border Is Nothing Then
                Using p As New Pen(SystemColors.ControlDark)
                    g.DrawLine(p, bounds.Right - 1, bounds.Top, bounds.Right - 1, bounds.Bottom - 1)
                    g.DrawLine(p, bounds.Left, bounds.Bottom - 1, bounds.Right - 1, bounds.Bottom - 1)
                End Using
            Else
                ' One pixel up and left, so that it covers the neighbours' lines instead of doubling them.
                Using p As New Pen(tc.Border.Color)
                    g.DrawRectangle(p, bounds.X - 1, bounds.Y - 1, bounds.Width, bounds.Height)
                End Using
            End If
        End Sub

        ' ---- mouse and keys ------------------------------------------------------------------

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Focus()
            Dim row, column, line As Integer
            If Not HitTest(e.Location, row, column, line) Then Return
            mCurRow = row
            mCurCol = column
            Dim range As TRange = mTemplate.Cells.MergeAt(column, line)
            Dim tc As TemplateCell = mTemplate.Cells(range.Left, range.Top)
            If TypeOf tc.Editor Is Editors.CheckBoxEditor AndAlso tc.Enabled Then
                Dim cell As SheetCell = GetCell(row, StoreKey(tc, range.Left, range.Top))
                cell.Value = If(CInt(cell.Value) = 1, 0, 1)
            End If
            Invalidate()
        End Sub

        Private Function HitTest(p As Point, ByRef row As Integer, ByRef column As Integer, ByRef line As Integer) As Boolean
            Dim y As Integer = p.Y - HeaderHeight()
            If y < 0 OrElse p.X >= ViewWidth() OrElse p.Y >= ViewHeight() Then Return False
            row = mVBar.Value + y \ RecordHeight()
            If row >= mRows.Count Then Return False
            y = y Mod RecordHeight()
            line = 0
            While line < mTemplate.Cells.Heights.Count - 1 AndAlso y >= Total(mTemplate.Cells.Heights, line + 1)
                line += 1
            End While
            For c As Integer = 0 To mTemplate.MaxColumns - 1
                Dim x As Integer = ColumnLeft(c)
                If p.X >= x AndAlso p.X < x + mTemplate.Widths(c) AndAlso (c < FrozenCount() OrElse p.X >= FrozenWidth()) Then
                    column = c
                    Return mTemplate.Cells.Heights.Count > 0
                End If
            Next
            Return False
        End Function

        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            If mVBar.Visible Then
                mVBar.Value = Math.Max(0, Math.Min(mVBar.Value - Math.Sign(e.Delta) * 3, mVBar.Maximum - mVBar.LargeChange + 1))
            End If
        End Sub

        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e)
            Invalidate()
        End Sub

        Protected Overrides Sub OnLostFocus(e As EventArgs)
            MyBase.OnLostFocus(e)
            Invalidate()
        End Sub

        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
            Dim actions() As MKeyAction = Nothing
            If Shortcuts.TryGet(keyData, actions) Then
                For Each a As MKeyAction In actions
                    DoAction(a)
                Next
                Return True
            End If
            Select Case keyData
                Case Keys.Tab
                    DoAction(MKeyAction.Tab)
                Case Keys.Right
                    DoAction(MKeyAction.Right)
                Case Keys.Left
                    MoveTo(mCurRow, mCurCol - 1)
                Case Keys.Up
                    MoveTo(mCurRow - 1, mCurCol)
                Case Keys.Down
                    MoveTo(mCurRow + 1, mCurCol)
                Case Else
                    Return MyBase.ProcessCmdKey(msg, keyData)
            End Select
            Return True
        End Function

        Private Sub DoAction(action As MKeyAction)
            If action = MKeyAction.Tab AndAlso mCurCol >= mTemplate.MaxColumns - 1 AndAlso mCurRow < mRows.Count - 1 Then
                MoveTo(mCurRow + 1, 0)
            Else
                MoveTo(mCurRow, mCurCol + 1)
            End If
        End Sub

        Private Sub MoveTo(row As Integer, column As Integer)
            mCurRow = Math.Max(0, Math.Min(row, mRows.Count - 1))
            mCurCol = Math.Max(0, Math.Min(column, mTemplate.MaxColumns - 1))
            ' Bring the current cell into view.
            If mVBar.Visible Then
                If mCurRow < mVBar.Value Then
                    mVBar.Value = mCurRow
                ElseIf mCurRow >= mVBar.Value + mVBar.LargeChange Then
                    mVBar.Value = mCurRow - mVBar.LargeChange + 1
                End If
            End If
            If mHBar.Visible AndAlso mCurCol >= FrozenCount() Then
                Dim x As Integer = Total(mTemplate.Widths, mCurCol) - FrozenWidth()
                If x < mHBar.Value Then
                    mHBar.Value = x
                ElseIf x + mTemplate.Widths(mCurCol) > mHBar.Value + mHBar.LargeChange Then
                    mHBar.Value = Math.Min(x + mTemplate.Widths(mCurCol) - mHBar.LargeChange, mHBar.Maximum - mHBar.LargeChange + 1)
                End If
            End If
            Invalidate()
        End Sub
    End Class

    ''' <summary>One cell of one row of a sheet.</summary>
    Public Class SheetCell
        Private ReadOnly mOwner As Control
        Private mValue As Object
        Private mBackColor As Color = Color.Empty

        Friend Sub New(owner As Control)
            mOwner = owner
        End Sub

        Public Property Value As Object
            Get
                Return mValue
            End Get
            Set(value As Object)
                mValue = value
                mOwner.Invalidate()
            End Set
        End Property

        ''' <summary>Back colour of this row's cell; Color.Empty takes the template's.</summary>
        Public Property BackColor As Color
            Get
                Return mBackColor
            End Get
            Set(value As Color)
                mBackColor = value
                mOwner.Invalidate()
            End Set
        End Property
    End Class

    ''' <summary>Sheet-wide heading settings (kept, not acted on).</summary>
    Public Class SheetColumnHeaders
        Public Property Highlight As Boolean = True
    End Class

    ''' <summary>Row-heading settings (kept, not acted on: the sheet draws no row headings).</summary>
    Public Class SheetRowHeaders
        Public Property AllowResize As DirectionMode
        Public Property MaxMHeaders As Integer
    End Class

    ''' <summary>Row-footer settings (kept, not acted on: the sheet draws no row footers).</summary>
    Public Class SheetRowFooters
        Public Property MaxMFooters As Integer
    End Class

    ''' <summary>Keys that run MKeyActions while the sheet has the focus.</summary>
    Public Class SheetShortcuts
        Private ReadOnly mKeys As New Dictionary(Of Keys, MKeyAction())

        Public Sub Add(key As Keys, actions As MKeyAction())
            mKeys(key) = actions
        End Sub

        Friend Function TryGet(key As Keys, ByRef actions As MKeyAction()) As Boolean
            Return mKeys.TryGetValue(key, actions)
        End Function
    End Class

End Namespace
