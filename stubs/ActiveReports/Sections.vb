' Stand-in for the DataDynamics ActiveReports engine, written for LP2545 from its callers
' (the two report classes and their host forms). It is not the product.
'
' Sections of a report layout and the controls in them.

Namespace DataDynamics.ActiveReports

    ''' <summary>A band of the report; its controls are addressed by index in layout order.</summary>
    Public MustInherit Class Section
        Public Event Format As EventHandler
        Public Event BeforePrint As EventHandler

        Private ReadOnly mControls As New ControlCollection()
        Private ReadOnly mBookmarks As New List(Of String)()

        Public Property Name As String = ""
        ''' <summary>Height in millimetres.</summary>
        Public Property Height As Single
        Public Property Visible As Boolean = True
        ''' <summary>Filled behind the section when not Color.Empty.</summary>
        Public Property BackColor As Color = Color.Empty
        ''' <summary>Group headers: the field whose change starts a new group.</summary>
        Public Property DataField As String = ""
        ''' <summary>Group headers: printed again at the top of each page inside the group.</summary>
        Public Property RepeatOnPage As Boolean

        Public ReadOnly Property Controls As ControlCollection
            Get
                Return mControls
            End Get
        End Property

        ''' <summary>Adds a bookmark to the page this section is printed on.</summary>
        Public Sub AddBookmark(ByVal text As String)
            mBookmarks.Add(text)
        End Sub

        Friend Function TakeBookmarks() As List(Of String)
            Dim l As New List(Of String)(mBookmarks)
            mBookmarks.Clear()
            Return l
        End Function

        Friend Sub RaiseFormat()
            RaiseEvent Format(Me, EventArgs.Empty)
        End Sub

        Friend Sub RaiseBeforePrint()
            RaiseEvent BeforePrint(Me, EventArgs.Empty)
        End Sub
    End Class

    Public Class PageHeader
        Inherits Section
    End Class

    Public Class GroupHeader
        Inherits Section
    End Class

    Public Class Detail
        Inherits Section
    End Class

    Public Class GroupFooter
        Inherits Section
    End Class

    Public Class PageFooter
        Inherits Section
    End Class

    Public Class ControlCollection
        Inherits List(Of ReportControl)
    End Class

    ''' <summary>A control of a section; positions and sizes in millimetres within the section.</summary>
    Public MustInherit Class ReportControl
        Public Property Name As String = ""
        Public Property Left As Single
        Public Property Top As Single
        Public Property Width As Single
        Public Property Height As Single
        Public Property Visible As Boolean = True

        Friend MustOverride Sub AddDrawOps(ByVal page As Page, ByVal x As Single, ByVal y As Single)
    End Class

    ''' <summary>Common part of TextBox and Label.</summary>
    Public MustInherit Class TextControl
        Inherits ReportControl

        Public Property Text As String = ""
        ''' <summary>Name of the field whose value the control takes for each record.</summary>
        Public Property DataField As String = ""
        Public Property FontName As String = "IPAGothic"
        ''' <summary>Font size in points.</summary>
        Public Property FontSize As Single = 9
        Public Property FontBold As Boolean
        ''' <summary>Left, Center or Right.</summary>
        Public Property Alignment As String = "Left"
        Public Property ForeColor As Color = Color.Black
        Public Property BackColor As Color = Color.Empty
        ''' <summary>Draws a frame around the control.</summary>
        Public Property Border As Boolean
        ''' <summary>"PageNumber" or "PageCount" replaces the text with that number.</summary>
        Public Property Summary As String = ""

        Friend Overrides Sub AddDrawOps(ByVal page As Page, ByVal x As Single, ByVal y As Single)
            Dim r As New RectangleF(x + Left, y + Top, Width, Height)
            If Not BackColor.IsEmpty AndAlso BackColor.A > 0 Then
                page.Ops.Add(New DrawOp With {.Kind = DrawKind.Fill, .Name = Name, .Rect = r, .Color = BackColor})
            End If
            Dim op As New DrawOp With {.Kind = DrawKind.Text, .Name = Name, .Rect = r, .Text = Text,
                .FontName = FontName, .FontSize = FontSize, .Bold = FontBold, .Alignment = Alignment, .Color = ForeColor}
            If Summary = "PageNumber" Then op.Text = page.Number.ToString()
            If Summary = "PageCount" Then op.PageCount = True
            page.Ops.Add(op)
            If Border Then page.Ops.Add(New DrawOp With {.Kind = DrawKind.Box, .Name = Name, .Rect = r, .Color = Color.Black, .Weight = 0.5F})
        End Sub
    End Class

    Public Class TextBox
        Inherits TextControl
    End Class

    Public Class Label
        Inherits TextControl
    End Class

    ''' <summary>A straight line from (X1, Y1) to (X2, Y2) within its section, in millimetres.</summary>
    Public Class Line
        Inherits ReportControl

        Public Property X1 As Single
        Public Property Y1 As Single
        Public Property X2 As Single
        Public Property Y2 As Single
        ''' <summary>Line width in points.</summary>
        Public Property LineWeight As Single = 1

        Friend Overrides Sub AddDrawOps(ByVal page As Page, ByVal x As Single, ByVal y As Single)
            page.Ops.Add(New DrawOp With {.Kind = DrawKind.Line, .Name = Name, .Color = Color.Black, .Weight = LineWeight,
                .Rect = RectangleF.FromLTRB(x + X1, y + Y1, x + X2, y + Y2)})
        End Sub
    End Class

End Namespace
