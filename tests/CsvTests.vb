''' <summary>CSV from 店舗分析 and 品番分析 for the sample database, stock on 2026/12/15 (figures as in ReportTests).</summary>
<Collection("UI")>
Public Class CsvTests
    ''' <summary>
    ''' Both tests share this folder under the system temp path and delete their own file first, so
    ''' a file left by an earlier run cannot make the assertions pass.
    ''' </summary>
    Private Shared ReadOnly mstrDir As String = IO.Path.Combine(IO.Path.GetTempPath(), "lp2545-csv")

    Private Shared Function ReadCsv(ByVal strPath As String) As String()
        ' The CSV is read as Shift_JIS and blank lines are dropped, so the line counts below count
        ' only the title, the heading and the data lines.
        Return IO.File.ReadAllLines(strPath, Text.Encoding.GetEncoding("Shift_JIS")).Where(Function(l) l <> "").ToArray()
    End Function

    <Fact>
    Public Sub StoreAnalysisCsv_TitleHeadingsAndOneLinePerProduct_CancelWritesNothing()
        Dim strPath As String = IO.Path.Combine(mstrDir, "tenpo.csv")
        ' The folder is created before File.Delete, because Delete throws when the folder is
        ' missing but not when only the file is.
        IO.Directory.CreateDirectory(mstrDir)
        IO.File.Delete(strPath)
        Ui.Run(Sub()
                   ReportTests.Run店舗分析(
                       Sub(frm店舗)
                           ' Cancel in the save dialog: no file
                           Ui.Answer(Sub(dlg) dlg.Close())
                           ' Ui.Answer is set before the key press because the save dialog opens
                           ' during the F8 press; closing it must leave no file.
                           frm店舗.CntFP.cntFkey_Down_Chk(8)
                           Assert.False(IO.File.Exists(strPath))
                           Ui.Answer(Sub(dlg) ReportTests.SaveAs(dlg, strPath))
                           frm店舗.CntFP.cntFkey_Down_Chk(8)
                           ' After a real save, the folder of the chosen path is kept as the last
                           ' CSV folder.
                           Assert.Equal(mstrDir, gstrIniCSV_WRITE_PATHLast)
                           ' F1 leaves the analysis screen, so Ui.Run returns before the file is
                           ' read.
                           frm店舗.CntFP.cntFkey_Down_Chk(1)
                       End Sub)
               End Sub)
        Dim strLines = ReadCsv(strPath)
        Assert.Equal("店舗分析(LP2545)", strLines(0))
        Assert.Equal("品番,品番名称,本店_売上,本店_在庫,駅前店_売上,駅前店_在庫,郊外店_売上,郊外店_在庫,合計＿売上,合計＿在庫,", strLines(1))
        ' 8 lines are the title, the heading and six product lines.
        Assert.Equal(8, strLines.Length)
        ' The totals are the sums of the stores: sales 6+5+2=13 and stock 52+55+36=143.
        Assert.Equal("A1001,コットンシャツ,6,52,5,55,2,36,13,143,", strLines(2))
    End Sub

    <Fact>
    Public Sub ProductAnalysisCsv_LinePerProductColourAndSize()
        Dim strPath As String = IO.Path.Combine(mstrDir, "hinban.csv")
        IO.Directory.CreateDirectory(mstrDir)
        IO.File.Delete(strPath)
        Ui.Run(Sub()
                   ReportTests.Run店舗分析(
                       Sub(frm店舗)
                           ' The first detail row is ticked so that F12 opens the product screen;
                           ' the nested Ui.Answer inside the handler answers that screen's own
                           ' save dialog.
                           frm店舗.mrs明細.Item(0, "CHECK_SELECT").Value = 1
                           Ui.Answer(Sub(f)
                                         Dim frm品番 = DirectCast(f, frmMT2540_品番分析)
                                         Ui.Answer(Sub(dlg) ReportTests.SaveAs(dlg, strPath))
                                         frm品番.CntFP.cntFkey_Down_Chk(8)
                                         frm品番.CntFP.cntFkey_Down_Chk(1)
                                     End Sub)
                           frm店舗.CntFP.cntFkey_Down_Chk(12)
                           frm店舗.CntFP.cntFkey_Down_Chk(1)
                       End Sub)
               End Sub)
        Dim strLines = ReadCsv(strPath)
        ' The product CSV adds カラー and サイズ after 品番名称 and keeps the same store and total columns.
        Assert.Equal("品番,品番名称,カラー,サイズ,本店_売上,本店_在庫,駅前店_売上,駅前店_在庫,郊外店_売上,郊外店_在庫,合計＿売上,合計＿在庫,", strLines(1))
        Assert.Equal(8, strLines.Length)
        ' A product line is split by colour and size, so its figures are smaller than the
        ' product's line in the store CSV: 3+1+2=6 and 5+9+6=20.
        Assert.Equal("A1001,コットンシャツ,ホワイト,S,3,5,1,9,2,6,6,20,", strLines(2))
    End Sub
End Class
