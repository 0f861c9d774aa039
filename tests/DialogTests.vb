''' <summary>The condition dialogs of frmMT2540 on the sample database.</summary>
<Collection("UI")>
Public Class DialogTests

    ''' <summary>Ticks exactly the given codes in a selection dialog and presses F12 決定.</summary>
    Friend Shared Sub TickAndOK(ByVal f As Form, ByVal ParamArray intCodes() As Integer)
        ' The cast throws if another form answered, which fails the test instead of ticking the
        ' wrong list.
        Dim frm = DirectCast(f, Frm自由選択)
        For Each itm As ListViewItem In frm.lvw選択.Items
            ' Each item's Tag holds its code; any item whose code is not given is unticked, which
            ' clears the ticks kept from an earlier choice.
            itm.Checked = intCodes.Contains(CInt(itm.Tag))
        Next
        frm.CntFP.cntFkey_Down_Chk(12)
    End Sub

    ''' <summary>Raises a protected On… method, as the key or click of a person would.</summary>
    Friend Shared Sub Raise(ByVal ctl As Control, ByVal strOn As String, ByVal e As EventArgs)
        ' The protected On… method is looked up on Control by name and invoked on the given
        ' control, so overrides and handlers of that control run; the name must have a single
        ' overload, or GetMethod throws.
        GetType(Control).GetMethod(strOn, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(ctl, {e})
    End Sub

    <Fact>
    Public Sub StoreSelection_CountsCodes_KeepsTicksOnCancel_AndClearEmptiesIt()
        Ui.Run(Sub()
                   Dim frm = MainScreenTests.OpenMain()
                   Ui.Answer(Sub(f) TickAndOK(f, 101, 103))
                   frm.btn選択_店舗.PerformClick()
                   ' With two codes ticked, the label shows the count 2件, and the codes are kept
                   ' joined by commas.
                   Assert.Equal("2件", frm.lbl選択件数_店舗.Text)
                   Assert.Equal("101,103", gudt検索条件.strTENPO_CD)

                   ' The count starts at -1 so that the assertions fail if the cancel handler
                   ' never ran.
                   Dim intTicked As Integer = -1
                   Dim cancel As Action(Of Form) = Sub(f)
                                                       intTicked = DirectCast(f, Frm自由選択).lvw選択.CheckedItems.Count
                                                       DirectCast(f, Frm自由選択).CntFP.cntFkey_Down_Chk(1)
                                                   End Sub
                   Ui.Answer(cancel)
                   frm.btn選択_店舗.PerformClick()
                   ' The dialog opens with the two earlier ticks, and cancelling with F1 leaves
                   ' both the label and the codes unchanged.
                   Assert.Equal(2, intTicked)
                   Assert.Equal("2件", frm.lbl選択件数_店舗.Text)
                   Assert.Equal("101,103", gudt検索条件.strTENPO_CD)

                   ' F3 中止 clears the conditions, and the dialog then starts with no ticks.
                   frm.CntFP.cntFkey_Down_Chk(3)
                   Assert.Equal("0件", frm.lbl選択件数_店舗.Text)
                   Assert.Equal("", gudt検索条件.strTENPO_CD)
                   Ui.Answer(cancel)
                   frm.btn選択_店舗.PerformClick()
                   ' After F3 the dialog opens with no ticks, so the cleared codes are what it
                   ' starts from.
                   Assert.Equal(0, intTicked)
                   frm.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub SupplierAndItemSelection_KeepTheirOwnCounts()
        Ui.Run(Sub()
                   Dim frm = MainScreenTests.OpenMain()
                   Ui.Answer(Sub(f) TickAndOK(f, 2))
                   frm.btn選択_仕入先.PerformClick()
                   Ui.Answer(Sub(f) TickAndOK(f, 10, 20))
                   frm.btn選択_アイテム.PerformClick()
                   ' Cancelling the item dialog must not reset the item codes chosen just before.
                   Ui.Answer(Sub(f) DirectCast(f, Frm自由選択).CntFP.cntFkey_Down_Chk(1))
                   frm.btn選択_アイテム.PerformClick()
                   ' Each selection button keeps its own label and its own code string: one
                   ' supplier gives 1件 and "2", two items give 2件 and "10,20".
                   Assert.Equal("1件", frm.lbl選択件数_仕入先.Text)
                   Assert.Equal("2", gudt検索条件.strSIIRE_CD)
                   Assert.Equal(1, gudt検索条件.intSiire_Sel)
                   Assert.Equal("2件", frm.lbl選択件数_アイテム.Text)
                   Assert.Equal("10,20", gudt検索条件.strBUMON_CD)
                   frm.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub HomeKey_LooksUpHinban_AndCalendarSetsDate()
        Ui.Run(Sub()
                   Dim frm = MainScreenTests.OpenMain()
                   Ui.Answer(Sub(f)
                                 Dim frmMs = DirectCast(f, frmMs_Get)
                                 ' First throws if B2001 is not listed, which fails the test.
                                 frmMs.lvwMaster.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = "B2001").Selected = True
                                 frmMs.CntFP.cntFkey_Down_Chk(12)
                             End Sub)
                   ' Home in the From box opens the lookup dialog, and the chosen code is written
                   ' into that box.
                   Raise(frm.txt品番F, "OnKeyDown", New KeyEventArgs(Keys.Home))
                   Assert.Equal("B2001", frm.txt品番F.Text)
                   ' Cancel leaves the box as it is.
                   Ui.Answer(Sub(f) DirectCast(f, frmMs_Get).CntFP.cntFkey_Down_Chk(1))
                   Raise(frm.txt品番T, "OnKeyDown", New KeyEventArgs(Keys.Home))
                   ' Fifteen z's is the To box's value at start, so this shows that the cancelled
                   ' lookup wrote nothing.
                   Assert.Equal("zzzzzzzzzzzzzzz", frm.txt品番T.Text)

                   Ui.Answer(Sub(f)
                                 ' Single throws unless the dialog holds exactly one
                                 ' MonthCalendar; Enter on the dialog takes the date set here.
                                 f.Controls.OfType(Of MonthCalendar)().Single().SetDate(#3/1/2026#)
                                 Raise(f, "OnKeyDown", New KeyEventArgs(Keys.Enter))
                             End Sub)
                   ' Clicking the label opens the calendar dialog answered above, and the date
                   ' comes back in yyyy/MM/dd form.
                   Raise(frm.lbl売上期間, "OnClick", EventArgs.Empty)
                   Assert.Equal("2026/03/01", frm.txt売上期間F.Text)
                   frm.Close()
               End Sub)
    End Sub

    <Fact>
    Public Sub Settings_ColourByName_ReachesTheNextRun()
        Ui.Run(Sub()
                   Try
                       Dim frm = MainScreenTests.OpenMain()
                       Ui.Answer(Sub(f)
                                     DirectCast(f, frmMT2540_設定).rdoColor名称.Checked = True
                                     DirectCast(f, frmMT2540_設定).CntFP.cntFkey_Down_Chk(12)
                                 End Sub)
                       ' The settings dialog is opened with F5 after cntsubFP_Disp(2) shows the
                       ' second key page; page 1 is restored before F12 runs the analysis.
                       frm.CntFP.cntsubFP_Disp(2)
                       frm.CntFP.cntFkey_Down_Chk(5)
                       Assert.True(gblnColorNameType)
                       Assert.False(gblnSizeNameType)

                       Dim lstColor As New List(Of String)
                       Ui.Answer(Sub(f)
                                     ' gdtbMain is read while the analysis screen is open, before
                                     ' F1 closes it; Distinct leaves one entry per colour.
                                     lstColor.AddRange(gdtbMain.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("COLOR"))).Distinct())
                                     DirectCast(f, frmMT2540_店舗分析).CntFP.cntFkey_Down_Chk(1)
                                 End Sub)
                       frm.CntFP.cntsubFP_Disp(1)
                       frm.CntFP.cntFkey_Down_Chk(12)
                       ' With the name setting on, the colour column holds names rather than
                       ' codes; sorting makes the check independent of row order.
                       Assert.Equal({"ネイビー", "ブラック", "ホワイト"}, lstColor.OrderBy(Function(s) s).ToArray())
                       frm.Close()
                   Finally
                       ' The global is reset in Finally so that later tests in the UI collection
                       ' start with codes even if an assertion failed.
                       gblnColorNameType = False
                   End Try
               End Sub)
    End Sub
End Class
