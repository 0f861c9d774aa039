'******************************************************************************
'   機能：マスタ検索
'         mintInMaster 30 = 品番（会社 mintInKaisya の HINBAN）を一覧表示し、
'         選んだコードを mstrOutCD に返す（ダブルクリック / Enter / F12 決定）。
'         F1 戻る / Esc では mblnOutFlag = False。
'   備考：条件 mblnInCond1_Flag / mblnInCond2_Flag は品番では使わない。
'******************************************************************************
Public Class frmMs_Get
    Inherits Frmダイアログ

    ''' <summary>
    ''' mintInMaster chooses the list, and only the value 30 fills it.
    ''' </summary>
    Public mintInMaster, mintInKaisya As Integer
    Public mblnInCond1_Flag, mblnInCond2_Flag As Boolean
    Public mstrInCond1_Name, mstrInCond2_Name As String
    Public mlngInCond1_From, mlngInCond1_To, mlngInCond2_From, mlngInCond2_To As Long
    Public mblnOutFlag As Boolean
    ''' <summary>
    ''' Both outputs are reset every time the form is shown.
    ''' </summary>
    Public mstrOutCD As String = ""

    Friend WithEvents lvwMaster As New ListView

    Public Sub New()
        MyBase.New(560)

        With lvwMaster
            .Name = "lvwMaster"
            .SetBounds(8, 52, 592, 400)
            .View = View.Details
            .FullRowSelect = True
            .MultiSelect = False
            ' HideSelection False keeps the chosen row highlighted after focus moves to the key
            ' panel.
            .HideSelection = False
            .Columns.Add("品番", 180)
            .Columns.Add("名称", 380)
        End With
        Me.Controls.Add(lvwMaster)
    End Sub

    '--------------------------------------------------------------------------
    '   機能：表示のたびに一覧を作り直す
    '--------------------------------------------------------------------------
    Private Sub frmMs_Get_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        ' VisibleChanged also fires on hide, and only the show rebuilds the list.
        If Me.Visible = False Then Exit Sub

        ' Reset so that a form reused after an earlier pick cannot return the old code.
        mblnOutFlag = False
        mstrOutCD = ""
        lvwMaster.Items.Clear()
        ' For any other master value the list stays empty, so 決定 returns nothing.
        If mintInMaster = 30 Then
            subTitle("品番検索")
            Dim cmd As New OracleClient.OracleCommand("SELECT HINBAN, NM FROM HINBAN WHERE KAISYA = :KAISYA ORDER BY HINBAN", mcnnMate)
            cmd.Parameters.AddWithValue("KAISYA", mintInKaisya)
            ' BeginUpdate/EndUpdate stops the list repainting after each added row.
            lvwMaster.BeginUpdate()
            Using dr As OracleClient.OracleDataReader = cmd.ExecuteReader()
                While dr.Read()
                    ' Codes are trimmed here, so mstrOutCD carries no padding.
                    lvwMaster.Items.Add(New ListViewItem(New String() {CStr(dr("HINBAN")).Trim, CStr(dr("NM")).Trim}))
                End While
            End Using
            lvwMaster.EndUpdate()
        End If
        If lvwMaster.Items.Count > 0 Then
            ' The first row is preselected so that Enter right away picks it.
            lvwMaster.Items(0).Selected = True
            lvwMaster.Items(0).Focused = True
        End If
        lvwMaster.Focus()
    End Sub

    Private Sub frmMs_Get_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        ' Enter and double-click go through function key 12 like F12, so they act only while that
        ' key is enabled on the page shown.
        If e.KeyCode = Keys.Enter Then CntFP.cntFkey_Down_Chk(12)
    End Sub

    Private Sub lvwMaster_DoubleClick(sender As Object, e As EventArgs) Handles lvwMaster.DoubleClick
        CntFP.cntFkey_Down_Chk(12)
    End Sub

    '   機能：選択行のコードを返す（選択行がなければ戻ると同じ）
    Protected Overrides Sub sub決定()
        ' With no row selected, the outputs keep their reset values: flag False and code empty.
        If lvwMaster.SelectedItems.Count = 0 Then Exit Sub
        mstrOutCD = lvwMaster.SelectedItems(0).Text
        mblnOutFlag = True
    End Sub
End Class
