''' <summary>
''' The reports of 店舗分析 and 品番分析 through their F5 / F6 / F7 keys, on the
''' sample database (db/sample.sql). By hand from the sample: 6 品番 (printed by maker: A1001,
''' A1002, C3001, B2001, B2002, C3002) with 24 colour/size products, 3 stores plus 合計. A1001
''' sold 6 at 本店, 5 at 駅前店, 2 at 郊外店 (13) and holds 52, 55, 36 (143) on 2026/12/15; of it
''' white S sold 3, 1, 2 (6) and holds 5, 9, 6 (20).
''' </summary>
<Collection("UI")>
Public Class ReportTests

    ''' <summary>
    ''' Answers Mono's SaveFileDialog (gobjCommDB.pfcCSV_Write_Main): types the path into its
    ''' file-name box (the one editable ComboBox) and presses Save (the dialog's AcceptButton).
    ''' </summary>
    Friend Shared Sub SaveAs(ByVal f As Form, ByVal strPath As String)
        f.Controls.OfType(Of ComboBox)().Single(
            Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = strPath
        DirectCast(f.AcceptButton, Button).PerformClick()
    End Sub

    ''' <summary>
    ''' F12 on the main screen (stock on 2026/12/15), then answer on the 店舗分析 screen, which it
    ''' must close. Stores 104 to intLastStore are there for that run only, each holding one piece of
    ''' every product from its first delivery.
    ''' </summary>
    Friend Shared Sub Run店舗分析(ByVal answer As Action(Of frmMT2540_店舗分析), Optional ByVal intLastStore As Integer = 103)
        Dim frm = MainScreenTests.OpenMain()
        Dim Sql As Action(Of String) =
            Sub(strSql)
                Dim cmd As New OracleClient.OracleCommand(strSql, mcnnMate)
                cmd.Parameters.AddWithValue("LAST", intLastStore)
                cmd.ExecuteReader().Close()
            End Sub
        Sql("INSERT INTO tenpo SELECT 1, g, '店' || g FROM generate_series(104, :LAST) g;" &
            " INSERT INTO sitzm SELECT 1, g, syokai, cd, 1 FROM syohn CROSS JOIN generate_series(104, :LAST) g")
        Try
            frm.txt在庫日付F.Text = "2026/12/15"
            Ui.Answer(Sub(f) answer(DirectCast(f, frmMT2540_店舗分析)))
            frm.CntFP.cntFkey_Down_Chk(12)
        Finally
            Sql("DELETE FROM sitzm WHERE tenpo BETWEEN 104 AND :LAST; DELETE FROM tenpo WHERE cd BETWEEN 104 AND :LAST")
        End Try
        frm.Close()
    End Sub

    ''' <summary>F5 on an analysis screen: check gets the preview, then F1 closes it.</summary>
    Private Shared Sub Preview(ByVal cntFP As cntFkeyPanel.cntFkeyPanel, ByVal check As Action(Of mFrmRptPrint))
        Ui.Answer(Sub(f)
                      Dim frm = DirectCast(f, mFrmRptPrint)
                      Assert.True(frm.viwReport.Visible)
                      Assert.Equal(frm.mrptReport.Document.Pages.Count, frm.viwReport.PageCount)
                      frm.CntFP.cntFkey_Down_Chk(8)   ' 次頁
                      Assert.Equal(Math.Min(1, frm.viwReport.PageCount - 1), frm.viwReport.PageIndex)
                      check(frm)
                      frm.CntFP.cntFkey_Down_Chk(1)
                  End Sub)
        cntFP.cntFkey_Down_Chk(5)
    End Sub

    ''' <summary>F7 on an analysis screen, saved as strName under the temp folder: the PDF's page count.</summary>
    Private Shared Function PdfPages(ByVal cntFP As cntFkeyPanel.cntFkeyPanel, ByVal strName As String) As Integer
        Dim strPath As String = IO.Path.Combine(IO.Path.GetTempPath(), strName)
        IO.File.Delete(strPath)
        Ui.Answer(Sub(f) SaveAs(f, strPath))
        cntFP.cntFkey_Down_Chk(7)
        Dim strPdf As String = Text.Encoding.GetEncoding(28591).GetString(IO.File.ReadAllBytes(strPath))
        Assert.StartsWith("%PDF", strPdf)
        Return Text.RegularExpressions.Regex.Matches(strPdf, "/Type\s*/Page(?![s\w])").Count
    End Function

    ''' <summary>The i-th text that each named control drew on the page (hidden ones draw none).</summary>
    Private Shared Function Row(ByVal pg As DataDynamics.ActiveReports.Page, ByVal i As Integer, ByVal ParamArray strNames() As String) As String()
        Return strNames.Select(Function(s) pg.TextsOf(s)(i)).ToArray()
    End Function

    <Fact>
    Public Sub StoreAnalysisReport_PagesBy17RowsAnd10Stores_PdfOfTheSamePages_NoPrinterShowsMessage()
        Ui.Run(Sub()
                   Run店舗分析(
                       Sub(frm店舗)
                           ' 6 品番 fill one block of 17 rows; 3 stores and 合計 one set of 10 slots.
                           Dim intPages As Integer = CInt(Math.Ceiling(6 / 17) * Math.Ceiling(4 / 10))
                           Preview(frm店舗.CntFP,
                               Sub(frm)
                                   Dim doc = frm.mrptReport.Document
                                   Assert.Equal(intPages, doc.Pages.Count)
                                   Dim pg = doc.Pages(0)
                                   Assert.Equal({"本店", "駅前店", "郊外店", "", "合計"}, Row(pg, 0, "lblH1", "lblH2", "lblH3", "lblH4", "lblH10"))
                                   Assert.Equal(17, pg.TextsOf("txtHINBAN").Count)
                                   Assert.Equal({"A1001", "A1002", "C3001", "B2001", "B2002", "C3002"}, pg.TextsOf("txtHINBAN").Where(Function(s) s <> "").ToArray())
                                   Assert.Equal({"A1001", "コットンシャツ", "6", "52", "5", "55", "2", "36", "13", "143"},
                                                Row(pg, 0, "txtHINBAN", "txtHINBAN_NM", "txtURIAGE1", "txtZAIKO1", "txtURIAGE2", "txtZAIKO2",
                                                    "txtURIAGE3", "txtZAIKO3", "txtURIAGE10", "txtZAIKO10"))
                                   Assert.Equal({"在庫日付", "2026/12/15"}, Row(pg, 0, "lbl7", "lbl7From"))   ' condition block
                               End Sub)
                           Assert.Equal(intPages, PdfPages(frm店舗.CntFP, "LP2545_店舗分析_test.pdf"))

                           ' F6 to a printer that is not there: message 20, then back on the screen.
                           gstrPrinterNm = "LP2545-no-such-printer"
                           Ui.Dismiss()
                           frm店舗.CntFP.cntFkey_Down_Chk(6)
                           Assert.StartsWith("処理中にエラーが発生しました。", Ui.Shown.Last())
                           Assert.False(Application.OpenForms.OfType(Of mFrmRptPrint)().Any(Function(x) x.Visible))
                           Assert.True(frm店舗.Visible)
                           frm店舗.CntFP.cntFkey_Down_Chk(1)
                       End Sub)

                   ' 20 stores fill two pages of slots; each 品番's 合計 stands alone on a third
                   ' (A1001: 13 sold, 143 + 17 x 6 held).
                   Run店舗分析(
                       Sub(frm店舗)
                           Preview(frm店舗.CntFP,
                               Sub(frm)
                                   Assert.Equal(3, frm.mrptReport.Document.Pages.Count)
                                   Assert.Equal({"合計", "13", "245"}, Row(frm.mrptReport.Document.Pages(2), 0, "lblH10", "txtURIAGE10", "txtZAIKO10"))
                               End Sub)
                           frm店舗.CntFP.cntFkey_Down_Chk(1)
                       End Sub, 120)
               End Sub)
    End Sub

    <Fact>
    Public Sub ProductAnalysisReport_PagesBy39RowsAnd9Stores_HidesRepeatedHinbanAndColour_PdfOfTheSamePages()
        Ui.Run(Sub()
                   Run店舗分析(
                       Sub(frm店舗)
                           frm店舗.CntFP.cntFkey_Down_Chk(10)   ' 全選択
                           Ui.Answer(
                               Sub(f)
                                   Dim frm品番 = DirectCast(f, frmMT2540_品番分析)
                                   ' 24 products fill one block of 39 rows; 3 stores and 合計 one set of 9 slots.
                                   Dim intPages As Integer = CInt(Math.Ceiling(24 / 39) * Math.Ceiling(4 / 9))
                                   Preview(frm品番.CntFP,
                                       Sub(frm)
                                           Dim doc = frm.mrptReport.Document
                                           Assert.Equal(intPages, doc.Pages.Count)
                                           Dim pg = doc.Pages(0)
                                           Assert.Equal({"本店", "駅前店", "郊外店", "", "合計"}, Row(pg, 0, "lblH1", "lblH2", "lblH3", "lblH4", "lblH9"))
                                           Assert.Equal(39, pg.TextsOf("txtSIZE").Count)
                                           Assert.Equal(24, pg.TextsOf("txtSIZE").Where(Function(s) s <> "").Count())
                                           ' Each 品番 once; each colour once per 品番 (A1001 2, A1002 2, C3001 1,
                                           ' B2001 2, B2002 3, C3002 2)
                                           Assert.Equal({"A1001", "A1002", "C3001", "B2001", "B2002", "C3002"}, pg.TextsOf("txtHINBAN").Where(Function(s) s <> "").ToArray())
                                           Assert.Equal({"ホワイト", "ブラック", "ホワイト", "ネイビー", "ブラック", "ブラック", "ネイビー",
                                                         "ホワイト", "ブラック", "ネイビー", "ホワイト", "ネイビー"},
                                                        pg.TextsOf("txtCOLOR").Where(Function(s) s <> "").ToArray())
                                           Assert.Equal({"A1001", "コットンシャツ", "ホワイト", "S", "3", "5", "1", "9", "2", "6", "6", "20"},
                                                        Row(pg, 0, "txtHINBAN", "txtHINBAN_NM", "txtCOLOR", "txtSIZE", "txtURIAGE1", "txtZAIKO1",
                                                            "txtURIAGE2", "txtZAIKO2", "txtURIAGE3", "txtZAIKO3", "txtURIAGE9", "txtZAIKO9"))
                                           Assert.Equal({"M", "L"}, {1, 2}.Select(Function(i) pg.TextsOf("txtSIZE")(i)).ToArray())
                                       End Sub)
                                   Assert.Equal(intPages, PdfPages(frm品番.CntFP, "LP2545_品番分析_test.pdf"))
                                   frm品番.CntFP.cntFkey_Down_Chk(1)
                               End Sub)
                           frm店舗.CntFP.cntFkey_Down_Chk(12)
                           frm店舗.CntFP.cntFkey_Down_Chk(1)
                       End Sub)

                   ' 18 stores fill two pages of slots; 合計 stands alone on a third. The last
                   ' product (C3002 ネイビー M) sold 2 and holds 24 + 15.
                   Run店舗分析(
                       Sub(frm店舗)
                           frm店舗.CntFP.cntFkey_Down_Chk(10)
                           Ui.Answer(
                               Sub(f)
                                   Dim frm品番 = DirectCast(f, frmMT2540_品番分析)
                                   Preview(frm品番.CntFP,
                                       Sub(frm)
                                           Dim doc = frm.mrptReport.Document
                                           Assert.Equal(3, doc.Pages.Count)
                                           Assert.Equal("合計", doc.Pages(2).TextsOf("lblH9")(0))
                                           Assert.Equal({"2", "39"}, Row(doc.Pages(2), 23, "txtURIAGE9", "txtZAIKO9"))
                                       End Sub)
                                   frm品番.CntFP.cntFkey_Down_Chk(1)
                               End Sub)
                           frm店舗.CntFP.cntFkey_Down_Chk(12)
                           frm店舗.CntFP.cntFkey_Down_Chk(1)
                       End Sub, 118)
               End Sub)
    End Sub
End Class
