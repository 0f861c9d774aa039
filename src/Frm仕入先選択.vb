Public Class Frm仕入先選択
    Inherits System.Windows.Forms.Form

    Public Structure udtSiire_SET
        Dim blnSEL As Boolean
        Dim intCd As Integer
        Dim strNM As String
    End Structure

    Public gobjcommDB As clsCommDB
    Public mint仕入先選択 As Integer
    Public mstr名称 As String = ""
    Public mintSiire_S, mintSiire_E, mintSiire_Max As Integer
    Public mblnOutFlag As Boolean
    Public mudtSiire_SET() As udtSiire_SET = {}
End Class
