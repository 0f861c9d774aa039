' Stand-in for the GrapeCity ElTabelle MultiRowSheet grid, written for LP2545 from its callers.
Namespace GrapeCity.Win.ElTabelle

    ''' <summary>
    ''' A template as text, as the forms' resources hold it (MultiRowSheet.Data). One item a line,
    ''' fields split by blanks, columns and lines counted from 0:
    '''   Columns w0 w1 ...           column widths (their number is the column count)
    '''   HeaderRows h0 h1 ...        heights of the heading lines
    '''   Rows h0 h1 ...              heights of the lines of one record
    '''   HeaderColors back fore      heading colours by name
    '''   Header c1 r1 c2 r2 caption  heading cell (c1, r1), merged up to (c2, r2)
    '''   Cell c1 r1 c2 r2 key [CheckBox]  record cell (c1, r1), merged up to (c2, r2)
    ''' </summary>
    <TypeConverter(GetType(TemplateDataConverter))>
    Public Class TemplateData
        Public ReadOnly Property Text As String

        Friend Sub New(text As String)
            Me.Text = text
        End Sub

        Friend Function CreateTemplate() As Template
            Dim t As New Template()
            For Each line As String In Text.Split(New Char() {ChrW(13), ChrW(10)}, StringSplitOptions.RemoveEmptyEntries)
                Dim f() As String = line.Split(New Char() {" "c, ChrW(9)}, StringSplitOptions.RemoveEmptyEntries)
                If f.Length = 0 Then Continue For
                Select Case f(0)
                    Case "Columns"
                        t.MaxColumns = f.Length - 1
                        For i As Integer = 1 To f.Length - 1
                            t.Widths(i - 1) = CInt(f(i))
                        Next
                    Case "HeaderRows"
                        For i As Integer = 1 To f.Length - 1
                            t.ColumnHeaders.SetRowHeight(i - 1, CInt(f(i)))
                        Next
                    Case "Rows"
                        For i As Integer = 1 To f.Length - 1
                            t.Cells.SetRowHeight(i - 1, CInt(f(i)))
                        Next
                    Case "HeaderColors"
                        t.HeaderBackColor = Color.FromName(f(1))
                        t.HeaderForeColor = Color.FromName(f(2))
                    Case "Header", "Cell"
                        Dim part As TemplateCells = If(f(0) = "Header", t.ColumnHeaders, t.Cells)
                        Dim range As New TRange(CInt(f(1)), CInt(f(2)), CInt(f(3)), CInt(f(4)))
                        Dim cell As TemplateCell = part(range.Left, range.Top)
                        If range.Right > range.Left OrElse range.Bottom > range.Top Then part.Merge(range)
                        If f(0) = "Header" Then
                            cell.Caption = String.Join(" ", f, 5, f.Length - 5)
                        Else
                            If f.Length > 5 Then cell.Key = f(5)
                            If f.Length > 6 AndAlso f(6) = "CheckBox" Then cell.Editor = New Editors.CheckBoxEditor()
                        End If
                End Select
            Next
            Return t
        End Function
    End Class

    ''' <summary>Reads a TemplateData from its text (the resource entry) and writes it back.</summary>
    Public Class TemplateDataConverter
        Inherits TypeConverter

        Public Overrides Function CanConvertFrom(context As ITypeDescriptorContext, sourceType As Type) As Boolean
            Return sourceType Is GetType(String) OrElse MyBase.CanConvertFrom(context, sourceType)
        End Function

        Public Overrides Function ConvertFrom(context As ITypeDescriptorContext, culture As Globalization.CultureInfo, value As Object) As Object
            If TypeOf value Is String Then Return New TemplateData(CStr(value))
            Return MyBase.ConvertFrom(context, culture, value)
        End Function

        Public Overrides Function ConvertTo(context As ITypeDescriptorContext, culture As Globalization.CultureInfo, value As Object, destinationType As Type) As Object
            If destinationType Is GetType(String) AndAlso TypeOf value Is TemplateData Then Return CType(value, TemplateData).Text
            Return MyBase.ConvertTo(context, culture, value, destinationType)
        End Function
    End Class

End Namespace
