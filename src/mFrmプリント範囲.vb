Namespace Frmプリント範囲

    ''' <summary>
    ''' Print-range form shared by the screens: its head panel carries what frmMT2540 shows, and
    ''' its F-key panel takes the progress messages of the runs.
    ''' </summary>
    Public Class mFrmプリント範囲
        Inherits System.Windows.Forms.Form

        Friend CntFP As New cntFkeyPanel.cntFkeyPanel
        Friend CntHP As New cntHaedPanel.cntHeadPanel

        Public Sub New()
            Me.ClientSize = New Size(1013, 713)
            Me.Controls.Add(CntHP)
            Me.Controls.Add(CntFP)
            CntFP.Location = New Point(0, 616)
        End Sub
    End Class

End Namespace
