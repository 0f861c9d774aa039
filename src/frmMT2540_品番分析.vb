''' <summary>
''' Shows per-product sales and stock from gdtbHinbanAnalysis in a grid, with one sales/stock column
''' pair per displayed store and a final total pair. It also turns the store-level rows of gdtbMain
''' into gdtbPrintHinbanAnalysis, a paged print table, for preview, direct print, PDF and CSV. Shown
''' builds the panels, then the grid template, then the rows. Each output key first runs
''' fncプリント対象データ取得, which sorts gdtbMain, adds up its rows into nine store slots per page, pads both
''' tables to blocks of 39 lines and sets PRINT_ORDER. Data moves through globals; the m-prefixed
''' group fields hold running totals for one build only.
''' </summary>
Public Class frmMT2540_品番分析
    'ｸﾗｽのメンバー定数
    '  Fﾌｧﾝｸｼｮﾝｷｰ番号
    Private Const F終了 As Integer = 1
    ''' <summary>
    ''' Function-key numbers. Each one is the index into CntFP's per-key arrays (enabled flag,
    ''' label, caption, colours) and also the value CntFP_cntFkey_Down receives, so F5 arrives as 5.
    ''' </summary>
    Private Const F中止 As Integer = 3
    Private Const F印刷 As Integer = 5
    Private Const F即印刷 As Integer = 6
    Private Const FＰＤＦ As Integer = 7
    Private Const FＣＳＶ As Integer = 8
    Private Const F全選択 As Integer = 10
    Private Const F全解除 As Integer = 11
    ''' <summary>
    ''' F12 is registered but disabled in Shown, and its case in CntFP_cntFkey_Down does nothing.
    ''' </summary>
    Private Const F表示 As Integer = 12

    '明細行編集用エディタ
    Private mobjEditor As GrapeCity.Win.ElTabelle.Editors.GridEditor

    'ｽﾌﾟｼﾚｯﾄﾞにｾｯﾄ済みのﾃﾝﾌﾟﾚｰﾄ情報を格納
    Private mobjTemplate As New GrapeCity.Win.ElTabelle.Template

    'ASPモード
    Private mblnModeASP As Boolean = False

    ''' <summary>
    ''' Checked at the top of each output key, where True makes the press return at once; every
    ''' output branch sets it back to False when it finishes.
    ''' </summary>
    Private mblnDoubleAction As Boolean = False

    Private mintMeisaiCnt As Integer = 0
    ''' <summary>
    ''' Page of the latest gdtbMain row in the current MAKER/HINBAN/COLOR/SIZE group (1 for SEQ 1–9,
    ''' 2 for 10–18). It is used to find the print row whose slot 9 receives the group total.
    ''' </summary>
    Private mintPage As Integer = 1
    Private mintSeq As Integer = 1
    ''' <summary>
    ''' Running sums of URIAGE and ZAIKO over the current group's gdtbMain rows, written into
    ''' URIAGE9/ZAIKO9 when the group ends or the last row has been read.
    ''' </summary>
    Private mdecUriage As Decimal = 0
    Private mdecZaiko As Decimal = 0
    ''' <summary>
    ''' False until the first gdtbMain row of a build has opened a group;
    ''' subdtbMain_To_dtbPrintHinbanAnalysis_Syori clears it so each build starts with no
    ''' carried-over group.
    ''' </summary>
    Private mblnInit As Boolean = False
    ''' <summary>
    ''' Extra total row created when the store count fills whole pages of nine; it is added to the
    ''' print table right after being filled.
    ''' </summary>
    Private mdrTotal As DataRow
    ''' <summary>
    ''' These four fields are the current group's key, trimmed, compared with each incoming gdtbMain
    ''' row to detect where one group ends and the next begins.
    ''' </summary>
    Private mstrColor As String = ""
    Private mstrSize As String = ""
    Private mstrHinban As String = ""
    Private mintMaker As Integer = 0

    ''' <summary>
    ''' While Shift is held the function panel switches to display mode 2. F1–F24 are passed on as
    ''' 1–24 because Keys.F1 has the value 112, so subtracting 111 gives the panel index; F5 (116)
    ''' becomes 5.
    ''' </summary>
    Private Sub Frm品番分析_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        '使用可能なファンクションキー
        If e.KeyCode = Keys.ShiftKey Then
            CntFP.cntsubFP_Disp(2)
        ElseIf e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F24 Then
            CntFP.cntFkey_Down_Chk(e.KeyCode - 111) '**** 17/01/31 修正 ★★★
        ElseIf e.KeyCode = Keys.Home Then
        End If
    End Sub

    ''' <summary>
    ''' Releasing Shift returns the panel to display mode 1; e.Handled is set for every key-up, not
    ''' only Shift.
    ''' </summary>
    Private Sub Frm品番分析_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        If e.KeyCode = Keys.ShiftKey Then
            '**** 17/02/06 修正 ****
            CntFP.cntsubFP_Disp(1)
            '**************************
        End If
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Hides the grid until Shown has built and filled it, makes Enter move one cell right, and
    ''' decides ASP mode, which hides the printer labels instead of showing the default printer.
    ''' </summary>
    Private Sub Frm品番分析_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim ActionKeys(0) As GrapeCity.Win.ElTabelle.MKeyAction

        Me.Cursor = Cursors.WaitCursor
        Me.mrs明細.Visible = False

        'グリッドの改行キーをTabに変更
        ActionKeys(0) = GrapeCity.Win.ElTabelle.MKeyAction.Right
        Me.mrs明細.Shortcuts.Add(Keys.Enter, ActionKeys)

        'APSモードでの実行かどうか判断
        Me.mblnModeASP = False

        'クライアントの接続先DBがASP接続かどうか判断
        Dim FV As FileVersionInfo = FileVersionInfo.GetVersionInfo(gstrAPL_PATH & "\clsCommDB.dll")
        If Val(FV.ProductVersion.Replace(".", "")) >= 2050 Then
            If gobjCommDB.gintSYS_TYPE = 1 Then
                Me.mblnModeASP = True
            End If
        End If

        If mblnModeASP = False Then
            ' Outside ASP mode the label shows whatever fncCheckPrinter returns for the printer
            ' setting held in gXmlプリンター.
            lblPrinter.Text = fncCheckPrinter(gXmlプリンター)
        Else
            lblPrinter.Visible = False
            lblPrnTitle.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Sets the window title and panels, then builds the grid template and rows. Load hid the grid,
    ''' and it is made visible only after both steps, so the layout is never shown half-built.
    ''' </summary>
    Private Sub Frm品番分析_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        'ﾀｲﾄﾙの設定
        gHeaderTitle = "品番分析"
        Me.Text = gstrPGMID & " " & gHeaderTitle

        'ヘッダー
        Me.CntHP.mcntHP_NAME(0) = gHeaderTitle
        ' Slots 1–9 are copied from gFrmプリント範囲's header, but subInit_HeadPanel then re-initialises
        ' the panel and sets slots 0–9 itself, so its values are the ones displayed.
        For i As Integer = 1 To 9
            Me.CntHP.mcntHP_NAME(i) = gFrmプリント範囲.CntHP.mcntHP_NAME(i)
        Next
        '共通関数
        subInit_HeadPanel()
        Me.CntHP.mcntHP_Disp()

        'Fキーパネルのサブﾙｰﾁﾝの引数でｾｯﾄする
        Me.CntFP.mcntFP_Init()
        ' Index 0 of the enabled-flag array is set True on its own, apart from the per-key entries
        ' that follow.
        Me.CntFP.mcntFPintF_FUNC(0) = True

        ' F1 is captioned 戻る and clears gdtbHinbanAnalysis before closing the form.
        Me.CntFP.mcntFPintF_FUNC(F終了) = True
        Me.CntFP.mcntFPstrL_NAME(F終了) = "F" & F終了
        Me.CntFP.mcntFPstrB_NAME(F終了) = "戻る"
        Me.CntFP.mcntFPcolBColor(F終了) = Color.LightCoral
        Me.CntFP.mcntFPcolFColor(F終了) = Color.Black

        ' F3 (中止) is set up but left disabled on this screen.
        Me.CntFP.mcntFPintF_FUNC(F中止) = False
        Me.CntFP.mcntFPstrL_NAME(F中止) = "F" & F中止
        Me.CntFP.mcntFPstrB_NAME(F中止) = "中止"
        Me.CntFP.mcntFPcolBColor(F中止) = Color.LightPink
        Me.CntFP.mcntFPcolFColor(F中止) = Color.Red

        '**** 17/01/31 追加 ★★★ 
        Me.CntFP.mcntFPintF_FUNC(F印刷) = True
        ' F5 is captioned 表示 and opens the report form with gintPrintType 1.
        Me.CntFP.mcntFPstrL_NAME(F印刷) = "F" & F印刷
        Me.CntFP.mcntFPstrB_NAME(F印刷) = "表示"
        Me.CntFP.mcntFPcolBColor(F印刷) = gcolB表示
        Me.CntFP.mcntFPcolFColor(F印刷) = gcolF表示

        ' F6 opens the same report form with gintPrintType 2.
        Me.CntFP.mcntFPintF_FUNC(F即印刷) = True
        Me.CntFP.mcntFPstrL_NAME(F即印刷) = "F" & F即印刷
        Me.CntFP.mcntFPstrB_NAME(F即印刷) = "即印刷"
        Me.CntFP.mcntFPcolBColor(F即印刷) = gcolB即印字
        Me.CntFP.mcntFPcolFColor(F即印刷) = gcolF即印字

        ' F7 asks for a PDF file name first and opens the report form with gintPrintType 3 only if
        ' a file was chosen.
        Me.CntFP.mcntFPintF_FUNC(FＰＤＦ) = True
        Me.CntFP.mcntFPstrL_NAME(FＰＤＦ) = "F" & FＰＤＦ
        Me.CntFP.mcntFPstrB_NAME(FＰＤＦ) = "ＰＤＦ"
        Me.CntFP.mcntFPcolBColor(FＰＤＦ) = gcolBＰＤＦ
        Me.CntFP.mcntFPcolFColor(FＰＤＦ) = gcolFＰＤＦ

        ' F8 writes the analysis rows to a CSV file without opening the report form.
        Me.CntFP.mcntFPintF_FUNC(FＣＳＶ) = True
        Me.CntFP.mcntFPstrL_NAME(FＣＳＶ) = "F" & FＣＳＶ
        Me.CntFP.mcntFPstrB_NAME(FＣＳＶ) = "ＣＳＶ"
        Me.CntFP.mcntFPcolBColor(FＣＳＶ) = gcolBＣＳＶ
        Me.CntFP.mcntFPcolFColor(FＣＳＶ) = gcolFＣＳＶ

        Me.CntFP.mcntFPintF_FUNC(F表示) = False
        Me.CntFP.mcntFPstrL_NAME(F表示) = "F" & F表示
        Me.CntFP.mcntFPstrB_NAME(F表示) = "表示"
        Me.CntFP.mcntFPcolBColor(F表示) = gcolB表示
        Me.CntFP.mcntFPcolFColor(F表示) = gcolF表示
        '**** 17/01/31 追加 ★★★

        '**** 17/02/15 修正 ★★★
        Me.CntFP.cntsubFP_Disp(1)
        '共通処理後に復元
        Me.Cursor = Cursors.Default
        ' Must run before subMrs明細_Date_set, because the fill addresses cells by the
        ' URIAGEn/ZAIKOn keys that only exist once the template loop has created them.
        Call subMrs明細_Init()

        '明細にデータをセット
        Call subMrs明細_Date_set()
        ' The grid becomes visible only now; FreezeColumns 1 keeps the first column in view while
        ' the store columns scroll.
        Me.mrs明細.Visible = True
        Me.mrs明細.FreezeColumns = 1
        Me.mrs明細.FreezeLine = GrapeCity.Win.ElTabelle.GridLine.Empty

        '明細へフォーカス
        Me.mrs明細.ScrollBars = ScrollBars.Both
        Me.mrs明細.Focus()
    End Sub

    ''' <summary>
    ''' Runs the action for a function-key index. The report form is created on every call, even for
    ''' keys that do not use it. Each output key follows one pattern: show 実行中です。 in panel mode 5,
    ''' call Refresh so it paints before the slow build, rebuild the print data, run the output,
    ''' then clear the message and the guard flag.
    ''' </summary>
    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        Me.Cursor = Cursors.WaitCursor

        Dim frmPrintHinbanAnalysis As New mFrmRptPrintHinbanAnalysis

        Select Case e
            Case F終了
                ' subMrs明細_Init reads Rows(0) of this table, so it has to be filled again before
                ' this form is opened next time.
                gdtbHinbanAnalysis = Nothing
                Call Me.Close()

            Case F印刷    '**** 17/10/02 表示⇒F5で印刷をコール ★★★
                If mblnDoubleAction = True Then Exit Sub


                Me.Cursor = Cursors.WaitCursor

                Me.CntFP.mcntFPstrMsg = "実行中です。"
                Me.CntFP.cntsubFP_Disp(5)
                ' Refresh forces the 実行中です。 message to paint now; otherwise it would not appear
                ' until the long build below returns.
                Me.Refresh()

                ' The build also reorders gdtbMain and appends padding rows to gdtbHinbanAnalysis,
                ' so those tables are changed even when the report is then cancelled.
                If fncプリント対象データ取得() = False Then

                Else

                    ' The same report form serves F5, F6 and F7; only gintPrintType differs (1, 2
                    ' or 3) when it is shown modally.
                    gintPrintType = 1

                    ' ShowDialog blocks until the report form closes; only then is it disposed and
                    ' the print table dropped.
                    frmPrintHinbanAnalysis.ShowDialog()

                    frmPrintHinbanAnalysis.Dispose()
                    frmPrintHinbanAnalysis = Nothing
                    CntFP.cntsubFP_Disp(1)
                    ' Dropping the print table means the next output key rebuilds it from scratch.
                    gdtbPrintHinbanAnalysis = Nothing
                End If

                Me.Cursor = Cursors.Default

                Me.CntFP.mcntFPstrMsg = ""
                Me.CntFP.cntsubFP_Disp(5)

                mblnDoubleAction = False

            Case F即印刷
                If mblnDoubleAction = True Then Exit Sub

                Me.Cursor = Cursors.WaitCursor
                Me.CntFP.mcntFPstrMsg = "実行中です。"
                Me.CntFP.cntsubFP_Disp(5)
                Me.Refresh()

                If fncプリント対象データ取得() = False Then

                Else

                    ' F6 differs from F5 only in passing gintPrintType 2.
                    gintPrintType = 2

                    frmPrintHinbanAnalysis.ShowDialog()

                    frmPrintHinbanAnalysis.Dispose()
                    frmPrintHinbanAnalysis = Nothing
                    Me.CntFP.cntsubFP_Disp(1)
                    gdtbPrintHinbanAnalysis = Nothing
                End If

                Me.Cursor = Cursors.Default

                Me.CntFP.mcntFPstrMsg = ""
                Me.CntFP.cntsubFP_Disp(5)

                mblnDoubleAction = False

            Case FＰＤＦ
                If mblnDoubleAction = True Then Exit Sub

                Me.Cursor = Cursors.WaitCursor
                Me.CntFP.mcntFPstrMsg = "実行中です。"
                Me.CntFP.cntsubFP_Disp(5)
                Me.Refresh()

                '**** 17/10/02 修正 ****
                If fncプリント対象データ取得() = False Then

                Else

                    ' fncPDFFile_Out returns the save dialog's status. Only 0 (file chosen) opens
                    ' the report form; cancel or error leaves just the status message it posted.
                    If fncPDFFile_Out() = 0 Then

                        gintPrintType = 3

                        frmPrintHinbanAnalysis.ShowDialog()

                        frmPrintHinbanAnalysis.Dispose()
                        frmPrintHinbanAnalysis = Nothing
                        Me.CntFP.cntsubFP_Disp(1)
                        gdtbPrintHinbanAnalysis = Nothing

                    End If

                End If
                '*************************

                Me.Cursor = Cursors.Default

                Me.CntFP.mcntFPstrMsg = ""
                Me.CntFP.cntsubFP_Disp(5)

                mblnDoubleAction = False

            Case FＣＳＶ
                If mblnDoubleAction = True Then Exit Sub

                Me.Cursor = Cursors.WaitCursor
                Me.CntFP.mcntFPstrMsg = "実行中です。"
                Me.CntFP.cntsubFP_Disp(5)
                Me.Refresh()

                If fncプリント対象データ取得() = False Then

                Else

                    ' The CSV writer reads gdtbHinbanAnalysis, not the print table, but it runs
                    ' after the build so it can skip the padding rows that the build appended.
                    Call subＣＳＶ書出処理()
                    gdtbPrintHinbanAnalysis = Nothing

                End If

                Me.Cursor = Cursors.Default

                ' The CSV routines post their status to gFrmプリント範囲's panel, so that text is copied
                ' here to show it on this form as well.
                Me.CntFP.mcntFPstrMsg = gFrmプリント範囲.CntFP.mcntFPstrMsg
                Me.CntFP.cntsubFP_Disp(5)

                mblnDoubleAction = False

            ' F10, F11 and F12 and any other index reach empty cases and only return focus to the
            ' grid.
            Case F全選択

            Case F全解除

            Case F表示

            Case Else

        End Select

        Me.mrs明細.Focus()

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Adds two columns (sales, stock) to the grid template for each entry up to gintDispTenpoCnt,
    ''' after the three fixed columns. The last entry is captioned 合計 and the others take a store
    ''' name from gdtbDispTenpo. With gintDispTenpoCnt = 3 the pairs land at columns 3–4, 5–6 and
    ''' 7–8, and the template ends with 9 columns.
    ''' </summary>
    Private Sub subMrs明細_Init()
        'ｽﾌﾟｼﾚｯﾄﾞにセットしたテンプレート情報を取得

        Dim drHINBAN As DataRow = gdtbHinbanAnalysis.Rows(0)

        Dim intLayerNO As Integer
        Dim objParams(0) As Object
        Dim drFind As DataRow

        Dim strUriage As String
        Dim strZaiko As String

        ' Edits are made on the Template object and reassigned to mrs明細.Template at the end so the
        ' grid applies them.
        mobjTemplate = mrs明細.Template

        ' Keeps the editor of template cell (1, 0).
        mobjEditor = mrs明細.Template.Cells(1, 0).Editor

        'コントロール設定
        With mobjTemplate
            'コントロール設定

            '列ヘッダーの高さ
            .ColumnHeaders.SetRowHeight(0, 20)
            .ColumnHeaders.SetRowHeight(1, 20)

            Dim intCol As Integer = 0

            'セルに値をセット
            .ColumnHeaders.MaxColumns = 3

            ' Entry numbers run from 1, matching the suffixes of the URIAGEn/ZAIKOn columns in
            ' gdtbHinbanAnalysis and gdtbMain-derived data.
            For intLayerNO = 1 To gintDispTenpoCnt
                strUriage = "URIAGE" & Format(intLayerNO, "#0")
                strZaiko = "ZAIKO" & Format(intLayerNO, "#0")

                ' The current column count is the index of the first new column; the count then
                ' grows by two for this store's pair.
                intCol = .ColumnHeaders.MaxColumns
                .ColumnHeaders.MaxColumns = .ColumnHeaders.MaxColumns + 2

                .ColumnHeaders(intCol, 0, intCol + 1, 1).BackColor = Color.RoyalBlue

                ' This colour range starts two columns left of the new pair. On the first pass
                ' (intCol 3) it covers columns 1–4, including the fixed columns.
                .ColumnHeaders(intCol - 2, 0, intCol + 1, 1).ForeColor = Color.White
                .ColumnHeaders(intCol, 0, intCol + 1, 1).Font = New Font("ＭＳ ゴシック", 10)

                .ColumnHeaders.Merge(New GrapeCity.Win.ElTabelle.TRange(0, 0, 0, 1))
                ' Header row 0 of the pair is merged into one cell so the store name spans both
                ' the 売上 and 在庫 captions below it.
                .ColumnHeaders.Merge(New GrapeCity.Win.ElTabelle.TRange(intCol, 0, intCol + 1, 0))

                ' The last entry is the total column pair, so it is captioned 合計 rather than
                ' looked up.
                If gintDispTenpoCnt = intLayerNO Then
                    .ColumnHeaders(intCol, 0).Caption = "合計"
                Else
                    objParams(0) = intLayerNO
                    ' Looks up the entry number against gdtbDispTenpo's primary key; if no row
                    ' matches, the caption stays blank.
                    drFind = gdtbDispTenpo.Rows.Find(objParams)
                    If Not drFind Is Nothing Then
                        .ColumnHeaders(intCol, 0).Caption = gFnc店舗名称取得(drFind("TENPO"))
                    End If
                End If

                ' The fixed-column captions are written once, on the first pass, when intCol - 2
                ' and intCol - 1 point at columns 1 and 2.
                If intLayerNO = 1 Then
                    .ColumnHeaders(intCol - 2, 0).Caption = "店舗"
                    .ColumnHeaders(intCol - 2, 1).Caption = "カラー"
                    .ColumnHeaders(intCol - 1, 1).Caption = "サイズ"
                End If

                .ColumnHeaders(intCol, 1).Caption = "売上"
                .ColumnHeaders(intCol + 1, 1).Caption = "在庫"

                .ColumnHeaders.SetColumnWidth(intCol - 2, 70)
                .ColumnHeaders.SetColumnWidth(intCol - 1, 70)
                .ColumnHeaders.SetColumnWidth(intCol, 70)
                .ColumnHeaders.SetColumnWidth(intCol + 1, 70)

                ' Each value cell is merged across the template's rows 0 and 1, so one number
                ' fills the height of the two-line record.
                .Cells.Merge(New GrapeCity.Win.ElTabelle.TRange(intCol, 0, intCol, 1))
                .Cells.Merge(New GrapeCity.Win.ElTabelle.TRange(intCol + 1, 0, intCol + 1, 1))

                ' The key must equal the column name read in subMrs明細_Date_set; entry 2 gives
                ' URIAGE2 and ZAIKO2.
                .Cells(intCol, 0).Key = strUriage
                .Cells(intCol + 1, 0).Key = strZaiko

                .Cells(intCol, 0, intCol + 1, 0).AlignHorizontal = GrapeCity.Win.ElTabelle.AlignHorizontal.Right
                .Cells(intCol, 0, intCol + 1, 0).Font = New Font("ＭＳ ゴシック", 10)

                ' Value cells are disabled so they cannot be edited; DisabledForeColor keeps the
                ' text normal-coloured, and the sales cell is then set to blue.
                .Cells(intCol, 0, intCol + 1, 0).Enabled = False
                .Cells(intCol, 0, intCol + 1, 0).DisabledForeColor = SystemColors.ControlText

                .Cells(intCol, 0).DisabledForeColor = Color.Blue

                ' The fixed cells of template columns 0–2 are disabled the same way, so the whole
                ' record is read-only.
                .Cells(0, 0, 2, 1).Enabled = False
                .Cells(0, 0, 2, 1).DisabledForeColor = SystemColors.ControlText

            Next

        End With

        'テンプレートの変更情報をスプレッドに反映
        mrs明細.Template = mobjTemplate

    End Sub

    ''' <summary>
    ''' Fills one grid record per gdtbHinbanAnalysis row in table order. Product number and name
    ''' appear only on the first row of each MAKER/HINBAN run, which is shaded light blue, and
    ''' colour only when it changes within the run. Rows (A,red,S), (A,red,M), (A,blue,S), (B,red,S)
    ''' show A/red, blank, blue, B/red, with the first and last shaded. Size and every
    ''' URIAGEn/ZAIKOn value are written on each row.
    ''' </summary>
    Private Sub subMrs明細_Date_set()
        Dim blnInitFlg As Boolean = False
        Dim intLayerNO As Integer
        Dim intMaker As Integer = 0
        Dim objParams(0) As Object
        Dim drFind As DataRow
        Dim drMain1 As DataRow
        Dim strHINBAN As String = ""
        Dim strCOLOR As String = ""
        Dim strUriage As String
        Dim strZaiko As String

        ' Clearing and setting MaxMRows to 0 makes a refill start from an empty grid.
        Me.mrs明細.Clear()
        mrs明細.MaxMRows = 0

        ' Adding records is turned on only for the duration of the fill and turned off again at
        ' the end.
        mrs明細.AllowUserToAddMRows = True

        For inti As Integer = 0 To gdtbHinbanAnalysis.Rows.Count - 1

            drMain1 = gdtbHinbanAnalysis.Rows(inti)

            ' The first row always opens a run, so it gets the product, name and colour and the
            ' shading without a comparison.
            If blnInitFlg = False Then

                mrs明細(inti, "HINBAN").Value = CStr(drMain1("HINBAN"))

                mrs明細(inti, "HINBAN_NM").Value = gFnc品番名称取得(drMain1("HINBAN"))

                '明細にデータをセット
                If gblnColorNameType = True Then
                    ' With gblnColorNameType the COLOR value is shown as stored. Otherwise it is
                    ' treated as a code and its name is looked up in gdtbColor; a non-numeric or
                    ' unmatched code leaves the cell blank.
                    mrs明細(inti, "COLOR").Value = CStr(drMain1("COLOR"))
                Else
                    If IsNumeric(drMain1("COLOR")) Then
                        objParams(0) = CInt(drMain1("COLOR"))
                        drFind = gdtbColor.Rows.Find(objParams)
                        If Not drFind Is Nothing Then
                            mrs明細(inti, "COLOR").Value = CStr(drFind("NM"))
                        End If
                    End If
                End If
                ' The run key is kept so the following rows can be compared with it.
                intMaker = drMain1("MAKER")
                strHINBAN = drMain1("HINBAN")
                strCOLOR = drMain1("COLOR")
                blnInitFlg = True


                mrs明細(inti, "HINBAN").BackColor = Color.LightBlue
                mrs明細(inti, "HINBAN_NM").BackColor = Color.LightBlue
                mrs明細(inti, "COLOR").BackColor = Color.LightBlue
                mrs明細(inti, "SIZE").BackColor = Color.LightBlue

                For intLayerNO = 0 To gintDispTenpoCnt - 1
                    strUriage = "URIAGE" & intLayerNO + 1
                    strZaiko = "ZAIKO" & intLayerNO + 1
                    mrs明細(inti, strUriage).BackColor = Color.LightBlue
                    mrs明細(inti, strZaiko).BackColor = Color.LightBlue
                Next

            Else
                ' Same maker and product number as the previous row: the product cells stay blank
                ' and the row is not shaded.
                If intMaker.Equals(CInt(drMain1("MAKER"))) AndAlso strHINBAN.Equals(CStr(drMain1("HINBAN"))) Then
                    ' Same colour as well: the colour cell is left blank too.
                    If strCOLOR.Equals(CStr(drMain1("COLOR"))) Then
                    Else
                        If gblnColorNameType = True Then
                            mrs明細(inti, "COLOR").Value = CStr(drMain1("COLOR"))
                        Else
                            If IsNumeric(drMain1("COLOR")) Then
                                objParams(0) = CInt(drMain1("COLOR"))
                                drFind = gdtbColor.Rows.Find(objParams)
                                If Not drFind Is Nothing Then
                                    mrs明細(inti, "COLOR").Value = CStr(drFind("NM"))
                                End If
                            End If
                        End If
                        strCOLOR = drMain1("COLOR")

                    End If
                Else
                    ' A new maker or product number starts a new run, so the row is shaded across
                    ' the fixed and all value cells before the new key is written.
                    mrs明細(inti, "HINBAN").BackColor = Color.LightBlue
                    mrs明細(inti, "HINBAN_NM").BackColor = Color.LightBlue
                    mrs明細(inti, "COLOR").BackColor = Color.LightBlue
                    mrs明細(inti, "SIZE").BackColor = Color.LightBlue

                    For intLayerNO = 0 To gintDispTenpoCnt - 1
                        strUriage = "URIAGE" & intLayerNO + 1
                        strZaiko = "ZAIKO" & intLayerNO + 1
                        mrs明細(inti, strUriage).BackColor = Color.LightBlue
                        mrs明細(inti, strZaiko).BackColor = Color.LightBlue
                    Next

                    mrs明細(inti, "HINBAN").Value = CStr(drMain1("HINBAN"))

                    mrs明細(inti, "HINBAN_NM").Value = gFnc品番名称取得(drMain1("HINBAN"))

                    intMaker = drMain1("MAKER")
                    strHINBAN = drMain1("HINBAN")

                    '明細にデータをセット
                    If gblnColorNameType = True Then
                        mrs明細(inti, "COLOR").Value = CStr(drMain1("COLOR"))
                    Else
                        If IsNumeric(drMain1("COLOR")) Then
                            objParams(0) = CInt(drMain1("COLOR"))
                            drFind = gdtbColor.Rows.Find(objParams)
                            If Not drFind Is Nothing Then
                                mrs明細(inti, "COLOR").Value = CStr(drFind("NM"))
                            End If
                        End If
                    End If
                    strCOLOR = drMain1("COLOR")
                End If
            End If

            ' Size follows the same rule as colour, using gblnSizeNameType and gdtbSize, but is
            ' written on every row.
            If (gblnSizeNameType = True) Then
                mrs明細(inti, "SIZE").Value = CStr(drMain1("SIZE"))
            Else
                If IsNumeric(drMain1("SIZE")) Then
                    objParams(0) = CInt(drMain1("SIZE"))
                    drFind = gdtbSize.Rows.Find(objParams)
                    If Not drFind Is Nothing Then
                        mrs明細(inti, "SIZE").Value = CStr(drFind("NM"))
                    End If
                End If
            End If

            ' CDec needs every URIAGEn/ZAIKOn column of the row to hold a numeric value.
            For intLayerNO = 1 To gintDispTenpoCnt
                strUriage = "URIAGE" & Format(intLayerNO, "#0")
                strZaiko = "ZAIKO" & Format(intLayerNO, "#0")
                mrs明細(inti, strUriage).Value = CDec(drMain1(strUriage))
                mrs明細(inti, strZaiko).Value = CDec(drMain1(strZaiko))

            Next

        Next

        mrs明細.AllowUserToAddMRows = False

    End Sub

    ''' <summary>
    ''' Rebuilds gdtbPrintHinbanAnalysis, with one row per product key and page and nine store slots
    ''' per page. The order is fixed: create the schema, sort gdtbMain, add it up, add missing
    ''' key/page rows, pad to blocks of 39 lines, set PRINT_ORDER page by page within each block,
    ''' mark the last slot as total, and sort by PRINT_ORDER. Returns True once every step has run.
    ''' </summary>
    Private Function fncプリント対象データ取得() As Boolean

        Dim dRow As DataRow

        Dim DataView1 As DataView
        Dim DataView2 As DataView
        Dim rowView As DataRowView
        Dim intLoop As Integer = 0
        Dim intLoop2 As Integer = 0
        Dim intPrdCNt As Integer = 0
        Dim intLoopPrd As Integer = 0
        Dim TempDataTable As DataTable
        Dim TempDataTable2 As DataTable

        Dim drFind As DataRow

        fncプリント対象データ取得 = False

        'プリント対象データセット

        With gFrmプリント範囲

            With gobjCommDB

                'ファイル作成中...
                If .FncGET_MSG(37, 37) = True Then

                    '警告デフォルトメッセージを表示
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1

                End If

                'メッセージ表示
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

            End With

        End With

        ' A new, empty print table with the five-column primary key is created before anything is
        ' added.
        Call subPrintHinbanAnalysisDataTable_Set()

        '**** 17/10/21 追加 
        '        gdtbMain 順序変更
        Dim strItem2 As String = ""

        ' gdtbMain is copied row by row through a view sorted on key and store, so each group's
        ' rows arrive together; the running group total only works on contiguous groups.
        strItem2 = "MAKER,HINBAN,COLOR,SIZE,TENPO"

        DataView1 = gdtbMain.DefaultView

        TempDataTable = gdtbMain.Clone

        DataView1.Sort = strItem2

        For Each rowView In DataView1
            TempDataTable.ImportRow(rowView.Row)
        Next
        ' gdtbMain is emptied and then pointed at the sorted copy, so later code sees only the
        ' sorted rows.
        gdtbMain.Clear()

        gdtbMain = TempDataTable

        ' Adds up the sorted gdtbMain rows into store slots of the print table, and places each
        ' group total in slot 9.
        Call subdtbMain_To_dtbPrintHinbanAnalysis_Syori()

        Dim multiPageCnt As Integer = 0
        Dim drow2 As DataRow

        Dim objKey(4) As Object

        multiPageCnt = 0

        objKey = New Object(4) {}
        intLoop2 = 0

        ' Pages needed for the store columns, nine per page: 9 entries give 1 page, 10 give 2, 19
        ' give 3.
        multiPageCnt = CInt(Math.Ceiling(gintDispTenpoCnt / 9))
        gintBasicPageCnt = multiPageCnt

        ' Every analysis row gets a print row on every page, even where it has no store data, so
        ' each product line appears on all pages; rows that the build already created are skipped
        ' via Find.
        For intLoop = 0 To gdtbHinbanAnalysis.Rows.Count - 1

            drow = gdtbHinbanAnalysis.Rows(intLoop)
            For intLoop2 = 1 To multiPageCnt
                objKey(0) = drow("MAKER")
                objKey(1) = drow("HINBAN")
                objKey(2) = drow("COLOR")
                objKey(3) = drow("SIZE")
                objKey(4) = intLoop2

                drFind = gdtbPrintHinbanAnalysis.Rows.Find(objKey)

                If (drFind Is Nothing) Then
                Else
                    Continue For
                End If

                drow2 = gdtbPrintHinbanAnalysis.NewRow
                drow2("MAKER") = drow("MAKER")

                drow2("HINBAN") = drow("HINBAN")
                drow2("COLOR") = drow("COLOR")
                drow2("SIZE") = drow("SIZE")
                drow2("PAGE") = intLoop2
                ' Page p holds slot positions 9p-8 to 9p; page 2 gets SEQ1 = 10 through SEQ9 = 18.
                drow2("SEQ1") = intLoop2 * 9 - 8
                drow2("SEQ2") = intLoop2 * 9 - 7
                drow2("SEQ3") = intLoop2 * 9 - 6
                drow2("SEQ4") = intLoop2 * 9 - 5
                drow2("SEQ5") = intLoop2 * 9 - 4
                drow2("SEQ6") = intLoop2 * 9 - 3
                drow2("SEQ7") = intLoop2 * 9 - 2
                drow2("SEQ8") = intLoop2 * 9 - 1
                drow2("SEQ9") = intLoop2 * 9

                gdtbPrintHinbanAnalysis.Rows.Add(drow2)

            Next
        Next

        '**** 17/10/21 追加 ★★★
        strItem2 = "PAGE,SEQ1"
        ' Sorting by PAGE then SEQ1 puts all page-1 rows before page-2 rows.
        DataView2 = gdtbPrintHinbanAnalysis.DefaultView

        TempDataTable2 = gdtbPrintHinbanAnalysis.Clone

        DataView2.Sort = strItem2

        For Each rowView In DataView2
            TempDataTable2.ImportRow(rowView.Row)
        Next
        gdtbPrintHinbanAnalysis.Clear()

        gdtbPrintHinbanAnalysis = TempDataTable2
        '*************************

        'カラー
        '**** 17/01/30 修正 ★★★
        intPrdCNt = 0
        ' Number of padding lines needed to reach a multiple of 39. With 50 rows: 50 mod 39 = 11,
        ' 50 - 11 = 39, + 39 = 78, minus 50 gives 28. An exact multiple gets none.
        If gdtbHinbanAnalysis.Rows.Count Mod 39 <> 0 Then

            intPrdCNt = gdtbHinbanAnalysis.Rows.Count - (gdtbHinbanAnalysis.Rows.Count Mod 39)
            intPrdCNt = intPrdCNt + 39
            intPrdCNt = intPrdCNt - gdtbHinbanAnalysis.Rows.Count

        End If
        '*************************

        For intLoopPrd = 1 To intPrdCNt
            For intLoop2 = 1 To multiPageCnt
                ' Padding rows use maker 999999999 and a HINBAN of fifteen z's plus a counter,
                ' which keeps their keys distinct; the CSV writer recognises them by that prefix.
                objKey(0) = 999999999
                objKey(1) = "zzzzzzzzzzzzzzz" & intLoopPrd
                objKey(2) = "DUMMY_COLOR"
                objKey(3) = "DUMMY_SIZE"
                objKey(4) = intLoop2

                drFind = gdtbPrintHinbanAnalysis.Rows.Find(objKey)

                If (drFind Is Nothing) Then
                Else
                    Continue For
                End If

                drow2 = gdtbPrintHinbanAnalysis.NewRow
                drow2("MAKER") = 999999999
                drow2("HINBAN") = "zzzzzzzzzzzzzzz" & intLoopPrd
                drow2("COLOR") = "DUMMY_COLOR"
                drow2("SIZE") = "DUMMY_SIZE"
                drow2("PAGE") = intLoop2
                drow2("SEQ1") = intLoop2 * 9 - 8
                drow2("SEQ2") = intLoop2 * 9 - 7
                drow2("SEQ3") = intLoop2 * 9 - 6
                drow2("SEQ4") = intLoop2 * 9 - 5
                drow2("SEQ5") = intLoop2 * 9 - 4
                drow2("SEQ6") = intLoop2 * 9 - 3
                drow2("SEQ7") = intLoop2 * 9 - 2
                drow2("SEQ8") = intLoop2 * 9 - 1
                drow2("SEQ9") = intLoop2 * 9

                gdtbPrintHinbanAnalysis.Rows.Add(drow2)

            Next
        Next

        '**** 17/10/04 追加 ★★★
        strItem2 = "PAGE,SEQ1"
        ' Re-sorted by page and first slot after the padding rows were added.
        DataView2 = gdtbPrintHinbanAnalysis.DefaultView

        TempDataTable2 = gdtbPrintHinbanAnalysis.Clone

        DataView2.Sort = strItem2

        For Each rowView In DataView2
            TempDataTable2.ImportRow(rowView.Row)
        Next
        gdtbPrintHinbanAnalysis.Clear()

        gdtbPrintHinbanAnalysis = TempDataTable2
        '*************************

        Dim intPrint As Integer = 0

        intPrint = 0

        ' The same padding rows are appended to gdtbHinbanAnalysis so its row count matches the
        ' padded line count, because the PRINT_ORDER loop below reads it by row index.
        For intLoopPrd = 1 To intPrdCNt
            drow2 = gdtbHinbanAnalysis.NewRow
            drow2("MAKER") = 999999999
            drow2("HINBAN") = "zzzzzzzzzzzzzzz" & intLoopPrd
            drow2("COLOR") = "DUMMY_COLOR"
            drow2("SIZE") = "DUMMY_SIZE"

            gdtbHinbanAnalysis.Rows.Add(drow2)
        Next

        Dim intRow As Integer = 0
        Dim intPage As Integer = 0
        Dim intRowTop As Integer = 0

        intRow = 0
        intPage = 1
        intRowTop = 0

        ' With no more than one analysis row, no PRINT_ORDER is assigned and every row keeps the
        ' default 0.
        If gdtbHinbanAnalysis.Rows.Count <= 1 Then
        Else

            ' Walks 39 rows on page 1, the same 39 rows on page 2, and so on, then moves to the
            ' next 39 rows. With 2 pages and 78 rows, orders 1–39 are rows 0–38 on page 1, 40–78
            ' the same rows on page 2, and 79–117 rows 39–77 on page 1.
            While intPrint < gdtbPrintHinbanAnalysis.Rows.Count
                dRow = gdtbHinbanAnalysis.Rows(intRow)
                'CIntの追加
                intPrint = intPrint + 1
                objKey(0) = CInt(dRow("MAKER"))
                objKey(1) = CStr(dRow("HINBAN"))
                objKey(2) = CStr(dRow("COLOR"))
                objKey(3) = CStr(dRow("SIZE"))
                'objkeyにintprintをセットしてしまっていたので修正
                objKey(4) = intPage

                ' The key is rebuilt with CInt/CStr so Find compares values of the column types.
                drFind = gdtbPrintHinbanAnalysis.Rows.Find(objKey)

                If (drFind Is Nothing) Then
                    drow2 = gdtbPrintHinbanAnalysis.NewRow
                    drow2("MAKER") = CInt(dRow("MAKER"))

                    drow2("HINBAN") = CStr(dRow("HINBAN"))
                    drow2("COLOR") = CStr(dRow("COLOR"))
                    drow2("SIZE") = CStr(dRow("SIZE"))
                    drow2("PAGE") = intPage
                    'ワリチェンキー 2011/10/24
                    drow2("PRINT_ORDER") = intPrint
                    drow2("SEQ1") = intPage * 9 - 8
                    drow2("SEQ2") = intPage * 9 - 7
                    drow2("SEQ3") = intPage * 9 - 6
                    drow2("SEQ4") = intPage * 9 - 5
                    drow2("SEQ5") = intPage * 9 - 4
                    drow2("SEQ6") = intPage * 9 - 3
                    drow2("SEQ7") = intPage * 9 - 2
                    drow2("SEQ8") = intPage * 9 - 1
                    drow2("SEQ9") = intPage * 9

                    gdtbPrintHinbanAnalysis.Rows.Add(drow2)
                Else
                    'ワリチェンキー 2011/10/24
                    drFind("PRINT_ORDER") = intPrint

                    ' A slot-9 total marker on a page other than the last gets SEQ9 set back to
                    ' that page's ordinary ninth position, 9 × page.
                    If CInt(drFind("TENPO9")) = 99999 Then
                        If multiPageCnt = intPage Then
                        Else
                            drFind("SEQ9") = intPage * 9
                        End If
                    End If
                End If

                ' After each 39 lines the walk returns to the top row of the block on the next
                ' page. Once all pages are done it moves the block start down by 39 and begins
                ' again on page 1.
                If intPrint Mod 39 = 0 Then

                    intRow = intRowTop
                    intPage = intPage + 1

                    If multiPageCnt < intPage Then
                        intPage = 1
                        intRowTop = intRowTop + 39
                        intRow = intRowTop
                    End If
                Else
                    intRow = intRow + 1
                End If
            End While
        End If

        ' A row whose SEQ9 equals the last position of the last page (18 when there are two pages)
        ' gets the 99999 total marker in its place, padding rows included.
        For intLoop = 0 To gdtbPrintHinbanAnalysis.Rows.Count - 1

            drow = gdtbPrintHinbanAnalysis.Rows(intLoop)
            If CInt(drow("SEQ9")) = multiPageCnt * 9 Then

                drow("SEQ9") = 99999

            End If
        Next

        '**** 17/10/21 追加 ★★★
        strItem2 = "PRINT_ORDER"
        ' The final sort by PRINT_ORDER puts rows in the sequence the walk above produced.
        DataView2 = gdtbPrintHinbanAnalysis.DefaultView

        TempDataTable2 = gdtbPrintHinbanAnalysis.Clone

        DataView2.Sort = strItem2

        For Each rowView In DataView2
            TempDataTable2.ImportRow(rowView.Row)
        Next
        gdtbPrintHinbanAnalysis.Clear()

        gdtbPrintHinbanAnalysis = TempDataTable2
        '*************************

        fncプリント対象データ取得 = True

    End Function


    ''' <summary>
    ''' Print table schema: the key MAKER, HINBAN, COLOR, SIZE, PAGE, then PRINT_ORDER and nine
    ''' groups of TENPOn, URIAGEn, ZAIKOn and SEQn. Every column defaults to 0 or an empty string,
    ''' so subPrintHinbanAnalysis_Update can add amounts to a new row's slots with CDec without
    ''' meeting a null.
    ''' </summary>
    Private Sub subPrintHinbanAnalysisDataTable_Set()

        gdtbPrintHinbanAnalysis = New DataTable

        gdtbPrintHinbanAnalysis.Reset()
        gdtbPrintHinbanAnalysis.Clear()

        Dim Key(4) As DataColumn

        Key(0) = gdtbPrintHinbanAnalysis.Columns.Add("MAKER", GetType(Integer))
        Key(1) = gdtbPrintHinbanAnalysis.Columns.Add("HINBAN", GetType(String))

        Key(2) = gdtbPrintHinbanAnalysis.Columns.Add("COLOR", GetType(String))
        Key(3) = gdtbPrintHinbanAnalysis.Columns.Add("SIZE", GetType(String))

        Key(4) = gdtbPrintHinbanAnalysis.Columns.Add("PAGE", GetType(Integer))

        gdtbPrintHinbanAnalysis.Columns("MAKER").DefaultValue = 0
        gdtbPrintHinbanAnalysis.Columns("HINBAN").DefaultValue = ""
        gdtbPrintHinbanAnalysis.Columns("COLOR").DefaultValue = ""
        gdtbPrintHinbanAnalysis.Columns("SIZE").DefaultValue = ""
        gdtbPrintHinbanAnalysis.Columns("PAGE").DefaultValue = 0

        ' The five-column key is what Rows.Find searches throughout the build, and it makes
        ' Rows.Add reject a second row with the same key.
        gdtbPrintHinbanAnalysis.PrimaryKey = Key

        'ワリチェンキー 2011/10/24 add
        gdtbPrintHinbanAnalysis.Columns.Add("PRINT_ORDER", GetType(Integer))
        gdtbPrintHinbanAnalysis.Columns("PRINT_ORDER").DefaultValue = 0

        gdtbPrintHinbanAnalysis.Columns.Add("TENPO1", GetType(Integer))
        gdtbPrintHinbanAnalysis.Columns("TENPO1").DefaultValue = 0
        gdtbPrintHinbanAnalysis.Columns.Add("URIAGE1", GetType(Decimal))
        gdtbPrintHinbanAnalysis.Columns("URIAGE1").DefaultValue = 0
        gdtbPrintHinbanAnalysis.Columns.Add("ZAIKO1", GetType(Decimal))
        gdtbPrintHinbanAnalysis.Columns("ZAIKO1").DefaultValue = 0
        gdtbPrintHinbanAnalysis.Columns.Add("SEQ1", GetType(Integer))
        gdtbPrintHinbanAnalysis.Columns("SEQ1").DefaultValue = 0

        gdtbPrintHinbanAnalysis.Columns.Add("TENPO2", GetType(Integer))
        gdtbPrintHinbanAnalysis.Columns("TENPO2").DefaultValue = 0
        gdtbPrintHinbanAnalysis.Columns.Add("URIAGE2", GetType(Decimal))
        gdtbPrintHinbanAnalysis.Columns("URIAGE2").DefaultValue = 0
        gdtbPrintHinbanAnalysis.Columns.Add("ZAIKO2", GetType(Decimal))
        gdtbPrintHinbanAnalysis.Columns("ZAIKO2").DefaultValue = 0
        gdtbPrintHinbanAnalysis.Columns.Add("SEQ2", GetType(Integer))
        gdtbPrintHinbanAnalysis.Columns("SEQ2").DefaultValue = 0

        gdtbPrintHinbanAnalysis.Columns.Add("TENPO3", GetType(Integer))
        gdtbPrintHinbanAnalysis.Columns("TENPO3").DefaultValue = 0
        gdtbPrintHinbanAnalysis.Columns.Add("URIAGE3", GetType(Decimal))
        gdtbPrintHinbanAnalysis.Columns("URIAGE3").DefaultValue = 0
        gdtbPrintHinbanAnalysis.Columns.Add("ZAIKO3", GetType(Decimal))
        gdtbPrintHinbanAnalysis.Columns("ZAIKO3").DefaultValue = 0
        gdtbPrintHinbanAnalysis.Columns.Add("SEQ3", GetType(Integer))
        gdtbPrintHinbanAnalysis.Columns("SEQ3").DefaultValue = 0

        gdtbPrintHinbanAnalysis.Columns.Add("TENPO4", GetType(Integer))
        gdtbPrintHinbanAnalysis.Columns("TENPO4").DefaultValue = 0
        gdtbPrintHinbanAnalysis.Columns.Add("URIAGE4", GetType(Decimal))
        gdtbPrintHinbanAnalysis.Columns("URIAGE4").DefaultValue = 0
        gdtbPrintHinbanAnalysis.Columns.Add("ZAIKO4", GetType(Decimal))
        gdtbPrintHinbanAnalysis.Columns("ZAIKO4").DefaultValue = 0
        gdtbPrintHinbanAnalysis.Columns.Add("SEQ4", GetType(Integer))
        gdtbPrintHinbanAnalysis.Columns("SEQ4").DefaultValue = 0

        gdtbPrintHinbanAnalysis.Columns.Add("TENPO5", GetType(Integer))
        gdtbPrintHinbanAnalysis.Columns("TENPO5").DefaultValue = 0
        gdtbPrintHinbanAnalysis.Columns.Add("URIAGE5", GetType(Decimal))
        gdtbPrintHinbanAnalysis.Columns("URIAGE5").DefaultValue = 0
        gdtbPrintHinbanAnalysis.Columns.Add("ZAIKO5", GetType(Decimal))
        gdtbPrintHinbanAnalysis.Columns("ZAIKO5").DefaultValue = 0
        gdtbPrintHinbanAnalysis.Columns.Add("SEQ5", GetType(Integer))
        gdtbPrintHinbanAnalysis.Columns("SEQ5").DefaultValue = 0

        gdtbPrintHinbanAnalysis.Columns.Add("TENPO6", GetType(Integer))
        gdtbPrintHinbanAnalysis.Columns("TENPO6").DefaultValue = 0
        gdtbPrintHinbanAnalysis.Columns.Add("URIAGE6", GetType(Decimal))
        gdtbPrintHinbanAnalysis.Columns("URIAGE6").DefaultValue = 0
        gdtbPrintHinbanAnalysis.Columns.Add("ZAIKO6", GetType(Decimal))
        gdtbPrintHinbanAnalysis.Columns("ZAIKO6").DefaultValue = 0
        gdtbPrintHinbanAnalysis.Columns.Add("SEQ6", GetType(Integer))
        gdtbPrintHinbanAnalysis.Columns("SEQ6").DefaultValue = 0

        gdtbPrintHinbanAnalysis.Columns.Add("TENPO7", GetType(Integer))
        gdtbPrintHinbanAnalysis.Columns("TENPO7").DefaultValue = 0
        gdtbPrintHinbanAnalysis.Columns.Add("URIAGE7", GetType(Decimal))
        gdtbPrintHinbanAnalysis.Columns("URIAGE7").DefaultValue = 0
        gdtbPrintHinbanAnalysis.Columns.Add("ZAIKO7", GetType(Decimal))
        gdtbPrintHinbanAnalysis.Columns("ZAIKO7").DefaultValue = 0
        gdtbPrintHinbanAnalysis.Columns.Add("SEQ7", GetType(Integer))
        gdtbPrintHinbanAnalysis.Columns("SEQ7").DefaultValue = 0

        gdtbPrintHinbanAnalysis.Columns.Add("TENPO8", GetType(Integer))
        gdtbPrintHinbanAnalysis.Columns("TENPO8").DefaultValue = 0
        gdtbPrintHinbanAnalysis.Columns.Add("URIAGE8", GetType(Decimal))
        gdtbPrintHinbanAnalysis.Columns("URIAGE8").DefaultValue = 0
        gdtbPrintHinbanAnalysis.Columns.Add("ZAIKO8", GetType(Decimal))
        gdtbPrintHinbanAnalysis.Columns("ZAIKO8").DefaultValue = 0
        gdtbPrintHinbanAnalysis.Columns.Add("SEQ8", GetType(Integer))
        gdtbPrintHinbanAnalysis.Columns("SEQ8").DefaultValue = 0

        gdtbPrintHinbanAnalysis.Columns.Add("TENPO9", GetType(Integer))
        gdtbPrintHinbanAnalysis.Columns("TENPO9").DefaultValue = 0
        gdtbPrintHinbanAnalysis.Columns.Add("URIAGE9", GetType(Decimal))
        gdtbPrintHinbanAnalysis.Columns("URIAGE9").DefaultValue = 0
        gdtbPrintHinbanAnalysis.Columns.Add("ZAIKO9", GetType(Decimal))
        gdtbPrintHinbanAnalysis.Columns("ZAIKO9").DefaultValue = 0
        gdtbPrintHinbanAnalysis.Columns.Add("SEQ9", GetType(Integer))
        gdtbPrintHinbanAnalysis.Columns("SEQ9").DefaultValue = 0

        '**** 17/10/04 追加 ★★★
        gdtbPrintHinbanAnalysis.CaseSensitive = True

    End Sub

    ''' <summary>
    ''' Sets up gobjCommDB's save dialog for a PDF and returns its status: 0 file chosen, 1
    ''' cancelled, 2 error. Title and file name come from the header title with full- and half-width
    ''' spaces removed, giving 品番分析ＰＤＦ書出し and 品番分析_ plus the program ID plus .PDF. Each status posts
    ''' its own message number to gFrmプリント範囲's panel.
    ''' </summary>
    Private Function fncPDFFile_Out() As Integer
        'ファイル出力実行
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＰＤＦ書出し"

        ' Unlike the CSV path, the PDF folder always starts at the configured gstrIniPDF_PATH.
        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".PDF"

        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"

        gobjCommDB.pfcCSV_Write_Main()

        'PDFファイル書込前処理
        Select Case gobjCommDB.mintCSV_Write_Status

            Case 0
                'ファイル作成中...
                With gobjCommDB

                    If .FncGET_MSG(29, 29) = True Then

                        '警告デフォルトメッセージを表示
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If

                    '制御を戻す
                End With

                'メッセージ表示
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

            Case 1
                'キャンセル...

                With gobjCommDB

                    If .FncGET_MSG(21, 21) = True Then

                        '警告デフォルトメッセージを表示
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If

                    '制御を戻す
                End With

                'メッセージ表示
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

            Case 2
                'エラー終了

                With gobjCommDB

                    If .FncGET_MSG(23, 23) = True Then

                        '警告デフォルトメッセージを表示
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If

                    '制御を戻す
                End With

                'メッセージ表示
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            Case Else
                'エラー終了

                With gobjCommDB

                    If .FncGET_MSG(20, 20) = True Then

                        '警告デフォルトメッセージを表示
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If

                    '制御を戻す
                End With

                'メッセージ表示
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        End Select

        ' The caller opens the report form only when this is 0.
        fncPDFFile_Out = gobjCommDB.mintCSV_Write_Status

    End Function
    ''' <summary>
    ''' Asks for a CSV file name through gobjCommDB, then writes the header line, column titles and
    ''' one line per real analysis row. On success it shows message 27 and stores the chosen folder
    ''' in gstrIniCSV_WRITE_PATHLast, which is used as the starting folder next time when
    ''' gintIniCSV_WRITE_Last is 1. Cancel and errors post messages 21, 22 or 20 to gFrmプリント範囲's
    ''' panel.
    ''' </summary>
    Private Sub subＣＳＶ書出処理()
        'ＣＳＶファイル書込前処理

        With gobjCommDB

            If .FncGET_MSG(26, 26) = True Then

                '警告デフォルトメッセージを表示
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If

            '制御を戻す
        End With

        'メッセージ表示
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

        'ファイル出力実行
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "ＣＳＶ書出し"

        ' When gintIniCSV_WRITE_Last is 1 the dialog starts in the folder last written to,
        ' otherwise in the configured CSV folder.
        If gintIniCSV_WRITE_Last = 1 Then
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If

        ' File name is the space-stripped header title, an underscore and the program ID, with
        ' .csv.
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "_" & gstrPGMID & ".csv"

        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"

        gobjCommDB.pfcCSV_Write_Main()

        'ＣＳＶファイル書込前処理
        Select Case gobjCommDB.mintCSV_Write_Status

            Case 0
                'ファイル作成中...

                If fncCSV_Write_Head() = False Then
                    ' A failed header or item write leaves here, so neither the completion message
                    ' nor the remembered folder is updated.
                    Exit Sub
                Else
                End If

                If fncCSV_Write_Item() = False Then
                    Exit Sub
                End If

                With gobjCommDB

                    ' Completion message 27 is posted only after both the header and every item
                    ' line were written.
                    If .FncGET_MSG(27, 27) = True Then

                        '警告デフォルトメッセージを表示
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If

                    '制御を戻す
                End With

                'メッセージ表示
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

                'ini情報更新
                gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path

            Case 1
                'キャンセル...

                With gobjCommDB

                    If .FncGET_MSG(21, 21) = True Then

                        '警告デフォルトメッセージを表示
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If

                    '制御を戻す
                End With

                'メッセージ表示
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

            Case 2
                'エラー終了

                With gobjCommDB

                    If .FncGET_MSG(22, 22) = True Then

                        '警告デフォルトメッセージを表示
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If

                    '制御を戻す
                End With

                'メッセージ表示
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

            Case Else
                'エラー終了

                With gobjCommDB

                    If .FncGET_MSG(20, 20) = True Then

                        '警告デフォルトメッセージを表示
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If

                    '制御を戻す
                End With

                'メッセージ表示
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

        End Select

    End Sub

    ''' <summary>
    ''' Writes the report-name line, the title plus program ID in brackets with vbCrLf, and then the
    ''' column-title line. Returns True only when both writes succeed. A failed first write shows
    ''' message 20 in a message box and returns False.
    ''' </summary>
    Private Function fncCSV_Write_Head() As Boolean

        Dim strItem As String = ""

        fncCSV_Write_Head = False

        '一覧情報の出力
        '帳票名

        strItem = Replace(Replace(gHeaderTitle, "　", ""), " ", "") & "(" & gstrPGMID & ")" & vbCrLf

        ' This first write passes False as the second argument, while every later line passes
        ' True.
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strItem) = True Then

            If fncCSV_Write_Title() = True Then
                Return True
            End If
        Else

            'データが有りません...

            With gobjCommDB

                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)

                End If

                '制御を戻す
            End With

        End If

    End Function

    ''' <summary>
    ''' Builds the column-title line: four fixed titles, then a 売上/在庫 pair for each entry from 0 to
    ''' gintDispTenpoCnt that exists in gdtbDispTenpo, then the 合計 pair. Entries without a row add
    ''' no columns. Returns True when the line is written; otherwise shows message 20.
    ''' </summary>
    Private Function fncCSV_Write_Title() As Boolean

        Dim strItem As String = ""
        Dim intIndex As Integer

        Dim drFind As DataRow
        Dim objParams(0) As Object

        fncCSV_Write_Title = False
        '見出し項目の初期設定

        objParams = New Object(0) {}
        intIndex = 0

        '見出し項目
        strItem = "品番,品番名称,カラー,サイズ,"

        ' The loop runs from 0 to gintDispTenpoCnt inclusive; it looks up each number on
        ' gdtbDispTenpo's primary key.
        For intIndex = 0 To gintDispTenpoCnt
            objParams(0) = intIndex
            drFind = gdtbDispTenpo.Rows.Find(objParams)

            If drFind Is Nothing = False Then

                strItem = strItem & gFnc店舗名称取得(drFind("TENPO")) & "_売上,"
                strItem = strItem & gFnc店舗名称取得(drFind("TENPO")) & "_在庫,"

            End If
        Next

        strItem = strItem & "合計＿売上,"
        strItem = strItem & "合計＿在庫,"

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strItem) = True Then

            Return True

        Else

            'データが有りません...

            With gobjCommDB

                If .FncGET_MSG(20, 20) = True Then
                    MsgBox(.mstrMsg_1)
                End If
                '制御を戻す
            End With

        End If

    End Function

    ''' <summary>
    ''' Writes one CSV line per gdtbHinbanAnalysis row, updating gFrmプリント範囲's progress bar per row.
    ''' Each line has product number, name, colour, size and then sales and stock for every layer up
    ''' to gintDispTenpoCnt, each followed by a comma. Stops at the first failed write and returns
    ''' False; otherwise True.
    ''' </summary>
    Private Function fncCSV_Write_Item() As Boolean
        Dim drMain1 As DataRow
        Dim strItem As String = ""
        Dim intLoop As Integer = 0
        Dim intLoop2 As Integer = 0

        Dim blnOK As Boolean = True
        Dim str売上 As String = ""
        Dim str在庫 As String = ""
        Dim objParams(0) As Object
        Dim drFind As DataRow

        ' The progress bar maximum counts all rows, padding included, because the counter advances
        ' before the padding check.
        gFrmプリント範囲.CntFP.mcntFPintPbar(0) = gdtbHinbanAnalysis.Rows.Count
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = intLoop

        For Each drMain1 In gdtbHinbanAnalysis.Rows
            'カウントアップ
            intLoop = intLoop + 1
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = intLoop
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)

            '**** 17/01/26 追加 ★★★
            If Strings.Left(drMain1("HINBAN"), 15) = "zzzzzzzzzzzzzzz" Then
            Else

                ' Only real rows reach here. Rows whose HINBAN starts with fifteen z's are the
                ' padding that fncプリント対象データ取得 appends before every CSV export.
                strItem = ""
                strItem = strItem & drMain1("HINBAN").ToString & ","

                strItem = strItem & gFnc品番名称取得(drMain1("HINBAN")) & ","

                '**** 17/02/06 追加 ★★★ 
                If gblnColorNameType = True Then
                    strItem = strItem & drMain1("COLOR").ToString & ","
                Else
                    If IsNumeric(drMain1("COLOR")) Then
                        objParams(0) = CInt(drMain1("COLOR"))
                        drFind = gdtbColor.Rows.Find(objParams)
                        If Not drFind Is Nothing Then

                            ' An unmatched or non-numeric colour code adds nothing, but the comma
                            ' below is still appended, so the columns stay aligned.
                            strItem = strItem & drFind("NM").ToString
                        End If
                    End If
                    strItem = strItem & ","
                End If

                If (gblnSizeNameType = True) Then
                    strItem = strItem & drMain1("SIZE").ToString & ","
                Else
                    If IsNumeric(drMain1("SIZE")) Then
                        objParams(0) = CInt(drMain1("SIZE"))
                        drFind = gdtbSize.Rows.Find(objParams)
                        If Not drFind Is Nothing Then

                            ' Size works like colour: the name is looked up when gblnSizeNameType
                            ' is False, and an empty field still gets its comma.
                            strItem = strItem & drFind("NM").ToString
                        End If
                    End If
                    strItem = strItem & ","
                End If
                '*********************

                For intLoop2 = 1 To gintDispTenpoCnt
                    ' Column names are built without formatting, so layer 3 reads URIAGE3 and
                    ' ZAIKO3, the same as the grid keys.
                    str売上 = "URIAGE" & intLoop2
                    str在庫 = "ZAIKO" & intLoop2

                    strItem = strItem & drMain1(str売上).ToString & ","
                    strItem = strItem & drMain1(str在庫).ToString & ","

                Next

                ' A failed write shows message 20, marks the result False and ends the loop, so no
                ' further lines are attempted.
                If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strItem) = True Then

                Else

                    'データが有りません...

                    With gobjCommDB

                        If .FncGET_MSG(20, 20) = True Then
                            MsgBox(.mstrMsg_1)
                        End If
                        '制御を戻す
                    End With
                    blnOK = False
                    Exit For

                End If
            End If
        Next

        Return blnOK

    End Function

    ''' <summary>
    ''' Resets the header panel and fills all ten slots: title, user name, version, then label/value
    ''' pairs for store number, terminal number and staff number, and the staff name from
    ''' gFnc担当名称取得.
    ''' </summary>
    Private Sub subInit_HeadPanel()
        'ﾍｯﾄﾞﾊﾟﾈﾙの初期処理
        With Me.CntHP
            .mcntHP_Init()
            .mcntHP_NAME(0) = gHeaderTitle
            .mcntHP_NAME(1) = gstrName
            .mcntHP_NAME(2) = gstrVER
            .mcntHP_NAME(3) = "店舗番号:"
            ' Numbers are formatted with "####0", so 7 shows as 7 and 0 as 0.
            .mcntHP_NAME(4) = Format$(gintIni店舗, "####0")
            .mcntHP_NAME(5) = "端末番号:"
            .mcntHP_NAME(6) = Format$(gintIni端末, "####0")
            .mcntHP_NAME(7) = "担当者:"
            .mcntHP_NAME(8) = Format$(glngIni担当者, "####0")
            .mcntHP_NAME(9) = gFnc担当名称取得(glngIni担当者)


        End With
    End Sub

    ''' <summary>
    ''' Sets an alternative function-key layout with F5–F8 disabled and entries for the shifted keys
    ''' 13, 15 and 17. It then copies the enabled flags of indexes 1–24 into blnFkeyUse, which must
    ''' therefore have at least 25 elements.
    ''' </summary>
    Private Sub subInit_FuncPanel(ByRef blnFkeyUse() As Boolean)
        Dim intIndex As Integer
        'Fキーパネルの引数の初期化
        With Me.CntFP
            .mcntFP_Init()

            .mcntFPintF_FUNC(0) = True

            .mcntFPintF_FUNC(1) = True
            .mcntFPstrL_NAME(1) = "F1"
            .mcntFPstrB_NAME(1) = "終了"
            .mcntFPcolBColor(1) = Color.LightCoral
            .mcntFPcolFColor(1) = Color.Black

            .mcntFPintF_FUNC(F中止) = False
            .mcntFPstrL_NAME(F中止) = "F3"
            .mcntFPstrB_NAME(F中止) = "中止"
            .mcntFPcolBColor(F中止) = Color.LightPink
            .mcntFPcolFColor(F中止) = Color.Red

            .mcntFPintF_FUNC(F印刷) = False
            .mcntFPstrL_NAME(F印刷) = "F5"
            .mcntFPstrB_NAME(F印刷) = "表示"
            .mcntFPcolBColor(F印刷) = gcolB表示
            .mcntFPcolFColor(F印刷) = gcolF表示

            .mcntFPintF_FUNC(F即印刷) = False
            .mcntFPstrL_NAME(F即印刷) = "F6"
            .mcntFPstrB_NAME(F即印刷) = "即印字"
            .mcntFPcolBColor(F即印刷) = gcolB即印字
            .mcntFPcolFColor(F即印刷) = gcolF即印字

            .mcntFPintF_FUNC(FＰＤＦ) = False
            .mcntFPstrL_NAME(FＰＤＦ) = "F7"
            .mcntFPstrB_NAME(FＰＤＦ) = "ＰＤＦ"
            .mcntFPcolBColor(FＰＤＦ) = gcolBＰＤＦ
            .mcntFPcolFColor(FＰＤＦ) = gcolFＰＤＦ

            .mcntFPintF_FUNC(FＣＳＶ) = False
            .mcntFPstrL_NAME(FＣＳＶ) = "F8"
            .mcntFPstrB_NAME(FＣＳＶ) = "ＣＳＶ"
            .mcntFPcolBColor(FＣＳＶ) = gcolBＣＳＶ
            .mcntFPcolFColor(FＣＳＶ) = gcolFＣＳＶ

            .mcntFPintF_FUNC(11) = False
            .mcntFPstrL_NAME(11) = "F11"
            .mcntFPstrB_NAME(11) = "検索"
            .mcntFPcolBColor(11) = Color.LightGray
            .mcntFPcolFColor(11) = Color.Black

            .mcntFPintF_FUNC(12) = False
            .mcntFPstrL_NAME(12) = "F12"
            .mcntFPstrB_NAME(12) = "実行"
            .mcntFPcolBColor(12) = Color.White
            .mcntFPcolFColor(12) = Color.Black

            .mcntFPintF_FUNC(13) = False
            .mcntFPstrL_NAME(13) = "F1 "
            .mcntFPstrB_NAME(13) = "担当者"
            .mcntFPcolBColor(13) = Color.LightGray
            .mcntFPcolFColor(13) = Color.Black

            .mcntFPintF_FUNC(15) = False
            .mcntFPstrL_NAME(15) = "F3 "
            .mcntFPstrB_NAME(15) = "印刷ｸﾘｱ"
            .mcntFPcolBColor(15) = Color.LightPink
            .mcntFPcolFColor(15) = Color.Red

            ' Index 17 is the only shifted key left enabled in this layout.
            .mcntFPintF_FUNC(17) = True '*** 出荷版修正 ****
            .mcntFPstrL_NAME(17) = "F5 "
            .mcntFPstrB_NAME(17) = "設定"
            .mcntFPcolBColor(17) = Color.LightGray
            .mcntFPcolFColor(17) = Color.Black

            '**** 17/01/31 追加 ★★★
            For intIndex = 1 To 24
                blnFkeyUse(intIndex) = .mcntFPintF_FUNC(intIndex)
            Next
            '*************************
        End With

    End Sub


    ''' <summary>
    ''' Fixes the window chrome and centres the form. KeyPreview lets the form's KeyDown/KeyUp
    ''' handlers see keys before the focused grid does; the title joins the program ID to the header
    ''' name with spaces removed.
    ''' </summary>
    Private Sub subInit_Form()
        With Me
            .MaximizeBox = False  '最大化ボタンを不許可
            .MinimizeBox = False  '最小化ボタンを不許可
            .ControlBox = False  'コントロールボックスを不許可
            .StartPosition = FormStartPosition.CenterScreen '画面中心
            .KeyPreview = True
            .Text = gstrPGMID & Replace$(.CntHP.mcntHP_NAME(0), " ", "")
            .lblPrnTitle.BorderStyle = BorderStyle.None
            .lblPrinter.BorderStyle = BorderStyle.None
        End With
    End Sub

    ''' <summary>
    ''' Resets the group state, feeds every sorted gdtbMain row to subRowPrintHinbanAnalsis_Syori,
    ''' and then writes the total of the last group. No later row arrives to end that group, so
    ''' without this flush it would get no total.
    ''' </summary>
    Private Sub subdtbMain_To_dtbPrintHinbanAnalysis_Syori()

        Dim intLoop As Integer = 0

        Dim objPrimaryKey(4) As Object

        mintPage = 1
        mintSeq = 1
        mdecUriage = 0
        mdecZaiko = 0
        mblnInit = False
        mdrTotal = Nothing
        mstrColor = ""
        mstrSize = ""
        mstrHinban = ""
        mintMaker = 0

        For intLoop = 0 To gdtbMain.Rows.Count - 1

            Call subRowPrintHinbanAnalsis_Syori(gdtbMain.Rows(intLoop))

        Next

        ' Flushes the total of the last group after the loop, using the same two cases as the row
        ' processing. The running total already holds the last row.
        If (gintDispTenpoCnt - 1) Mod 9 = 0 Then

            ' Store entries fill whole pages (gintDispTenpoCnt 10 gives 9 stores), so the total
            ' gets a row on the next page, (9 \ 9) + 1 = 2. With gintDispTenpoCnt 1 the expression
            ' gives page 1.
            mdrTotal = gdtbPrintHinbanAnalysis.NewRow

            mdrTotal("MAKER") = mintMaker
            mdrTotal("HINBAN") = mstrHinban
            mdrTotal("COLOR") = mstrColor
            mdrTotal("SIZE") = mstrSize
            mdrTotal("PAGE") = (gintDispTenpoCnt - 1) \ 9 + 1
            mdrTotal("TENPO9") = 99999
            mdrTotal("SEQ9") = 99999
            mdrTotal("URIAGE9") = mdecUriage
            mdrTotal("ZAIKO9") = mdecZaiko

            gdtbPrintHinbanAnalysis.Rows.Add(mdrTotal)

        ElseIf (gintDispTenpoCnt - 1) > 9 Then
            ' With more than nine stores and a partly filled last page (gintDispTenpoCnt 13 gives
            ' 12 stores on pages 1–2), the total is written into slot 9 of the group's row at
            ' mintPage.
            objPrimaryKey(0) = mintMaker
            objPrimaryKey(1) = mstrHinban
            objPrimaryKey(2) = mstrColor
            objPrimaryKey(3) = mstrSize
            objPrimaryKey(4) = mintPage

            Dim dRow As DataRow

            dRow = gdtbPrintHinbanAnalysis.Rows.Find(objPrimaryKey)

            If dRow Is Nothing = False Then
                dRow("TENPO9") = 99999
                dRow("SEQ9") = 99999
                dRow("URIAGE9") = mdecUriage
                dRow("ZAIKO9") = mdecZaiko

            End If

        End If

    End Sub

    ''' <summary>
    ''' Adds one gdtbMain row into the print table. It fills gItemData with the row's trimmed key,
    ''' page and store. It updates the running group total, writing the previous group's total when
    ''' the key changes. It then inserts or updates the print row for the key and page, putting the
    ''' amounts in the slot chosen by SEQ.
    ''' </summary>
    Private Sub subRowPrintHinbanAnalsis_Syori(ByVal dROW As DataRow)
        Dim intLoop As Integer
        Dim intLoopPage As Integer
        Dim objPrimaryKey(4) As Object

        intLoop = 0

        gItemData.intMaker = CInt(dROW("MAKER"))
        gItemData.strHinban = CStr(dROW("HINBAN")).Trim


        ' Finds the nine-wide block holding SEQ: SEQ 9 gives page 1, SEQ 10 and 12 give page 2.
        ' Blocks run up to 10008; a SEQ outside 1–10008 sets no page, and gItemData.intPage keeps
        ' its previous value.
        For intLoopPage = 1 To 10000 Step 9
            intLoop = intLoop + 1
            If CInt(dROW("SEQ")) >= intLoopPage And CInt(dROW("SEQ")) <= intLoopPage + 9 - 1 Then
                gItemData.intPage = intLoop
            End If
        Next

        gItemData.strColor = CStr(dROW("COLOR")).Trim
        gItemData.strSize = CStr(dROW("SIZE")).Trim
        gItemData.intSeq = CInt(dROW("SEQ"))
        gItemData.intTenpo = CInt(dROW("TENPO"))

        Dim rowFind As DataRow

        ' The first row of a build opens the first group with its own amounts.
        If mblnInit = False Then

            mdecUriage = 0
            mdecZaiko = 0

            mintMaker = CInt(dROW("MAKER"))
            mstrHinban = CStr(dROW("HINBAN")).Trim
            mstrColor = CStr(dROW("COLOR")).Trim
            mstrSize = CStr(dROW("SIZE")).Trim

            mdecUriage = CDec(dROW("URIAGE"))
            mdecZaiko = CDec(dROW("ZAIKO"))

            mintPage = gItemData.intPage

            mblnInit = True
        Else

            ' Same trimmed key as the current group: add the amounts and note this row's page for
            ' where the total will go.
            If mintMaker.Equals(CInt(dROW("MAKER"))) AndAlso mstrHinban.Equals(CStr(dROW("HINBAN")).Trim) AndAlso mstrColor.Equals(CStr(dROW("COLOR")).Trim) AndAlso mstrSize.Equals(CStr(dROW("SIZE")).Trim) Then
                mdecUriage = mdecUriage + CDec(dROW("URIAGE"))
                mdecZaiko = mdecZaiko + CDec(dROW("ZAIKO"))
                mintPage = gItemData.intPage

            Else
                ' Key changed: the finished group's total is written the same two ways as the
                ' final flush, as a new row when stores fill whole pages or in slot 9 of its row
                ' at mintPage otherwise.
                If (gintDispTenpoCnt - 1) Mod 9 = 0 Then

                    mdrTotal = gdtbPrintHinbanAnalysis.NewRow

                    mdrTotal("MAKER") = mintMaker
                    mdrTotal("HINBAN") = mstrHinban
                    mdrTotal("COLOR") = mstrColor
                    mdrTotal("SIZE") = mstrSize
                    mdrTotal("PAGE") = (gintDispTenpoCnt - 1) \ 9 + 1
                    mdrTotal("TENPO9") = 99999
                    mdrTotal("SEQ9") = 99999
                    mdrTotal("URIAGE9") = mdecUriage
                    mdrTotal("ZAIKO9") = mdecZaiko

                    gdtbPrintHinbanAnalysis.Rows.Add(mdrTotal)
                Else
                    objPrimaryKey(0) = mintMaker
                    objPrimaryKey(1) = mstrHinban
                    objPrimaryKey(2) = mstrColor
                    objPrimaryKey(3) = mstrSize
                    objPrimaryKey(4) = mintPage


                    rowFind = gdtbPrintHinbanAnalysis.Rows.Find(objPrimaryKey)

                    If rowFind Is Nothing = False Then
                        rowFind("TENPO9") = 99999
                        rowFind("SEQ9") = 99999
                        rowFind("URIAGE9") = mdecUriage
                        rowFind("ZAIKO9") = mdecZaiko

                    End If

                End If

                ' The running sums and key restart from the current row.
                mdecUriage = CDec(dROW("URIAGE"))
                mdecZaiko = CDec(dROW("ZAIKO"))
                mintMaker = CInt(dROW("MAKER"))
                mstrHinban = CStr(dROW("HINBAN")).Trim
                mstrColor = CStr(dROW("COLOR")).Trim
                mstrSize = CStr(dROW("SIZE")).Trim

            End If
        End If

        ' The row is placed on the print row for its own key and page, independent of the
        ' group-total handling above.
        objPrimaryKey(0) = gItemData.intMaker
        objPrimaryKey(1) = gItemData.strHinban
        objPrimaryKey(2) = gItemData.strColor
        objPrimaryKey(3) = gItemData.strSize
        objPrimaryKey(4) = gItemData.intPage

        rowFind = gdtbPrintHinbanAnalysis.Rows.Find(objPrimaryKey)

        If rowFind Is Nothing Then
            subPrintHinbanAnalysis_Insert(dROW)
        Else
            subPrintHinbanAnalysis_Update(rowFind, dROW)
        End If

    End Sub

    ''' <summary>
    ''' Creates the print row for a key and page with its nine slot positions. The amounts are
    ''' filled in by subPrintHinbanAnalysis_Update before Rows.Add, so the row enters the table
    ''' complete; Add rejects a key that already exists.
    ''' </summary>
    Private Sub subPrintHinbanAnalysis_Insert(ByVal drow As DataRow)
        Dim rowNew As DataRow = gdtbPrintHinbanAnalysis.NewRow

        rowNew("MAKER") = gItemData.intMaker
        rowNew("HINBAN") = gItemData.strHinban
        rowNew("COLOR") = gItemData.strColor
        rowNew("SIZE") = gItemData.strSize
        rowNew("PAGE") = gItemData.intPage
        rowNew("SEQ1") = gItemData.intPage * 9 - 8
        rowNew("SEQ2") = gItemData.intPage * 9 - 7
        rowNew("SEQ3") = gItemData.intPage * 9 - 6
        rowNew("SEQ4") = gItemData.intPage * 9 - 5
        rowNew("SEQ5") = gItemData.intPage * 9 - 4
        rowNew("SEQ6") = gItemData.intPage * 9 - 3
        rowNew("SEQ7") = gItemData.intPage * 9 - 2
        rowNew("SEQ8") = gItemData.intPage * 9 - 1
        rowNew("SEQ9") = gItemData.intPage * 9

        Call subPrintHinbanAnalysis_Update(rowNew, drow)

        gdtbPrintHinbanAnalysis.Rows.Add(rowNew)

    End Sub

    ''' <summary>
    ''' Adds one gdtbMain row's sales and stock into a print row and records its store in the slot
    ''' chosen by SEQ mod 9. The row may be new and not yet in the table.
    ''' </summary>
    Private Sub subPrintHinbanAnalysis_Update(ByVal rowFind As DataRow, ByVal dRow As DataRow)

        ' With 1–8 stores and the row on page 1, slot 9 works as the total: it gets the 99999
        ' markers and adds every row's amounts. With gintDispTenpoCnt 5, each of the four stores'
        ' rows is added into URIAGE9/ZAIKO9.
        If (gintDispTenpoCnt - 1 < 9) AndAlso ((gintDispTenpoCnt - 1) Mod 9 <> 0) AndAlso gItemData.intPage - 1 = 0 Then
            rowFind("TENPO9") = 99999
            rowFind("SEQ9") = 99999
            rowFind("URIAGE9") = CDec(rowFind("URIAGE9")) + CDec(dRow("URIAGE"))
            rowFind("ZAIKO9") = CDec(rowFind("ZAIKO9")) + CDec(dRow("ZAIKO"))
        End If

        ' SEQ mod 9 picks the slot, with remainder 0 as slot 9: SEQ 12 gives 3, slot 3 on page 2,
        ' and SEQ 18 gives 0, slot 9 of page 2. Amounts are added, so repeated rows for one slot
        ' add up.
        Select Case CInt(dRow("SEQ")) Mod 9
            Case 0
                rowFind("TENPO9") = gItemData.intTenpo
                rowFind("URIAGE9") = CDec(rowFind("URIAGE9")) + CDec(dRow("URIAGE"))
                rowFind("ZAIKO9") = CDec(rowFind("ZAIKO9")) + CDec(dRow("ZAIKO"))
            Case 1
                rowFind("TENPO1") = gItemData.intTenpo
                rowFind("URIAGE1") = CDec(rowFind("URIAGE1")) + CDec(dRow("URIAGE"))
                rowFind("ZAIKO1") = CDec(rowFind("ZAIKO1")) + CDec(dRow("ZAIKO"))
            Case 2
                rowFind("TENPO2") = gItemData.intTenpo
                rowFind("URIAGE2") = CDec(rowFind("URIAGE2")) + CDec(dRow("URIAGE"))
                rowFind("ZAIKO2") = CDec(rowFind("ZAIKO2")) + CDec(dRow("ZAIKO"))
            Case 3
                rowFind("TENPO3") = gItemData.intTenpo
                rowFind("URIAGE3") = CDec(rowFind("URIAGE3")) + CDec(dRow("URIAGE"))
                rowFind("ZAIKO3") = CDec(rowFind("ZAIKO3")) + CDec(dRow("ZAIKO"))
            Case 4
                rowFind("TENPO4") = gItemData.intTenpo
                rowFind("URIAGE4") = CDec(rowFind("URIAGE4")) + CDec(dRow("URIAGE"))
                rowFind("ZAIKO4") = CDec(rowFind("ZAIKO4")) + CDec(dRow("ZAIKO"))
            Case 5
                rowFind("TENPO5") = gItemData.intTenpo
                rowFind("URIAGE5") = CDec(rowFind("URIAGE5")) + CDec(dRow("URIAGE"))
                rowFind("ZAIKO5") = CDec(rowFind("ZAIKO5")) + CDec(dRow("ZAIKO"))
            Case 6
                rowFind("TENPO6") = gItemData.intTenpo
                rowFind("URIAGE6") = CDec(rowFind("URIAGE6")) + CDec(dRow("URIAGE"))
                rowFind("ZAIKO6") = CDec(rowFind("ZAIKO6")) + CDec(dRow("ZAIKO"))
            Case 7
                rowFind("TENPO7") = gItemData.intTenpo
                rowFind("URIAGE7") = CDec(rowFind("URIAGE7")) + CDec(dRow("URIAGE"))
                rowFind("ZAIKO7") = CDec(rowFind("ZAIKO7")) + CDec(dRow("ZAIKO"))
            Case 8
                rowFind("TENPO8") = gItemData.intTenpo
                rowFind("URIAGE8") = CDec(rowFind("URIAGE8")) + CDec(dRow("URIAGE"))
                rowFind("ZAIKO8") = CDec(rowFind("ZAIKO8")) + CDec(dRow("ZAIKO"))
        End Select

    End Sub

End Class
