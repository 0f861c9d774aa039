Public Class Frm店舗選択
    Inherits System.Windows.Forms.Form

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
End Class
