''' <summary>
''' Common database and settings class: reads the settings file INI\LP2545_初期設定.xml under
''' the program folder, opens the shared connection, reads message texts from the database and
''' writes CSV / PDF files chosen by the user.
''' </summary>
Public Class clsCommDB

    ''' <summary>
    ''' Field names double as the XML element names that XmlSerializer reads and writes, so renaming
    ''' a field stops it from loading from existing settings files. All values are strings, and
    ''' numeric ones are converted with Val when they are used.
    ''' </summary>
    Public Structure XmlData
        Dim Xml会社 As String
        Dim Xml会社名 As String
        Dim Xml店舗 As String
        Dim Xml端末 As String
        Dim Xml担当者 As String
        Dim Xml担当Level As String
        Dim XmlCSV_WRITE_PATH As String
        Dim XmlCSV_WRITE_PATHLast As String
        Dim XmlCSV_WRITE_Last As String
        Dim XmlPDF_PATH As String
        Dim XmlSYS_TYPE As String
        Dim XmlDB接続 As String
    End Structure

    ''' <summary>
    ''' This is appended to mstrPATH, so mstrPATH must be the program folder without a trailing
    ''' backslash. It must be set before the settings file is read or written.
    ''' </summary>
    Private Const mstr初期設定_File As String = "\INI\LP2545_初期設定.xml"
    Private Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    ''' <summary>
    ''' One serializer serves both pfc共通開始 and psb共通終了, so the file is written back in the same
    ''' element layout it is read in.
    ''' </summary>
    Private serializer As New System.Xml.Serialization.XmlSerializer(GetType(XmlData))

    Public mstrPATH As String = ""
    Public Xml初期設定 As XmlData
    Public gintSYS_TYPE As Integer = 0
    Public mcnnMate As System.Data.OracleClient.OracleConnection
    Public mstrMsg_1 As String = ""
    Public mbln起動終了No_Log As Boolean = False
    Public mintPrintSEQ_999 As Integer = 0

    Public mstrCSV_Write_Title As String = ""
    Public mstrCSV_Write_Path As String = ""
    Public mstrCSV_Write_Name As String = ""
    Public mstrCSV_Write_Filter As String = ""
    Public mstrCSV_Write_Filter_Chk As String = ""
    Public mstrCSV_Write_File_Name As String = ""
    Public mintCSV_Write_Status As Integer = 0

    '--------------------------------------------------------------------------
    '   機能：設定ファイルを読込む
    '   戻値：正常：True  異常：False
    '--------------------------------------------------------------------------
    Public Function pfc共通開始(ByVal objForm As Object) As Boolean
        Try
            ' A missing file, bad XML or unreadable text all land in the Catch and give False,
            ' leaving Xml初期設定 as it was.
            Using objStreamReader As New System.IO.StreamReader(mstrPATH & mstr初期設定_File, Shift_JIS)
                Xml初期設定 = CType(serializer.Deserialize(objStreamReader), XmlData)
            End Using
            ' Val takes the leading number, so "2" gives 2 and an empty or non-numeric value gives
            ' 0.
            gintSYS_TYPE = CInt(Val(Xml初期設定.XmlSYS_TYPE))
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    '--------------------------------------------------------------------------
    '   機能：設定ファイルを書き戻す
    '--------------------------------------------------------------------------
    Public Sub psb共通終了()
        ' Overwrites the whole file with the current Xml初期設定, so values changed in memory are
        ' saved. There is no Try here, so a write error reaches the caller.
        Using objStreamWriter As New System.IO.StreamWriter(mstrPATH & mstr初期設定_File, False, Shift_JIS)
            serializer.Serialize(objStreamWriter, Xml初期設定)
        End Using
    End Sub

    '--------------------------------------------------------------------------
    '   機能：データベースに接続
    '   戻値：正常：True  異常：False
    '--------------------------------------------------------------------------
    Public Function pfcDBOpen() As Boolean
        Try
            ' Replaces mcnnMate with a new connection built from XmlDB接続. Any failure while
            ' creating or opening it gives False.
            mcnnMate = New System.Data.OracleClient.OracleConnection(Xml初期設定.XmlDB接続)
            mcnnMate.Open()
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    '--------------------------------------------------------------------------
    '   機能：メッセージ取得(intFrom の文言を mstrMsg_1 へ)
    '   戻値：正常：True  異常：False
    '--------------------------------------------------------------------------
    Public Function FncGET_MSG(ByVal intFrom As Integer, ByVal intTo As Integer) As Boolean
        ' Cleared first so that no row, a failed query or a null MSG (CStr throws on DBNull) all
        ' end with "" and False.
        mstrMsg_1 = ""
        Try
            Dim cmd As New System.Data.OracleClient.OracleCommand("SELECT MSG FROM MSGMF WHERE NO BETWEEN :NO_F AND :NO_T ORDER BY NO", mcnnMate)
            cmd.Parameters.AddWithValue("NO_F", intFrom)
            cmd.Parameters.AddWithValue("NO_T", intTo)
            Using dr As System.Data.OracleClient.OracleDataReader = cmd.ExecuteReader()
                ' Only the first row in NO order is kept, so for 87 to 90 the text of the lowest
                ' existing number in that range is returned.
                If dr.Read() Then mstrMsg_1 = CStr(dr("MSG"))
            End Using
        Catch ex As Exception
        End Try
        Return mstrMsg_1 <> ""
    End Function

    '--------------------------------------------------------------------------
    '   機能：書出しファイルの選択(保存ダイアログ)
    '   備考：mintCSV_Write_Status 0=選択 1=キャンセル 2=エラー
    '--------------------------------------------------------------------------
    Public Sub pfcCSV_Write_Main()
        mstrCSV_Write_File_Name = ""
        Try
            Using dlg As New SaveFileDialog()
                dlg.Title = mstrCSV_Write_Title
                dlg.InitialDirectory = mstrCSV_Write_Path
                dlg.FileName = mstrCSV_Write_Name
                dlg.Filter = mstrCSV_Write_Filter
                ' Cancel sets status 1 and leaves mstrCSV_Write_File_Name empty. The Return inside
                ' Using still disposes the dialog.
                If dlg.ShowDialog() <> DialogResult.OK Then
                    mintCSV_Write_Status = 1
                    Return
                End If
                mstrCSV_Write_File_Name = dlg.FileName
            End Using
            ' Adds the expected extension when the chosen name lacks it, ignoring case. With
            ' ".CSV", "Sales" becomes "Sales.CSV" and "a.csv" stays as it is. An empty
            ' mstrCSV_Write_Filter_Chk matches every name and adds nothing.
            If Not mstrCSV_Write_File_Name.ToUpper().EndsWith(mstrCSV_Write_Filter_Chk.ToUpper()) Then
                mstrCSV_Write_File_Name = mstrCSV_Write_File_Name & mstrCSV_Write_Filter_Chk
            End If
            ' Remembered so that the next dialog opens in the folder last used.
            mstrCSV_Write_Path = System.IO.Path.GetDirectoryName(mstrCSV_Write_File_Name)
            mintCSV_Write_Status = 0
        Catch ex As Exception
            ' Status 2 can follow a file name that was already set, so callers check the status
            ' before using the name.
            mintCSV_Write_Status = 2
        End Try
    End Sub

    '--------------------------------------------------------------------------
    '   機能：書出しファイルへ１行書込む(blnAppend False=新規 True=追加)
    '   戻値：正常：True  異常：False
    '--------------------------------------------------------------------------
    Public Function pfcCSV_Write_Item(ByVal strPGMID As String, ByVal blnAppend As Boolean, ByVal strLine As String) As Boolean
        Try
            ' The file is opened and closed for each line. The first call passes False to create
            ' or empty the file, and later calls pass True to append.
            Using objWriter As New System.IO.StreamWriter(mstrCSV_Write_File_Name, blnAppend, Shift_JIS)
                objWriter.WriteLine(strLine)
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Class
