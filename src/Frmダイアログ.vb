'******************************************************************************
'   機能：小画面（選択・検索・設定）の共通部分
'         ヘッドパネル（タイトル）と Ｆキーパネル（F1 戻る、F12 決定）を画面幅に
'         合わせて置き、F1～F12 / Esc をＦキーパネルへ渡す。
'         F12 は sub決定 の後 OK で、F1 / Esc はそのまま閉じる。
'******************************************************************************
Public Class Frmダイアログ
    Inherits System.Windows.Forms.Form

    Friend WithEvents CntHP As New cntHaedPanel.cntHeadPanel
    Friend WithEvents CntFP As New cntFkeyPanel.cntFkeyPanel

    '   引数：intHeight 画面の高さ（下端にＦキーパネル）
    Public Sub New(ByVal intHeight As Integer)
        Me.Font = New Font("ＭＳ ゴシック", 12.0!)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterParent
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.KeyPreview = True
        Me.ClientSize = New Size(608, intHeight)

        ' Horizontal factor that stretches both panels to the 608-pixel client width; heights are
        ' not scaled.
        Dim sglScale As Single = CSng(Me.ClientSize.Width / CntFP.Width)
        CntHP.Name = "CntHP"
        CntHP.Scale(New SizeF(sglScale, 1.0!))
        CntHP.Height = 48
        CntFP.Name = "CntFP"
        CntFP.Scale(New SizeF(sglScale, 1.0!))
        CntFP.TabStop = False
        ' Keeps the Ｆキーパネル 100 pixels above the bottom. With the 560 used by Frm自由選択 it starts at
        ' 460, just under the list that ends at 452.
        CntFP.Top = intHeight - 100

        With CntFP
            .mcntFPintF_FUNC(1) = True
            .mcntFPstrL_NAME(1) = "F1"
            .mcntFPstrB_NAME(1) = "戻る"
            .mcntFPcolBColor(1) = Color.LightCoral

            .mcntFPintF_FUNC(12) = True
            .mcntFPstrL_NAME(12) = "F12"
            .mcntFPstrB_NAME(12) = "決定"
            .mcntFPcolBColor(12) = Color.White
            .cntsubFP_Disp(1)
        End With
        Me.Controls.Add(CntHP)
        Me.Controls.Add(CntFP)
    End Sub

    '   機能：タイトル（画面とヘッドパネル）
    Protected Sub subTitle(ByVal strTitle As String)
        Me.Text = strTitle
        CntHP.mcntHP_NAME(0) = strTitle
        CntHP.mcntHP_Disp()
    End Sub

    '   機能：決定時の結果セット（派生クラスで実装）
    Protected Overridable Sub sub決定()
    End Sub

    Private Sub Frmダイアログ_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            ' Keys.F1 is 112, so subtracting 111 turns F1 to F12 into 1 to 12. Esc is sent as 1
            ' and so behaves as F1.
            Case Keys.F1 To Keys.F12
                CntFP.cntFkey_Down_Chk(e.KeyCode - 111)
            Case Keys.Escape
                CntFP.cntFkey_Down_Chk(1)
        End Select
    End Sub

    ''' <summary>
    ''' Setting DialogResult on a form shown with ShowDialog closes it. sub決定 runs before OK, so the
    ''' derived form has stored its result when the caller sees OK. Other keys do nothing.
    ''' </summary>
    Private Sub CntFP_cntFkey_Down(ByVal intKey As Integer) Handles CntFP.cntFkey_Down
        Select Case intKey
            Case 1
                '-------    戻る    -------
                Me.DialogResult = DialogResult.Cancel
            Case 12
                '-------    決定    -------
                sub決定()
                Me.DialogResult = DialogResult.OK
        End Select
    End Sub
End Class
