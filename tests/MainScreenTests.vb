''' <summary>Start, conditions and quit: frmMT2540 on the sample database.</summary>
<Collection("UI")>
Public Class MainScreenTests
    ''' <summary>
    ''' The INI folder sits beside the test executable, and the screen reads and writes both files
    ''' there.
    ''' </summary>
    Private Shared ReadOnly mstrIni As String = IO.Path.Combine(Application.StartupPath, "INI")
    Private Shared ReadOnly mstr画面定義 As String = IO.Path.Combine(mstrIni, "LP2545_売上在庫問合せ.xml")
    Private Shared ReadOnly mstr初期設定 As String = IO.Path.Combine(mstrIni, "LP2545_初期設定.xml")

    Friend Shared Function OpenMain() As frmMT2540
        ' A new clsCommDB is made for each start so that no database state carries over from an
        ' earlier form.
        gobjCommDB = New clsCommDB
        Dim frm As New frmMT2540
        frm.Show()
        ' DoEvents handles pending window messages, so start work queued after Show has run before
        ' the caller asserts.
        Application.DoEvents()
        Return frm
    End Function

    ''' <summary>Runs work with the settings file's text, then puts the file back as it was.</summary>
    Private Shared Sub Keeping初期設定(ByVal work As Action(Of String))
        Dim enc = Text.Encoding.GetEncoding("Shift_JIS")
        ' The settings text is read and written back as Shift_JIS, and Finally restores it even
        ' when work throws, so later tests see the original settings.
        Dim strSaved As String = IO.File.ReadAllText(mstr初期設定, enc)
        Try
            work(strSaved)
        Finally
            IO.File.WriteAllText(mstr初期設定, strSaved, enc)
        End Try
    End Sub

    <Fact>
    Public Sub Start_ShowsHeadPanelFromDatabaseAndWritesScreenDefinition()
        Ui.Run(Sub()
                   ' The screen definition is deleted so that this start must write it, and the
                   ' second start below must read it.
                   IO.File.Delete(mstr画面定義)
                   Dim frm = OpenMain()
                   Assert.Equal("売上数・在庫数問合せ", frm.CntHP.mcntHP_NAME(0))
                   Assert.Equal("山田　太郎", frm.CntHP.mcntHP_NAME(9))
                   Assert.Equal("101", frm.CntHP.mcntHP_NAME(4))
                   Assert.True(IO.File.Exists(mstr画面定義))
                   Assert.Equal("終了", frm.CntFP.mcntFPstrB_NAME(1))
                   frm.Close()
                   ' The second start reads the file written by the first.
                   frm = OpenMain()
                   Assert.Equal("売上数・在庫数問合せ", frm.CntHP.mcntHP_NAME(0))
                   frm.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub Start_MalformedScreenDefinition_ShowsMessage90AndCloses()
        Try
            Ui.Run(Sub()
                       ' A number in the store row that CInt cannot read
                       OpenMain().Close()
                       Dim enc = Text.Encoding.GetEncoding("Shift_JIS")
                       Dim strXml As String = IO.File.ReadAllText(mstr画面定義, enc)
                       ' 0010 becomes 00x0 in the store row, which CInt cannot read.
                       IO.File.WriteAllText(mstr画面定義, strXml.Replace("店舗:          ,0010", "店舗:          ,00x0"), enc)
                       ' Shown is cleared so that only messages from the bad starts are counted;
                       ' Ui.Dismiss is called before each start that is expected to show one.
                       Ui.Shown.Clear()
                       Ui.Dismiss()
                       Dim frm = OpenMain()
                       Assert.Equal({"画面定義ファイルが正しくありません。"}, Ui.Shown)
                       ' Either disposal or a hidden form counts as not starting.
                       Assert.True(frm.IsDisposed OrElse Not frm.Visible)
                       ' Not XML at all: the same message, and the start stops there.
                       IO.File.WriteAllText(mstr画面定義, "not xml", enc)
                       Ui.Dismiss()
                       frm = OpenMain()
                       ' Two messages means one for each bad start, with the same text.
                       Assert.Equal(2, Ui.Shown.Count)
                       Assert.True(frm.IsDisposed OrElse Not frm.Visible)
                       ' No printer element: the screen starts with the default printer.
                       IO.File.WriteAllText(mstr画面定義, Text.RegularExpressions.Regex.Replace(strXml, "<Xmlプリンター[^>]*>[^<]*</Xmlプリンター>|<Xmlプリンター */>", ""), enc)
                       frm = OpenMain()
                       Assert.True(frm.Visible)
                       Assert.Equal("", gstrPrinterNm)
                       frm.Close()
                   End Sub)
        Finally
            ' The broken file is deleted in Finally so that the next start writes a fresh one.
            IO.File.Delete(mstr画面定義)
        End Try
    End Sub

    <Fact>
    Public Sub Quit_WritesSettingsBack()
        Ui.Run(Sub()
                   Keeping初期設定(
                       Sub(strSaved)
                           Dim frm = OpenMain()
                           ' The person is written back as five digits with leading zeros: 2
                           ' becomes 00002.
                           glngIni担当者 = 2
                           gstrIniCSV_WRITE_PATHLast = "/tmp/lp2545-last"
                           ' F1 on the main screen quits, disposes the form and writes the
                           ' settings file.
                           frm.CntFP.cntFkey_Down_Chk(1)
                           Assert.True(frm.IsDisposed)
                           Dim strNow As String = IO.File.ReadAllText(mstr初期設定, Text.Encoding.GetEncoding("Shift_JIS"))
                           Assert.Contains("<Xml担当者>00002</Xml担当者>", strNow)
                           Assert.Contains("<XmlCSV_WRITE_PATHLast>/tmp/lp2545-last</XmlCSV_WRITE_PATHLast>", strNow)
                       End Sub)
               End Sub)
    End Sub

    <Fact>
    Public Sub DateBox_RefusesImpossibleDate_And_FromAfterTo_ShowsMessage16()
        Ui.Run(Sub()
                   Dim frm = OpenMain()
                   Ui.Shown.Clear()
                   Ui.Dismiss()
                   frm.txt売上期間F.Focus()
                   ' Month 13, day 45 is refused when focus leaves the box: focus stays in the
                   ' From box and the date message is shown.
                   frm.txt売上期間F.Text = "2026/13/45"
                   frm.txt売上期間T.Focus()
                   Assert.Same(frm.txt売上期間F, frm.ActiveControl)
                   Assert.Equal({"入力の日付が正しくありません"}, Ui.Shown)
                   ' A real date passes and is shown through the date format.
                   frm.txt売上期間F.Text = "20260501"
                   frm.txt売上期間T.Focus()
                   Assert.Same(frm.txt売上期間T, frm.ActiveControl)
                   Assert.Equal("2026/05/01", frm.txt売上期間F.Text)
                   ' A From date after the To date gives a message in the key panel rather than a
                   ' message box, and focus is not held.
                   frm.txt売上期間T.Text = "2026/04/01"
                   frm.txt初回投入日F.Focus()
                   Assert.Equal("開始が終了より大きくなっています。", frm.CntFP.mcntFPstrMsg)
                   frm.Close()
               End Sub)
    End Sub
    <Fact>
    Public Sub AspMode_HidesPrinterAndSettingsKey()
        Ui.Run(Sub()
                   Keeping初期設定(
                       Sub(strSaved)
                           ' The replace only works if the file holds exactly <XmlSYS_TYPE>0<;
                           ' otherwise the file is unchanged and the assertions fail.
                           IO.File.WriteAllText(mstr初期設定, strSaved.Replace("<XmlSYS_TYPE>0<", "<XmlSYS_TYPE>1<"), Text.Encoding.GetEncoding("Shift_JIS"))
                           Dim frm = OpenMain()
                           Assert.False(frm.lblPrinter.Visible)
                           Assert.False(frm.lblPrnTitle.Visible)
                           ' The test reads slot 17 of the key-enable array as the settings key,
                           ' which must be off in this mode.
                           Assert.False(frm.CntFP.mcntFPintF_FUNC(17))
                           frm.Close()
                       End Sub)
               End Sub)
    End Sub
End Class
