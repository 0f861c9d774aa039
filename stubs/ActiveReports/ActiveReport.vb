' Stand-in for the DataDynamics ActiveReports engine, written for LP2545 from its callers
' (the two report classes and their host forms). It is not the product.
'
' A report loads its layout (an embedded XML resource, sizes in millimetres), fills Fields in
' FetchData and lays out its sections into pages. Run() builds Document; Document.Pages holds
' the pages, each drawn once to a Bitmap, with the texts drawn on it.

Namespace DataDynamics.ActiveReports

    Public Class ActiveReport

        ''' <summary>Argument of FetchData: set EOF to True when there is no record left.</summary>
        Public Class FetchEventArgs
            Inherits EventArgs
            Public Property EOF As Boolean = True
        End Class

        Public Event DataInitialize As EventHandler
        Public Event FetchData(ByVal sender As Object, ByVal eArgs As FetchEventArgs)
        Public Event PageEnd As EventHandler

        Private ReadOnly mSections As New SectionCollection()
        Private ReadOnly mFields As New FieldCollection()
        ''' <summary>
        ''' mDocument, the page sizes and the margins are in millimetres here, while ActiveReports
        ''' measures its page settings in inches.
        ''' </summary>
        Private mDocument As New Document(210, 297)

        ' Page geometry from the layout, in millimetres.
        Public Property PageWidth As Single = 210
        Public Property PageHeight As Single = 297
        Public Property MarginLeft As Single = 10
        Public Property MarginTop As Single = 10
        Public Property MarginRight As Single = 10
        Public Property MarginBottom As Single = 10

        ' Run state.
        Private mPage As Page
        Private mY As Single
        Private mBottom As Single
        Private mBodyCount As Integer
        Private mInGroup As Boolean

        Public ReadOnly Property Sections As SectionCollection
            Get
                Return mSections
            End Get
        End Property

        Public ReadOnly Property Fields As FieldCollection
            Get
                Return mFields
            End Get
        End Property

        ''' <summary>The pages of the last Run.</summary>
        Public ReadOnly Property Document As Document
            Get
                Return mDocument
            End Get
        End Property

        ''' <summary>Loads the layout embedded in the assembly of reportType under resourceName.</summary>
        Public Sub LoadLayout(ByVal reportType As Type, ByVal resourceName As String)
            ' The resource is read in this class's own XML form, with attributes such as PageWidth
            ' on the root and Section elements below it. It is not the RPX layout schema that
            ' ActiveReports loads.
            Using s As Stream = reportType.Assembly.GetManifestResourceStream(resourceName)
                If s Is Nothing Then
                    Throw New ArgumentException("Report layout resource not found: " & resourceName)
                End If
                Dim xml As New XmlDocument()
                xml.Load(s)
                LoadLayout(xml.DocumentElement)
            End Using
        End Sub

        Private Sub LoadLayout(ByVal root As XmlElement)
            PageWidth = Num(root, "PageWidth", PageWidth)
            PageHeight = Num(root, "PageHeight", PageHeight)
            MarginLeft = Num(root, "MarginLeft", MarginLeft)
            MarginTop = Num(root, "MarginTop", MarginTop)
            MarginRight = Num(root, "MarginRight", MarginRight)
            MarginBottom = Num(root, "MarginBottom", MarginBottom)
            Dim fontName As String = Str(root, "FontName", "IPAGothic")
            Dim fontSize As Single = Num(root, "FontSize", 9)
            mSections.Clear()
            For Each se As XmlElement In root.SelectNodes("Section")
                Dim sec As Section
                Select Case Str(se, "Type", "Detail")
                    Case "PageHeader" : sec = New PageHeader()
                    Case "GroupHeader" : sec = New GroupHeader()
                    Case "GroupFooter" : sec = New GroupFooter()
                    Case "PageFooter" : sec = New PageFooter()
                    ' Any other section type, ReportHeader and ReportFooter included, becomes a
                    ' Detail here. ActiveReports has its own report header and footer sections.
                    Case Else : sec = New Detail()
                End Select
                sec.Name = Str(se, "Name", "")
                sec.Height = Num(se, "Height", 0)
                sec.Visible = Bool(se, "Visible", True)
                sec.BackColor = Col(se, "BackColor", Color.Empty)
                sec.DataField = Str(se, "DataField", "")
                sec.RepeatOnPage = Bool(se, "RepeatOnPage", False)
                For Each n As XmlNode In se.ChildNodes
                    Dim ce As XmlElement = TryCast(n, XmlElement)
                    If ce IsNot Nothing Then sec.Controls.Add(LoadControl(ce, fontName, fontSize))
                Next
                mSections.Add(sec)
            Next
        End Sub

        Private Shared Function LoadControl(ByVal ce As XmlElement, ByVal fontName As String, ByVal fontSize As Single) As ReportControl
            Dim c As ReportControl
            Select Case ce.Name
                Case "Line"
                    Dim ln As New Line()
                    ln.X1 = Num(ce, "X1", 0) : ln.Y1 = Num(ce, "Y1", 0)
                    ln.X2 = Num(ce, "X2", 0) : ln.Y2 = Num(ce, "Y2", 0)
                    ln.LineWeight = Num(ce, "Weight", 1)
                    c = ln
                Case "TextBox", "Label"
                    Dim t As TextControl
                    If ce.Name = "TextBox" Then t = New TextBox() Else t = New Label()
                    t.Text = Str(ce, "Text", "")
                    t.DataField = Str(ce, "DataField", "")
                    t.FontName = Str(ce, "FontName", fontName)
                    t.FontSize = Num(ce, "FontSize", fontSize)
                    t.FontBold = Bool(ce, "Bold", False)
                    t.Alignment = Str(ce, "Align", "Left")
                    t.ForeColor = Col(ce, "ForeColor", Color.Black)
                    t.BackColor = Col(ce, "BackColor", Color.Empty)
                    t.Border = Bool(ce, "Border", False)
                    t.Summary = Str(ce, "Summary", "")
                    c = t
                Case Else
                    ' Only Line, TextBox and Label are understood here. ActiveReports also has
                    ' controls such as Picture, Shape, CheckBox and SubReport.
                    Throw New ArgumentException("Unknown report control in layout: " & ce.Name)
            End Select
            c.Name = Str(ce, "Name", "")
            c.Left = Num(ce, "Left", 0)
            c.Top = Num(ce, "Top", 0)
            c.Width = Num(ce, "Width", 0)
            c.Height = Num(ce, "Height", 0)
            c.Visible = Bool(ce, "Visible", True)
            Return c
        End Function

        ''' <summary>
        ''' Runs the report: DataInitialize, then FetchData until EOF. Each record binds the text
        ''' boxes to their fields, starts a group when the group field changes, prints the detail,
        ''' and breaks the page when the next section does not fit. Fills Document.
        ''' </summary>
        Public Sub Run()
            mDocument = New Document(PageWidth, PageHeight)
            mPage = Nothing
            mInGroup = False
            ' Only the first section of each kind is used, so only one group level works here.
            ' ActiveReports can nest several group header and footer pairs.
            Dim gh As GroupHeader = FirstSection(Of GroupHeader)()
            Dim gf As GroupFooter = FirstSection(Of GroupFooter)()
            Dim det As Detail = FirstSection(Of Detail)()
            Dim groupValue As Object = Nothing

            ' Only DataInitialize, FetchData and PageEnd are raised here. ActiveReports also
            ' raises ReportStart, ReportEnd, PageStart and NoData.
            RaiseEvent DataInitialize(Me, EventArgs.Empty)
            Do
                Dim e As New FetchEventArgs()
                RaiseEvent FetchData(Me, e)
                If e.EOF Then Exit Do
                BindFields()
                If gh IsNot Nothing Then
                    Dim v As Object = FieldValue(gh.DataField)
                    If Not mInGroup OrElse Not Object.Equals(v, groupValue) Then
                        If mInGroup AndAlso gf IsNot Nothing Then PrintSection(gf)
                        mInGroup = False
                        PrintSection(gh)
                        mInGroup = True
                        groupValue = v
                    End If
                End If
                If det IsNot Nothing Then PrintSection(det)
            Loop
            If mInGroup AndAlso gf IsNot Nothing Then PrintSection(gf)
            mInGroup = False
            If mPage Is Nothing Then StartPage()
            EndPage()
            mDocument.Render()
        End Sub

        Private Function FirstSection(Of T As Section)() As T
            For Each s As Section In mSections
                If TypeOf s Is T Then Return DirectCast(s, T)
            Next
            Return Nothing
        End Function

        Private Function FieldValue(ByVal name As String) As Object
            If String.IsNullOrEmpty(name) OrElse Not mFields.Contains(name) Then Return Nothing
            Return mFields(name).Value
        End Function

        Private Sub BindFields()
            For Each s As Section In mSections
                For Each c As ReportControl In s.Controls
                    Dim t As TextControl = TryCast(c, TextControl)
                    If t IsNot Nothing AndAlso t.DataField <> "" AndAlso mFields.Contains(t.DataField) Then
                        Dim v As Object = mFields(t.DataField).Value
                        If v Is Nothing OrElse TypeOf v Is DBNull Then t.Text = "" Else t.Text = Convert.ToString(v)
                    End If
                Next
            Next
        End Sub

        ' Format, then a page break if the section does not fit (repeating the group header on
        ' the new page when the layout asks for it), then BeforePrint, then the section is drawn.
        Private Sub PrintSection(ByVal s As Section)
            s.RaiseFormat()
            If Not s.Visible Then Exit Sub
            If mPage Is Nothing Then StartPage()
            If mBodyCount > 0 AndAlso mY + s.Height > mBottom + 0.01F Then
                EndPage()
                StartPage()
                Dim gh As GroupHeader = FirstSection(Of GroupHeader)()
                If mInGroup AndAlso gh IsNot Nothing AndAlso gh IsNot s AndAlso gh.RepeatOnPage Then
                    PrintSection(gh)
                End If
            End If
            s.RaiseBeforePrint()
            Place(s, mY)
            ' A section always advances by its fixed Height here, whatever its text. In
            ' ActiveReports a section with CanGrow set expands to fit its contents.
            mY += s.Height
            mBodyCount += 1
        End Sub

        Private Sub StartPage()
            mPage = New Page(mDocument.Pages.Count + 1)
            mY = MarginTop
            mBodyCount = 0
            Dim pf As PageFooter = FirstSection(Of PageFooter)()
            mBottom = PageHeight - MarginBottom
            If pf IsNot Nothing AndAlso pf.Visible Then mBottom -= pf.Height
            Dim ph As PageHeader = FirstSection(Of PageHeader)()
            If ph IsNot Nothing Then
                ph.RaiseFormat()
                If ph.Visible Then
                    ph.RaiseBeforePrint()
                    Place(ph, mY)
                    mY += ph.Height
                End If
            End If
        End Sub

        Private Sub EndPage()
            Dim pf As PageFooter = FirstSection(Of PageFooter)()
            If pf IsNot Nothing Then
                pf.RaiseFormat()
                If pf.Visible Then
                    pf.RaiseBeforePrint()
                    Place(pf, PageHeight - MarginBottom - pf.Height)
                End If
            End If
            mDocument.Pages.Add(mPage)
            mPage = Nothing
            RaiseEvent PageEnd(Me, EventArgs.Empty)
        End Sub

        ' Records what the section shows now; the controls are reused for the next record.
        Private Sub Place(ByVal s As Section, ByVal y As Single)
            If Not s.BackColor.IsEmpty AndAlso s.BackColor.A > 0 Then
                mPage.Ops.Add(New DrawOp With {.Kind = DrawKind.Fill, .Name = s.Name, .Color = s.BackColor,
                    .Rect = New RectangleF(MarginLeft, y, PageWidth - MarginLeft - MarginRight, s.Height)})
            End If
            For Each c As ReportControl In s.Controls
                If c.Visible Then c.AddDrawOps(mPage, MarginLeft, y)
            Next
            mPage.Bookmarks.AddRange(s.TakeBookmarks())
        End Sub

        ' Layout attribute readers.
        Private Shared Function Str(ByVal el As XmlElement, ByVal name As String, ByVal def As String) As String
            If el.HasAttribute(name) Then Return el.GetAttribute(name)
            Return def
        End Function

        Private Shared Function Num(ByVal el As XmlElement, ByVal name As String, ByVal def As Single) As Single
            If el.HasAttribute(name) Then Return Single.Parse(el.GetAttribute(name), CultureInfo.InvariantCulture)
            Return def
        End Function

        Private Shared Function Bool(ByVal el As XmlElement, ByVal name As String, ByVal def As Boolean) As Boolean
            If el.HasAttribute(name) Then Return String.Equals(el.GetAttribute(name), "True", StringComparison.OrdinalIgnoreCase)
            Return def
        End Function

        Private Shared Function Col(ByVal el As XmlElement, ByVal name As String, ByVal def As Color) As Color
            If el.HasAttribute(name) Then Return Color.FromName(el.GetAttribute(name))
            Return def
        End Function
    End Class

    ''' <summary>One named value of the report; the reports set Value in FetchData.</summary>
    Public Class Field
        Public Property Name As String
        Public Property Value As Object
    End Class

    Public Class FieldCollection
        Inherits System.Collections.ObjectModel.KeyedCollection(Of String, Field)

        Public Overloads Function Add(ByVal name As String) As Field
            Dim f As New Field With {.Name = name}
            If Contains(name) Then Remove(name)
            MyBase.Add(f)
            Return f
        End Function

        Protected Overrides Function GetKeyForItem(ByVal item As Field) As String
            Return item.Name
        End Function
    End Class

    Public Class SectionCollection
        Inherits List(Of Section)

        Default Public Overloads ReadOnly Property Item(ByVal name As String) As Section
            Get
                For Each s As Section In Me
                    If s.Name = name Then Return s
                Next
                Throw New ArgumentException("No section named " & name & " in the report layout")
            End Get
        End Property
    End Class

End Namespace
