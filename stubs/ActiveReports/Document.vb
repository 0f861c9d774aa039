' Stand-in for the DataDynamics ActiveReports engine, written for LP2545 from its callers
' (the two report classes and their host forms). It is not the product.
'
' The result of a run: pages drawn once to bitmaps, which are shown, printed and written as PDF.

Namespace DataDynamics.ActiveReports

    Public Enum DrawKind
        Fill
        Text
        Line
        Box
    End Enum

    ''' <summary>One thing drawn on a page; Rect in millimetres from the page's top left.</summary>
    Public Class DrawOp
        Public Kind As DrawKind
        Public Name As String
        Public Rect As RectangleF
        Public Text As String
        Public FontName As String
        Public FontSize As Single
        Public Bold As Boolean
        Public Alignment As String
        Public Color As Color
        Public Weight As Single
        Public PageCount As Boolean
    End Class

    Public Class Page
        Public ReadOnly Property Number As Integer
        Public ReadOnly Property Ops As New List(Of DrawOp)()
        Public ReadOnly Property Bookmarks As New List(Of String)()
        ''' <summary>The non-empty texts drawn on the page, in drawing order.</summary>
        Public ReadOnly Property Texts As New List(Of String)()
        ''' <summary>The page drawn at Document.Dpi.</summary>
        Public Property Image As Bitmap

        Public Sub New(ByVal number As Integer)
            Me.Number = number
        End Sub

        ''' <summary>The texts the control of that name drew on the page (one per printed section).</summary>
        Public Function TextsOf(ByVal controlName As String) As List(Of String)
            Dim l As New List(Of String)()
            For Each op As DrawOp In Ops
                If op.Kind = DrawKind.Text AndAlso op.Name = controlName Then l.Add(op.Text)
            Next
            Return l
        End Function
    End Class

    Public Class Document
        ''' <summary>
        ''' Each page is drawn once to a bitmap at this fixed resolution, and viewing, printing and
        ''' PDF all reuse that same raster. ActiveReports keeps each page as drawing commands and
        ''' renders them at the resolution of each output.
        ''' </summary>
        Public Const Dpi As Single = 150

        Public ReadOnly Property Pages As New List(Of Page)()
        ''' <summary>Page size in millimetres.</summary>
        Public ReadOnly Property PageWidth As Single
        Public ReadOnly Property PageHeight As Single

        Private Shared ReadOnly mFontNames As New Dictionary(Of String, String)()

        Public Sub New(ByVal pageWidth As Single, ByVal pageHeight As Single)
            Me.PageWidth = pageWidth
            Me.PageHeight = pageHeight
        End Sub

        Private Shared Function Px(ByVal mm As Single) As Single
            Return mm * Dpi / 25.4F
        End Function

        ''' <summary>Draws every page to its bitmap and collects its texts.</summary>
        Friend Sub Render()
            For Each p As Page In Pages
                Dim bmp As New Bitmap(CInt(Px(PageWidth)), CInt(Px(PageHeight)), PixelFormat.Format24bppRgb)
                bmp.SetResolution(Dpi, Dpi)
                Using g As Graphics = Graphics.FromImage(bmp)
                    g.PageUnit = GraphicsUnit.Pixel
                    g.Clear(Color.White)
                    g.TextRenderingHint = System.Drawing.Text.TextRenderingHint.AntiAlias
                    For Each op As DrawOp In p.Ops
                        If op.PageCount Then op.Text = Pages.Count.ToString()
                        DrawOne(g, op)
                        If op.Kind = DrawKind.Text AndAlso op.Text <> "" Then p.Texts.Add(op.Text)
                    Next
                End Using
                p.Image = bmp
            Next
        End Sub

        Private Shared Sub DrawOne(ByVal g As Graphics, ByVal op As DrawOp)
            Dim r As New RectangleF(Px(op.Rect.X), Px(op.Rect.Y), Px(op.Rect.Width), Px(op.Rect.Height))
            Select Case op.Kind
                Case DrawKind.Fill
                    Using b As New SolidBrush(op.Color)
                        g.FillRectangle(b, r)
                    End Using
                Case DrawKind.Line, DrawKind.Box
                    ' Whole pixel widths on pixel centres, so equal lines look equal.
                    Dim w As Single = CSng(Math.Max(1, Math.Round(op.Weight * Dpi / 72.0F)))
                    Using pen As New Pen(op.Color, w)
                        If op.Kind = DrawKind.Line Then
                            g.DrawLine(pen, Snap(r.Left), Snap(r.Top), Snap(r.Right), Snap(r.Bottom))
                        Else
                            g.DrawRectangle(pen, Snap(r.X), Snap(r.Y), Snap(r.Right) - Snap(r.X), Snap(r.Bottom) - Snap(r.Y))
                        End If
                    End Using
                Case DrawKind.Text
                    If String.IsNullOrEmpty(op.Text) Then Exit Sub
                    Dim pad As Single = Px(0.8F)
                    Dim tr As New RectangleF(r.X + pad, r.Y, Math.Max(1, r.Width - 2 * pad), r.Height)
                    Using f As New Font(FontFamilyName(op.FontName), op.FontSize * Dpi / 72.0F,
                                        If(op.Bold, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.Pixel),
                          b As New SolidBrush(op.Color),
                          sf As New StringFormat(StringFormatFlags.NoWrap)
                        Select Case op.Alignment
                            Case "Center" : sf.Alignment = StringAlignment.Center
                            Case "Right" : sf.Alignment = StringAlignment.Far
                            Case Else : sf.Alignment = StringAlignment.Near
                        End Select
                        sf.LineAlignment = StringAlignment.Center
                        sf.Trimming = StringTrimming.None
                        g.SetClip(tr)
                        g.DrawString(op.Text, f, b, tr, sf)
                        g.ResetClip()
                    End Using
            End Select
        End Sub

        Private Shared Function Snap(ByVal v As Single) As Single
            Return CSng(Math.Floor(v)) + 0.5F
        End Function

        ''' <summary>The named family when installed, else IPAGothic, so that Japanese text shows.</summary>
        Private Shared Function FontFamilyName(ByVal name As String) As String
            SyncLock mFontNames
                Dim found As String = Nothing
                If mFontNames.TryGetValue(name, found) Then Return found
                Dim installed As New List(Of String)()
                Using fc As New System.Drawing.Text.InstalledFontCollection()
                    For Each ff As FontFamily In fc.Families
                        installed.Add(ff.Name)
                    Next
                End Using
                found = name
                If Not installed.Contains(name) Then
                    If installed.Contains("IPAGothic") Then found = "IPAGothic" Else found = FontFamily.GenericSansSerif.Name
                End If
                mFontNames(name) = found
                Return found
            End SyncLock
        End Function

        ''' <summary>
        ''' Prints the page bitmaps to the named printer, or to the default printer when the name
        ''' is empty. Throws InvalidPrinterException when there is no such printer.
        ''' </summary>
        Public Sub Print(ByVal printerName As String)
            If Pages.Count = 0 Then Exit Sub
            Using pd As New PrintDocument()
                If Not String.IsNullOrEmpty(printerName) Then
                    Dim known As Boolean = False
                    For Each p As String In PrinterSettings.InstalledPrinters
                        If p = printerName Then known = True
                    Next
                    If Not known Then Throw New InvalidPrinterException(pd.PrinterSettings)
                    pd.PrinterSettings.PrinterName = printerName
                End If
                If Not pd.PrinterSettings.IsValid Then
                    Throw New InvalidPrinterException(pd.PrinterSettings)
                End If
                pd.PrintController = New StandardPrintController()
                pd.DocumentName = "Report"
                ' Paper of the layout's size, in hundredths of an inch.
                Dim w As Integer = CInt(Math.Min(PageWidth, PageHeight) / 0.254F)
                Dim h As Integer = CInt(Math.Max(PageWidth, PageHeight) / 0.254F)
                If PageWidth > PageHeight AndAlso Type.GetType("Mono.Runtime") IsNot Nothing Then
                    ' Mono hands CUPS a landscape flag on top of landscape pages, which turns
                    ' every page after the first: a wide paper without the flag prints right.
                    pd.DefaultPageSettings.Landscape = False
                    pd.DefaultPageSettings.PaperSize = New PaperSize("Report", h, w)
                Else
                    pd.DefaultPageSettings.Landscape = PageWidth > PageHeight
                    For Each ps As PaperSize In pd.PrinterSettings.PaperSizes
                        If Math.Abs(ps.Width - w) <= 8 AndAlso Math.Abs(ps.Height - h) <= 8 Then
                            pd.DefaultPageSettings.PaperSize = ps
                            Exit For
                        End If
                    Next
                End If
                Dim index As Integer = 0
                AddHandler pd.PrintPage,
                    Sub(sender As Object, e As PrintPageEventArgs)
                        ' Drawn as an image: text drawn straight onto a print Graphics comes out
                        ' too large under Mono.
                        Dim ox As Single = 0, oy As Single = 0
                        If Not pd.OriginAtMargins Then
                            ox = e.PageSettings.HardMarginX
                            oy = e.PageSettings.HardMarginY
                        End If
                        e.Graphics.InterpolationMode = InterpolationMode.HighQualityBicubic
                        ' The report's own page size in hundredths of an inch (Mono's PageBounds
                        ' is not turned for landscape).
                        e.Graphics.DrawImage(Pages(index).Image, -ox, -oy, PageWidth / 0.254F, PageHeight / 0.254F)
                        index += 1
                        e.HasMorePages = index < Pages.Count
                    End Sub
                pd.Print()
            End Using
        End Sub

        ''' <summary>Writes a PDF with one page per report page, each page a JPEG image.</summary>
        Public Sub SavePdf(ByVal fileName As String)
            Using fs As New FileStream(fileName, FileMode.Create, FileAccess.Write)
                SavePdf(fs)
            End Using
        End Sub

        ''' <summary>
        ''' Every page is stored only as a JPEG image, so the PDF has no selectable or searchable
        ''' text. PdfExport in ActiveReports writes the text itself.
        ''' </summary>
        Public Sub SavePdf(ByVal output As Stream)
            Dim inv As CultureInfo = CultureInfo.InvariantCulture
            Dim wPt As String = (PageWidth / 25.4F * 72.0F).ToString("0.##", inv)
            Dim hPt As String = (PageHeight / 25.4F * 72.0F).ToString("0.##", inv)
            Dim n As Integer = 2 + 3 * Pages.Count
            Dim offsets(n) As Long
            Dim pos As Long = 0
            Dim write As Action(Of Byte()) = Sub(b As Byte())
                                                 output.Write(b, 0, b.Length)
                                                 pos += b.Length
                                             End Sub
            Dim ascii As Action(Of String) = Sub(s As String) write(System.Text.Encoding.ASCII.GetBytes(s))

            ascii("%PDF-1.4" & vbLf)
            write(New Byte() {&H25, &HE2, &HE3, &HCF, &HD3, &HA})
            offsets(1) = pos
            ascii("1 0 obj" & vbLf & "<< /Type /Catalog /Pages 2 0 R >>" & vbLf & "endobj" & vbLf)
            Dim kids As New System.Text.StringBuilder()
            For i As Integer = 0 To Pages.Count - 1
                kids.Append(3 + 3 * i).Append(" 0 R ")
            Next
            offsets(2) = pos
            ascii("2 0 obj" & vbLf & "<< /Type /Pages /Kids [" & kids.ToString() & "] /Count " & Pages.Count & " >>" & vbLf & "endobj" & vbLf)
            For i As Integer = 0 To Pages.Count - 1
                Dim pageObj As Integer = 3 + 3 * i
                Dim img As Bitmap = Pages(i).Image
                Dim jpeg As Byte() = ToJpeg(img)
                Dim content As String = "q " & wPt & " 0 0 " & hPt & " 0 0 cm /Im1 Do Q" & vbLf
                offsets(pageObj) = pos
                ascii(pageObj & " 0 obj" & vbLf & "<< /Type /Page /Parent 2 0 R /MediaBox [0 0 " & wPt & " " & hPt & "]" &
                      " /Resources << /XObject << /Im1 " & (pageObj + 2) & " 0 R >> >> /Contents " & (pageObj + 1) & " 0 R >>" & vbLf & "endobj" & vbLf)
                offsets(pageObj + 1) = pos
                ascii((pageObj + 1) & " 0 obj" & vbLf & "<< /Length " & content.Length & " >>" & vbLf & "stream" & vbLf & content & "endstream" & vbLf & "endobj" & vbLf)
                offsets(pageObj + 2) = pos
                ascii((pageObj + 2) & " 0 obj" & vbLf & "<< /Type /XObject /Subtype /Image /Width " & img.Width & " /Height " & img.Height &
                      " /ColorSpace /DeviceRGB /BitsPerComponent 8 /Filter /DCTDecode /Length " & jpeg.Length & " >>" & vbLf & "stream" & vbLf)
                write(jpeg)
                ascii(vbLf & "endstream" & vbLf & "endobj" & vbLf)
            Next
            Dim xref As Long = pos
            Dim sb As New System.Text.StringBuilder()
            sb.Append("xref" & vbLf & "0 " & (n + 1) & vbLf & "0000000000 65535 f " & vbLf)
            For i As Integer = 1 To n
                sb.Append(offsets(i).ToString("0000000000", inv) & " 00000 n " & vbLf)
            Next
            sb.Append("trailer" & vbLf & "<< /Size " & (n + 1) & " /Root 1 0 R >>" & vbLf & "startxref" & vbLf & xref & vbLf & "%%EOF" & vbLf)
            ascii(sb.ToString())
        End Sub

        Private Shared Function ToJpeg(ByVal img As Bitmap) As Byte()
            Dim codec As ImageCodecInfo = Nothing
            For Each c As ImageCodecInfo In ImageCodecInfo.GetImageEncoders()
                If c.MimeType = "image/jpeg" Then codec = c
            Next
            Using ms As New MemoryStream(), ps As New EncoderParameters(1)
                ps.Param(0) = New EncoderParameter(Encoder.Quality, 90L)
                img.Save(ms, codec, ps)
                Return ms.ToArray()
            End Using
        End Function
    End Class

End Namespace
