'******************************************************************************
'   機能：部門選択（自由選択）
'         会社の部門のうちコードが mintBumon_S～mintBumon_E のものをチェック付きで
'         一覧表示する。F12 決定で mudtBUMON_SET に一覧全件（コード・名称・チェック）を
'         返す。F1 戻る / Esc では前回の選択のまま。
'******************************************************************************
Public Class Frm部門選択
    Inherits Frm自由選択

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
    ''' <summary>
    ''' Starts empty, so the first showing checks no rows.
    ''' </summary>
    Public mudtBUMON_SET() As udtBUMON_SET = {}

    Public Sub New()
        MyBase.New("BUMON")
    End Sub

    Protected Overrides Sub sub表示()
        mblnOutFlag = False
        subList作成(mstr名称, mintBumon_S, mintBumon_E)
        ' Bounded by both mintBumon_Max and the array length, so a count of 0 restores no checks
        ' and a count larger than the array does not overrun it.
        For i As Integer = 0 To Math.Min(mintBumon_Max, mudtBUMON_SET.Length) - 1
            subCheck(mudtBUMON_SET(i).intCd, mudtBUMON_SET(i).blnBSEL)
        Next
    End Sub

    Protected Overrides Sub sub決定()
        mintBumon_Max = lvw選択.Items.Count
        ' With no rows this is ReDim (-1), an empty array, matching mintBumon_Max 0.
        ReDim mudtBUMON_SET(mintBumon_Max - 1)
        For i As Integer = 0 To mintBumon_Max - 1
            mudtBUMON_SET(i).intCd = CInt(lvw選択.Items(i).Tag)
            mudtBUMON_SET(i).strBNM = lvw選択.Items(i).SubItems(1).Text
            mudtBUMON_SET(i).blnBSEL = lvw選択.Items(i).Checked
        Next
        mblnOutFlag = True
    End Sub
End Class
