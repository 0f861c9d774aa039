Option Strict Off
Option Explicit On

Imports GrapeCity.Win.ElTabelle
Imports GrapeCity.Win.ElTabelle.Editors

''' <summary>
''' The form holds only view and running-total state of its own. The data it shows and exports lives
''' in module-level tables such as gdtbTenpoAnalysis, gdtbMain and gdtbPrintTenpoAnalysis, which
''' this form replaces or appends to.
''' </summary>
Public Class frmMT2540_店舗分析
    '   ファイル名      ：frmMT2540_店舗分析.vb
    '   機能            ：主処理モジュール
    '   ファーストセラー ---------------------------------------(START)
    '   終了キー            対応済F01
    '   中止キー            対応済F03
    '   印刷キー            対応済F05
    '   即印刷キー          対応済F06
    '   PDFキー             対応済F07
    '   CSVキー             対応済F08
    '   全選択キー          対応済F10
    '   全解除キー          対応済F11
    '   表示キー            対応済F12

    '内部変数用定数定義
    Private Const F終了 As Integer = 1
    ''' <summary>
    ''' Each constant equals its function key number. That number is also the index into CntFP's
    ''' arrays and the value the KeyDown handler passes on.
    ''' </summary>
    Private Const F中止 As Integer = 3
    Private Const F印刷 As Integer = 5
    Private Const F即印刷 As Integer = 6
    Private Const FＰＤＦ As Integer = 7
    Private Const FＣＳＶ As Integer = 8
    Private Const F全選択 As Integer = 10
    Private Const F全解除 As Integer = 11
    Private Const F表示 As Integer = 12

    ''' <summary>
    ''' Set True only when the common DB library's version reads as 2050 or more and gintSYS_TYPE is
    ''' 1. It decides whether the printer name and its caption are shown.
    ''' </summary>
    Private mblnModeASP As Boolean = False          'ASPモードの判定
    ''' <summary>
    ''' Each output branch of the key handler returns at once while this is True, and sets it False
    ''' when it finishes.
    ''' </summary>
    Private mblnDoubleAction As Boolean = False
    Private mobjEditor As GrapeCity.Win.ElTabelle.Editors.GridEditor    '各テンプレートのエディタオブジェクト作成
    Private mobjTemplate As New GrapeCity.Win.ElTabelle.Template        'テンプレートオブジェクト作成
    '移し替えデータ退避用変数
    Private mstrTenpo As String = ""
    Private mstrSeq As String = ""
    Private mstrUriage As String = ""
    Private mstrZaiko As String = ""
    'プリント用データ生成
    Private mintPage As Integer = 1
    Private mintSeq As Integer = 1
    Private mdecUriage As Decimal = 0
    Private mdecZaiko As Decimal = 0
    Private mblnInit As Boolean = False
    Private mdrTotal As DataRow
    Private mstrHinban As String = ""
    Private mintMaker As Integer = 0
    ''' <summary>
    ''' Pressing Shift switches the key panel to mode 2 and stops there. F1 to F24 become key
    ''' numbers 1 to 24 by subtracting 111, since Keys.F1 is 112; F5 (116) becomes 5, which matches
    ''' F印刷.
    ''' </summary>
    Private Sub Frm店舗分析_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.ShiftKey Then
            CntFP.cntsubFP_Disp(2)
            Exit Sub
        End If
        If e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F24 Then
            CntFP.cntFkey_Down_Chk(e.KeyCode - 111)
        End If
        If e.KeyCode = Keys.Home Then
        End If
    End Sub

    ''' <summary>
    ''' Releasing Shift returns the panel to mode 1. Every key-up is marked handled.
    ''' </summary>
    Private Sub Frm店舗分析_KeyUp(sender As Object, e As KeyEventArgs) Handles MyBase.KeyUp

        If e.KeyCode = Keys.ShiftKey Then
            CntFP.cntsubFP_Disp(1)
        End If
        e.Handled = True

    End Sub
    ''' <summary>
    ''' Keeps the grid hidden while it is prepared. Enter is mapped to the tab action inside the
    ''' grid, and ASP mode is decided from the version of clsCommDB.dll in gstrAPL_PATH.
    ''' </summary>
    Private Sub Frm店舗分析_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim IKeyAction(0) As GrapeCity.Win.ElTabelle.MKeyAction
        Me.Cursor = Cursors.WaitCursor
        mrs明細.Visible = False
        'キーアクションの定義
        IKeyAction(0) = MKeyAction.Tab
        '入力中セル内で[tab]を[enter]と同じ動きをさせる
        mrs明細.Shortcuts _
            .Add(Keys.Enter, IKeyAction)

        'ASPの判定
        mblnModeASP = False
        Dim info As System.Diagnostics.FileVersionInfo
        'DLLバージョンファイル情報を取り出す(ProductVersionにてバージョン表示)
        info = System.Diagnostics.FileVersionInfo.GetVersionInfo(gstrAPL_PATH & "\clsCommDB.dll")
        If Val(info.ProductVersion.Replace(".", "")) >= 2050 Then
            If gobjCommDB.gintSYS_TYPE = 1 Then
                mblnModeASP = True
            End If
        End If

        '正規タイプ(サーバー設置(テスト運用含む))の処理
        If mblnModeASP = False Then
            'プリンターの選択
            lblPrinter.Text = fncCheckPrinter(gXmlプリンター)
            '        ASPタイプの処理
        Else
            ' In ASP mode no printer is looked up, and the printer label and its caption are
            ' hidden.
            lblPrinter.Visible = False
            lblPrnTitle.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Runs after Load and sets the titles, the header panel and the function key panel, then fills
    ''' and shows the grid. The grid build reads gintDispTenpoCnt, gdtbDispTenpo and
    ''' gdtbTenpoAnalysis, so these must be filled before this form opens.
    ''' </summary>
    Private Sub Frm店舗分析_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        gHeaderTitle = "店舗分析"
        Me.Text = gstrPGMID & " " & gHeaderTitle
        CntHP.mcntHP_NAME(0) = gHeaderTitle
        ' Slots 1 to 9 are first copied from the print range form's header panel.
        ' subInit_HeadPanel then reinitialises the panel and assigns slots 0 to 9 itself.
        For ix As Integer = 1 To 9
            CntHP.mcntHP_NAME(ix) = gFrmプリント範囲.CntHP.mcntHP_NAME(ix)
        Next ix
        subInit_HeadPanel()
        CntHP.mcntHP_Disp()

        '内部変数初期化
        CntFP.mcntFP_Init()
        'ファンクションキー名称設定
        'ファンクションキー表示・非表示設定
        CntFP.mcntFPintF_FUNC(0) = True
        ' Each key is set up by its number as the index: enable flag, label such as F5, button
        ' caption and two colors. F3 stays disabled.
        CntFP.mcntFPintF_FUNC(F終了) = True
        CntFP.mcntFPstrL_NAME(F終了) = "F" & F終了
        CntFP.mcntFPstrB_NAME(F終了) = "戻る"
        CntFP.mcntFPcolBColor(F終了) = Color.LightCoral
        CntFP.mcntFPcolFColor(F終了) = Color.Black
        CntFP.mcntFPintF_FUNC(F中止) = False
        CntFP.mcntFPstrL_NAME(F中止) = "F" & F中止
        CntFP.mcntFPstrB_NAME(F中止) = "中止"
        CntFP.mcntFPcolBColor(F中止) = Color.LightPink
        CntFP.mcntFPcolFColor(F中止) = Color.Red
        CntFP.mcntFPintF_FUNC(F印刷) = True
        CntFP.mcntFPstrL_NAME(F印刷) = "F" & F印刷
        ' F5 is captioned 表示, but in the key handler it runs the print branch with gintPrintType
        ' 1.
        CntFP.mcntFPstrB_NAME(F印刷) = "表示"
        CntFP.mcntFPcolBColor(F印刷) = gcolB表示
        CntFP.mcntFPcolFColor(F印刷) = gcolF表示
        CntFP.mcntFPintF_FUNC(F即印刷) = True
        CntFP.mcntFPstrL_NAME(F即印刷) = "F" & F即印刷
        CntFP.mcntFPstrB_NAME(F即印刷) = "即印刷"
        CntFP.mcntFPcolBColor(F即印刷) = gcolB即印字
        CntFP.mcntFPcolFColor(F即印刷) = gcolF即印字
        CntFP.mcntFPintF_FUNC(FＰＤＦ) = True
        CntFP.mcntFPstrL_NAME(FＰＤＦ) = "F" & FＰＤＦ
        CntFP.mcntFPstrB_NAME(FＰＤＦ) = "ＰＤＦ"
        CntFP.mcntFPcolBColor(FＰＤＦ) = gcolBＰＤＦ
        CntFP.mcntFPcolFColor(FＰＤＦ) = gcolFＰＤＦ
        CntFP.mcntFPintF_FUNC(FＣＳＶ) = True
        CntFP.mcntFPstrL_NAME(FＣＳＶ) = "F" & FＣＳＶ
        CntFP.mcntFPstrB_NAME(FＣＳＶ) = "ＣＳＶ"
        CntFP.mcntFPcolBColor(FＣＳＶ) = gcolBＣＳＶ
        CntFP.mcntFPcolFColor(FＣＳＶ) = gcolFＣＳＶ
        CntFP.mcntFPintF_FUNC(F全選択) = True
        CntFP.mcntFPstrL_NAME(F全選択) = "F" & F全選択
        CntFP.mcntFPstrB_NAME(F全選択) = "全選択"
        CntFP.mcntFPcolBColor(F全選択) = Color.LightGreen
        CntFP.mcntFPcolFColor(F全選択) = Color.Green
        CntFP.mcntFPintF_FUNC(F全解除) = True
        CntFP.mcntFPstrL_NAME(F全解除) = "F" & F全解除
        CntFP.mcntFPstrB_NAME(F全解除) = "全解除"
        CntFP.mcntFPcolBColor(F全解除) = Color.LightYellow
        CntFP.mcntFPcolFColor(F全解除) = Color.Violet
        CntFP.mcntFPintF_FUNC(F表示) = True
        CntFP.mcntFPstrL_NAME(F表示) = "F" & F表示
        CntFP.mcntFPstrB_NAME(F表示) = "詳細表示"
        CntFP.mcntFPcolBColor(F表示) = Color.LightGray
        CntFP.mcntFPcolFColor(F表示) = Color.Black

        ' The panel is shown in mode 1, the same mode KeyUp returns to after Shift.
        CntFP.cntsubFP_Disp(1)

        Me.Cursor = Cursors.Default

        ' The template must be built before the data is set, because subMrs明細_Date_set writes
        ' through the URIAGEn and ZAIKOn cell keys that the template defines. FreezeColumns = 1
        ' keeps the first column fixed during horizontal scrolling.
        subMrs明細_Init()
        subMrs明細_Date_set()
        mrs明細.Visible = True
        mrs明細.FreezeColumns = 1
        mrs明細.FreezeLine = GrapeCity.Win.ElTabelle.GridLine.Empty
        mrs明細.ScrollBars = System.Windows.Forms.ScrollBars.Both
        mrs明細.Focus()
    End Sub

    ''' <summary>
    ''' Dispatches a function key by its number. A print form is created up front for every key, but
    ''' only the output branches show and dispose it.
    ''' </summary>
    Private Sub CntFP_cntFkey_Down(e As Integer) Handles CntFP.cntFkey_Down

        Me.Cursor = Cursors.WaitCursor

        Dim frmPrintTenpoAnalysis As New mFrmRptPrintTenpoAnalysis
        Dim i As Integer = 0
        Dim intCnt = 0
        Select Case e
            Case F終了
                Me.Close()
            Case F全選択
                sub全選択()
            Case F全解除
                sub全解除()
            Case F印刷   '印刷
                ' Every output branch uses the same frame: return if the flag is set, show the
                ' wait cursor and the running message with mode 5, build the data, act, then clear
                ' the message and the flag.
                If mblnDoubleAction = True Then
                    Exit Sub            'ダブルアクション抑止
                End If
                Me.Cursor = Cursors.WaitCursor
                CntFP.mcntFPstrMsg = "実行中です。"
                CntFP.cntsubFP_Disp(5)
                Me.Refresh()
                ' The print form is shown only after the print data is built. gintPrintType is set
                ' before it opens: 1 here, 2 for F6 and 3 for F7.
                If fncプリント対象データ取得() Then
                    gintPrintType = 1
                    frmPrintTenpoAnalysis.ShowDialog()
                    frmPrintTenpoAnalysis.Dispose()
                    frmPrintTenpoAnalysis = Nothing
                    CntFP.cntsubFP_Disp(1)
                    ' The print table is dropped after the dialog closes, so the next run rebuilds
                    ' it.
                    gdtbPrintTenpoAnalysis = Nothing
                End If
                Me.Cursor = Cursors.Default
                CntFP.mcntFPstrMsg = ""
                CntFP.cntsubFP_Disp(5)
                mblnDoubleAction = False  'ダブルアクション解除
            Case F即印刷    '即印刷
                If mblnDoubleAction = True Then
                    Exit Sub            'ダブルアクション抑止
                End If
                Me.Cursor = Cursors.WaitCursor
                CntFP.mcntFPstrMsg = "実行中です。"
                CntFP.cntsubFP_Disp(5)
                Me.Refresh()
                If fncプリント対象データ取得() Then
                    gintPrintType = 2
                    frmPrintTenpoAnalysis.ShowDialog()
                    frmPrintTenpoAnalysis.Dispose()
                    frmPrintTenpoAnalysis = Nothing
                    CntFP.cntsubFP_Disp(1)
                    gdtbPrintTenpoAnalysis = Nothing
                End If
                Me.Cursor = Cursors.Default
                CntFP.mcntFPstrMsg = ""
                CntFP.cntsubFP_Disp(5)
                mblnDoubleAction = False  'ダブルアクション解除
            Case FＰＤＦ   'ＰＤＦ
                If mblnDoubleAction = True Then
                    Exit Sub            'ダブルアクション抑止
                End If
                Me.Cursor = Cursors.WaitCursor
                CntFP.mcntFPstrMsg = "実行中です。"
                CntFP.cntsubFP_Disp(5)
                Me.Refresh()
                If fncプリント対象データ取得() Then
                    ' The PDF target is chosen first. The print form opens only when
                    ' fncPDFFile_Out returns status 0.
                    If fncPDFFile_Out() = 0 Then
                        gintPrintType = 3
                        '閲覧ＰＧ起動(ＰＤＦ)
                        frmPrintTenpoAnalysis.ShowDialog()
                        frmPrintTenpoAnalysis.Dispose()
                        frmPrintTenpoAnalysis = Nothing
                        CntFP.cntsubFP_Disp(1)
                        gdtbPrintTenpoAnalysis = Nothing
                    End If
                End If
                Me.Cursor = Cursors.Default
                CntFP.mcntFPstrMsg = ""
                CntFP.cntsubFP_Disp(5)
                mblnDoubleAction = False  'ダブルアクション解除
            Case FＣＳＶ   'ＣＳＶ
                If mblnDoubleAction = True Then
                    Exit Sub            'ダブルアクション抑止
                End If
                Me.Cursor = Cursors.WaitCursor
                CntFP.mcntFPstrMsg = "実行中です。"
                CntFP.cntsubFP_Disp(5)
                Me.Refresh()
                If fncプリント対象データ取得() Then
                    ' The CSV writer reads gdtbTenpoAnalysis, not the print table. The print build
                    ' still runs first and may append filler rows to gdtbTenpoAnalysis, which the
                    ' writer skips.
                    subＣＳＶ書出処理()
                    gdtbPrintTenpoAnalysis = Nothing
                End If
                Me.Cursor = Cursors.Default
                ' The CSV routine leaves its result message on the print range form's panel, so
                ' that message is copied here instead of being cleared.
                CntFP.mcntFPstrMsg = gFrmプリント範囲.CntFP.mcntFPstrMsg
                CntFP.cntsubFP_Disp(5)
                mblnDoubleAction = False  'ダブルアクション解除
            Case F表示
                If mblnDoubleAction = True Then
                    Exit Sub            'ダブルアクション抑止
                End If
                Me.Cursor = Cursors.WaitCursor
                CntFP.mcntFPstrMsg = "実行中です。"
                CntFP.cntsubFP_Disp(5)
                Me.Refresh()

                ' Only checks whether any row is selected. The loop stops at the first checked
                ' row, so intCnt ends as 0 or 1.
                intCnt = 0
                For i = 0 To mrs明細.MaxMRows - 1
                    If CInt(mrs明細(i, "CHECK_SELECT").Value) = 1 Then
                        intCnt = intCnt + 1
                        Exit For
                    End If
                Next i
                If intCnt > 0 Then
                    ' fnc対象データ取得 fills gdtbHinbanAnalysis from the checked products. The product
                    ' analysis form is then shown modally, and this screen's title is restored
                    ' after it closes.
                    If fnc対象データ取得() Then
                        Dim frmsub As New frmMT2540_品番分析
                        frmsub.ShowDialog()
                        frmsub.Dispose()
                        gHeaderTitle = "店舗分析"
                        frmsub = Nothing
                        Me.CntFP.cntsubFP_Disp(1)
                    End If
                Else
                    ' When no product is checked, message 19 is shown in a box instead.
                    With gobjCommDB
                        If .FncGET_MSG(19, 19) Then
                            MsgBox(.mstrMsg_1)
                        End If
                    End With
                End If
                Me.Cursor = Cursors.Default
                CntFP.mcntFPstrMsg = ""
                CntFP.cntsubFP_Disp(5)
                mblnDoubleAction = False  'ダブルアクション解除
        End Select
        mrs明細.Focus()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Builds the grid template. Columns 0 to 2 stay as designed, and each display entry appends
    ''' two columns, sales and stock; the last pair is the total.
    ''' </summary>
    Private Sub subMrs明細_Init()
        'Mrs明細テンプレート変数定義
        Dim k As Integer
        Dim i As Integer
        Dim DR(0) As Object
        Dim drDispTenpo As DataRow
        'テンプレート
        mobjTemplate = mrs明細.Template
        'セルタイプの設定
        mobjEditor = mrs明細.Template.Cells(1, 0).Editor
        Dim strUriage As String, strZaiko As String
        With mobjTemplate
            .ColumnHeaders(1, 0).Caption = "店舗名" & vbCrLf & "品番"
            .ColumnHeaders(1, 0).ForeColor = Color.White
            .ColumnHeaders(1, 0).AlignHorizontal = AlignHorizontal.Left
            .ColumnHeaders.SetRowHeight(0, 20)
            .ColumnHeaders.SetRowHeight(1, 20)
            ' MaxColumns starts at 3, so entry i gets columns k = 3 + 2(i - 1) and k + 1. With
            ' three entries these are 3-4, 5-6 and 7-8, and the last pair is captioned 合計.
            .ColumnHeaders.MaxColumns = 3
            For i = 1 To gintDispTenpoCnt
                ' Format(i, "#0") gives plain numbers, so the keys read URIAGE1 or URIAGE12. The
                ' same names are used by subMrs明細_Date_set and by the aggregation tables.
                strUriage = "URIAGE" & Format(i, "#0")
                strZaiko = "ZAIKO" & Format(i, "#0")
                k = .ColumnHeaders.MaxColumns
                .ColumnHeaders.MaxColumns += 2
                .ColumnHeaders(k, 0, k + 1, 1).BackColor = Color.RoyalBlue
                .ColumnHeaders(k, 0, k + 1, 1).ForeColor = Color.White
                .ColumnHeaders(k, 0, k + 1, 1).Font = New System.Drawing.Font("ＭＳ ゴシック", 10)
                ' The top header row is merged across the pair under one caption. The second row
                ' labels the columns 売上 and 在庫.
                .ColumnHeaders.Merge(New GrapeCity.Win.ElTabelle.TRange(k, 0, k + 1, 0))

                If gintDispTenpoCnt = i Then
                    .ColumnHeaders(k, 0).Caption = "合計"
                Else
                    ' Other entries take the store name from gdtbDispTenpo, found by primary key
                    ' value i. When no row matches, the caption is left unset.
                    DR(0) = i
                    drDispTenpo = gdtbDispTenpo.Rows.Find(DR)
                    If Not IsNothing(drDispTenpo) Then
                        .ColumnHeaders(k, 0).Caption = gFnc店舗名称取得(drDispTenpo("TENPO"))
                    End If
                End If
                .ColumnHeaders(k, 1).Caption = "売上"
                .ColumnHeaders(k + 1, 1).Caption = "在庫"
                .ColumnHeaders.SetColumnWidth(k, 50)
                .ColumnHeaders.SetColumnWidth(k + 1, 50)
                ' Each value column spans both template rows, so one record shows one value per
                ' column.
                .Cells.Merge(New GrapeCity.Win.ElTabelle.TRange(k, 0, k, 1))
                .Cells.Merge(New GrapeCity.Win.ElTabelle.TRange(k + 1, 0, k + 1, 1))
                .Cells(k, 0).Key = strUriage
                .Cells(k + 1, 0).Key = strZaiko
                .Cells(k, 0, k + 1, 0).AlignHorizontal = GrapeCity.Win.ElTabelle.AlignHorizontal.Right
                .Cells(k, 0, k + 1, 0).Font = New System.Drawing.Font("ＭＳ ゴシック", 10)
                ' Value cells are disabled so they cannot be edited, and their disabled text color
                ' is set explicitly. The sales column's blue must be set after the shared
                ' ControlText color, or it would be overwritten.
                .Cells(k, 0, k + 1, 0).Enabled = False
                .Cells(0, 0, 1, 1).Enabled = False
                .Cells(0, 0, 1, 1).DisabledForeColor = SystemColors.ControlText
                .Cells(k, 0, k + 1, 0).DisabledForeColor = SystemColors.ControlText
                .Cells(k, 0).DisabledForeColor = Color.Blue
                .Cells(k, 0, k + 1, 0).SetBorder(New BorderLine(SystemColors.ControlText, BorderLineStyle.Thin), Borders.All)
            Next
        End With
        ' The edited template is written back so that the grid applies it.
        mrs明細.Template = mobjTemplate
    End Sub

    ''' <summary>
    ''' Fills one grid row per gdtbTenpoAnalysis row. The source needs URIAGE1..n and ZAIKO1..n
    ''' columns for n = gintDispTenpoCnt, or the column lookup throws.
    ''' </summary>
    Private Sub subMrs明細_Date_set()

        mrs明細.Clear()
        mrs明細.MaxMRows = 0
        ' Adding rows is allowed only while filling, so that writing to row i creates that row. It
        ' is switched off again afterwards.
        mrs明細.AllowUserToAddMRows = True
        Dim DR As DataRow
        Dim j As Integer
        Dim strURIAGE As String
        Dim strZAIKO As String
        With mrs明細
            For i As Integer = 0 To gdtbTenpoAnalysis.Rows.Count - 1
                DR = gdtbTenpoAnalysis.Rows(i)
                .Item(i, "MAKER").Value = CInt(DR("MAKER"))
                .Item(i, "HINBAN").Value = CStr(DR("HINBAN"))
                .Item(i, "HINBAN_NM").Value = gFnc品番名称取得(DR("HINBAN"))
                For j = 1 To gintDispTenpoCnt
                    strURIAGE = "URIAGE" & Format(j, "#0")
                    strZAIKO = "ZAIKO" & Format(j, "#0")
                    .Item(i, strURIAGE).Value = CDec(DR(strURIAGE))
                    .Item(i, strZAIKO).Value = CDec(DR(strZAIKO))
                Next
            Next
        End With
        mrs明細.AllowUserToAddMRows = False
    End Sub

    ''' <summary>
    ''' Sets every row's CHECK_SELECT cell to 1; sub全解除 sets them to 0. F12 and fnc対象データ取得 read
    ''' these flags.
    ''' </summary>
    Private Sub sub全選択()
        Dim i As Integer = 0
        For i = 0 To mrs明細.MaxMRows - 1
            mrs明細.Item(i, "CHECK_SELECT").Value = 1
        Next
    End Sub

    Private Sub sub全解除()
        Dim i As Integer = 0
        For i = 0 To mrs明細.MaxMRows - 1
            mrs明細.Item(i, "CHECK_SELECT").Value = 0
        Next
    End Sub

    ''' <summary>
    ''' Builds gdtbHinbanAnalysis for the product analysis form from the checked products only. Rows
    ''' are grouped by maker, product, color and size, with one slot set per display entry. Returns
    ''' True once it completes.
    ''' </summary>
    Private Function fnc対象データ取得() As Boolean
        fnc対象データ取得 = False

        Dim strSORT As String = "MAKER,HINBAN,COLOR,SIZE "
        Dim i As Integer = 0
        Dim j As Integer
        With gobjCommDB
            If .FncGET_MSG(37, 37) Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        ' gdtbMain is rebuilt from gdtbMainCopy on every call, so rows removed for an earlier
        ' selection are back each time.
        gdtbMain.Clear()
        gdtbMain = gdtbMainCopy.Copy
        'DataTable初期化
        Dim strSeq As String = ""
        gdtbHinbanAnalysis = New DataTable
        gdtbHinbanAnalysis.Dispose()
        gdtbHinbanAnalysis.Reset()
        gdtbHinbanAnalysis.Clear()
        ' The four key columns make each maker, product, color and size combination a single row.
        ' The Find calls in subRowHinbanAnalsis_Syori depend on this key.
        Dim col_Key(3) As DataColumn
        col_Key(0) = gdtbHinbanAnalysis.Columns.Add("MAKER", GetType(Integer))
        gdtbHinbanAnalysis.Columns("MAKER").DefaultValue = 0
        col_Key(1) = gdtbHinbanAnalysis.Columns.Add("HINBAN", GetType(String))
        gdtbHinbanAnalysis.Columns("HINBAN").DefaultValue = ""
        col_Key(2) = gdtbHinbanAnalysis.Columns.Add("COLOR", GetType(String))
        gdtbHinbanAnalysis.Columns("COLOR").DefaultValue = ""
        col_Key(3) = gdtbHinbanAnalysis.Columns.Add("SIZE", GetType(String))
        gdtbHinbanAnalysis.Columns("SIZE").DefaultValue = ""

        gdtbHinbanAnalysis.PrimaryKey = col_Key
        ' The loop runs gintDispTenpoCnt + 1 times and creates slot sets 1 to gintDispTenpoCnt +
        ' 1; with 4 entries that is SEQ1..SEQ5. Defaults of 0 let the update code add to a slot
        ' directly.
        For i = 0 To gintDispTenpoCnt
            strSeq = "SEQ" & i + 1
            gdtbHinbanAnalysis.Columns.Add(strSeq, GetType(Integer))
            gdtbHinbanAnalysis.Columns(strSeq).DefaultValue = 0
            strSeq = "TENPO" & i + 1
            gdtbHinbanAnalysis.Columns.Add(strSeq, GetType(Integer))
            gdtbHinbanAnalysis.Columns(strSeq).DefaultValue = 0
            strSeq = "URIAGE" & i + 1
            gdtbHinbanAnalysis.Columns.Add(strSeq, GetType(Decimal))
            gdtbHinbanAnalysis.Columns(strSeq).DefaultValue = 0

            strSeq = "ZAIKO" & i + 1
            gdtbHinbanAnalysis.Columns.Add(strSeq, GetType(Decimal))
            gdtbHinbanAnalysis.Columns(strSeq).DefaultValue = 0
        Next

        ' Case-sensitive keys keep apart product codes that differ only in letter case.
        gdtbHinbanAnalysis.CaseSensitive = True
        Dim dr1 As DataRow
        '選択されていない品番のデータを除外する
        For j = 0 To mrs明細.MaxMRows - 1
            If CInt(mrs明細(j, "CHECK_SELECT").Value) = 0 Then
                For i = gdtbMain.Rows.Count - 1 To 0 Step -1
                    dr1 = gdtbMain.Rows(i)
                    If CInt(dr1("MAKER")) = CInt(mrs明細(j, "MAKER").Value) AndAlso Trim(dr1("HINBAN")) = Trim(mrs明細(j, "HINBAN").Value) Then
                        gdtbMain.Rows.Remove(dr1)
                    End If
                Next i
            End If
        Next j

        ' Sorting through DefaultView and importing into a clone gives a table whose rows are in
        ' MAKER, HINBAN, COLOR, SIZE order. That table then replaces gdtbMain.
        strSORT = "MAKER,HINBAN,COLOR,SIZE"
        Dim dvData As DataView = gdtbMain.DefaultView
        Dim dtData As DataTable = gdtbMain.Clone
        dvData.Sort = strSORT
        For Each dr As DataRowView In dvData
            dtData.ImportRow(dr.Row)
        Next
        gdtbMain.Clear()
        gdtbMain = dtData
        subdtbMain_To_dtbHinbanAnalysis_Syori()
        fnc対象データ取得 = True
    End Function

    ''' <summary>
    ''' Builds gdtbPrintTenpoAnalysis, the print source: one row per product and page, each page
    ''' holding ten stores in slots 1 to 10, with slot 10 of the last page marked for the total. It
    ''' covers all products, not only checked ones, and pads the product list to a multiple of 17.
    ''' It ends with the rows in print order, also appends filler rows to gdtbTenpoAnalysis, and
    ''' returns True once it completes.
    ''' </summary>
    Private Function fncプリント対象データ取得() As Boolean
        fncプリント対象データ取得 = False
        Dim strSORT As String = ""
        Dim i As Integer = 0
        Dim DR As DataRow
        Dim DRNew As DataRow
        Dim intPages As Integer = 0
        Dim intRowTop As Integer = 0
        Dim intRow As Integer = 0
        Dim intPage As Integer = 0
        Dim j As Integer = 0
        Dim obj() As Object
        Dim K As Integer = 0

        With gobjCommDB
            If .FncGET_MSG(37, 37) Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

        ' Starts from a fresh copy of the full data, and recreates the print table empty with its
        ' key of maker, product and page.
        gdtbMain = gdtbMainCopy.Copy
        subPrintTenpoAnalysisDataTable_Set()

        ' The MAKER, HINBAN, TENPO sort keeps each product's rows together. The aggregation needs
        ' this because it closes a product's total when the maker or product changes.
        strSORT = "MAKER,HINBAN,TENPO"
        Dim dvMain As DataView = gdtbMain.DefaultView
        Dim dtMain As DataTable = gdtbMain.Clone()
        dvMain.Sort = strSORT
        For Each drv As DataRowView In dvMain
            dtMain.ImportRow(drv.Row)
        Next
        gdtbMain.Clear()
        gdtbMain = dtMain
        subdtbMain_To_dtbPrintTenpoAnalysis_Syori()

        intPages = 0
        ReDim obj(2)
        intRowTop = 0
        ' Ten stores go on each printed page. gintDispTenpoCnt counts the total column as its
        ' last entry. For example, 23 entries give Ceiling(2.3) = 3 pages.
        intPages = CInt(Math.Ceiling(gintDispTenpoCnt / 10))
        gintBasicPageCnt = intPages
        ' Every product in the grid source gets a row for every page, even a page with no store
        ' data, so each product prints on each page. SEQ1 to SEQ10 get page * 10 - 9 to page * 10;
        ' on page 2 that is 11 to 20.
        For i = 0 To gdtbTenpoAnalysis.Rows.Count - 1
            DR = gdtbTenpoAnalysis.Rows(i)
            For intPage = 1 To intPages
                obj(0) = DR("MAKER")
                obj(1) = DR("HINBAN")
                obj(2) = intPage
                DRNew = gdtbPrintTenpoAnalysis.Rows.Find(obj)
                If DRNew Is Nothing Then
                    DRNew = gdtbPrintTenpoAnalysis.NewRow()
                    DRNew("MAKER") = DR("MAKER")
                    DRNew("HINBAN") = DR("HINBAN")
                    DRNew("PAGE") = intPage
                    DRNew("SEQ1") = intPage * 10 - 9
                    DRNew("SEQ2") = intPage * 10 - 8
                    DRNew("SEQ3") = intPage * 10 - 7
                    DRNew("SEQ4") = intPage * 10 - 6
                    DRNew("SEQ5") = intPage * 10 - 5
                    DRNew("SEQ6") = intPage * 10 - 4
                    DRNew("SEQ7") = intPage * 10 - 3
                    DRNew("SEQ8") = intPage * 10 - 2
                    DRNew("SEQ9") = intPage * 10 - 1
                    DRNew("SEQ10") = intPage * 10
                    gdtbPrintTenpoAnalysis.Rows.Add(DRNew)
                End If
            Next
        Next

        ' Rows are reordered by page. SEQ1 is page * 10 - 9, so it follows the page order.
        strSORT = "PAGE,SEQ1"
        Dim dvPage As DataView = gdtbPrintTenpoAnalysis.DefaultView
        Dim dtPage As DataTable = gdtbPrintTenpoAnalysis.Clone()

        dvPage.Sort = strSORT
        For Each drv As DataRowView In dvPage
            dtPage.ImportRow(drv.Row)
        Next
        gdtbPrintTenpoAnalysis.Clear()
        gdtbPrintTenpoAnalysis = dtPage

        ' K is the number of filler products needed to round the product count up to a multiple of
        ' 17. With 40 products, 40 Mod 17 = 6 and K = 40 - 6 + 17 - 40 = 11, giving 51 rows. With
        ' 34 products K stays 0.
        K = 0
        If gdtbTenpoAnalysis.Rows.Count Mod 17 <> 0 Then
            K = gdtbTenpoAnalysis.Rows.Count - gdtbTenpoAnalysis.Rows.Count Mod 17
            K = K + 17
            K = K - gdtbTenpoAnalysis.Rows.Count
        End If
        For i = 1 To K
            For intPage = 1 To intPages
                ' Filler products use maker 999999999 and the fixed prefix plus i as product code.
                ' Like real products, each gets one empty row per page.
                obj(0) = 999999999
                obj(1) = "zzzzzzzzzzzzzzz" & i
                obj(2) = intPage
                DRNew = gdtbPrintTenpoAnalysis.Rows.Find(obj)
                If DRNew Is Nothing Then
                    DRNew = gdtbPrintTenpoAnalysis.NewRow()
                    DRNew("MAKER") = 999999999
                    DRNew("HINBAN") = "zzzzzzzzzzzzzzz" & i
                    DRNew("PAGE") = intPage
                    DRNew("SEQ1") = intPage * 10 - 9
                    DRNew("SEQ2") = intPage * 10 - 8
                    DRNew("SEQ3") = intPage * 10 - 7
                    DRNew("SEQ4") = intPage * 10 - 6
                    DRNew("SEQ5") = intPage * 10 - 5
                    DRNew("SEQ6") = intPage * 10 - 4
                    DRNew("SEQ7") = intPage * 10 - 3
                    DRNew("SEQ8") = intPage * 10 - 2
                    DRNew("SEQ9") = intPage * 10 - 1
                    DRNew("SEQ10") = intPage * 10
                    gdtbPrintTenpoAnalysis.Rows.Add(DRNew)
                End If
            Next
        Next

        strSORT = "PAGE,SEQ1"
        Dim dvPadded As DataView = gdtbPrintTenpoAnalysis.DefaultView
        Dim dtPadded As DataTable = gdtbPrintTenpoAnalysis.Clone()

        dvPadded.Sort = strSORT
        For Each drv As DataRowView In dvPadded
            dtPadded.ImportRow(drv.Row)
        Next
        gdtbPrintTenpoAnalysis.Clear()
        gdtbPrintTenpoAnalysis = dtPadded
        '' 20161115

        j = 0
        '商品マスタ基準とする
        For i = 1 To K ''20161115

            ' The same fillers are appended to gdtbTenpoAnalysis so that the ordering loop below
            ' walks them too. The product count is then a multiple of 17, so a later call computes
            ' K = 0 and adds no more; the CSV writer skips fillers by their prefix.
            DR = gdtbTenpoAnalysis.NewRow()
            DR("MAKER") = 999999999
            DR("HINBAN") = "zzzzzzzzzzzzzzz" & i
            gdtbTenpoAnalysis.Rows.Add(DR)
        Next
        intRow = 0
        intPage = 1
        intRowTop = 0
        ' Runs only with at least two product rows, and ends when j reaches the print table's row
        ' count. With 2 pages, orders 1-17 are products 0-16 on page 1, 18-34 are the same
        ' products on page 2, and 35-51 are products 17-33 on page 1.
        If gdtbTenpoAnalysis.Rows.Count > 1 Then
            While j < gdtbPrintTenpoAnalysis.Rows.Count
                DR = gdtbTenpoAnalysis.Rows(intRow)
                j = j + 1
                obj(0) = CInt(DR("MAKER"))
                obj(1) = CStr(DR("HINBAN"))
                obj(2) = intPage
                DRNew = gdtbPrintTenpoAnalysis.Rows.Find(obj)
                If Not DRNew Is Nothing Then
                    DRNew("PRINT_ORDER") = j
                    ' When slot 10 is marked as a total on a page that is not the last, its SEQ10
                    ' is set back to page * 10.
                    If CInt(DRNew("TENPO10")) = 99999 Then
                        If intPages <> intPage Then
                            DRNew("SEQ10") = intPage * 10
                        End If
                    End If
                Else
                    ' A missing product-and-page row is created here with empty slots and the
                    ' current order number.
                    DRNew = gdtbPrintTenpoAnalysis.NewRow()
                    DRNew("MAKER") = CInt(DR("MAKER"))
                    DRNew("HINBAN") = CStr(DR("HINBAN"))
                    DRNew("PAGE") = intPage
                    DRNew("PRINT_ORDER") = j
                    DRNew("SEQ1") = intPage * 10 - 9
                    DRNew("SEQ2") = intPage * 10 - 8
                    DRNew("SEQ3") = intPage * 10 - 7
                    DRNew("SEQ4") = intPage * 10 - 6
                    DRNew("SEQ5") = intPage * 10 - 5
                    DRNew("SEQ6") = intPage * 10 - 4
                    DRNew("SEQ7") = intPage * 10 - 3
                    DRNew("SEQ8") = intPage * 10 - 2
                    DRNew("SEQ9") = intPage * 10 - 1
                    DRNew("SEQ10") = intPage * 10
                    gdtbPrintTenpoAnalysis.Rows.Add(DRNew)
                End If
                ' Every 17th row either moves to the next page of the same block (intRow goes back
                ' to intRowTop) or, after the last page, starts the next block at intRowTop + 17.
                If j Mod 17 = 0 Then
                    intRow = intRowTop
                    intPage = intPage + 1
                    If intPages < intPage Then
                        intPage = 1
                        intRowTop = intRowTop + 17
                        intRow = intRowTop
                    End If
                Else
                    intRow = intRow + 1
                End If
            End While
        End If

        ' Every row on the last page gets SEQ10 = 99999; with 3 pages this replaces the value 30.
        ' Rows on earlier pages keep page * 10.
        For i = 0 To gdtbPrintTenpoAnalysis.Rows.Count - 1
            DRNew = gdtbPrintTenpoAnalysis.Rows(i)
            If CInt(DRNew("SEQ10")) = intPages * 10 Then
                DRNew("SEQ10") = 99999
            End If
        Next

        ' The final order follows PRINT_ORDER, and the sorted copy replaces the print table.
        strSORT = "PRINT_ORDER"
        Dim dvOrder As DataView = gdtbPrintTenpoAnalysis.DefaultView
        Dim dtOrder As DataTable = gdtbPrintTenpoAnalysis.Clone()

        dvOrder.Sort = strSORT
        For Each drv As DataRowView In dvOrder
            dtOrder.ImportRow(drv.Row)
        Next
        gdtbPrintTenpoAnalysis.Clear()
        gdtbPrintTenpoAnalysis = dtOrder
        fncプリント対象データ取得 = True
    End Function


    ''' <summary>
    ''' Creates the empty print table: key MAKER, HINBAN, PAGE, then PRINT_ORDER and ten slots of
    ''' TENPO, URIAGE, ZAIKO and SEQ. All columns default to 0 so amounts can be added directly.
    ''' </summary>
    Private Sub subPrintTenpoAnalysisDataTable_Set()

        gdtbPrintTenpoAnalysis = New DataTable
        gdtbPrintTenpoAnalysis.Reset()
        gdtbPrintTenpoAnalysis.Clear()
        Dim col_Key(2) As DataColumn
        col_Key(0) = gdtbPrintTenpoAnalysis.Columns.Add("MAKER", GetType(Integer))
        col_Key(1) = gdtbPrintTenpoAnalysis.Columns.Add("HINBAN", GetType(String))
        col_Key(2) = gdtbPrintTenpoAnalysis.Columns.Add("PAGE", GetType(Integer))
        gdtbPrintTenpoAnalysis.Columns("MAKER").DefaultValue = 0
        gdtbPrintTenpoAnalysis.Columns("HINBAN").DefaultValue = ""
        gdtbPrintTenpoAnalysis.Columns("PAGE").DefaultValue = 0
        gdtbPrintTenpoAnalysis.PrimaryKey = col_Key
        gdtbPrintTenpoAnalysis.Columns.Add("PRINT_ORDER", GetType(Integer))
        gdtbPrintTenpoAnalysis.Columns("PRINT_ORDER").DefaultValue = 0
        gdtbPrintTenpoAnalysis.Columns.Add("TENPO1", GetType(Integer))
        gdtbPrintTenpoAnalysis.Columns("TENPO1").DefaultValue = 0
        gdtbPrintTenpoAnalysis.Columns.Add("URIAGE1", GetType(Decimal))
        gdtbPrintTenpoAnalysis.Columns("URIAGE1").DefaultValue = 0
        gdtbPrintTenpoAnalysis.Columns.Add("ZAIKO1", GetType(Decimal))
        gdtbPrintTenpoAnalysis.Columns("ZAIKO1").DefaultValue = 0
        gdtbPrintTenpoAnalysis.Columns.Add("SEQ1", GetType(Integer))
        gdtbPrintTenpoAnalysis.Columns("SEQ1").DefaultValue = 0
        gdtbPrintTenpoAnalysis.Columns.Add("TENPO2", GetType(Integer))
        gdtbPrintTenpoAnalysis.Columns("TENPO2").DefaultValue = 0
        gdtbPrintTenpoAnalysis.Columns.Add("URIAGE2", GetType(Decimal))
        gdtbPrintTenpoAnalysis.Columns("URIAGE2").DefaultValue = 0
        gdtbPrintTenpoAnalysis.Columns.Add("ZAIKO2", GetType(Decimal))
        gdtbPrintTenpoAnalysis.Columns("ZAIKO2").DefaultValue = 0
        gdtbPrintTenpoAnalysis.Columns.Add("SEQ2", GetType(Integer))
        gdtbPrintTenpoAnalysis.Columns("SEQ2").DefaultValue = 0
        gdtbPrintTenpoAnalysis.Columns.Add("TENPO3", GetType(Integer))
        gdtbPrintTenpoAnalysis.Columns("TENPO3").DefaultValue = 0
        gdtbPrintTenpoAnalysis.Columns.Add("URIAGE3", GetType(Decimal))
        gdtbPrintTenpoAnalysis.Columns("URIAGE3").DefaultValue = 0
        gdtbPrintTenpoAnalysis.Columns.Add("ZAIKO3", GetType(Decimal))
        gdtbPrintTenpoAnalysis.Columns("ZAIKO3").DefaultValue = 0
        gdtbPrintTenpoAnalysis.Columns.Add("SEQ3", GetType(Integer))
        gdtbPrintTenpoAnalysis.Columns("SEQ3").DefaultValue = 0
        gdtbPrintTenpoAnalysis.Columns.Add("TENPO4", GetType(Integer))
        gdtbPrintTenpoAnalysis.Columns("TENPO4").DefaultValue = 0
        gdtbPrintTenpoAnalysis.Columns.Add("URIAGE4", GetType(Decimal))
        gdtbPrintTenpoAnalysis.Columns("URIAGE4").DefaultValue = 0
        gdtbPrintTenpoAnalysis.Columns.Add("ZAIKO4", GetType(Decimal))
        gdtbPrintTenpoAnalysis.Columns("ZAIKO4").DefaultValue = 0
        gdtbPrintTenpoAnalysis.Columns.Add("SEQ4", GetType(Integer))
        gdtbPrintTenpoAnalysis.Columns("SEQ4").DefaultValue = 0
        gdtbPrintTenpoAnalysis.Columns.Add("TENPO5", GetType(Integer))
        gdtbPrintTenpoAnalysis.Columns("TENPO5").DefaultValue = 0
        gdtbPrintTenpoAnalysis.Columns.Add("URIAGE5", GetType(Decimal))
        gdtbPrintTenpoAnalysis.Columns("URIAGE5").DefaultValue = 0
        gdtbPrintTenpoAnalysis.Columns.Add("ZAIKO5", GetType(Decimal))
        gdtbPrintTenpoAnalysis.Columns("ZAIKO5").DefaultValue = 0
        gdtbPrintTenpoAnalysis.Columns.Add("SEQ5", GetType(Integer))
        gdtbPrintTenpoAnalysis.Columns("SEQ5").DefaultValue = 0
        gdtbPrintTenpoAnalysis.Columns.Add("TENPO6", GetType(Integer))
        gdtbPrintTenpoAnalysis.Columns("TENPO6").DefaultValue = 0
        gdtbPrintTenpoAnalysis.Columns.Add("URIAGE6", GetType(Decimal))
        gdtbPrintTenpoAnalysis.Columns("URIAGE6").DefaultValue = 0
        gdtbPrintTenpoAnalysis.Columns.Add("ZAIKO6", GetType(Decimal))
        gdtbPrintTenpoAnalysis.Columns("ZAIKO6").DefaultValue = 0
        gdtbPrintTenpoAnalysis.Columns.Add("SEQ6", GetType(Integer))
        gdtbPrintTenpoAnalysis.Columns("SEQ6").DefaultValue = 0
        gdtbPrintTenpoAnalysis.Columns.Add("TENPO7", GetType(Integer))
        gdtbPrintTenpoAnalysis.Columns("TENPO7").DefaultValue = 0
        gdtbPrintTenpoAnalysis.Columns.Add("URIAGE7", GetType(Decimal))
        gdtbPrintTenpoAnalysis.Columns("URIAGE7").DefaultValue = 0
        gdtbPrintTenpoAnalysis.Columns.Add("ZAIKO7", GetType(Decimal))
        gdtbPrintTenpoAnalysis.Columns("ZAIKO7").DefaultValue = 0
        gdtbPrintTenpoAnalysis.Columns.Add("SEQ7", GetType(Integer))
        gdtbPrintTenpoAnalysis.Columns("SEQ7").DefaultValue = 0
        gdtbPrintTenpoAnalysis.Columns.Add("TENPO8", GetType(Integer))
        gdtbPrintTenpoAnalysis.Columns("TENPO8").DefaultValue = 0
        gdtbPrintTenpoAnalysis.Columns.Add("URIAGE8", GetType(Decimal))
        gdtbPrintTenpoAnalysis.Columns("URIAGE8").DefaultValue = 0
        gdtbPrintTenpoAnalysis.Columns.Add("ZAIKO8", GetType(Decimal))
        gdtbPrintTenpoAnalysis.Columns("ZAIKO8").DefaultValue = 0
        gdtbPrintTenpoAnalysis.Columns.Add("SEQ8", GetType(Integer))
        gdtbPrintTenpoAnalysis.Columns("SEQ8").DefaultValue = 0
        gdtbPrintTenpoAnalysis.Columns.Add("TENPO9", GetType(Integer))
        gdtbPrintTenpoAnalysis.Columns("TENPO9").DefaultValue = 0
        gdtbPrintTenpoAnalysis.Columns.Add("URIAGE9", GetType(Decimal))
        gdtbPrintTenpoAnalysis.Columns("URIAGE9").DefaultValue = 0
        gdtbPrintTenpoAnalysis.Columns.Add("ZAIKO9", GetType(Decimal))
        gdtbPrintTenpoAnalysis.Columns("ZAIKO9").DefaultValue = 0
        gdtbPrintTenpoAnalysis.Columns.Add("SEQ9", GetType(Integer))
        gdtbPrintTenpoAnalysis.Columns("SEQ9").DefaultValue = 0
        gdtbPrintTenpoAnalysis.Columns.Add("TENPO10", GetType(Integer))
        gdtbPrintTenpoAnalysis.Columns("TENPO10").DefaultValue = 0
        gdtbPrintTenpoAnalysis.Columns.Add("URIAGE10", GetType(Decimal))
        gdtbPrintTenpoAnalysis.Columns("URIAGE10").DefaultValue = 0
        gdtbPrintTenpoAnalysis.Columns.Add("ZAIKO10", GetType(Decimal))
        gdtbPrintTenpoAnalysis.Columns("ZAIKO10").DefaultValue = 0
        gdtbPrintTenpoAnalysis.Columns.Add("SEQ10", GetType(Integer))
        gdtbPrintTenpoAnalysis.Columns("SEQ10").DefaultValue = 0
        ' Case-sensitive keys keep apart product codes that differ only in letter case, as in
        ' gdtbHinbanAnalysis.
        gdtbPrintTenpoAnalysis.CaseSensitive = True
    End Sub

    ''' <summary>
    ''' Sets up the common DB object's write routine for a PDF file and runs it, then posts a
    ''' message on the print range form's panel. Status 0 gives message 29, 1 gives 21, 2 gives 23
    ''' and any other value gives 20. The status is returned, and the caller continues only on 0.
    ''' </summary>
    Private Function fncPDFFile_Out() As Integer

        ' Full-width and half-width spaces are stripped from the title, so 店舗分析 yields the default
        ' name 店舗分析_ plus gstrPGMID plus .PDF.
        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", "", 1, -1), " ", "", 1, -1) & "ＰＤＦ書出し"

        ' The folder comes from gstrIniPDF_PATH. The filter uses the description|pattern form of a
        ' file dialog filter, and .PDF is the extension to check.
        gobjCommDB.mstrCSV_Write_Path = gstrIniPDF_PATH
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", "", 1, -1), " ", "", 1, -1) & "_" & gstrPGMID & ".PDF"
        gobjCommDB.mstrCSV_Write_Filter = "PDFファイル(*.pdf)|*.PDF"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".PDF"
        gobjCommDB.pfcCSV_Write_Main()
        Dim intStatus As Integer = gobjCommDB.mintCSV_Write_Status
        Select Case intStatus
            Case 0
                With gobjCommDB
                    If .FncGET_MSG(29, 29) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            Case 1
                With gobjCommDB
                    If .FncGET_MSG(21, 21) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            Case 2
                With gobjCommDB
                    If .FncGET_MSG(23, 23) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            Case Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        End Select
        Return intStatus
    End Function


    ''' <summary>
    ''' Runs the common write routine for a CSV file, then writes the header line, the column titles
    ''' and one line per product. Status messages go to the print range form's panel; here status 2
    ''' uses message 22, not the 23 used for PDF.
    ''' </summary>
    Private Sub subＣＳＶ書出処理()

        With gobjCommDB
            If .FncGET_MSG(26, 26) Then
                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
            End If
        End With
        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

        gobjCommDB.mstrCSV_Write_Title = Replace(Replace(gHeaderTitle, "　", "", 1, -1), " ", "", 1, -1) & "ＣＳＶ書出し"
        ' When gintIniCSV_WRITE_Last is 1, the last used folder is offered instead of the
        ' configured one.
        If gintIniCSV_WRITE_Last = 1 Then
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATHLast
        Else
            gobjCommDB.mstrCSV_Write_Path = gstrIniCSV_WRITE_PATH
        End If
        gobjCommDB.mstrCSV_Write_Name = Replace(Replace(gHeaderTitle, "　", "", 1, -1), " ", "", 1, -1) & "_" & gstrPGMID & ".csv"
        gobjCommDB.mstrCSV_Write_Filter = "CSVファイル(*.csv)|*.CSV"
        gobjCommDB.mstrCSV_Write_Filter_Chk = ".CSV"
        gobjCommDB.pfcCSV_Write_Main()
        Dim intStatus As Integer = gobjCommDB.mintCSV_Write_Status
        Select Case intStatus
            Case 0
                ' Message 27 is posted only when both the header and every item line were written.
                If fncCSV_Write_Head() = True Then
                    If fncCSV_Write_Item() = True Then

                        With gobjCommDB
                            If .FncGET_MSG(27, 27) Then
                                gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                            End If
                        End With
                        gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

                        ' The folder held in mstrCSV_Write_Path after the write is stored as the
                        ' last used CSV folder.
                        gstrIniCSV_WRITE_PATHLast = gobjCommDB.mstrCSV_Write_Path
                    End If
                End If
            Case 1
                With gobjCommDB
                    If .FncGET_MSG(21, 21) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)

            Case 2
                With gobjCommDB
                    If .FncGET_MSG(22, 22) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            Case Else
                With gobjCommDB
                    If .FncGET_MSG(20, 20) Then
                        gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                    End If
                End With
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
        End Select

    End Sub

    ''' <summary>
    ''' Writes the first line: the title without spaces, followed by the program ID in parentheses.
    ''' This is the only call here that passes False to pfcCSV_Write_Item. Returns True only when
    ''' both this line and the column titles are written; if this line fails, message 20 is shown in
    ''' a box.
    ''' </summary>
    Private Function fncCSV_Write_Head() As Boolean
        Dim strヘッダME As String = ""
        fncCSV_Write_Head = False
        strヘッダME = Replace(Replace(gHeaderTitle, "　", "", 1, -1), " ", "", 1, -1) & "(" & gstrPGMID & ")" & vbCrLf
        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, False, strヘッダME) = True Then
            If fncCSV_Write_Title() = True Then
                fncCSV_Write_Head = True
            End If
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
        End If
    End Function

    ''' <summary>
    ''' Builds the title line: product and product name, then a sales and stock pair for each
    ''' gdtbDispTenpo row found by key 0 to gintDispTenpoCnt, then the total pair. A key with no row
    ''' adds no columns, and every field, the last included, is followed by a comma.
    ''' </summary>
    Private Function fncCSV_Write_Title() As Boolean
        Dim i As Integer = 0
        Dim DR(0) As Object
        Dim drDispTenpo As DataRow
        Dim strItem As String = ""
        fncCSV_Write_Title = False

        i = 0
        strItem = "品番,品番名称,"
        For i = 0 To gintDispTenpoCnt
            DR(0) = i
            drDispTenpo = gdtbDispTenpo.Rows.Find(DR)
            If Not IsNothing(drDispTenpo) Then
                strItem = strItem & gFnc店舗名称取得(drDispTenpo("TENPO")) & "_売上,"
                strItem = strItem & gFnc店舗名称取得(drDispTenpo("TENPO")) & "_在庫,"
            End If
        Next
        strItem = strItem & "合計＿売上,"
        strItem = strItem & "合計＿在庫,"

        If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strItem) = True Then
            fncCSV_Write_Title = True
        Else
            With gobjCommDB
                If .FncGET_MSG(20, 20) Then
                    MsgBox(.mstrMsg_1)
                End If
            End With
        End If
    End Function

    ''' <summary>
    ''' Writes one line per gdtbTenpoAnalysis row: product code, product name, then sales and stock
    ''' for entries 1 to gintDispTenpoCnt, the last pair being the total column. At the first failed
    ''' write it shows message 20, stops and returns False.
    ''' </summary>
    Private Function fncCSV_Write_Item() As Boolean
        Dim DR As DataRow
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim strItem As String = ""
        fncCSV_Write_Item = True
        Dim strURIAGE As String = ""
        Dim strZAIKO As String = ""

        ' Progress uses the full row count, filler rows included. It advances before the filler
        ' check, so it reaches its maximum even though fillers are not written.
        gFrmプリント範囲.CntFP.mcntFPintPbar(0) = gdtbTenpoAnalysis.Rows.Count
        gFrmプリント範囲.CntFP.mcntFPintPbar(1) = i
        For Each DR In gdtbTenpoAnalysis.Rows
            i = i + 1
            gFrmプリント範囲.CntFP.mcntFPintPbar(1) = i
            gFrmプリント範囲.CntFP.cntsubFP_Disp(6)
            ' Rows whose product code starts with the 15-character filler prefix were added by
            ' fncプリント対象データ取得 and are left out.
            If Microsoft.VisualBasic.Left(DR("HINBAN"), 15) = "zzzzzzzzzzzzzzz" Then
                Continue For
            End If

            strItem = ""
            strItem = strItem & DR("HINBAN").ToString & ","
            strItem = strItem & gFnc品番名称取得(DR("HINBAN")) & ","

            For j = 1 To gintDispTenpoCnt
                strURIAGE = "URIAGE" & j
                strZAIKO = "ZAIKO" & j
                strItem = strItem & DR(strURIAGE).ToString & ","
                strItem = strItem & DR(strZAIKO).ToString & ","
            Next

            If gobjCommDB.pfcCSV_Write_Item(gstrPGMID, True, strItem) = False Then
                With gobjCommDB
                    If .FncGET_MSG(20, 20) Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                fncCSV_Write_Item = False
                Exit Function
            End If
        Next
    End Function

    ''' <summary>
    ''' Reinitialises the header panel and fills slots 0 to 9: title, gstrName, gstrVER, then label
    ''' and value pairs for store number, terminal number and staff, and finally the staff name.
    ''' Format "####0" prints a number without padding, so 7 shows as 7.
    ''' </summary>
    Private Sub subInit_HeadPanel()

        With CntHP
            .mcntHP_Init()
            .mcntHP_NAME(0) = gHeaderTitle
            .mcntHP_NAME(1) = gstrName
            .mcntHP_NAME(2) = gstrVER
            .mcntHP_NAME(3) = "店舗番号:"         '店舗番号
            .mcntHP_NAME(4) = Format(gintIni店舗, "####0")
            .mcntHP_NAME(5) = "端末番号:"         '端末番号
            .mcntHP_NAME(6) = Format(gintIni端末, "####0")
            .mcntHP_NAME(7) = "担当者:"           '担当者コード
            .mcntHP_NAME(8) = Format(glngIni担当者, "####0")
            .mcntHP_NAME(9) = gFnc担当名称取得(glngIni担当者)
        End With
    End Sub

    ''' <summary>
    ''' Sets up an alternative key layout and copies the enable flags for keys 1 to 24 into
    ''' blnFkeyUse, which must have indexes up to 24. Slots 13, 15 and 17 are labeled F1, F3 and F5
    ''' again, so slot 12 + n carries a second caption for key n. Apart from slot 0, only key 1 and
    ''' slot 17 are enabled.
    ''' </summary>
    Private Sub subInit_FuncPanel(ByRef blnFkeyUse() As Boolean)
        Dim i As Integer
        With CntFP
            'ファンクションキー初期化
            .mcntFP_Init()

            '内部変数初期化
            'ファンクションキー名称設定
            'ファンクションキー表示・非表示設定
            .mcntFPintF_FUNC(0) = True
            .mcntFPintF_FUNC(1) = True
            .mcntFPstrL_NAME(1) = "F1"
            .mcntFPstrB_NAME(1) = "終了"
            .mcntFPcolBColor(1) = Color.LightCoral
            .mcntFPcolFColor(1) = Color.Black
            'ファンクションキー使用可・不可
            .mcntFPintF_FUNC(3) = False
            .mcntFPstrL_NAME(3) = "F3"
            .mcntFPstrB_NAME(3) = "中止"
            .mcntFPcolBColor(3) = Color.LightPink
            .mcntFPcolFColor(3) = Color.Red
            .mcntFPintF_FUNC(5) = False
            .mcntFPstrL_NAME(5) = "F5"
            .mcntFPstrB_NAME(5) = "表示"
            .mcntFPcolBColor(5) = gcolB表示
            .mcntFPcolFColor(5) = gcolF表示
            .mcntFPintF_FUNC(6) = False
            .mcntFPstrL_NAME(6) = "F6"
            .mcntFPstrB_NAME(6) = "即印字"
            .mcntFPcolBColor(6) = gcolB即印字
            .mcntFPcolFColor(6) = gcolF即印字
            .mcntFPintF_FUNC(7) = False
            .mcntFPstrL_NAME(7) = "F7"
            .mcntFPstrB_NAME(7) = "ＰＤＦ"
            .mcntFPcolBColor(7) = gcolBＰＤＦ
            .mcntFPcolFColor(7) = gcolFＰＤＦ
            .mcntFPintF_FUNC(8) = False
            .mcntFPstrL_NAME(8) = "F8"
            .mcntFPstrB_NAME(8) = "ＣＳＶ"
            .mcntFPcolBColor(8) = gcolBＣＳＶ
            .mcntFPcolFColor(8) = gcolFＣＳＶ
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

            .mcntFPintF_FUNC(17) = True
            .mcntFPstrL_NAME(17) = "F5 "
            .mcntFPstrB_NAME(17) = "設定"
            .mcntFPcolBColor(17) = Color.LightGray
            .mcntFPcolFColor(17) = Color.Black
            For i = 1 To 24
                blnFkeyUse(i) = .mcntFPintF_FUNC(i)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Fixes the window style: no maximise, minimise or control box, centred, and KeyPreview on so
    ''' that the form's KeyDown and KeyUp see keys first. The caption is the program ID directly
    ''' followed by the header name with half-width spaces removed.
    ''' </summary>
    Private Sub subInit_Form()
        With Me
            .MaximizeBox = False        '最大表示させない
            .MinimizeBox = False        '最小表示させない
            .ControlBox = False         'コントロールボックス非表示
            .StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
            .KeyPreview = True
            .Text = gstrPGMID & Replace(.CntHP.mcntHP_NAME(0), " ", "")

            .lblPrnTitle.BorderStyle = BorderStyle.None
            .lblPrinter.BorderStyle = BorderStyle.None
        End With
    End Sub

    ''' <summary>
    ''' Aggregates the filtered, sorted gdtbMain into gdtbHinbanAnalysis one row at a time.
    ''' gdtbHinbanAnalysis must already have its key and slot columns from fnc対象データ取得.
    ''' </summary>
    Private Sub subdtbMain_To_dtbHinbanAnalysis_Syori()

        Dim intCount As Integer = 0

        mstrTenpo = ""
        mstrSeq = ""
        mstrUriage = ""
        mstrZaiko = ""
        For intCount = 0 To gdtbMain.Rows.Count - 1
            subRowHinbanAnalsis_Syori(gdtbMain.Rows(intCount))
        Next

    End Sub
    ''' <summary>
    ''' Each source row is applied twice: once to the slot of its own SEQ, and once to the total
    ''' slot gintDispTenpoCnt, flagged by tenpo 99999. Both passes find the same row because the key
    ''' leaves out the store. With gintDispTenpoCnt = 4 and a row with SEQ 2 and sales 100, URIAGE2
    ''' and URIAGE4 each grow by 100.
    ''' </summary>
    Private Sub subRowHinbanAnalsis_Syori(ByVal dROW As DataRow)
        Dim DR2(3) As Object
        'アイテムデータセット
        gItemData.intMaker = CInt(dROW("MAKER"))
        gItemData.strHinban = CStr(dROW("HINBAN")).Trim
        gItemData.strColor = CStr(dROW("COLOR")).Trim
        gItemData.strSize = CStr(dROW("SIZE")).Trim
        gItemData.intSeq = CInt(dROW("SEQ"))
        gItemData.intTenpo = CInt(dROW("TENPO"))
        DR2(0) = gItemData.intMaker
        DR2(1) = gItemData.strHinban
        DR2(2) = gItemData.strColor
        DR2(3) = gItemData.strSize
        Dim DR As DataRow = gdtbHinbanAnalysis.Rows.Find(DR2)
        If DR Is Nothing Then
            subHinbanAnalysis_Insert(dROW)
        Else
            subHinbanAnalysis_Update(DR, dROW)
        End If

        ' Switching gItemData to the total entry is what makes subHinbanAnalysis_Update take its
        ' total branch.
        gItemData.intSeq = gintDispTenpoCnt
        gItemData.intTenpo = 99999
        DR2(0) = gItemData.intMaker
        DR2(1) = gItemData.strHinban
        DR2(2) = gItemData.strColor
        DR2(3) = gItemData.strSize

        DR = gdtbHinbanAnalysis.Rows.Find(DR2)

        If DR Is Nothing Then
            subHinbanAnalysis_Insert(dROW)
        Else
            subHinbanAnalysis_Update(DR, dROW)
        End If

    End Sub
    ''' <summary>
    ''' Creates the row with the trimmed key from gItemData and applies its amounts before adding
    ''' it, so the row enters the table complete.
    ''' </summary>
    Private Sub subHinbanAnalysis_Insert(ByVal drow As DataRow)

        Dim dr As DataRow

        dr = gdtbHinbanAnalysis.NewRow()

        dr("MAKER") = gItemData.intMaker
        dr("HINBAN") = gItemData.strHinban
        dr("COLOR") = gItemData.strColor
        dr("SIZE") = gItemData.strSize
        subHinbanAnalysis_Update(dr, drow)
        gdtbHinbanAnalysis.Rows.Add(dr)

    End Sub

    ''' <summary>
    ''' In the total pass (intTenpo 99999) the slot number is gItemData.intSeq, and both TENPO and
    ''' SEQ store that number. Otherwise the slot is the source row's SEQ and TENPO gets its store
    ''' code. Amounts are added to what the slot already holds, so source rows with the same key and
    ''' slot sum up.
    ''' </summary>
    Private Sub subHinbanAnalysis_Update(ByVal rowFind As DataRow, ByVal dRow As DataRow)

        If gItemData.intTenpo = 99999 Then

            mstrTenpo = "TENPO" & gItemData.intSeq
            mstrSeq = "SEQ" & gItemData.intSeq
            mstrUriage = "URIAGE" & gItemData.intSeq
            mstrZaiko = "ZAIKO" & gItemData.intSeq

            rowFind(mstrTenpo) = gItemData.intSeq
            rowFind(mstrSeq) = gItemData.intSeq
            rowFind(mstrUriage) = (CDec(rowFind(mstrUriage)) + CDec(dRow("URIAGE")))
            rowFind(mstrZaiko) = (CDec(rowFind(mstrZaiko)) + CDec(dRow("ZAIKO")))
        Else
            mstrTenpo = "TENPO" & CInt(dRow("SEQ"))
            mstrSeq = "SEQ" & CInt(dRow("SEQ"))
            mstrUriage = "URIAGE" & CInt(dRow("SEQ"))
            mstrZaiko = "ZAIKO" & CInt(dRow("SEQ"))

            rowFind(mstrTenpo) = CInt(dRow("TENPO"))
            rowFind(mstrSeq) = CInt(dRow("SEQ"))
            rowFind(mstrUriage) = (CDec(rowFind(mstrUriage)) + CDec(dRow("URIAGE")))
            rowFind(mstrZaiko) = (CDec(rowFind(mstrZaiko)) + CDec(dRow("ZAIKO")))
        End If
    End Sub

    ''' <summary>
    ''' Aggregates the sorted gdtbMain into gdtbPrintTenpoAnalysis and writes each product's total
    ''' into slot 10 of a page. The running state in the form's fields is reset first, so a previous
    ''' run cannot leak into this one.
    ''' </summary>
    Private Sub subdtbMain_To_dtbPrintTenpoAnalysis_Syori()
        Dim intCount As Integer = 0
        Dim obj(2) As Object
        Dim DR As DataRow
        mintPage = 1
        mintSeq = 1
        mdecUriage = 0
        mdecZaiko = 0
        mblnInit = False
        mdrTotal = Nothing
        mstrHinban = ""
        mintMaker = 0

        For intCount = 0 To gdtbMain.Rows.Count - 1
            subRowPrintTenpoAnalsis_Syori(gdtbMain.Rows(intCount))
        Next

        ' This flush is needed for the last product group, because the row loop only flushes when
        ' the key changes. Three cases apply. If the store count (gintDispTenpoCnt - 1) is a
        ' multiple of 10, including 0, pages are full and the total gets a new row on the page
        ' after the last store page. If it is fewer than 10, the total was already built in
        ' subPrintTenpoAnalysis_Update. Otherwise, slot 10 of the group's last page is overwritten
        ' with the running total.
        If ((gintDispTenpoCnt - 1) Mod 10 = 0) Then
            mdrTotal = gdtbPrintTenpoAnalysis.NewRow
            mdrTotal("MAKER") = mintMaker
            mdrTotal("HINBAN") = mstrHinban
            ' With gintDispTenpoCnt = 21 there are 20 stores on pages 1 and 2, so the total row
            ' goes on page 20 \ 10 + 1 = 3. With an empty gdtbMain this branch still adds a row
            ' for maker 0 and an empty product code.
            mdrTotal("PAGE") = (gintDispTenpoCnt - 1) \ 10 + 1
            mdrTotal("TENPO10") = 99999
            mdrTotal("SEQ10") = 99999
            mdrTotal("URIAGE10") = mdecUriage
            mdrTotal("ZAIKO10") = mdecZaiko
            gdtbPrintTenpoAnalysis.Rows.Add(mdrTotal)
        Else
            ' Above 10 stores, the running total goes into slot 10 of the page held in mintPage,
            ' replacing what that slot held.
            If gintDispTenpoCnt - 1 > 10 Then
                obj(0) = mintMaker
                obj(1) = mstrHinban
                obj(2) = mintPage
                DR = gdtbPrintTenpoAnalysis.Rows.Find(obj)
                If Not DR Is Nothing Then
                    DR("TENPO10") = 99999
                    DR("SEQ10") = 99999
                    DR("URIAGE10") = mdecUriage
                    DR("ZAIKO10") = mdecZaiko
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles one source row for printing. It computes the row's page and updates the running
    ''' product total, closing the previous product's total when the product changes. Then it adds
    ''' the row into its product-and-page row.
    ''' </summary>
    Private Sub subRowPrintTenpoAnalsis_Syori(ByVal dROW As DataRow)
        Dim obj(2) As Object
        Dim DR0 As DataRow
        Dim i As Integer
        Dim intPage As Integer = 0
        'アイテムデータセット
        i = 0
        intPage = 0                         ''20161025
        gItemData.intMaker = CInt(dROW("MAKER"))
        gItemData.strHinban = CStr(dROW("HINBAN")).Trim
        ' The page is (SEQ - 1) \ 10 + 1 for SEQ 1 to 10000; SEQ 23 falls in the range starting at
        ' 21, the third step, so it is on page 3. For a SEQ outside that range, gItemData.intPage
        ' keeps its previous value.
        For i = 1 To 10000 Step 10
            intPage = intPage + 1
            If CInt(dROW("SEQ")) >= i And CInt(dROW("SEQ")) <= i + 10 - 1 Then
                gItemData.intPage = intPage
            End If
        Next
        gItemData.intSeq = CInt(dROW("SEQ"))
        gItemData.intTenpo = CInt(dROW("TENPO"))

        ' The first row opens the first product group with its own amounts.
        If mblnInit = False Then
            mdecUriage = 0
            mdecZaiko = 0
            mintMaker = CInt(dROW("MAKER"))
            mstrHinban = CStr(dROW("HINBAN")).Trim
            mdecUriage = CDec(dROW("URIAGE"))
            mdecZaiko = CDec(dROW("ZAIKO"))
            mintPage = gItemData.intPage
            mblnInit = True
        Else
            ' For the same maker and trimmed product, the amounts join the running total and
            ' mintPage follows this row's page.
            If mintMaker.Equals(CInt(dROW("MAKER"))) And mstrHinban.Equals(CStr(dROW("HINBAN")).Trim) Then
                mdecUriage = mdecUriage + CDec(dROW("URIAGE"))
                mdecZaiko = mdecZaiko + CDec(dROW("ZAIKO"))
                mintPage = gItemData.intPage
            Else
                ' A new product closes the previous one as the final flush does, except that here
                ' slot 10 is written for any store count that is not a multiple of 10. The running
                ' totals then restart from this row.
                If ((gintDispTenpoCnt - 1) Mod 10 = 0) Then
                    mdrTotal = gdtbPrintTenpoAnalysis.NewRow
                    mdrTotal("MAKER") = mintMaker
                    mdrTotal("HINBAN") = mstrHinban
                    mdrTotal("PAGE") = (gintDispTenpoCnt - 1) \ 10 + 1
                    mdrTotal("TENPO10") = 99999
                    mdrTotal("SEQ10") = 99999
                    mdrTotal("URIAGE10") = mdecUriage
                    mdrTotal("ZAIKO10") = mdecZaiko
                    gdtbPrintTenpoAnalysis.Rows.Add(mdrTotal)
                Else
                    obj(0) = mintMaker
                    obj(1) = mstrHinban
                    obj(2) = mintPage
                    DR0 = gdtbPrintTenpoAnalysis.Rows.Find(obj)
                    If Not DR0 Is Nothing Then
                        DR0("TENPO10") = 99999
                        DR0("SEQ10") = 99999
                        DR0("URIAGE10") = mdecUriage
                        DR0("ZAIKO10") = mdecZaiko
                    End If
                End If
                mdecUriage = CDec(dROW("URIAGE"))
                mdecZaiko = CDec(dROW("ZAIKO"))
                mintMaker = CInt(dROW("MAKER"))
                mstrHinban = CStr(dROW("HINBAN")).Trim
            End If
        End If
        ' The row is added into its product-and-page row, which is created on first use.
        obj(0) = gItemData.intMaker
        obj(1) = gItemData.strHinban
        obj(2) = gItemData.intPage
        DR0 = gdtbPrintTenpoAnalysis.Rows.Find(obj)

        If DR0 Is Nothing Then
            subPrintTenpoAnalysis_Insert(dROW)
        Else
            subPrintTenpoAnalysis_Update(DR0, dROW)
        End If

    End Sub
    ''' <summary>
    ''' For a new product-and-page row, SEQ1 to SEQ10 are page * 10 - 9 to page * 10, so 21 to 30 on
    ''' page 3. The row's amounts are applied before it is added.
    ''' </summary>
    Private Sub subPrintTenpoAnalysis_Insert(ByVal drow As DataRow)
        Dim DR0 As DataRow

        DR0 = gdtbPrintTenpoAnalysis.NewRow()

        DR0("MAKER") = gItemData.intMaker
        DR0("HINBAN") = gItemData.strHinban
        DR0("PAGE") = gItemData.intPage
        DR0("SEQ1") = gItemData.intPage * 10 - 9
        DR0("SEQ2") = gItemData.intPage * 10 - 8
        DR0("SEQ3") = gItemData.intPage * 10 - 7
        DR0("SEQ4") = gItemData.intPage * 10 - 6
        DR0("SEQ5") = gItemData.intPage * 10 - 5
        DR0("SEQ6") = gItemData.intPage * 10 - 4
        DR0("SEQ7") = gItemData.intPage * 10 - 3
        DR0("SEQ8") = gItemData.intPage * 10 - 2
        DR0("SEQ9") = gItemData.intPage * 10 - 1
        DR0("SEQ10") = gItemData.intPage * 10

        subPrintTenpoAnalysis_Update(DR0, drow)
        gdtbPrintTenpoAnalysis.Rows.Add(DR0)

    End Sub

    Private Sub subPrintTenpoAnalysis_Update(ByVal rowFind As DataRow, ByVal dRow As DataRow)

        ' With 1 to 9 stores there is only one page and slot 10 is free. On page 1 it is marked
        ' 99999 and accumulates every row of the product as the total; gintDispTenpoCnt = 5 uses
        ' slots 1 to 4 for stores and slot 10 for the total.
        If (gintDispTenpoCnt - 1 < 10) Then
            If ((gintDispTenpoCnt - 1) Mod 10 <> 0) Then
                If ((gItemData.intPage - 1) = 0) Then
                    rowFind("TENPO10") = 99999
                    rowFind("SEQ10") = 99999
                    rowFind("URIAGE10") = CDec(rowFind("URIAGE10")) + CDec(dRow("URIAGE"))
                    rowFind("ZAIKO10") = CDec(rowFind("ZAIKO10")) + CDec(dRow("ZAIKO"))
                End If
            End If
        End If
        ' The store's slot is SEQ Mod 10, with 0 meaning slot 10; SEQ 13 goes to slot 3 of page 2
        ' and SEQ 20 to slot 10. Amounts are added, so repeated rows for the same store and page
        ' sum up.
        Select Case CInt(dRow("SEQ")) Mod 10
            Case 0
                rowFind("TENPO10") = gItemData.intTenpo
                rowFind("URIAGE10") = CDec(rowFind("URIAGE10")) + CDec(dRow("URIAGE"))
                rowFind("ZAIKO10") = CDec(rowFind("ZAIKO10")) + CDec(dRow("ZAIKO"))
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
            Case 9
                rowFind("TENPO9") = gItemData.intTenpo
                rowFind("URIAGE9") = CDec(rowFind("URIAGE9")) + CDec(dRow("URIAGE"))
                rowFind("ZAIKO9") = CDec(rowFind("ZAIKO9")) + CDec(dRow("ZAIKO"))
        End Select
    End Sub
End Class
'   ファーストセラー ---------------------------------------(END)
