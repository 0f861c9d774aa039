'******************************************************************************
'   機能：仕入先選択（自由選択）
'         会社の仕入先のうちコードが mintSiire_S～mintSiire_E のものをチェック付きで
'         一覧表示する。F12 決定で mudtSiire_SET に一覧全件（コード・名称・チェック）を
'         返す。F1 戻る / Esc では前回の選択のまま。
'******************************************************************************
Public Class Frm仕入先選択
    Inherits Frm自由選択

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
    ''' <summary>
    ''' Starts empty, so the first showing checks no rows.
    ''' </summary>
    Public mudtSiire_SET() As udtSiire_SET = {}

    Public Sub New()
        MyBase.New("SIIRE")
    End Sub

    Protected Overrides Sub sub表示()
        mblnOutFlag = False
        subList作成(mstr名称, mintSiire_S, mintSiire_E)
        ' Math.Min keeps the loop inside the array when mintSiire_Max is larger than the array. A
        ' count of 0 restores no checks.
        For i As Integer = 0 To Math.Min(mintSiire_Max, mudtSiire_SET.Length) - 1
            subCheck(mudtSiire_SET(i).intCd, mudtSiire_SET(i).blnSEL)
        Next
    End Sub

    Protected Overrides Sub sub決定()
        mintSiire_Max = lvw選択.Items.Count
        ' With an empty list this is ReDim (-1), which gives an empty array, so mintSiire_Max and
        ' the array length are both 0.
        ReDim mudtSiire_SET(mintSiire_Max - 1)
        For i As Integer = 0 To mintSiire_Max - 1
            mudtSiire_SET(i).intCd = CInt(lvw選択.Items(i).Tag)
            mudtSiire_SET(i).strNM = lvw選択.Items(i).SubItems(1).Text
            mudtSiire_SET(i).blnSEL = lvw選択.Items(i).Checked
        Next
        mblnOutFlag = True
    End Sub
End Class
