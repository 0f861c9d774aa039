'******************************************************************************
'   機能：店舗選択（自由選択）
'         会社の店舗のうちコードが mintTenpo_S～mintTenpo_E のものをチェック付きで
'         一覧表示する。F12 決定で mudtTENPO_SET に一覧全件（コード・名称・チェック）を
'         返す。F1 戻る / Esc では前回の選択のまま。
'******************************************************************************
Public Class Frm店舗選択
    Inherits Frm自由選択

    Public Structure udtTENPO_SET
        Dim blnTSEL As Boolean
        Dim intCd As Integer
        Dim strTNM As String
    End Structure

    Public gobjcommDB As clsCommDB
    Public mint店舗選択 As Integer
    Public mstr名称 As String = ""
    Public mintTenpo_S, mintTenpo_E, mintTenpo_Max As Integer
    Public mblnOutFlag As Boolean
    Public mudtTENPO_SET() As udtTENPO_SET = {}

    Public Sub New()
        MyBase.New("TENPO")
    End Sub

    Protected Overrides Sub sub表示()
        mblnOutFlag = False
        subList作成(mstr名称, mintTenpo_S, mintTenpo_E)
        ' Rows are rebuilt from the master first and the stored checks are then applied by code. A
        ' stored code that is now outside the range is simply dropped.
        For i As Integer = 0 To Math.Min(mintTenpo_Max, mudtTENPO_SET.Length) - 1
            subCheck(mudtTENPO_SET(i).intCd, mudtTENPO_SET(i).blnTSEL)
        Next
    End Sub

    Protected Overrides Sub sub決定()
        mintTenpo_Max = lvw選択.Items.Count
        ' Every row is stored in list order, checked or not, so the array length always equals
        ' mintTenpo_Max.
        ReDim mudtTENPO_SET(mintTenpo_Max - 1)
        For i As Integer = 0 To mintTenpo_Max - 1
            mudtTENPO_SET(i).intCd = CInt(lvw選択.Items(i).Tag)
            mudtTENPO_SET(i).strTNM = lvw選択.Items(i).SubItems(1).Text
            mudtTENPO_SET(i).blnTSEL = lvw選択.Items(i).Checked
        Next
        mblnOutFlag = True
    End Sub
End Class

'******************************************************************************
'   機能：自由選択画面の共通部分（店舗・仕入先・部門選択が継承する）
'         マスタ（KAISYA, CD, NM）のコード範囲内をチェック付きで一覧表示する。
'   備考：表示のたびに sub表示 で一覧を作り直し、前回の選択を付ける。
'         呼出し側が件数 0 を渡せば（中止後の gudt検索条件）チェックなしで始まる。
'         F12 決定 → sub決定 後に閉じる、F1 戻る / Esc → そのまま閉じる。
'******************************************************************************
Public Class Frm自由選択
    Inherits Frmダイアログ

    Friend WithEvents lvw選択 As New ListView

    ''' <summary>
    ''' The table name is placed directly into the SELECT in subList作成; the derived constructors
    ''' pass TENPO, SIIRE or BUMON.
    ''' </summary>
    Private mstrTable As String

    Public Sub New(ByVal strTable As String)
        MyBase.New(560)
        mstrTable = strTable

        With lvw選択
            .Name = "lvw選択"
            ' Starts at y 52, just below the 48-pixel head panel, and ends at 452, above the
            ' Ｆキーパネル.
            .SetBounds(8, 52, 592, 400)
            .View = View.Details
            .CheckBoxes = True
            .FullRowSelect = True
            .MultiSelect = False
            .HideSelection = False
            .Columns.Add("コード", 100)
            ' Its header is set to the passed name by subList作成 at each showing.
            .Columns.Add("", 460)
        End With
        Me.Controls.Add(lvw選択)
    End Sub

    '--------------------------------------------------------------------------
    '   機能：一覧を作成する（派生クラスが sub表示 から呼ぶ）
    '   引数：str名称 見出し、intS～intE コード範囲
    '--------------------------------------------------------------------------
    Protected Sub subList作成(ByVal str名称 As String, ByVal intS As Integer, ByVal intE As Integer)
        subTitle(str名称.Trim & "選択")
        lvw選択.Columns(1).Text = str名称.Trim

        lvw選択.BeginUpdate()
        lvw選択.Items.Clear()
        ' Uses the module's mcnnMate and gintIni会社, so fncStartMain and that connection must be
        ' ready before the first showing.
        Dim cmd As New OracleClient.OracleCommand("SELECT CD, NM FROM " & mstrTable & " WHERE KAISYA = :KAISYA AND CD BETWEEN :CD_S AND :CD_E ORDER BY CD", mcnnMate)
        cmd.Parameters.AddWithValue("KAISYA", gintIni会社)
        cmd.Parameters.AddWithValue("CD_S", intS)
        cmd.Parameters.AddWithValue("CD_E", intE)
        Using dr As OracleClient.OracleDataReader = cmd.ExecuteReader()
            While dr.Read()
                ' The text is the code formatted with "####0" (7 shows as "7"). Tag keeps the
                ' Integer code that subCheck and the sub決定 methods read back.
                Dim itm As New ListViewItem(Format(CInt(dr("CD")), "####0")) With {.Tag = CInt(dr("CD"))}
                itm.SubItems.Add(CStr(dr("NM")).Trim)
                lvw選択.Items.Add(itm)
            End While
        End Using
        lvw選択.EndUpdate()
        ' Selecting and focusing the first row lets the keyboard work at once; an empty range
        ' leaves nothing selected.
        If lvw選択.Items.Count > 0 Then
            lvw選択.Items(0).Selected = True
            lvw選択.Items(0).Focused = True
        End If
    End Sub

    '--------------------------------------------------------------------------
    '   機能：コード intCd の行のチェックを blnSel にする
    '--------------------------------------------------------------------------
    Protected Sub subCheck(ByVal intCd As Integer, ByVal blnSel As Boolean)
        For Each itm As ListViewItem In lvw選択.Items
            ' Every row is compared, so a code with no row changes nothing.
            If CInt(itm.Tag) = intCd Then itm.Checked = blnSel
        Next
    End Sub

    '   機能：表示時の一覧作成（派生クラスで実装）
    Protected Overridable Sub sub表示()
    End Sub

    Private Sub Frm自由選択_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        ' VisibleChanged also fires when the dialog hides, and only a showing rebuilds the list.
        If Me.Visible = False Then Exit Sub
        sub表示()
        lvw選択.Focus()
    End Sub

End Class
