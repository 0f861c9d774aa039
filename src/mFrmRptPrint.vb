'******************************************************************************
'   機能：帳票出力画面の共通部分（店舗分析・品番分析の帳票が継承する）
'         gintPrintType 1 表示（ビューア、F7 前頁 / F8 次頁、F1 戻る）
'                       2 即印刷（gstrPrinterNm、空なら通常使うプリンター）→ 閉じる
'                       3 ＰＤＦ（gobjCommDB.mstrCSV_Write_File_Name）→ 閉じる
'   備考：呼出し側が gdtbPrint… を作ってから ShowDialog する。帳票はその行数を
'         New で読むので、表示時（Shown）に作る。進捗は gcntFP（この画面の CntFP）へ。
'         プリンターがない等のエラーはメッセージ 20 を出して閉じる。
'******************************************************************************
Public Class mFrmRptPrint
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' These numbers are slots on page 1 of the function-key panel.
    ''' </summary>
    Private Const F戻る As Integer = 1
    Private Const F前頁 As Integer = 7
    Private Const F次頁 As Integer = 8

    Friend WithEvents CntHP As New cntHaedPanel.cntHeadPanel
    Friend WithEvents CntFP As New cntFkeyPanel.cntFkeyPanel
    Friend WithEvents viwReport As New DataDynamics.ActiveReports.ReportViewer
    ''' <summary>The report of this run (after Shown).</summary>
    Friend mrptReport As DataDynamics.ActiveReports.ActiveReport

    ''' <summary>
    ''' Called once in Shown, so the report is built only after the caller has prepared its data.
    ''' </summary>
    Private ReadOnly mfncNewReport As Func(Of DataDynamics.ActiveReports.ActiveReport)

    Public Sub New(ByVal fncNewReport As Func(Of DataDynamics.ActiveReports.ActiveReport))
        mfncNewReport = fncNewReport
        ' 分析画面（デザイナー作成）と同じ大きさ・拡縮になるよう同じ設定で組む
        Me.SuspendLayout()
        Me.AutoScaleDimensions = New SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = AutoScaleMode.Font
        Me.BackColor = Color.FromArgb(224, 224, 224)
        Me.ClientSize = New Size(1013, 713)
        Me.ControlBox = False
        Me.KeyPreview = True
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterScreen
        CntHP.Location = New Point(0, -4)
        CntFP.Location = New Point(0, 616)
        CntFP.TabStop = False
        viwReport.SetBounds(4, 96, 1004, 512)
        viwReport.Font = New Font("ＭＳ ゴシック", 9.75!)
        ' Stays hidden unless a type 1 run succeeds.
        viwReport.Visible = False
        Me.Controls.Add(viwReport)
        Me.Controls.Add(CntHP)
        Me.Controls.Add(CntFP)
        Me.ResumeLayout(False)
    End Sub

    Private Sub mFrmRptPrint_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        Me.Text = gstrPGMID & " " & gHeaderTitle
        CntHP.mcntHP_NAME(0) = gHeaderTitle
        ' Copies texts 1-9 from the shared print-range form so that company, store, terminal and
        ' staff match it. Index 11 (printer) is not copied.
        For ix As Integer = 1 To 9
            CntHP.mcntHP_NAME(ix) = gFrmプリント範囲.CntHP.mcntHP_NAME(ix)
        Next ix
        CntHP.mcntHP_Disp()
        ' Every key is disabled while running, so F-keys and Esc do nothing until the report is
        ' ready.
        CntFP.mcntFP_Init()
        CntFP.cntsubFP_Disp(1)
        CntFP.mcntFPstrMsg = "実行中です。"
        CntFP.cntsubFP_Disp(5)
        Me.Cursor = Cursors.WaitCursor

        Try
            ' The panel is published before the report is constructed, so progress shows during
            ' both New and Run.
            gcntFP = CntFP
            mrptReport = mfncNewReport()
            ' The whole document is generated before any output branch uses it.
            mrptReport.Run()
            Select Case gintPrintType
                Case 1
                    ' Keys are enabled only in view mode, and the cntsubFP_Disp(1) below is needed
                    ' to show them.
                    subKey(F戻る, "戻る", Color.LightCoral)
                    subKey(F前頁, "前頁", Color.LightGreen)
                    subKey(F次頁, "次頁", Color.LightGreen)
                    CntFP.cntsubFP_Disp(1)
                    viwReport.Document = mrptReport.Document
                    viwReport.Visible = True
                    viwReport.Focus()
                    CntFP.mcntFPstrMsg = ""
                    CntFP.cntsubFP_Disp(5)
                Case 2
                    ' Trimmed so that a name padded with blanks becomes empty.
                    mrptReport.Document.Print(gstrPrinterNm.Trim())
                    Me.Close()
                Case 3
                    mrptReport.Document.SavePdf(gobjCommDB.mstrCSV_Write_File_Name)
                    Me.Close()
            End Select
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            Dim strMsg As String = "処理中にエラーが発生しました。"
            ' Uses message 20 when it can be read, otherwise the fixed text, and always appends
            ' the exception text.
            If gobjCommDB.FncGET_MSG(20, 20) Then strMsg = gobjCommDB.mstrMsg_1
            MsgBox(strMsg & vbCrLf & ex.Message, MsgBoxStyle.Exclamation, Me.Text)
            Me.Close()
        End Try
        Me.Cursor = Cursors.Default
    End Sub

    Private Sub subKey(ByVal intKey As Integer, ByVal strName As String, ByVal colB As Color)
        CntFP.mcntFPintF_FUNC(intKey) = True
        ' Top line reads, for example, "F7", with the caption below it.
        CntFP.mcntFPstrL_NAME(intKey) = "F" & intKey
        CntFP.mcntFPstrB_NAME(intKey) = strName
        CntFP.mcntFPcolBColor(intKey) = colB
    End Sub

    Private Sub mFrmRptPrint_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode >= Keys.F1 And e.KeyCode <= Keys.F12 Then
            ' Keys.F1 is 112, so F1 gives 1 and F7 (118) gives 7. Disabled keys do nothing, and
            ' Handled stops the key reaching the focused control.
            CntFP.cntFkey_Down_Chk(e.KeyCode - 111)
            e.Handled = True
        ElseIf e.KeyCode = Keys.Escape Then
            ' Esc acts as F1, so it closes only when F1 is enabled, which happens in view mode.
            CntFP.cntFkey_Down_Chk(F戻る)
        End If
    End Sub

    Private Sub CntFP_cntFkey_Down(ByVal intKey As Integer) Handles CntFP.cntFkey_Down
        Select Case intKey
            Case F戻る
                Me.Close()
            Case F前頁
                viwReport.PreviousPage()
            Case F次頁
                viwReport.NextPage()
        End Select
    End Sub
End Class
