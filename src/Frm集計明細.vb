''' <summary>
''' Aggregation run. The caller sets the parameter slots (gPara基本: where-ranges and grouping
''' order, gPara取得 / gPara明細: what to return, gParaヒント: optimizer hints), then ShowDialog
''' shows progress, runs one query and fills gudtOutTable_1 with GTENPO, GMAKER, GHINBAN,
''' GCOLOR, GCOLORNM, GSIZE, GSIZENM and URIALL_KOSU (gPara取得(51), sales in the date range) or
''' TOT1_KOSU (gPara取得(41), stock on the date: purchases and transfers in, sales out).
''' gblnCancel is True when the run fails.
''' </summary>
Public Class Frm集計明細
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' blnWhereFlag adds this slot's filter to the query, and lngFrom / lngTo are its bounds.
    ''' </summary>
    Public Structure udtPara基本
        Dim intGroup As Integer       ' grouping order, -1 = not grouped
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

    ''' <summary>
    ''' The arrays are indexed by slot number, with upper bounds 40, 10, 60 and 10. fnc集計 reads
    ''' gPara基本 slots 1, 3, 6, 7, 10, 26 and 35 for filters, gParaヒント 4, 6 and 8, and gPara取得 41.
    ''' </summary>
    Public gPara基本(40) As udtPara基本
    Public gParaヒント(10) As udtParaヒント
    Public gPara取得(60) As udtPara取得
    Public gPara明細(10) As udtPara取得
    Public gintDataTableNo, gintBaraType, gintTanaDate As Integer
    Public gblnFrmDisp As Boolean
    ''' <summary>
    ''' Code lists for the IN filters. Only the first *_Free_MAX entries are read, so each array
    ''' must hold at least that many.
    ''' </summary>
    Public mudtTENPO_SET(), mudtBUMON_SET(), mudtSIIRE_SET() As Integer
    Public mintTENPO_Free_MAX, mintBUMON_Free_MAX, mintSIIRE_Free_MAX As Integer
    Public mblnTenpoFree, mblnBumonFree, mblnSiireFree As Boolean
    Public gstrHINBANFrom, gstrHINBANTo As String
    Public gblnCancel As Boolean
    Public gudtOutTable_1 As New DataTable

    ''' <summary>
    ''' Shows the progress text and, after a failure, the error message.
    ''' </summary>
    Private mlblMsg As New Label With {.Dock = DockStyle.Fill, .TextAlign = ContentAlignment.MiddleCenter}

    ' Grouping slot -> column: 3 store, 8 item, 26 品番 (with its maker), 27/28 colour / size code,
    ' 32/33 colour / size name, 10 product code
    Private Shared ReadOnly mdicGroupCol As New Dictionary(Of Integer, String) From {
        {3, "M.TENPO"}, {8, "S.BUMON"}, {26, "S.MAKER, S.HINBAN"}, {27, "S.COLOR"}, {28, "S.SIZE"},
        {32, "C.NM"}, {33, "Z.NM"}, {10, "S.CD"}}

    Public Sub New()
        Me.Text = "集計中"
        Me.ClientSize = New Size(360, 80)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.ControlBox = False
        Me.Font = New Font("ＭＳ ゴシック", 12.0!)
        mlblMsg.Text = "データを集計しています。"
        Me.Controls.Add(mlblMsg)
        subPara_new()
    End Sub

    '--------------------------------------------------------------------------
    '   機能：パラメータ初期化
    '--------------------------------------------------------------------------
    Public Sub subPara_new()
        For i As Integer = 0 To gPara基本.GetUpperBound(0)
            ' Nothing clears every field, then intGroup is set to -1 so that no slot groups by
            ' default.
            gPara基本(i) = Nothing
            gPara基本(i).intGroup = -1
        Next
        ' ReDim swaps in new arrays of the same sizes with all fields at their defaults.
        ReDim gParaヒント(10), gPara取得(60), gPara明細(10)
        gstrHINBANFrom = ""
        gstrHINBANTo = ""
    End Sub

    ' Shown comes only at the first showing; the form is shown once per run.
    Private Sub Frm集計明細_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        ' BeginInvoke posts sub集計実行 so that it runs after the form has finished becoming visible,
        ' not inside this event.
        If Me.Visible Then Me.BeginInvoke(New MethodInvoker(AddressOf sub集計実行))
    End Sub

    Private Sub sub集計実行()
        ' The query runs on the UI thread, so the label is painted before the query blocks.
        Me.Refresh()
        gblnCancel = Not fnc集計()
        ' Closing ends ShowDialog, and its caller then reads gblnCancel and gudtOutTable_1.
        Me.Close()
    End Sub

    '--------------------------------------------------------------------------
    '   機能：集計 SQL を組み立てて実行し gudtOutTable_1 に入れる
    '   戻値：正常：True  異常：False
    '--------------------------------------------------------------------------
    Private Function fnc集計() As Boolean
        Dim cmd As New OracleClient.OracleCommand With {.Connection = mcnnMate}
        ' gPara取得(41) chooses stock mode; otherwise only sales rows are summed.
        Dim blnStock As Boolean = gPara取得(41).blnGetFlag
        Dim strSrc As String
        If blnStock Then
            ' 在庫: 指定日までの仕入・移動を加え、売上を引く
            strSrc = "SELECT" & gParaヒント(6).strHinto & "KAISYA, TENPO, HDATE, SYOHN, KOSU FROM SITZM" &
                     " UNION ALL SELECT" & gParaヒント(8).strHinto & "KAISYA, TENPO, HDATE, SYOHN, KOSU FROM IDOTZ" &
                     " UNION ALL SELECT" & gParaヒント(4).strHinto & "KAISYA, TENPO, HDATE, SYOHN, -KOSU FROM URTZM"
        Else
            ' Each hint is placed between SELECT and the first column with nothing added, so its
            ' text carries its own spaces.
            strSrc = "SELECT" & gParaヒント(4).strHinto & "KAISYA, TENPO, HDATE, SYOHN, KOSU FROM URTZM"
        End If

        Dim strWhere As String = " WHERE M.KAISYA = :KAISYA"
        cmd.Parameters.AddWithValue("KAISYA", gintIni会社)
        ' With the flag set, the date range is used. Without it, every row up to lngTo counts,
        ' which in stock mode gives the quantity as of that date. DATE_T is bound in both cases.
        If gPara基本(1).blnWhereFlag Then
            strWhere &= " AND M.HDATE BETWEEN :DATE_F AND :DATE_T"
            cmd.Parameters.AddWithValue("DATE_F", gPara基本(1).lngFrom)
        Else
            strWhere &= " AND M.HDATE <= :DATE_T"
        End If
        cmd.Parameters.AddWithValue("DATE_T", gPara基本(1).lngTo)
        ' Slots 3, 6 and 7 limit the rows to the store, BUMON and SIIRE codes held in the code
        ' arrays.
        If gPara基本(3).blnWhereFlag Then strWhere &= fncIn(cmd, "M.TENPO", "TENPO", mudtTENPO_SET, mintTENPO_Free_MAX)
        If gPara基本(6).blnWhereFlag Then strWhere &= fncIn(cmd, "S.BUMON", "BUMON", mudtBUMON_SET, mintBUMON_Free_MAX)
        If gPara基本(7).blnWhereFlag Then strWhere &= fncIn(cmd, "S.SIIRE", "SIIRE", mudtSIIRE_SET, mintSIIRE_Free_MAX)
        If gPara基本(26).blnWhereFlag Then
            strWhere &= " AND S.HINBAN BETWEEN :HINBAN_F AND :HINBAN_T"
            cmd.Parameters.AddWithValue("HINBAN_F", gstrHINBANFrom)
            cmd.Parameters.AddWithValue("HINBAN_T", gstrHINBANTo)
        End If
        If gPara基本(10).blnWhereFlag Then strWhere &= fncRange(cmd, "S.CD", "CD", gPara基本(10))
        If gPara基本(35).blnWhereFlag Then strWhere &= fncRange(cmd, "S.SYOKAI", "SYOKAI", gPara基本(35))

        ' Grouped columns in the order of intGroup
        Dim lstGroup As New List(Of KeyValuePair(Of Integer, String))
        ' Collects each mapped slot whose intGroup is 0 or more, keyed by that rank. With slot 26
        ' at 0 and slot 3 at 1 the joined text is "S.MAKER, S.HINBAN, M.TENPO".
        For Each kv As KeyValuePair(Of Integer, String) In mdicGroupCol
            If gPara基本(kv.Key).intGroup >= 0 Then lstGroup.Add(New KeyValuePair(Of Integer, String)(gPara基本(kv.Key).intGroup, kv.Value))
        Next
        Dim strGroup As String = String.Join(", ", lstGroup.OrderBy(Function(kv) kv.Key).Select(Function(kv) kv.Value))

        ' The seven output columns are always in GROUP BY. The chosen columns are appended there
        ' and also become the ORDER BY; with none chosen, no ORDER BY is added. The sum column is
        ' TOT1_KOSU in stock mode and URIALL_KOSU otherwise.
        cmd.CommandText = "SELECT M.TENPO AS GTENPO, S.MAKER AS GMAKER, S.HINBAN AS GHINBAN," &
            " S.COLOR AS GCOLOR, NVL(C.NM, ' ') AS GCOLORNM, S.SIZE AS GSIZE, NVL(Z.NM, ' ') AS GSIZENM," &
            " SUM(M.KOSU) AS " & If(blnStock, "TOT1_KOSU", "URIALL_KOSU") &
            " FROM (" & strSrc & ") M" &
            " JOIN SYOHN S ON S.KAISYA = M.KAISYA AND S.CD = M.SYOHN" &
            " LEFT JOIN COLOR C ON C.KAISYA = S.KAISYA AND C.CD = S.COLOR" &
            " LEFT JOIN SIZE Z ON Z.KAISYA = S.KAISYA AND Z.CD = S.SIZE" &
            strWhere &
            " GROUP BY M.TENPO, S.MAKER, S.HINBAN, S.COLOR, C.NM, S.SIZE, Z.NM" & If(strGroup = "", "", ", " & strGroup) &
            If(strGroup = "", "", " ORDER BY " & strGroup)
        Try
            ' A new DataTable is made for each run, so callers read gudtOutTable_1 again
            ' afterwards rather than keep an earlier reference.
            gudtOutTable_1 = New DataTable
            Using dr As OracleClient.OracleDataReader = cmd.ExecuteReader()
                gudtOutTable_1.Load(dr)
            End Using
            Return True
        Catch ex As Exception
            mlblMsg.Text = ex.Message
            Return False
        End Try
    End Function

    ''' <summary>" AND col IN (:NAME0, :NAME1, ...)" for the first intMax codes</summary>
    Private Function fncIn(ByVal cmd As OracleClient.OracleCommand, ByVal strCol As String, ByVal strName As String,
                           ByVal intCodes() As Integer, ByVal intMax As Integer) As String
        ' With no codes, this gives a condition that matches no row instead of an empty IN list,
        ' which would be invalid SQL.
        If intMax = 0 Then Return " AND 1 = 0"
        Dim strParam(intMax - 1) As String
        For i As Integer = 0 To intMax - 1
            ' For strName "TENPO", strCol "M.TENPO" and intMax 2, the text is " AND M.TENPO IN
            ' (:TENPO0, :TENPO1)", with one bound value per name.
            strParam(i) = ":" & strName & i.ToString
            cmd.Parameters.AddWithValue(strName & i.ToString, intCodes(i))
        Next
        Return " AND " & strCol & " IN (" & String.Join(", ", strParam) & ")"
    End Function

    Private Function fncRange(ByVal cmd As OracleClient.OracleCommand, ByVal strCol As String, ByVal strName As String,
                              ByVal udtPara As udtPara基本) As String
        ' For "CD" this yields " AND S.CD BETWEEN :CD_F AND :CD_T", bound to lngFrom and lngTo of
        ' the given slot.
        cmd.Parameters.AddWithValue(strName & "_F", udtPara.lngFrom)
        cmd.Parameters.AddWithValue(strName & "_T", udtPara.lngTo)
        Return " AND " & strCol & " BETWEEN :" & strName & "_F AND :" & strName & "_T"
    End Function

End Class
