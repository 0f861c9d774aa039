'******************************************************************************
'   機能：設定（Shift+F5）
'         カラー・サイズを名称で扱うかコードで扱うかを選ぶ
'         （gblnColorNameType / gblnSizeNameType、True = 名称）。
'         F12 決定で設定し、F1 戻る / Esc ではそのまま。
'******************************************************************************
Public Class frmMT2540_設定
    Inherits System.Windows.Forms.Form

    Friend WithEvents CntHP As New cntHaedPanel.cntHeadPanel
    Friend WithEvents CntFP As New cntFkeyPanel.cntFkeyPanel
    Friend rdoColor名称 As New RadioButton With {.Name = "rdoColor名称", .Text = "名称", .AutoSize = True}
    Friend rdoColorコード As New RadioButton With {.Name = "rdoColorコード", .Text = "コード", .AutoSize = True}
    Friend rdoSize名称 As New RadioButton With {.Name = "rdoSize名称", .Text = "名称", .AutoSize = True}
    Friend rdoSizeコード As New RadioButton With {.Name = "rdoSizeコード", .Text = "コード", .AutoSize = True}

    Public Sub New()
        Me.Font = New Font("ＭＳ ゴシック", 12.0!)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.KeyPreview = True
        Me.ClientSize = New Size(608, 270)
        Me.Text = "設定"

        Frm自由選択.subInit_Panel(Me, CntHP, CntFP)
        CntFP.Top = 170
        CntHP.mcntHP_NAME(0) = Me.Text
        CntHP.mcntHP_Disp()

        subAddGroup("カラー", 20, rdoColor名称, rdoColorコード)
        subAddGroup("サイズ", 316, rdoSize名称, rdoSizeコード)
        rdoColor名称.Checked = gblnColorNameType
        rdoColorコード.Checked = Not gblnColorNameType
        rdoSize名称.Checked = gblnSizeNameType
        rdoSizeコード.Checked = Not gblnSizeNameType
    End Sub

    '   機能：名称 / コードの選択枠を置く
    Private Sub subAddGroup(ByVal strName As String, ByVal intX As Integer, ByVal rdo名称 As RadioButton, ByVal rdoコード As RadioButton)
        Dim gbx As New GroupBox With {.Text = strName, .Bounds = New Rectangle(intX, 60, 272, 96)}
        rdo名称.Location = New Point(24, 28)
        rdoコード.Location = New Point(24, 60)
        gbx.Controls.Add(rdo名称)
        gbx.Controls.Add(rdoコード)
        Me.Controls.Add(gbx)
    End Sub

    Private Sub frmMT2540_設定_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.F1 To Keys.F12
                CntFP.cntFkey_Down_Chk(e.KeyCode - 111)
            Case Keys.Escape
                CntFP.cntFkey_Down_Chk(1)
        End Select
    End Sub

    Private Sub CntFP_cntFkey_Down(ByVal intKey As Integer) Handles CntFP.cntFkey_Down
        Select Case intKey
            Case 1
                '-------    戻る    -------
                Me.DialogResult = DialogResult.Cancel
            Case 12
                '-------    決定    -------
                gblnColorNameType = rdoColor名称.Checked
                gblnSizeNameType = rdoSize名称.Checked
                Me.DialogResult = DialogResult.OK
        End Select
    End Sub
End Class
