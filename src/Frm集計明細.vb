Public Class Frm集計明細
    Inherits System.Windows.Forms.Form

    Public Structure udtPara基本
        Dim intGroup As Integer
        Dim blnWhereFlag As Boolean
        Dim lngFrom, lngTo As Long
    End Structure

    Public Structure udtParaヒント
        Dim strHinto As String
    End Structure

    Public Structure udtPara取得
        Dim blnGetFlag As Boolean
        Dim intTotal41 As Integer
    End Structure

    Public gPara基本(40) As udtPara基本
    Public gParaヒント(10) As udtParaヒント
    Public gPara取得(60) As udtPara取得
    Public gPara明細(10) As udtPara取得
    Public gintDataTableNo, gintBaraType, gintTanaDate As Integer
    Public gblnFrmDisp As Boolean
    Public mudtTENPO_SET(), mudtBUMON_SET(), mudtSIIRE_SET() As Integer
    Public mintTENPO_Free_MAX, mintBUMON_Free_MAX, mintSIIRE_Free_MAX As Integer
    Public mblnTenpoFree, mblnBumonFree, mblnSiireFree As Boolean
    Public gstrHINBANFrom, gstrHINBANTo As String
    Public gblnCancel As Boolean
    Public gudtOutTable_1 As New DataTable

    Public Sub subPara_new()
    End Sub
End Class
