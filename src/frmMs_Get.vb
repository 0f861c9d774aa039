Public Class frmMs_Get
    Inherits System.Windows.Forms.Form

    Public mintInMaster, mintInKaisya As Integer
    Public mblnInCond1_Flag, mblnInCond2_Flag As Boolean
    Public mstrInCond1_Name, mstrInCond2_Name As String
    Public mlngInCond1_From, mlngInCond1_To, mlngInCond2_From, mlngInCond2_To As Long
    Public mblnOutFlag As Boolean
    Public mstrOutCD As String = ""
End Class
