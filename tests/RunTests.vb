''' <summary>
''' F12 on frmMT2540 and the 店舗分析 / 品番分析 screens it opens, against the sample database
''' (db/sample.sql). Figures by hand from the sample: every product gets 10 pieces at 101 and 102
''' and 6 at 103 on its first delivery; A1001 (6 products) sold 6 at 本店 (101), 5 at 駅前店
''' (102), 2 at 郊外店 (103), and 2 of A1001 white S went from 101 to 103 on 2026/02/01.
''' </summary>
<Collection("UI")>
Public Class RunTests

    ''' <summary>F12 on the main screen; answer gets the 店舗分析 screen, which it must close.</summary>
    Private Shared Sub RunInquiry(ByVal frm As frmMT2540, ByVal answer As Action(Of frmMT2540_店舗分析))
        Ui.Answer(Sub(f) answer(DirectCast(f, frmMT2540_店舗分析)))
        frm.CntFP.cntFkey_Down_Chk(12)
    End Sub

    Private Shared Function Figures(ByVal dr As DataRow, ByVal intSets As Integer) As Decimal()
        Return Enumerable.Range(1, intSets).SelectMany(Function(i) {CDec(dr("URIAGE" & i)), CDec(dr("ZAIKO" & i))}).ToArray()
    End Function

    <Fact>
    Public Sub Run_StoreAnalysis_Ticks_AndProductDetailByColourAndSize()
        Ui.Run(Sub()
                   Dim frm = MainScreenTests.OpenMain()
                   Dim blnClosed As Boolean
                   RunInquiry(frm,
                       Sub(frm店舗)
                           ' No store chosen: all stores of the company
                           Assert.Equal({101, 102, 103}, gFrm集計明細.mudtTENPO_SET)
                           With frm店舗.mrs明細
                               Assert.Equal(6, .MaxMRows)
                               Assert.Equal("A1001", .Item(0, "HINBAN").Value)
                               Assert.Equal("コットンシャツ", .Item(0, "HINBAN_NM").Value)
                               Assert.Equal({6D, 52D, 5D, 55D, 2D, 36D, 13D, 143D},
                                            Enumerable.Range(1, 4).SelectMany(Function(i) {CDec(.Item(0, "URIAGE" & i).Value), CDec(.Item(0, "ZAIKO" & i).Value)}).ToArray())
                               Assert.Equal({"本店", "駅前店", "郊外店", "合計"},
                                            {3, 5, 7, 9}.Select(Function(k) .Template.ColumnHeaders(k, 0).Caption).ToArray())

                               ' Nothing ticked: F12 詳細表示 shows message 19.
                               Ui.Dismiss()
                               frm店舗.CntFP.cntFkey_Down_Chk(12)
                               Assert.Equal("明細が選択されていません。", Ui.Shown.Last())

                               frm店舗.CntFP.cntFkey_Down_Chk(10)
                               Assert.All(Enumerable.Range(0, 6), Sub(i) Assert.Equal(1, CInt(.Item(i, "CHECK_SELECT").Value)))
                               frm店舗.CntFP.cntFkey_Down_Chk(11)
                               Assert.All(Enumerable.Range(0, 6), Sub(i) Assert.Equal(0, CInt(.Item(i, "CHECK_SELECT").Value)))
                               .Item(0, "CHECK_SELECT").Value = 1
                           End With

                           Ui.Answer(Sub(f)
                                         Dim frm品番 = DirectCast(f, frmMT2540_品番分析)
                                         Assert.Equal("A1001", frm品番.mrs明細.Item(0, "HINBAN").Value)
                                         Dim rows = gdtbHinbanAnalysis.Rows.Cast(Of DataRow)().ToList()
                                         Assert.Equal(6, rows.Count)
                                         Dim drWhiteS = rows.Single(Function(r) CStr(r("COLOR")) = "1" AndAlso CStr(r("SIZE")) = "1")
                                         Assert.Equal({3D, 5D, 1D, 9D, 2D, 6D, 6D, 20D}, Figures(drWhiteS, 4))
                                         Assert.Equal(13D, rows.Sum(Function(r) CDec(r("URIAGE4"))))
                                         Assert.Equal(143D, rows.Sum(Function(r) CDec(r("ZAIKO4"))))
                                         frm品番.CntFP.cntFkey_Down_Chk(1)
                                     End Sub)
                           frm店舗.CntFP.cntFkey_Down_Chk(12)
                           Assert.True(frm店舗.Visible)
                           ' Back from 品番分析, 店舗分析's outputs carry its own title again (F8, cancelled).
                           Ui.Answer(Sub(dlg) dlg.Close())
                           frm店舗.CntFP.cntFkey_Down_Chk(8)
                           Assert.Equal("店舗分析_LP2545.csv", gobjCommDB.mstrCSV_Write_Name)
                           frm店舗.CntFP.cntFkey_Down_Chk(1)
                           blnClosed = Not frm店舗.Visible
                       End Sub)
                   Assert.True(blnClosed)
                   frm.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub Run_ConditionsCutStoresRowsAndMoveStock()
        Ui.Run(Sub()
                   Dim frm = MainScreenTests.OpenMain()
                   Dim lstHinban As New List(Of String)
                   Dim captureAndClose As Action(Of frmMT2540_店舗分析) =
                       Sub(frm店舗)
                           lstHinban.Clear()
                           lstHinban.AddRange(gdtbTenpoAnalysis.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("HINBAN"))))
                           frm店舗.CntFP.cntFkey_Down_Chk(1)
                       End Sub

                   ' Store 102 only, 品番 A1001-A1002, sales in 2026/04: one store set and the total
                   Ui.Answer(Sub(f) DialogTests.TickAndOK(f, 102))
                   frm.btn選択_店舗.PerformClick()
                   frm.txt品番F.Text = "A1001"
                   frm.txt品番T.Text = "A1002"
                   frm.txt売上期間F.Text = "2026/04/01"
                   frm.txt売上期間T.Text = "2026/04/30"
                   RunInquiry(frm, captureAndClose)
                   Assert.Equal({"A1001", "A1002"}, lstHinban)
                   Assert.Equal(2, gintDispTenpoCnt)
                   Assert.Equal({4D, 55D, 4D, 55D}, Figures(gdtbTenpoAnalysis.Rows(0), 2))

                   ' First delivery from 2026/03/01 leaves out A1001 and A1002.
                   frm.CntFP.cntFkey_Down_Chk(3)
                   frm.txt初回投入日F.Text = "2026/03/01"
                   RunInquiry(frm, captureAndClose)
                   Assert.Equal({"C3001", "B2001", "B2002", "C3002"}, lstHinban)

                   ' Stock on 2026/01/31: before the transfer and the later sales of A1001
                   frm.CntFP.cntFkey_Down_Chk(3)
                   frm.txt在庫日付F.Text = "2026/01/31"
                   frm.txt品番T.Text = "A1001"
                   RunInquiry(frm, captureAndClose)
                   Assert.Equal({6D, 57D, 5D, 59D, 2D, 36D, 13D, 152D}, Figures(gdtbTenpoAnalysis.Rows(0), 4))

                   ' No data: message 15, and no analysis screen
                   frm.CntFP.cntFkey_Down_Chk(3)
                   frm.txt品番F.Text = "X"
                   frm.txt品番T.Text = "Y"
                   Ui.Dismiss()
                   frm.CntFP.cntFkey_Down_Chk(12)
                   Assert.Equal("該当するデータがありません。", Ui.Shown.Last())

                   ' Connection lost: the all-stores / items / suppliers lists fail with their error
                   ' (for the sales and the stock fetch), and no analysis screen opens.
                   frm.CntFP.cntFkey_Down_Chk(3)
                   mcnnMate.Close()
                   Ui.Shown.Clear()
                   For i As Integer = 1 To 6
                       Ui.Dismiss()
                   Next
                   frm.CntFP.cntFkey_Down_Chk(12)
                   Assert.Equal(6, Ui.Shown.Count)
                   Assert.All(Ui.Shown, Sub(strMsg) Assert.Contains("not open", strMsg))
                   Assert.False(Application.OpenForms.OfType(Of frmMT2540_店舗分析)().Any())
                   frm.Close()
               End Sub)
    End Sub
End Class
