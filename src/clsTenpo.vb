''' <summary>Store master (TENPO): the name of store mintCD of company mintKAISYA.</summary>
Public Class clsTenpo
    Public mintKAISYA As Integer
    Public mintCD As Integer
    Public mstrTENPO_Name As String = ""

    ''' <summary>True when the store exists; its name goes to mstrTENPO_Name.</summary>
    Public Function fncTENPO_Check() As Boolean
        Dim cmd As New OracleClient.OracleCommand("SELECT NM FROM TENPO WHERE KAISYA = :KAISYA AND CD = :CD", mcnnMate)
        cmd.Parameters.AddWithValue("KAISYA", mintKAISYA)
        cmd.Parameters.AddWithValue("CD", mintCD)
        mstrTENPO_Name = ""
        Using dr As OracleClient.OracleDataReader = cmd.ExecuteReader()
            If Not dr.Read() Then Return False
            mstrTENPO_Name = CStr(dr("NM"))
        End Using
        Return True
    End Function
End Class
