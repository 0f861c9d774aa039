'******************************************************************************
'   機能：設定（Shift+F5）
'         カラー・サイズを名称で扱うかコードで扱うかを選ぶ
'         （gblnColorNameType / gblnSizeNameType、True = 名称）。
'         F12 決定で設定し、F1 戻る / Esc ではそのまま。
'******************************************************************************
Public Class frmMT2540_設定
    Inherits Frmダイアログ

    Friend rdoColor名称 As New RadioButton With {.Name = "rdoColor名称", .Text = "名称", .AutoSize = True}
    Friend rdoColorコード As New RadioButton With {.Name = "rdoColorコード", .Text = "コード", .AutoSize = True}
    Friend rdoSize名称 As New RadioButton With {.Name = "rdoSize名称", .Text = "名称", .AutoSize = True}
    Friend rdoSizeコード As New RadioButton With {.Name = "rdoSizeコード", .Text = "コード", .AutoSize = True}

    Public Sub New()
        MyBase.New(270)
        subTitle("設定")

        ' Each group is 272 wide, placed at x 20 and x 316, so the two sit side by side.
        subAddGroup("カラー", 20, rdoColor名称, rdoColorコード)
        subAddGroup("サイズ", 316, rdoSize名称, rdoSizeコード)
        ' Read from the globals on each construction, so exactly one button per group starts
        ' checked.
        rdoColor名称.Checked = gblnColorNameType
        rdoColorコード.Checked = Not gblnColorNameType
        rdoSize名称.Checked = gblnSizeNameType
        rdoSizeコード.Checked = Not gblnSizeNameType
    End Sub

    '   機能：名称 / コードの選択枠を置く
    Private Sub subAddGroup(ByVal strName As String, ByVal intX As Integer, ByVal rdo名称 As RadioButton, ByVal rdoコード As RadioButton)
        Dim gbx As New GroupBox With {.Text = strName, .Bounds = New Rectangle(intX, 60, 272, 96)}
        ' Both buttons share one GroupBox, which makes them an exclusive pair.
        rdo名称.Location = New Point(24, 28)
        rdoコード.Location = New Point(24, 60)
        gbx.Controls.Add(rdo名称)
        gbx.Controls.Add(rdoコード)
        Me.Controls.Add(gbx)
    End Sub

    '   機能：選んだ扱いを設定する
    Protected Overrides Sub sub決定()
        ' The globals are written only here, so leaving without 決定 keeps the earlier settings.
        gblnColorNameType = rdoColor名称.Checked
        gblnSizeNameType = rdoSize名称.Checked
    End Sub
End Class
