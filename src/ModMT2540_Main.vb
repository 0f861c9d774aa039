''' <summary>
''' Start of LP2545 and what all its screens share: the settings copied from clsCommDB, the
''' screen definitions, the search conditions, the data tables and the common dialogs.
''' </summary>
Public Module ModMT2540_Main

#Region " 構造体 "
    ''' <summary>
    ''' One screen item definition; gudt項目Data holds 29 of them, at indices 0 to 28.
    ''' </summary>
    Public Structure udt項目Data
        Dim mstrName As String
        Dim mintFlag As Integer
        Dim mintKey As Integer
        Dim mintPosX As Integer
        Dim mintPosY As Integer
        Dim mintIndex As Integer
        Dim mintTabStop As Integer
        Dim mintHome As Integer
        Dim mintOrder As Integer
        Dim mintNoteFlag As Integer
        Dim mstrNoteContents As String
        Dim mintToTxtFlag As Integer
        Dim mstrInitFrom As String
        Dim mstrInitTo As String
        Dim mlngInitFrom As Long
        Dim mlngInitTo As Long
        Dim mintNnsMaxByte As Integer
        Dim mintCopyFlag As Integer
        Dim mstrMemo1 As String
        Dim mstrMemo2 As String
    End Structure

    ''' <summary>Check box or radio box group: flag, group name, layout and eight boxes.</summary>
    Public Structure udtボックス項目Data
        Dim mintFlag As Integer
        Dim mstrGbxNm As String
        Dim mintLocationX, mintLocationY, mintSizeWidth, mintSizeHeight As Integer
        Dim mblnchkNm1Flag, mblnchkNm2Flag, mblnchkNm3Flag, mblnchkNm4Flag As Boolean
        Dim mblnchkNm5Flag, mblnchkNm6Flag, mblnchkNm7Flag, mblnchkNm8Flag As Boolean
        Dim mintchkNm1_X, mintchkNm2_X, mintchkNm3_X, mintchkNm4_X As Integer
        Dim mintchkNm5_X, mintchkNm6_X, mintchkNm7_X, mintchkNm8_X As Integer
        Dim mintchkNm1_Y, mintchkNm2_Y, mintchkNm3_Y, mintchkNm4_Y As Integer
        Dim mintchkNm5_Y, mintchkNm6_Y, mintchkNm7_Y, mintchkNm8_Y As Integer
        Dim mstrchkNm1, mstrchkNm2, mstrchkNm3, mstrchkNm4 As String
        Dim mstrchkNm5, mstrchkNm6, mstrchkNm7, mstrchkNm8 As String
    End Structure

    Public Structure udt帳票ヘッダー項目Data
        Dim mstrHeaderNm1, mstrHeaderNm2, mstrHeaderNm3, mstrHeaderNm4, mstrHeaderNm5 As String
        Dim mstrHeaderNm6, mstrHeaderNm7, mstrHeaderNm8, mstrHeaderNm9, mstrHeaderNm10 As String
        Dim mstrHeaderNm11, mstrHeaderNm12, mstrHeaderNm13, mstrHeaderNm14, mstrHeaderNm15 As String
        Dim mstrHeaderNm16, mstrHeaderNm17, mstrHeaderNm18, mstrHeaderNm19, mstrHeaderNm20 As String
        Dim mstrHeaderNm21, mstrHeaderNm22, mstrHeaderNm23, mstrHeaderNm24, mstrHeaderNm25 As String
        Dim mstrHeaderNm26, mstrHeaderNm27, mstrHeaderNm28, mstrHeaderNm29, mstrHeaderNm30 As String
    End Structure

    Public Structure udtCommandData
        Dim mstrConnand As String
    End Structure

    Public Structure udt検索条件
        Dim strTENPO_CD, strTENPO_NM As String
        Dim intTenpo_Sel, intTenpo_Max As Integer
        Dim strSIIRE_CD, strSIIRE_NM As String
        Dim intSiire_Sel, intSiire_Max As Integer
        Dim strBUMON_CD, strBUMON_NM As String
        Dim intBumon_Sel, intBumon_Max As Integer
        Dim str品番F, str品番T As String
        Dim int売上期間F, int売上期間T As Integer
        Dim int初回投入日F, int初回投入日T As Integer
        Dim int在庫日付F As Integer
    End Structure

    Public Structure udtItemData
        Dim intTenpo, intMaker As Integer
        Dim strHinban, strColor, strSize As String
        Dim intSeq, intPage As Integer
    End Structure
#End Region

#Region " 変数 "
    ' 設定ファイル
    Public gintIni会社, gintIni店舗, gintIni端末, gintIni担当Level As Integer
    Public glngIni担当者 As Long
    Public gstrIniCSV_WRITE_PATH, gstrIniCSV_WRITE_PATHLast, gstrIniPDF_PATH As String
    Public gintIniCSV_WRITE_Last As Integer
    Public gstrName As String = ""
    ''' <summary>
    ''' Fixed program ID, the same LP2545 used in the settings file name.
    ''' </summary>
    Public gstrPGMID As String = "LP2545"
    Public gstrVER As String = ""
    Public gstrAPL_PATH As String = ""

    ' 画面定義
    Public gudt項目Data(28) As udt項目Data
    ''' <summary>
    ''' VB arrays are declared by upper bound, so (2) gives three groups and (3) gives four.
    ''' </summary>
    Public gudtチェックボックス項目Data(2) As udtボックス項目Data
    Public gudtラジオボックス項目Data(3) As udtボックス項目Data
    Public gudt帳票ヘッダー項目Data(4) As udt帳票ヘッダー項目Data
    Public gudtCommandData(5) As udtCommandData

    Public gudt検索条件 As udt検索条件
    Public gItemData As udtItemData

    ' データテーブル
    Public gdtbMain As New DataTable
    Public gdtbMainCopy As New DataTable
    Public gdtbDispTenpo As New DataTable
    Public gdtbTenpoAnalysis As New DataTable
    Public gdtbHinbanAnalysis As New DataTable
    Public gdtbPrintTenpoAnalysis As New DataTable
    Public gdtbPrintHinbanAnalysis As New DataTable
    Public gdtbColor As New DataTable
    Public gdtbSize As New DataTable

    Public gintDispTenpoCnt As Integer
    Public gintPrintType As Integer
    Public gintBasicPageCnt As Integer
    Public gHeaderTitle As String = ""
    Public gXmlプリンター As String = ""
    Public gstrPrinterNm As String = ""
    Public gblnColorNameType As Boolean
    Public gblnSizeNameType As Boolean
    Public gblnFlgGuidMsg残す As Boolean

    ' Ｆキー色
    Public gcolB表示 As Color = Color.LightGreen
    Public gcolF表示 As Color = Color.Black
    Public gcolB即印字 As Color = Color.LightSkyBlue
    Public gcolF即印字 As Color = Color.Black
    Public gcolBＰＤＦ As Color = Color.Khaki
    Public gcolFＰＤＦ As Color = Color.Black
    Public gcolBＣＳＶ As Color = Color.PaleTurquoise
    Public gcolFＣＳＶ As Color = Color.Black

    ' 共通オブジェクト
    Public gobjCommDB As New clsCommDB
    ''' <summary>
    ''' Connection used by the module's queries and by the selection and aggregation forms. It is a
    ''' different object from gobjCommDB.mcnnMate, which pfcDBOpen opens and FncGET_MSG uses.
    ''' </summary>
    Public mcnnMate As New OracleClient.OracleConnection
    Public gobjTenpo As clsTenpo
    Public gFrmMs_Get As frmMs_Get
    Public gFrmプリント範囲 As Frmプリント範囲.mFrmプリント範囲
    ''' <summary>
    ''' These forms are created once in fncStartMain and reused, so their fields and chosen codes
    ''' carry over from one showing to the next.
    ''' </summary>
    Public gFrm店舗選択 As Frm店舗選択
    Public gFrm仕入先選択 As Frm仕入先選択
    Public gFrm部門選択 As Frm部門選択
    Public gFrm集計明細 As Frm集計明細
    Public gcntFP As cntFkeyPanel.cntFkeyPanel
    Public gobjBumon, gobjHinban, gobjSyohn, gobjSNAME, gobjSystm, gobjTanto, gobjTaxmf As Object
    Public gobjPassWord, gobj日付管理, gobj共通TAX, gobj共通JAN, gobj共通4Out5in As Object
    Public gFrmMT2_Syohn_Get As Object
#End Region

    Public Sub Main()
        ' Visual styles are enabled before any form is created, and Application.Run returns when
        ' frmMT2540 closes.
        Application.EnableVisualStyles()
        Application.Run(New frmMT2540)
    End Sub

    '--------------------------------------------------------------------------
    '   機能：設定を変数へ移し、共通オブジェクトを作成する
    '   戻値：正常：True  異常：False
    '--------------------------------------------------------------------------
    Public Function fncStartMain() As Boolean
        ' Reads Xml初期設定 as pfc共通開始 loaded it, converting with Val, so an empty or non-numeric
        ' value becomes 0.
        With gobjCommDB.Xml初期設定
            gintIni会社 = CInt(Val(.Xml会社))
            gintIni店舗 = CInt(Val(.Xml店舗))
            gintIni端末 = CInt(Val(.Xml端末))
            glngIni担当者 = CLng(Val(.Xml担当者))
            gintIni担当Level = CInt(Val(.Xml担当Level))
            gstrIniCSV_WRITE_PATH = .XmlCSV_WRITE_PATH
            gstrIniCSV_WRITE_PATHLast = .XmlCSV_WRITE_PATHLast
            gintIniCSV_WRITE_Last = CInt(Val(.XmlCSV_WRITE_Last))
            gstrIniPDF_PATH = .XmlPDF_PATH
            gstrName = .Xml会社名
        End With

        ' The shared objects and dialogs are built here, and gobjTenpo must exist before
        ' gFnc店舗名称取得 is called. This function always returns True.
        gobjTenpo = New clsTenpo
        gFrmMs_Get = New frmMs_Get
        gFrmプリント範囲 = New Frmプリント範囲.mFrmプリント範囲
        gFrm店舗選択 = New Frm店舗選択
        gFrm仕入先選択 = New Frm仕入先選択
        gFrm部門選択 = New Frm部門選択
        gFrm集計明細 = New Frm集計明細
        Return True
    End Function

    ''' <summary>The named printer when it is installed, else the default printer.</summary>
    Public Function fncCheckPrinter(ByVal strName As String) As String
        ' Each installed printer name is compared with the requested name as a whole string.
        For Each strPrinter As String In Drawing.Printing.PrinterSettings.InstalledPrinters
            If strPrinter = strName Then Return strName
        Next
        ' A new PrinterSettings carries the default printer's name.
        Return New Drawing.Printing.PrinterSettings().PrinterName
    End Function

    ''' <summary>"yyyy/MM/dd" as Integer yyyymmdd</summary>
    Public Function fncCheck_CInt(ByVal strDate As String) As Integer
        ' Slashes are removed and the remaining digits converted, so "yyyy/MM/dd" becomes the
        ' number yyyymmdd. An empty or other non-numeric text makes CInt throw.
        Return CInt(Replace(strDate, "/", ""))
    End Function

    ''' <summary>Calendar for a date box; the chosen date goes into the box, cancel leaves it.</summary>
    Public Sub subShowCalendar(ByVal txtBox As Object)
        ' txtBox is late bound and only its Text property is used. AutoSize fits the form around
        ' the calendar.
        Dim frm As New Form With {.Text = "カレンダー", .FormBorderStyle = FormBorderStyle.FixedDialog,
            .StartPosition = FormStartPosition.CenterParent, .MinimizeBox = False, .MaximizeBox = False,
            .KeyPreview = True, .AutoSize = True}
        Dim cal As New MonthCalendar With {.MaxSelectionCount = 1}
        Dim dtmStart As DateTime
        ' Text that is not a date leaves the calendar on its default day, today.
        If DateTime.TryParse(txtBox.Text, dtmStart) Then cal.SetDate(dtmStart)
        ' Selecting a date writes it into the box and closes the modal form through DialogResult.
        AddHandler cal.DateSelected, Sub(sender, e)
                                         txtBox.Text = Format(e.Start, "yyyy/MM/dd")
                                         frm.DialogResult = DialogResult.OK
                                     End Sub
        ' KeyPreview lets the form see Esc and Enter first. Esc closes without a change, and Enter
        ' takes the current selection.
        AddHandler frm.KeyDown, Sub(sender, e)
                                    If e.KeyCode = Keys.Escape Then frm.DialogResult = DialogResult.Cancel
                                    If e.KeyCode = Keys.Enter Then
                                        txtBox.Text = Format(cal.SelectionStart, "yyyy/MM/dd")
                                        frm.DialogResult = DialogResult.OK
                                    End If
                                End Sub
        frm.Controls.Add(cal)
        frm.ShowDialog()
        ' Forms shown with ShowDialog are not disposed on close, so it is done here.
        frm.Dispose()
    End Sub

    ''' <summary>gdtbColor (CD, NM) from the colour master of the company</summary>
    Public Sub subGetColorNM()
        subGetCodeNM(gdtbColor, "COLOR")
    End Sub

    ''' <summary>gdtbSize (CD, NM) from the size master of the company</summary>
    Public Sub subGetsizeNM()
        subGetCodeNM(gdtbSize, "SIZE")
    End Sub

    Private Sub subGetCodeNM(ByVal dtb As DataTable, ByVal strMaster As String)
        ' Reset drops the earlier columns, rows and key, so calling this again rebuilds the table
        ' from scratch.
        dtb.Reset()
        dtb.Columns.Add("CD", GetType(Integer))
        dtb.Columns.Add("NM", GetType(String))
        ' CD is the primary key, so a duplicate code raises an error. There is no Try, so any
        ' error, including a null NM under CStr, reaches the caller.
        dtb.PrimaryKey = New DataColumn() {dtb.Columns("CD")}
        Dim cmd As New OracleClient.OracleCommand("SELECT CD, NM FROM " & strMaster & " WHERE KAISYA = :KAISYA ORDER BY CD", mcnnMate)
        cmd.Parameters.AddWithValue("KAISYA", gintIni会社)
        Using dr As OracleClient.OracleDataReader = cmd.ExecuteReader()
            While dr.Read()
                dtb.Rows.Add(CInt(dr("CD")), CStr(dr("NM")))
            End While
        End Using
    End Sub

    Public Function gFnc担当名称取得(ByVal lngCd As Long) As String
        ' Both name queries bind their code as :CD so that fncName取得 can serve them.
        Return fncName取得("SELECT NM FROM TANTO WHERE KAISYA = :KAISYA AND CD = :CD", lngCd)
    End Function

    Public Function gFnc品番名称取得(ByVal strHinban As String) As String
        Return fncName取得("SELECT NM FROM HINBAN WHERE KAISYA = :KAISYA AND HINBAN = :CD", strHinban)
    End Function

    ''' <summary>
    ''' objCd is Object, so both a Long code and a string 品番 can be bound. The first row's NM is
    ''' returned, or "" when no row matches.
    ''' </summary>
    Private Function fncName取得(ByVal strSQL As String, ByVal objCd As Object) As String
        Dim cmd As New OracleClient.OracleCommand(strSQL, mcnnMate)
        cmd.Parameters.AddWithValue("KAISYA", gintIni会社)
        cmd.Parameters.AddWithValue("CD", objCd)
        Using dr As OracleClient.OracleDataReader = cmd.ExecuteReader()
            If dr.Read() Then Return CStr(dr("NM"))
        End Using
        Return ""
    End Function

    ''' <summary>
    ''' Returns the store name. For an unknown store it returns message 87's text instead, or "" if
    ''' that message is missing.
    ''' </summary>
    Public Function gFnc店舗名称取得(ByVal intCd As Integer) As String
        gFnc店舗名称取得 = ""
        With gobjTenpo
            ' Company and code are set on gobjTenpo before fncTENPO_Check is called.
            .mintKAISYA = gintIni会社
            .mintCD = intCd
            If .fncTENPO_Check = True Then
                gFnc店舗名称取得 = .mstrTENPO_Name
            Else
                With gobjCommDB
                    ' Reads only message 87, through gobjCommDB and its own connection.
                    If .FncGET_MSG(87, 87) Then
                        gFnc店舗名称取得 = .mstrMsg_1
                    End If
                End With
            End If
        End With
    End Function
End Module
