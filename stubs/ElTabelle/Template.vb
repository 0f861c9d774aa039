' Stand-in for the GrapeCity ElTabelle MultiRowSheet grid, written for LP2545 from its callers.
Namespace GrapeCity.Win.ElTabelle

    ''' <summary>
    ''' The layout of a sheet: column widths, the heading lines (ColumnHeaders) and the lines of
    ''' one record (Cells). Cells are addressed (column, line); both parts share the columns.
    ''' </summary>
    Public Class Template
        Friend ReadOnly Widths As New List(Of Integer)
        ' Colours that cells left at Color.Empty are drawn with.
        Friend HeaderBackColor As Color = SystemColors.Control
        Friend HeaderForeColor As Color = SystemColors.ControlText

        Public ReadOnly Property Cells As TemplateCells
        Public ReadOnly Property ColumnHeaders As TemplateCells

        Public Sub New()
            Cells = New TemplateCells(Me, False)
            ColumnHeaders = New TemplateCells(Me, True)
        End Sub

        Friend Property MaxColumns As Integer
            Get
                Return Widths.Count
            End Get
            Set(value As Integer)
                While Widths.Count < value
                    Widths.Add(64)
                    Cells.AddColumn()
                    ColumnHeaders.AddColumn()
                End While
                While Widths.Count > value
                    Widths.RemoveAt(Widths.Count - 1)
                    Cells.RemoveColumn()
                    ColumnHeaders.RemoveColumn()
                End While
            End Set
        End Property
    End Class

    ''' <summary>The heading or record part of a template: a grid of cells with merges.</summary>
    Public Class TemplateCells
        Private ReadOnly mTemplate As Template
        Private ReadOnly mIsHeader As Boolean
        Private ReadOnly mColumns As New List(Of List(Of TemplateCell))
        Friend ReadOnly Heights As New List(Of Integer)
        Friend ReadOnly Merges As New List(Of TRange)

        Friend Sub New(template As Template, isHeader As Boolean)
            mTemplate = template
            mIsHeader = isHeader
        End Sub

        Default Public ReadOnly Property Item(column As Integer, row As Integer) As TemplateCell
            Get
                Return mColumns(column)(row)
            End Get
        End Property

        Default Public ReadOnly Property Item(column1 As Integer, row1 As Integer, column2 As Integer, row2 As Integer) As TemplateCellRange
            Get
                Dim list As New List(Of TemplateCell)
                For c As Integer = column1 To column2
                    For r As Integer = row1 To row2
                        list.Add(mColumns(c)(r))
                    Next
                Next
                Return New TemplateCellRange(list)
            End Get
        End Property

        ''' <summary>The number of columns of the whole template.</summary>
        Public Property MaxColumns As Integer
            Get
                Return mTemplate.MaxColumns
            End Get
            Set(value As Integer)
                mTemplate.MaxColumns = value
            End Set
        End Property

        ''' <summary>Sets the height of a line, adding lines up to it.</summary>
        Public Sub SetRowHeight(row As Integer, height As Integer)
            While Heights.Count <= row
                Heights.Add(20)
                For Each col As List(Of TemplateCell) In mColumns
                    col.Add(New TemplateCell(mIsHeader))
                Next
            End While
            Heights(row) = height
        End Sub

        Public Sub SetColumnWidth(column As Integer, width As Integer)
            mTemplate.Widths(column) = width
        End Sub

        ''' <summary>Joins the cells of a range into one, shown with the first cell's content.</summary>
        Public Sub Merge(range As TRange)
            Merges.RemoveAll(Function(m) m.Overlaps(range))
            Merges.Add(range)
        End Sub

        Friend Function MergeAt(column As Integer, row As Integer) As TRange
            For Each m As TRange In Merges
                If m.Contains(column, row) Then Return m
            Next
            Return New TRange(column, row, column, row)
        End Function

        Friend Function Find(key As String) As TemplateCell
            For Each col As List(Of TemplateCell) In mColumns
                For Each cell As TemplateCell In col
                    If cell.Key = key Then Return cell
                Next
            Next
            Return Nothing
        End Function

        Friend Sub AddColumn()
            Dim col As New List(Of TemplateCell)
            For r As Integer = 0 To Heights.Count - 1
                col.Add(New TemplateCell(mIsHeader))
            Next
            mColumns.Add(col)
        End Sub

        Friend Sub RemoveColumn()
            mColumns.RemoveAt(mColumns.Count - 1)
        End Sub
    End Class

    ''' <summary>One cell of a template. Colours left at Color.Empty take the sheet defaults.</summary>
    Public Class TemplateCell
        ''' <summary>Name by which the sheet's rows store and find this cell's value.</summary>
        Public Property Key As String = ""
        ''' <summary>Text of a heading cell.</summary>
        Public Property Caption As String = ""
        Public Property Editor As Editors.GridEditor
        Public Property ForeColor As Color = Color.Empty
        Public Property BackColor As Color = Color.Empty
        Public Property Font As Font
        Public Property AlignHorizontal As AlignHorizontal
        ''' <summary>A disabled cell cannot be ticked and shows DisabledForeColor.</summary>
        Public Property Enabled As Boolean = True
        Public Property DisabledForeColor As Color = SystemColors.GrayText
        Friend Property Border As BorderLine

        Friend Sub New(isHeader As Boolean)
            If isHeader Then
                AlignHorizontal = AlignHorizontal.Center
            Else
                AlignHorizontal = AlignHorizontal.Left
                Editor = New Editors.GridEditor()
            End If
        End Sub

        Public Sub SetBorder(line As BorderLine, borders As Borders)
            Border = line
        End Sub
    End Class

    ''' <summary>Several template cells set at once.</summary>
    Public Class TemplateCellRange
        Private ReadOnly mCells As List(Of TemplateCell)

        Friend Sub New(cells As List(Of TemplateCell))
            mCells = cells
        End Sub

        Public WriteOnly Property BackColor As Color
            Set(value As Color)
                For Each c As TemplateCell In mCells : c.BackColor = value : Next
            End Set
        End Property

        Public WriteOnly Property ForeColor As Color
            Set(value As Color)
                For Each c As TemplateCell In mCells : c.ForeColor = value : Next
            End Set
        End Property

        Public WriteOnly Property Font As Font
            Set(value As Font)
                For Each c As TemplateCell In mCells : c.Font = value : Next
            End Set
        End Property

        Public WriteOnly Property AlignHorizontal As AlignHorizontal
            Set(value As AlignHorizontal)
                For Each c As TemplateCell In mCells : c.AlignHorizontal = value : Next
            End Set
        End Property

        Public WriteOnly Property Enabled As Boolean
            Set(value As Boolean)
                For Each c As TemplateCell In mCells : c.Enabled = value : Next
            End Set
        End Property

        Public WriteOnly Property DisabledForeColor As Color
            Set(value As Color)
                For Each c As TemplateCell In mCells : c.DisabledForeColor = value : Next
            End Set
        End Property

        Public Sub SetBorder(line As BorderLine, borders As Borders)
            For Each c As TemplateCell In mCells : c.SetBorder(line, borders) : Next
        End Sub
    End Class

End Namespace
