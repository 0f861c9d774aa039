Public Class Frm部門選択
    Inherits System.Windows.Forms.Form

    Public Structure udtBUMON_SET
        Dim blnBSEL As Boolean
        Dim intCd As Integer
        Dim strBNM As String
    End Structure

    Public gobjcommDB As clsCommDB
    Public mint部門選択 As Integer
    Public mstr名称 As String = ""
    Public mintBumon_S, mintBumon_E, mintBumon_Max As Integer
    Public mblnOutFlag As Boolean
    Public mudtBUMON_SET() As udtBUMON_SET = {}
End Class
