''' <summary>
''' Query screen that totals sales and stock quantities per store and lays them out side by side for
''' each maker and item number. On load it reads the screen-definition XML, writing a default file
''' first when none exists. It parses each comma-separated row into the shared item, check-box,
''' radio, header and command tables, and it opens or adopts the database connection. An F12 run
''' copies the screen into gudt検索条件 and has gFrm集計明細 fetch sales and then stock. It merges both into
''' gdtbMain, numbers the stores, pivots the result into gdtbTenpoAnalysis and opens the analysis
''' dialog. Store, supplier and item selections are kept as comma lists in gudt検索条件 from one run to
''' the next.
''' </summary>
Public Class frmMT2540
#Region " 変数設定 "

    ''' <summary>
    ''' Holds one string per screen-definition row. XmlSerializer maps each field to an element of
    ''' the same name, so renaming a field stops an existing file from filling it. Item rows hold 19
    ''' comma fields laid out as in Xml名称. Check and radio rows hold a group header plus eight
    ''' button groups. Header rows hold a leading tag followed by 30 names.
    ''' </summary>
    Shadows Structure XmlData
        Dim Xml名称 As String            'ｺﾝﾄﾛｰﾙ名称
        Dim Xmlタイトル As String
        Dim Xml店舗 As String
        Dim Xml年月 As String
        Dim Xml日付 As String
        Dim Xml大分類 As String
        Dim Xml分類 As String
        Dim Xml部門 As String
        Dim Xml仕入先 As String
        Dim Xmlメーカー As String
        Dim Xml商品 As String
        Dim Xml得意先 As String
        Dim Xml担当者 As String
        Dim Xmlクラス As String
        Dim Xml委託 As String
        Dim Xmlレポート As String
        Dim Xmlレジ As String
        Dim Xml品番 As String
        Dim Xmlカラー As String
        Dim Xmlサイズ As String
        Dim Xml季節 As String
        Dim Xml年月日 As String
        Dim Xml年月日２ As String
        Dim Xml年月日３ As String
        Dim Xml年月日４ As String
        Dim Xml年月日５ As String
        Dim Xml店舗１ As String
        Dim Xmlテンダー As String
        Dim Xmlチェック1 As String
        Dim Xmlチェック2 As String
        Dim Xmlラジオ1 As String
        Dim Xmlラジオ2 As String
        Dim Xmlラジオ3 As String
        Dim Xml帳票ヘッダーA As String
        Dim Xml帳票ヘッダーB As String
        Dim Xml帳票ヘッダーC As String
        Dim Xml帳票ヘッダーD As String
        Dim Xmlプリンター As String

    End Structure

    ''' <summary>
    ''' True only when Load opened the connection itself. FormClosed closes the connection in that
    ''' case only, and a connection that was already open when Load ran is left alone.
    ''' </summary>
    Private mblnDBOpen As Boolean

    ''' <summary>
    ''' Relative path that subXml_画面定義_Read appends to the application path. The result is kept in
    ''' mstrXml画面定義_File, which subXML_NoFile also writes to, so the read has to set it first.
    ''' </summary>
    Private mstr画面定義_File As String = "\INI\LP2545_売上在庫問合せ.xml"
    Private mstrXml画面定義_File As String
    ''' <summary>
    ''' The same encoding is used to read and to write the definition file, so both sides agree on
    ''' how the Japanese labels are stored.
    ''' </summary>
    Dim Shift_JIS As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
    Public mXml画面定義 As New XmlData
    ''' <summary>
    ''' One serializer for XmlData, shared by the read and by the default-file write.
    ''' </summary>
    Dim serializer As New System.Xml.Serialization.XmlSerializer(GetType(XmlData))

    ''' <summary>
    ''' Index 0 is neither read nor written by the loops here, which run from 1 to 24 to match F1 to
    ''' F24. subInit_FuncPanel fills the array from the panel defaults, and sub画面初期化 overrides
    ''' entries before subFkey_Function pushes it back to the panel.
    ''' </summary>
    Private mblnFkeyUse(24) As Boolean 'FunctionKeyの使用選択。Form_Loadで初期設定

    Dim mblnChk_Cancel As Boolean   'Focus移動=True,Focus移動禁止=False

    Private mblnERR_On As Boolean   'CheckData()実行時にエラーの場合True
    ''' <summary>
    ''' Held True only while the Up key moves focus backward in KeyDown, and cleared right after the
    ''' move.
    ''' </summary>
    Private mblnFlgUpKey As Boolean '↑キー押しの時フラグON

    Private mctrlKey(99) As Control

    Private mblnDoubleAction As Boolean = False  ' 実行ボタン２度押し制御

    ''' <summary>
    ''' Set in Load from the common DLL's version and the system type. In ASP mode the printer
    ''' labels are hidden and F17 (設定) is switched off.
    ''' </summary>
    Private mblnModeASP As Boolean = False       'True -> ASPモード False -> 通常ﾓｰﾄﾞ

    ''' <summary>
    ''' Raw command line, captured in Load before the definition is read, because subXml_to_項目Data
    ''' splits it into gudtCommandData.
    ''' </summary>
    Private mstrCommand As String
    Private mstrCd, mstrNm As String
    Private mintHomeFlag As Integer = 0
    Private mintHeaderBackColor As Color

    ''' <summary>
    ''' Scratch column names that are rebuilt on every call of subTenpoAnalysis_Update; they carry
    ''' no value from one call to the next.
    ''' </summary>
    Private mstrTenpo As String = ""
    Private mstrSeq As String = ""
    Private mstrUriage As String = ""
    Private mstrZaiko As String = ""
#End Region

#Region " Functions定義 "
    '--------------------------------------------------------------------------
    '   機能：画面定義BLOCKからXMLファイルデータ読込み
    '   引数：
    '   戻値：
    '   備考：＊＊＊文字列は、半角に変換して評価する事！
    '--------------------------------------------------------------------------
    Private Sub subXml_画面定義_Read()

        ' The definition path is fixed here before either branch runs, because subXML_NoFile
        ' writes to this same path.
        mstrXml画面定義_File = ModMT2540_Main.gstrAPL_PATH & mstr画面定義_File

        ' When the file exists, it is deserialized and parsed. When it does not, the built-in
        ' defaults are written to disk first and then parsed, so the next start finds a file.
        If System.IO.File.Exists(mstrXml画面定義_File) Then
            Dim objStreamReader As New System.IO.StreamReader(mstrXml画面定義_File, Shift_JIS)
            Try
                ' Any element absent from the file leaves its field Nothing, and only the printer
                ' is normalised below. An absent item row splits into too few fields, which raises
                ' an error in the parsers and lands in the Catch.
                mXml画面定義 = CType(serializer.Deserialize(objStreamReader), XmlData)
                objStreamReader.Close()
                ' A file without the printer element names no printer.
                If mXml画面定義.Xmlプリンター Is Nothing Then mXml画面定義.Xmlプリンター = ""

                ' Parsing sits inside the Try. A malformed number (CInt or CLng on non-numeric
                ' text) or a short row therefore also ends in the error message and the form
                ' closing.
                subXml_to_項目Data()

            Catch ex As Exception
                ' Message 90 is shown only when the message lookup succeeds. The reader is closed
                ' again, the form is closed, and Load checks IsDisposed so that it stops.
                With gobjCommDB
                    If .FncGET_MSG(90, 90) = True Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
                objStreamReader.Close()
                Me.Close()
                Return
            End Try

        Else
            '項目定義Xmlデータの空ファイル作成
            subXML_NoFile()
            subXml_to_項目Data()
        End If
    End Sub

    '--------------------------------------------------------------------------
    '   機能：項目定義Xmlデータの空ファイル作成
    '   引数：
    '   戻値：
    '   備考：
    '--------------------------------------------------------------------------
    Private Sub subXML_NoFile()


        ' Every item row follows the column layout named in this first row. Index 0 is a tag and 1
        ' is the label. Then come Flag, Key, PosX, PosY, Index, TabStop, Home, Order, the note
        ' flag, the note text, ToTxtFlag, InitFrom, InitTo, the byte maximum, CopyFlag, the guide
        ' text (Memo1) and Memo2. The trailing comma adds an empty 20th field. Padding inside
        ' fields is kept: numbers such as 0220 go through CInt, and text fields keep their spaces.
        mXml画面定義.Xml名称 = "Dummy," + _
                             "Name           ," + _
                             "Flag,Key,PosX,PosY,Inde,Tabs,Home,Order,Note,NoteContents          ,ToTxtFlag,InitFrom,     InitTo       ,NnsMaxByte,CopyFlag," + _
                             "Memo1                                                      ,Meno2             ,"

        ' Memo1 of this title row becomes the window and header title in Load, after TrimEnd.
        mXml画面定義.Xmlタイトル = "Dummy," + _
                                  "           ," + _
                                  "0000,000,0000,0000,0000,0000,0999,00000,0000,                      ,000000000,0000000000000,0000000000000,0000000000,00000000," + _
                                  "売上数・在庫数問合せ                                       ,                  ,"

        ' The Key field of each default row equals the slot number that subXml_to_項目Data passes
        ' for that row; Key 001 here goes to slot 1. The slot 1 range, 0 to 99999, is what the
        ' store selection dialog receives.
        mXml画面定義.Xml店舗 = "Dummy," + _
                             "店舗:          ," + _
                             "0010,001,0220,0124,0001,0001,0003,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001," + _
                             "店舗を設定してください。　０－９９９９９                   ,                  ,"

        mXml画面定義.Xml年月 = "Dummy," + _
                            "基準年月*:     ," + _
                            "0000,002,0220,0174,0000,0000,0900,00000,0002,年月                  ,000000000,0000000000000,0000000999999,0000000008,00000000," + _
                            "年月を設定してください。                                   ,                  ,"

        ' Slot 3 is the sales period. Its guide text appears when txt売上期間F or txt売上期間T gets focus,
        ' because both boxes carry Tag 3.
        mXml画面定義.Xml日付 = "Dummy," + _
                            "売上期間*:     ," + _
                            "0001,003,0220,0174,0002,0001,0900,00000,0002,日付                  ,000000000,0000000000000,0000099999999,0000000010,00000000," + _
                            "売上期間を設定してください。                               ,                  ,"

        mXml画面定義.Xml大分類 = "Dummy," + _
                              "大分類*:     ," + _
                              "0000,004,0220,0204,0003,0001,0007,00000,0000,大分類                ,000000001,0000000000000,0000000009999,0000000004,00000001," + _
                              "大分類を設定してください。　０－９９９９                   ,                  ,"

        mXml画面定義.Xml分類 = "Dummy," + _
                            "分類*:         ," + _
                            "0000,005,0220,0204,0004,0001,0006,00000,0000,分類                  ,000000001,0000000000000,0000000009999,0000000004,00000001," + _
                            "分類を設定してください。　０－９９９９                     ,                  ,"

        ' Slot 6 feeds the item selection dialog. Its Flag, its label and its range of 0 to 9999
        ' go to gFrm部門選択 in Subアイテム自由選択.
        mXml画面定義.Xml部門 = "Dummy," + _
                              "アイテム:      ," + _
                              "0010,006,0220,0254,0005,0001,0005,00000,0000,部門                  ,000000001,0000000000000,0000000009999,0000000004,00000001," + _
                              "部門を設定してください。　０－９９９９                     ,                  ,"

        ' Slot 7 feeds the supplier selection dialog with a range of 0 to 999999.
        mXml画面定義.Xml仕入先 = "Dummy," + _
                              "仕入先:      ," + _
                              "0010,007,0220,0304,0006,0001,0008,00000,0000,仕入先                ,000000001,0000000000000,0000000999999,0000000006,00000001," + _
                              "仕入先を設定してください。　０－９９９９９９               ,                  ,"

        mXml画面定義.Xmlメーカー = "Dummy," + _
                                  "メーカー:  ," + _
                                  "0010,008,0220,0354,0007,0001,0009,00000,0000,メーカー              ,000000001,0000000000000,0000999999999,0000000009,00000001," + _
                                  "メーカーを設定してください。　０－９９９９９９９９９       ,                  ,"

        mXml画面定義.Xml商品 = "Dummy," + _
                              "商品*:         ," + _
                              "0000,009,0220,0210,0000,0000,0101,00000,0000,商品                  ,000000001,0000000000000,9999999999999,0000000013,00000001," + _
                              "商品を設定してください。　０－９９９９９９９９９           ,                  ,"

        mXml画面定義.Xml得意先 = "Dummy," + _
                               "顧客*:       ," + _
                               "0000,010,0220,0210,0000,0000,0022,00000,0000,得意先                ,000000001,0000000000001,9999999999999,0000000005,00000001," + _
                               "得意先を設定してください。　０－９９９９９９９９９         ,                  ,"

        mXml画面定義.Xml担当者 = "Dummy," + _
                               "バイヤー*:   ," + _
                               "0000,011,0220,0300,0000,0000,0014,00000,0000,担当者                ,000000001,0000000000000,9999999999999,0000000013,00000001," + _
                               "担当者を設定してください。　０－９９９９９９９９９         ,                  ,"

        mXml画面定義.Xmlクラス = "Dummy," + _
                               "クラス:      ," + _
                               "0000,012,0220,0410,0000,0000,0023,00000,0000,クラス                ,000000001,0000000000000,0000000009999,0000000004,00000001," + _
                               "クラスを設定してください。　０－９９９９                   ,                  ,"

        mXml画面定義.Xml委託 = "Dummy," + _
                              "委託 :         ," + _
                              "0000,013,0220,0350,0000,0000,0999,00000,0000,委託                  ,000000001,0000000000000,0000099999999,0000000008,00000000," + _
                              "委託区分を設定してください。　０ｏｒ１                     ,                  ,"

        mXml画面定義.Xmlレポート = "Dummy," + _
                                  "ﾚﾎﾟｰﾄｺｰﾄﾞ: ," + _
                                  "0000,014,0220,0380,0000,0000,0999,00000,0000,レポート              ,000000001,0000000000000,0000000009999,0000000004,00000000," + _
                                  "レポート番号を設定してください。　０－９９９９             ,                  ,"

        mXml画面定義.Xmlレジ = "Dummy," + _
                               "開始週:        ," + _
                               "0001,015,0220,0410,0000,0000,0999,00000,0001,レジ番号              ,000000001,0000000000000,0000000000001,0000000001,00000001," + _
                               "開始週を設定してください。　１－９９９                     ,                  ,"

        ' InitFrom is blank and InitTo is made of letters. For this reason slot 16 keeps these two
        ' values as strings instead of passing them through CLng.
        mXml画面定義.Xml品番 = "Dummy," + _
                              "品番:          ," + _
                              "0010,016,0220,0404,0008,0001,0030,00000,0000,品番番号              ,000000001,           ,zzzzzzzzzzzzzzz,0000000015,00000001," + _
                              "品番を設定してください。                                   ,                  ,"

        mXml画面定義.Xmlカラー = "Dummy," + _
                              "カラー*:     ," + _
                              "0000,017,0220,0220,0000,0000,1391,00000,0000,カラー                ,000000001,0000000000000,0000000009999,0000000003,00000001," + _
                              "カラー番号を設定してください。                             ,                  ,"

        mXml画面定義.Xmlサイズ = "Dummy," + _
                              "サイズ*:     ," + _
                              "0000,018,0220,0270,0000,0000,1392,00000,0000,サイズ                ,000000001,0000000000000,0000000009999,0000000003,00000001," + _
                              "サイズ番号を設定してください。                             ,                  ,"

        mXml画面定義.Xml季節 = "Dummy," + _
                              "シーズン:      ," + _
                              "0000,019,0220,0320,0000,0000,1393,00000,0000,シーズン              ,000000001,0000000000000,0000000009999,0000000001,00000001," + _
                              "シーズン番号を設定してください。                           ,                  ,"

        ' Flag 0001 gives mintFlag 1, so this row's ToTxtFlag of 000000001 is read as 1. Rows
        ' whose Flag is not exactly 1 get ToTxtFlag 0; for example, 0010 reads as 10.
        mXml画面定義.Xml年月日 = "Dummy," + _
                              "初回投入日*: ," + _
                              "0001,020,0220,0410,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000010,00000001," + _
                              "初回投入日を設定してください。                             ,                  ,"

        ' Slot 21 holds the guide text that txt在庫日付F (Tag 21) shows.
        mXml画面定義.Xml年月日２ = "Dummy," + _
                              "年月日２*: ," + _
                              "0000,021,0220,0265,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000," + _
                              "在庫日付を設定してください。                               ,                  ,"

        mXml画面定義.Xml年月日３ = "Dummy," + _
                              "年月日３*: ," + _
                              "0000,022,0220,0486,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000," + _
                              "年月日を設定してください。                                 ,                  ,"

        mXml画面定義.Xml年月日４ = "Dummy," + _
                              "年月日４*: ," + _
                              "0000,023,0220,0536,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000," + _
                              "年月日を設定してください。                                 ,                  ,"

        mXml画面定義.Xml年月日５ = "Dummy," + _
                              "年月日５*: ," + _
                              "0000,024,0220,0536,0000,0000,0900,00000,0002,年月日                ,000000001,0000000000000,0000099999999,0000000008,00000000," + _
                              "年月日を設定してください。                                 ,                  ,"

        mXml画面定義.Xml店舗１ = "Dummy," + _
                             "店舗１*:     ," + _
                             "0000,027,0220,0210,0000,0000,0003,00001,0000,店舗                  ,000000001,0000000000000,0000000099999,0000000005,00000001," + _
                             "店舗を設定してください。　０－９９９９９                   ,                  ,"

        mXml画面定義.Xmlテンダー = "Dummy," + _
                             "テンダー*: ," + _
                             "0000,028,0220,0450,0000,0000,1307,00001,0000,テンダー              ,000000001,0000000000000,0000000000999,0000000003,00000000," + _
                             "テンダーを設定してください。　０－９９９                   ,                  ,"

        ' Layout of check and radio rows: field 0 is ignored, field 1 is the group flag and field
        ' 2 is the group caption. Fields 3 to 6 are X, Y, width and height. Then come eight groups
        ' of flag, X, Y and caption. Captions are trimmed when parsed; the other fields are not.
        mXml画面定義.Xmlチェック1 = "Dummy,0,ChkBox1     ,220,480,590,062    ,0,152,024,box1    ,0,388,024,box2    ,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,0,588,014,box7    ,0,588,014,box8,"

        mXml画面定義.Xmlチェック2 = "Dummy,0,ChkBox2     ,220,520,590,062    ,0,152,024,box1    ,0,388,024,box2    ,0,588,024,box3    ,0,788,024,box4    ,0,588,024,box5    ,0,588,024,box6    ,0,588,014,box7    ,0,588,014,box8,"

        ' Worked example: group flag 1, caption 出力対象:, placed at 180,500 and sized 700 by 62. The
        ' first button has flag 0, which CBool reads as False, sits at 100,24 and reads 在庫あり.
        mXml画面定義.Xmlラジオ1 = "  Use  ,1,出力対象:   ,180,500,700,062    ,0,100,024,在庫あり,0,250,024,在庫なし,0,400,024,すべて  ,0,550,024,btn4    ,0,588,024,btn5    ,0,588,024,btn6    ,0,588,014,btn7    ,0,588,014,btn8,"

        ' The group caption of radio group 2 is also the source of the guide text in
        ' HeddaControl_GotFocus_3.
        mXml画面定義.Xmlラジオ2 = "  Use  ,1,出力単位:   ,010,100,200,300    ,0,040,040,商品コード別  ,0,040,080,品番別      ,0,040,120,btn3    ,0,040,160,btn4    ,0,040,200,btn5    ,0,040,240,btn6    ,0,588,014,btn7    ,0,588,014,btn8,"

        mXml画面定義.Xmlラジオ3 = "  Dummy,0,Radio3      ,820,360,180,250    ,0,040,030,btn1    ,0,040,055,btn2    ,0,040,080,btn3    ,0,040,105,btn4    ,0,040,130,btn5    ,0,040,155,btn6    ,0,040,180,btn7    ,0,040,205,btn8,"

        '帳票ヘッダー項目名称 ------------------------------------------------------
        mXml画面定義.Xml帳票ヘッダーA = "CSV,品番,品名,ｶﾗｰ,ｻｲｽﾞ,初回投入日,投入枚数,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        ' Each header row starts with a tag that the parser skips. Fields 1 to 30 become the
        ' header names, so every row needs at least 31 fields even when most of them are empty.
        mXml画面定義.Xml帳票ヘッダーB = "CSV,合計売上数,売価変更日,ﾌﾟﾛﾊﾟｰ消化率,消化率,消化日数,合計在庫数,累計売上数,期間平均売上,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーC = "CSV,合計数,合計売価,合計原価,合計粗利,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"
        mXml画面定義.Xml帳票ヘッダーD = "CSV,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,,"

        ' The printer name is empty by default, and an empty name leaves header panel slot 11
        ' unset.
        mXml画面定義.Xmlプリンター = ""
        'XmlData(mXml画面定義)を指定したファイルにシリアル化して書き込む
        Dim objStreamWriter As New System.IO.StreamWriter( _
            mstrXml画面定義_File, False, Shift_JIS)
        ' The file is written before parsing, so the values that go through subXml_to_項目Data are
        ' exactly what the file will hold at the next start.
        serializer.Serialize(objStreamWriter, mXml画面定義)
        objStreamWriter.Close()

    End Sub

    '--------------------------------------------------------------------------
    '   機能：Xml Data Read 項目定義一括に変換
    '   引数：
    '   戻値：
    '   備考：
    '--------------------------------------------------------------------------
    Private Sub subXml_to_項目Data()
        '店舗------------------------------------------------------
        gudt項目Data(0).mintHome = 14
        ' Each row is split on commas and handed to a parser together with its slot number. Tag
        ' values, selection dialogs and guide messages index the tables by these slots later; for
        ' example, Tag 3 and slot 3 both stand for the sales period.
        Dim aryC() As String = Split(mXml画面定義.Xmlタイトル, ",")
        Call sub各項目定義変換処理(aryC, 0)
        aryC = Split(mXml画面定義.Xml店舗, ",")
        Call sub各項目定義変換処理(aryC, 1)
        '年月-------------------------------------------------------
        aryC = Split(mXml画面定義.Xml年月, ",")
        Call sub各項目定義変換処理(aryC, 2)
        '日付-------------------------------------------------------
        aryC = Split(mXml画面定義.Xml日付, ",")
        Call sub各項目定義変換処理(aryC, 3)
        '分類-------------------------------------------------------
        aryC = Split(mXml画面定義.Xml大分類, ",")
        Call sub各項目定義変換処理(aryC, 4)
        aryC = Split(mXml画面定義.Xml分類, ",")
        Call sub各項目定義変換処理(aryC, 5)
        aryC = Split(mXml画面定義.Xml部門, ",")
        Call sub各項目定義変換処理(aryC, 6)
        aryC = Split(mXml画面定義.Xml仕入先, ",")
        Call sub各項目定義変換処理(aryC, 7)
        aryC = Split(mXml画面定義.Xmlメーカー, ",")
        Call sub各項目定義変換処理(aryC, 8)
        aryC = Split(mXml画面定義.Xml商品, ",")
        Call sub各項目定義変換処理(aryC, 9)
        aryC = Split(mXml画面定義.Xml得意先, ",")
        Call sub各項目定義変換処理(aryC, 10)
        aryC = Split(mXml画面定義.Xml担当者, ",")
        Call sub各項目定義変換処理(aryC, 11)
        aryC = Split(mXml画面定義.Xmlクラス, ",")
        Call sub各項目定義変換処理(aryC, 12)
        '委託-------------------------------------------------------
        aryC = Split(mXml画面定義.Xml委託, ",")
        Call sub各項目定義変換処理(aryC, 13)
        'レポート--------------------------------------------------
        aryC = Split(mXml画面定義.Xmlレポート, ",")
        Call sub各項目定義変換処理(aryC, 14)
        'レジ------------------------------------------------------
        aryC = Split(mXml画面定義.Xmlレジ, ",")
        Call sub各項目定義変換処理(aryC, 15)
        '品番-----------------------------------------------------
        aryC = Split(mXml画面定義.Xml品番, ",")
        Call sub各項目定義変換処理(aryC, 16)
        aryC = Split(mXml画面定義.Xmlカラー, ",")
        Call sub各項目定義変換処理(aryC, 17)
        aryC = Split(mXml画面定義.Xmlサイズ, ",")
        Call sub各項目定義変換処理(aryC, 18)
        aryC = Split(mXml画面定義.Xml季節, ",")
        Call sub各項目定義変換処理(aryC, 19)
        aryC = Split(mXml画面定義.Xml年月日, ",")
        Call sub各項目定義変換処理(aryC, 20)
        aryC = Split(mXml画面定義.Xml年月日２, ",")
        Call sub各項目定義変換処理(aryC, 21)
        aryC = Split(mXml画面定義.Xml年月日３, ",")
        Call sub各項目定義変換処理(aryC, 22)
        aryC = Split(mXml画面定義.Xml年月日４, ",")
        Call sub各項目定義変換処理(aryC, 23)
        aryC = Split(mXml画面定義.Xml年月日５, ",")
        Call sub各項目定義変換処理(aryC, 24)
        aryC = Split(mXml画面定義.Xml店舗１, ",")
        ' Slots 25 and 26 are skipped; 店舗１ and テンダー go to slots 27 and 28.
        Call sub各項目定義変換処理(aryC, 27)
        aryC = Split(mXml画面定義.Xmlテンダー, ",")
        Call sub各項目定義変換処理(aryC, 28)

        'チェックボックス
        aryC = Split(mXml画面定義.Xmlチェック1, ",")
        ' Check-box groups 1 and 2 and radio groups 1 to 3 have their own index ranges, separate
        ' from gudt項目Data.
        Call subチェックボックス定義変換処理(aryC, 1)
        aryC = Split(mXml画面定義.Xmlチェック2, ",")
        Call subチェックボックス定義変換処理(aryC, 2)

        'ラジオボックス
        aryC = Split(mXml画面定義.Xmlラジオ1, ",")
        '--
        Call subラジオボックス定義変換処理(aryC, 1)
        aryC = Split(mXml画面定義.Xmlラジオ2, ",")
        '--
        Call subラジオボックス定義変換処理(aryC, 2)

        aryC = Split(mXml画面定義.Xmlラジオ3, ",")
        '--
        Call subラジオボックス定義変換処理(aryC, 3)

        '帳票ヘッダー
        aryC = Split(mXml画面定義.Xml帳票ヘッダーA, ",")
        '--
        Call sub帳票ヘッダー項目定義変換処理(aryC, 1)

        aryC = Split(mXml画面定義.Xml帳票ヘッダーB, ",")
        '--
        Call sub帳票ヘッダー項目定義変換処理(aryC, 2)

        aryC = Split(mXml画面定義.Xml帳票ヘッダーC, ",")
        '--
        Call sub帳票ヘッダー項目定義変換処理(aryC, 3)

        aryC = Split(mXml画面定義.Xml帳票ヘッダーD, ",")
        '--
        Call sub帳票ヘッダー項目定義変換処理(aryC, 4)


        ' The printer name is published untrimmed here; Load trims its own copy into gXmlプリンター.
        gstrPrinterNm = mXml画面定義.Xmlプリンター


        'Command項目 ------------------------------------------------------
        aryC = Split(mstrCommand, ",")
        ' The command line is parsed last, after every definition row. It comes from mstrCommand,
        ' which Load must set before it calls the reader.
        Call subＣｏｍｍａｎｄ項目定義変換処理(aryC)

    End Sub

    '--------------------------------------------------------------------------
    '   機能：Xml Data Read Command項目定義に変換
    '   引数：
    '   戻値：
    '   備考：
    '--------------------------------------------------------------------------
    Private Sub subＣｏｍｍａｎｄ項目定義変換処理(ByVal strData() As String)
        Dim i As Integer = 0
        ' The first five comma-separated arguments go to gudtCommandData(1) through (5), and
        ' further arguments are ignored. An empty command line still splits into one empty
        ' element, so slot 1 is set to an empty string.
        For i = 0 To strData.GetUpperBound(0)
            Select Case i
                Case 0
                    gudtCommandData(1).mstrConnand = strData(0)
                Case 1
                    gudtCommandData(2).mstrConnand = strData(1)
                Case 2
                    gudtCommandData(3).mstrConnand = strData(2)
                Case 3
                    gudtCommandData(4).mstrConnand = strData(3)
                Case 4
                    gudtCommandData(5).mstrConnand = strData(4)
            End Select
        Next
    End Sub

    '--------------------------------------------------------------------------
    '   機能：Xml Data Read 帳票ヘッダー定義に項目定義に変換
    '   引数：
    '   戻値：
    '   備考：
    '--------------------------------------------------------------------------
    Private Sub sub帳票ヘッダー項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        Dim i As Integer = intI


        ' Only fields 1 to 30 are read: field 0, the CSV tag, is skipped, and anything after field
        ' 30 is ignored. A row with fewer than 31 fields raises an index error.
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm1 = strData(1)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm2 = strData(2)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm3 = strData(3)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm4 = strData(4)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm5 = strData(5)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm6 = strData(6)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm7 = strData(7)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm8 = strData(8)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm9 = strData(9)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm10 = strData(10)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm11 = strData(11)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm12 = strData(12)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm13 = strData(13)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm14 = strData(14)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm15 = strData(15)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm16 = strData(16)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm17 = strData(17)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm18 = strData(18)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm19 = strData(19)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm20 = strData(20)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm21 = strData(21)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm22 = strData(22)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm23 = strData(23)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm24 = strData(24)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm25 = strData(25)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm26 = strData(26)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm27 = strData(27)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm28 = strData(28)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm29 = strData(29)
        gudt帳票ヘッダー項目Data(i).mstrHeaderNm30 = strData(30)

    End Sub

    '--------------------------------------------------------------------------
    '   機能：Xml Data Read チェックボックス定義に項目定義に変換
    '   引数：
    '   戻値：
    '   備考：
    '--------------------------------------------------------------------------
    Private Sub subチェックボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        Dim i As Integer = intI
        ' The group header occupies fields 1 to 6. Button n uses fields 4n+3 to 4n+6 (button 1
        ' uses 7 to 10, button 8 uses 35 to 38), so a row needs 39 fields. Flags go through CBool:
        ' 0 reads False, any other number reads True, and text other than a number or True/False
        ' raises an error.
        gudtチェックボックス項目Data(i).mintFlag = CInt(strData(1))
        gudtチェックボックス項目Data(i).mstrGbxNm = strData(2)
        gudtチェックボックス項目Data(i).mintLocationX = CInt(strData(3))
        gudtチェックボックス項目Data(i).mintLocationY = CInt(strData(4))
        gudtチェックボックス項目Data(i).mintSizeWidth = CInt(strData(5))
        gudtチェックボックス項目Data(i).mintSizeHeight = CInt(strData(6))

        gudtチェックボックス項目Data(i).mblnchkNm1Flag = CBool(strData(7))
        gudtチェックボックス項目Data(i).mintchkNm1_X = CInt(strData(8))
        gudtチェックボックス項目Data(i).mintchkNm1_Y = CInt(strData(9))
        gudtチェックボックス項目Data(i).mstrchkNm1 = strData(10).Trim

        gudtチェックボックス項目Data(i).mblnchkNm2Flag = CBool(strData(11))
        gudtチェックボックス項目Data(i).mintchkNm2_X = CInt(strData(12))
        gudtチェックボックス項目Data(i).mintchkNm2_Y = CInt(strData(13))
        gudtチェックボックス項目Data(i).mstrchkNm2 = strData(14).Trim


        gudtチェックボックス項目Data(i).mblnchkNm3Flag = CBool(strData(15))
        gudtチェックボックス項目Data(i).mintchkNm3_X = CInt(strData(16))
        gudtチェックボックス項目Data(i).mintchkNm3_Y = CInt(strData(17))
        gudtチェックボックス項目Data(i).mstrchkNm3 = strData(18).Trim


        gudtチェックボックス項目Data(i).mblnchkNm4Flag = CBool(strData(19))
        gudtチェックボックス項目Data(i).mintchkNm4_X = CInt(strData(20))
        gudtチェックボックス項目Data(i).mintchkNm4_Y = CInt(strData(21))
        gudtチェックボックス項目Data(i).mstrchkNm4 = strData(22).Trim


        gudtチェックボックス項目Data(i).mblnchkNm5Flag = CBool(strData(23))
        gudtチェックボックス項目Data(i).mintchkNm5_X = CInt(strData(24))
        gudtチェックボックス項目Data(i).mintchkNm5_Y = CInt(strData(25))
        gudtチェックボックス項目Data(i).mstrchkNm5 = strData(26).Trim


        gudtチェックボックス項目Data(i).mblnchkNm6Flag = CBool(strData(27))
        gudtチェックボックス項目Data(i).mintchkNm6_X = CInt(strData(28))
        gudtチェックボックス項目Data(i).mintchkNm6_Y = CInt(strData(29))
        gudtチェックボックス項目Data(i).mstrchkNm6 = strData(30).Trim


        gudtチェックボックス項目Data(i).mblnchkNm7Flag = CBool(strData(31))
        gudtチェックボックス項目Data(i).mintchkNm7_X = CInt(strData(32))
        gudtチェックボックス項目Data(i).mintchkNm7_Y = CInt(strData(33))
        gudtチェックボックス項目Data(i).mstrchkNm7 = strData(34).Trim


        gudtチェックボックス項目Data(i).mblnchkNm8Flag = CBool(strData(35))
        gudtチェックボックス項目Data(i).mintchkNm8_X = CInt(strData(36))
        gudtチェックボックス項目Data(i).mintchkNm8_Y = CInt(strData(37))
        gudtチェックボックス項目Data(i).mstrchkNm8 = strData(38).Trim

    End Sub

    '--------------------------------------------------------------------------
    '   機能：Xml Data Read ラジオボックス項目定義に変換
    '   引数：
    '   戻値：
    '   備考：
    '--------------------------------------------------------------------------
    Private Sub subラジオボックス定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        Dim i As Integer = intI
        ' Uses the same field positions as the check-box parser but stores into gudtラジオボックス項目Data;
        ' the member names are the same as in the check-box table.
        gudtラジオボックス項目Data(i).mintFlag = CInt(strData(1))
        gudtラジオボックス項目Data(i).mstrGbxNm = strData(2)
        gudtラジオボックス項目Data(i).mintLocationX = CInt(strData(3))
        gudtラジオボックス項目Data(i).mintLocationY = CInt(strData(4))
        gudtラジオボックス項目Data(i).mintSizeWidth = CInt(strData(5))
        gudtラジオボックス項目Data(i).mintSizeHeight = CInt(strData(6))

        gudtラジオボックス項目Data(i).mblnchkNm1Flag = CBool(strData(7))
        gudtラジオボックス項目Data(i).mintchkNm1_X = CInt(strData(8))
        gudtラジオボックス項目Data(i).mintchkNm1_Y = CInt(strData(9))
        gudtラジオボックス項目Data(i).mstrchkNm1 = strData(10).Trim

        gudtラジオボックス項目Data(i).mblnchkNm2Flag = CBool(strData(11))
        gudtラジオボックス項目Data(i).mintchkNm2_X = CInt(strData(12))
        gudtラジオボックス項目Data(i).mintchkNm2_Y = CInt(strData(13))
        gudtラジオボックス項目Data(i).mstrchkNm2 = strData(14).Trim


        gudtラジオボックス項目Data(i).mblnchkNm3Flag = CBool(strData(15))
        gudtラジオボックス項目Data(i).mintchkNm3_X = CInt(strData(16))
        gudtラジオボックス項目Data(i).mintchkNm3_Y = CInt(strData(17))
        gudtラジオボックス項目Data(i).mstrchkNm3 = strData(18).Trim


        gudtラジオボックス項目Data(i).mblnchkNm4Flag = CBool(strData(19))
        gudtラジオボックス項目Data(i).mintchkNm4_X = CInt(strData(20))
        gudtラジオボックス項目Data(i).mintchkNm4_Y = CInt(strData(21))
        gudtラジオボックス項目Data(i).mstrchkNm4 = strData(22).Trim


        gudtラジオボックス項目Data(i).mblnchkNm5Flag = CBool(strData(23))
        gudtラジオボックス項目Data(i).mintchkNm5_X = CInt(strData(24))
        gudtラジオボックス項目Data(i).mintchkNm5_Y = CInt(strData(25))
        gudtラジオボックス項目Data(i).mstrchkNm5 = strData(26).Trim


        gudtラジオボックス項目Data(i).mblnchkNm6Flag = CBool(strData(27))
        gudtラジオボックス項目Data(i).mintchkNm6_X = CInt(strData(28))
        gudtラジオボックス項目Data(i).mintchkNm6_Y = CInt(strData(29))
        gudtラジオボックス項目Data(i).mstrchkNm6 = strData(30).Trim


        gudtラジオボックス項目Data(i).mblnchkNm7Flag = CBool(strData(31))
        gudtラジオボックス項目Data(i).mintchkNm7_X = CInt(strData(32))
        gudtラジオボックス項目Data(i).mintchkNm7_Y = CInt(strData(33))
        gudtラジオボックス項目Data(i).mstrchkNm7 = strData(34).Trim


        gudtラジオボックス項目Data(i).mblnchkNm8Flag = CBool(strData(35))
        gudtラジオボックス項目Data(i).mintchkNm8_X = CInt(strData(36))
        gudtラジオボックス項目Data(i).mintchkNm8_Y = CInt(strData(37))
        gudtラジオボックス項目Data(i).mstrchkNm8 = strData(38).Trim

    End Sub


    '--------------------------------------------------------------------------
    '   機能：Xml Data Read 項目定義に変換 各項目定義変換処理
    '   引数：
    '   戻値：
    '   備考：
    '--------------------------------------------------------------------------
    Private Sub sub各項目定義変換処理(ByVal strData() As String, ByVal intI As Integer)
        Dim i As Integer = intI
        ' Field 0 is skipped, and fields 1 to 18 map in the column order shown in Xml名称. Numbers
        ' are read by CInt or CLng, so zero padding does no harm, but a blank numeric field raises
        ' an error.
        gudt項目Data(i).mstrName = strData(1)
        gudt項目Data(i).mintFlag = CInt(strData(2))
        gudt項目Data(i).mintKey = CInt(strData(3))
        gudt項目Data(i).mintPosX = CInt(strData(4))
        gudt項目Data(i).mintPosY = CInt(strData(5))
        gudt項目Data(i).mintIndex = CInt(strData(6))
        gudt項目Data(i).mintTabStop = CInt(strData(7))
        gudt項目Data(i).mintHome = CInt(strData(8))
        gudt項目Data(i).mintOrder = CInt(strData(9))
        gudt項目Data(i).mintNoteFlag = CInt(strData(10))
        gudt項目Data(i).mstrNoteContents = strData(11)
        ' ToTxtFlag is taken only when Flag is exactly 1; any other Flag forces it to 0.
        If gudt項目Data(i).mintFlag = 1 Then
            gudt項目Data(i).mintToTxtFlag = CInt(strData(12))
        Else
            gudt項目Data(i).mintToTxtFlag = 0
        End If
        ' Slot 16 (item number) keeps its range as text in mstrInitFrom and mstrInitTo, and only
        ' the upper bound is trimmed. Every other slot converts its range with CLng into
        ' mlngInitFrom and mlngInitTo, which the selection dialogs later narrow with CInt.
        If i = 16 Then
            gudt項目Data(i).mstrInitFrom = strData(13)
            gudt項目Data(i).mstrInitTo = strData(14).Trim()
        Else
            gudt項目Data(i).mlngInitFrom = CLng(strData(13))
            gudt項目Data(i).mlngInitTo = CLng(strData(14))
        End If

        gudt項目Data(i).mintNnsMaxByte = CInt(strData(15))
        gudt項目Data(i).mintCopyFlag = CInt(strData(16))
        gudt項目Data(i).mstrMemo1 = strData(17)
        gudt項目Data(i).mstrMemo2 = strData(18)

    End Sub

#End Region

#Region "フォームイベント"

    Private Sub frmMT2540_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' 終了処理
        gobjCommDB.Xml初期設定.Xml担当者 = Format(ModMT2540_Main.glngIni担当者, "00000")
        gobjCommDB.Xml初期設定.Xml担当Level = Format(ModMT2540_Main.gintIni担当Level, "0")
        gobjCommDB.Xml初期設定.XmlCSV_WRITE_PATHLast = ModMT2540_Main.gstrIniCSV_WRITE_PATHLast
        gobjCommDB.psb共通終了()

        ' Only a connection that this form opened is closed; a connection adopted in Load stays
        ' open.
        If mblnDBOpen Then gobjCommDB.mcnnMate.Close()
        ' Releases the shared objects and child forms; anything that uses them after this point
        ' finds Nothing.
        gobjCommDB = Nothing
        gobjTenpo = Nothing
        gobjBumon = Nothing
        gobjHinban = Nothing
        gobjSyohn = Nothing
        gobjSNAME = Nothing
        gobjSystm = Nothing
        gobjTanto = Nothing
        gobjTaxmf = Nothing
        gFrmMs_Get = Nothing
        gFrmプリント範囲 = Nothing
        gFrm店舗選択 = Nothing
        gFrm仕入先選択 = Nothing
        gFrm部門選択 = Nothing
        gFrm集計明細 = Nothing
        gFrmMT2_Syohn_Get = Nothing
        gobjPassWord = Nothing
        gobj日付管理 = Nothing
        gobj共通TAX = Nothing
        gobj共通JAN = Nothing
        gobj共通4Out5in = Nothing
    End Sub

    Private Sub frmMT2540_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '環境変数取得
        gstrVER = "Ver " & Me.ProductVersion
        gstrAPL_PATH = Application.StartupPath

        ' gobjCommDB needs the path before pfc共通開始 reads its INI parameters. A failed start, or a
        ' failed connection below, ends the whole process with End, not just this form.
        gobjCommDB.mstrPATH = gstrAPL_PATH

        ' パスの設定＆ＩＮＩﾌｧｲﾙのﾊﾟﾗﾒｰﾀを取得
        If gobjCommDB.pfc共通開始(Nothing) = False Then
            MsgBox("プログラム開始できませんでした。強制終了いたします。")
            End
        End If

        'データベースに接続
        If mcnnMate.State = ConnectionState.Closed Then
            ' If the connection is closed, one is opened through gobjCommDB and taken as this
            ' form's own, marked for closing on exit. If it is already open, it is handed to
            ' gobjCommDB and marked as not owned.
            If gobjCommDB.pfcDBOpen() = False Then
                MsgBox("データベースに接続できませんでした。強制終了いたします。")
                End
            End If

            mcnnMate = gobjCommDB.mcnnMate
            mblnDBOpen = True
        Else
            gobjCommDB.mcnnMate = mcnnMate
            mblnDBOpen = False
        End If

        'モジュールへ移動
        If ModMT2540_Main.fncStartMain() = False Then
            End
        End If

        ' Captured before the definition is read, because the parser splits it into the command
        ' table.
        mstrCommand = Command()
        'Ｘｍｌデータ内容を読込む
        Call subXml_画面定義_Read()
        ' A definition file that could not be read has closed the screen.
        If Me.IsDisposed Then Return

        ' Xmlプリンター cannot be Nothing here: the read sets it to an empty string when the element is
        ' absent, and the default file writes an empty string.
        gXmlプリンター = mXml画面定義.Xmlプリンター.Trim()

        ' The title comes from Memo1 of slot 0 with trailing padding removed. subInit_HeadPanel
        ' puts it in the header, and subInit_Form then builds the window title from that header
        ' slot, so the definition is parsed first and the head panel is set up before the form.
        gHeaderTitle = gudt項目Data(0).mstrMemo1.TrimEnd()

        'Headパネル初期設定
        Call subInit_HeadPanel()

        'Function パネル初期設定
        Call subInit_FuncPanel(mblnFkeyUse)

        'Form　初期設定
        Call subInit_Form()

        mblnModeASP = False
        Dim clsFileCmp As System.Diagnostics.FileVersionInfo
        Dim strFileVer As String
        ' ASP mode depends on the product version of clsCommDB.dll in the application folder. The
        ' dots are removed and the remaining digits are read as a number. Only a value of 2050 or
        ' more, together with gintSYS_TYPE 1, switches the form to ASP mode.
        clsFileCmp = System.Diagnostics.FileVersionInfo.GetVersionInfo(gstrAPL_PATH & "\clsCommDB.dll")
        strFileVer = clsFileCmp.ProductVersion.Replace(".", "")
        If Val(strFileVer) >= 2050 Then

            ' バージョン 2.5.0 以降の場合
            If gobjCommDB.gintSYS_TYPE = 1 Then
                ' ASPモードで稼動
                mblnModeASP = True
            End If

        End If

        ' Outside ASP mode the printer label shows fncCheckPrinter's text for the configured name;
        ' in ASP mode both printer labels are hidden.
        If mblnModeASP = False Then
            lblPrinter.Text = fncCheckPrinter(mXml画面定義.Xmlプリンター.Trim())
        Else
            lblPrinter.Visible = False
            lblPrnTitle.Visible = False
        End If

        ' Builds the columns and keys of the main and store tables once. Later runs clear these
        ' tables or replace them with clones of the same schema.
        Call subMainDataTable_Set()
        Call subDispTenpoDataTable_Set()
        Call subGetColorNM()
        Call subGetsizeNM()

    End Sub

    ''' <summary>
    ''' Runs after Load, once the form is visible. It shows the header and pushes the Load-time
    ''' function-key defaults. sub画面初期化 then resets the fields and turns on F3 and F12, and focus
    ''' goes to the sales-period start box.
    ''' </summary>
    Private Sub frmMT2540_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        ' ヘッダーパネルの表示
        CntHP.mcntHP_Disp()

        ' 共通処理 の Ｆキー設定
        Call subFkey_Function()

        ' 画面初期化処理
        Call sub画面初期化()

        ' チェックフラグを戻す
        mblnChk_Cancel = False

        ' Refresh
        Me.Refresh()

        ' キーコントロール用フォーカスセット
        Call subSetFocus_KeyControl()

    End Sub

#End Region

#Region " 画面初期処理 "
    '--------------------------------------------------------------------------
    '   機能：Ｆキー表示を行う
    '   引数：
    '   戻値：
    '   備考：マルチヘッダ数
    '--------------------------------------------------------------------------
    Private Sub subFkey_Function()
        Dim intCnt As Integer

        ' Fキー使用有り無しセット
        For intCnt = 1 To 24

            ' Copies the availability of F1 to F24 from mblnFkeyUse into the panel, which is then
            ' redrawn in mode 1. Index 0 keeps the value that subInit_FuncPanel set.
            CntFP.mcntFPintF_FUNC(intCnt) = mblnFkeyUse(intCnt)

        Next

        ' Fキー　ボタン表示
        CntFP.cntsubFP_Disp(1)

    End Sub

    '--------------------------------------------------------------------------
    '   機能：画面初期化処理
    '   引数：
    '   戻値：
    '   備考：
    '--------------------------------------------------------------------------
    Private Sub sub画面初期化()

        ' チェックフラグをオン
        mblnChk_Cancel = True

        ' Controlにデータのセット
        Call subInit_Control()

        ' Availability after a reset: F1 (end), F3 (cancel) and F12 (run) are on; F5 to F8 and F13
        ' are off; F17 (settings) is on only outside ASP mode. Entries not listed here keep their
        ' previous values.
        mblnFkeyUse(1) = True
        mblnFkeyUse(3) = True
        mblnFkeyUse(5) = False
        mblnFkeyUse(6) = False
        mblnFkeyUse(7) = False
        mblnFkeyUse(8) = False
        mblnFkeyUse(12) = True
        mblnFkeyUse(13) = False
        mblnFkeyUse(17) = Not mblnModeASP

        ' Fキー設定
        Call subFkey_Function()

        ' チェックフラグをオフ
        mblnChk_Cancel = False

    End Sub
    '--------------------------------------------------------------------------
    '   機能：初期処理
    '   引数：
    '   戻値：
    '   備考：
    '--------------------------------------------------------------------------
    Private Sub subInit_Control()

        ' gudt検索条件 must be a structure, since its members are assigned right after this line.
        ' Setting it to Nothing therefore zeroes every member, including intTenpo_Max,
        ' intBumon_Max and intSiire_Max, which the selection dialogs receive the next time they
        ' open.
        gudt検索条件 = Nothing

        With Me

            mblnChk_Cancel = True

            .txt売上期間F.Text = Format("0", "0000/00/00")
            ' The upper bounds are 99999999 formatted as 9999/99/99, the widest range, so the
            ' Validated checks pass on an untouched screen.
            .txt売上期間T.Text = Format(99999999, "0000/00/00")
            .txt初回投入日F.Text = Format("0", "0000/00/00")
            .txt初回投入日T.Text = Format(99999999, "0000/00/00")

            ' ----- 2014.04.11 add
            gudt検索条件.strTENPO_CD = ""
            gudt検索条件.strTENPO_NM = ""
            .lbl選択件数_店舗.Text = "0件"

            gudt検索条件.strSIIRE_CD = ""
            gudt検索条件.strSIIRE_NM = ""
            .lbl選択件数_仕入先.Text = "0件"

            gudt検索条件.strBUMON_CD = ""
            gudt検索条件.strBUMON_NM = ""
            .lbl選択件数_アイテム.Text = "0件"

            ' The item-number range runs from a single space up to fifteen z's. The check routine
            ' trims these values, so the lower bound reaches the fetch as an empty string.
            gudt検索条件.str品番F = " "
            gudt検索条件.str品番T = "zzzzzzzzzzzzzzz"

            .txt品番F.Text = " "
            .txt品番T.Text = "zzzzzzzzzzzzzzz"
            ' ----- 2014.04.11 add

            .txt在庫日付F.Text = Format(Today(), "yyyy/MM/dd")

        End With

        mblnChk_Cancel = False

    End Sub

    '***************************************************************
    '*　機能：キーコントロール用フォーカスセット
    '*　引数：なし
    '*　戻値：正常：True  異常：False
    '***************************************************************
    Private Sub subSetFocus_KeyControl()

        ' Focus is moved while mblnChk_Cancel is True, and the flag is cleared right after the
        ' move.
        mblnChk_Cancel = True

        txt売上期間F.Focus()

        mblnChk_Cancel = False

    End Sub

#End Region

#Region "キーイベント "

    Private Sub frmMT2540_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' These handlers need KeyPreview, which subInit_Form sets, so the keys reach the form
        ' before the focused control.
        Select Case e.KeyCode
            Case Keys.ShiftKey
                ' Holding Shift switches the panel to display mode 2; KeyUp restores mode 1.
                CntFP.cntsubFP_Disp(2)
                ' -----
            Case Keys.F1 To Keys.F24
                ' Keys.F1 is 112, so subtracting 111 gives the function number: F1 becomes 1, F12
                ' becomes 12 and F24 becomes 24.
                CntFP.cntFkey_Down_Chk(e.KeyCode - 111)
                ' -----
            Case Keys.Up
                ' -----

                If Me.ActiveControl Is btn選択_店舗 Then
                Else
                    ' On the store selection button, Up does nothing. Anywhere else, focus steps
                    ' back to the previous control while mblnFlgUpKey is True.
                    mblnFlgUpKey = True

                    Me.SelectNextControl(Me.ActiveControl, False, True, True, True)

                End If

                mblnFlgUpKey = False
                ' -----
            Case Keys.Down, Keys.PageUp
                ' -----
            Case Keys.Next

        End Select
    End Sub

    Private Sub frmMT2540_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyUp
        If e.KeyCode = Keys.ShiftKey Then
            CntFP.cntsubFP_Disp(1)
            '--------------   キーが離された場合   --------------
        End If
    End Sub

#End Region

#Region "フッタークリック"

    Private Sub CntFP_cntFkey_Mouse(ByVal e As Boolean, ByVal intI As Integer) Handles CntFP.cntFkey_Mouse
        ' Pressing the mouse on F1, F3 or F13 turns off the NnsTextBox exit check and sets
        ' mblnChk_Cancel, so leaving a field to click one of these keys does not stop at that
        ' field's check. Releasing the mouse restores both, whichever key was pressed.
        If e = True Then
            Select Case intI
                Case 1, 3, 13
                    'F1,F3,F13キー押下可（マウスダウン）
                    NnsTextBox.NnsTextBox.NnsExitCheckSh = False
                    mblnChk_Cancel = True
            End Select

        Else
            'F1,F3,F13キー押下を元に戻す（マウスアップ）
            mblnChk_Cancel = False
            NnsTextBox.NnsTextBox.NnsExitCheckSh = True
        End If
    End Sub

    Private Sub CntFP_cntFkey_Down(ByVal e As Integer) Handles CntFP.cntFkey_Down
        Select Case e
            ' F1 closes the form, which runs FormClosed.
            Case 1
                '-------    終了ボタン処理    -------
                Me.Close()
            ' F3 discards the entered conditions through sub画面初期化, including the store, supplier
            ' and item lists, then clears the message and refocuses the first box.
            Case 3
                '-------    中止ボタン処理    -------
                Call sub画面初期化()

                CntFP.mcntFPstrMsg = ""
                CntFP.cntsubFP_Disp(5)

                Call subSetFocus_KeyControl()
            ' F12 copies the screen into gudt検索条件, fetches the data, builds the tables and shows
            ' the analysis dialog. The cursor, the message and the focus are reset whether or not
            ' the fetch succeeded.
            Case 12
                '-------    実行ボタン処理    -------
                If mblnDoubleAction Then Exit Sub '実行中であれば処理終了

                '検索条件チェック
                If Not fnc検索条件チェック() Then Exit Sub

                Me.Cursor = Cursors.WaitCursor

                CntFP.mcntFPstrMsg = "実行中です。"
                CntFP.cntsubFP_Disp(5)
                Me.Refresh()

                If fnc対象データ取得() Then
                    ' DataTable.Copy makes a separate table, so a later run that clears or
                    ' replaces gdtbMain does not change gdtbMainCopy.
                    gdtbMainCopy = gdtbMain.Copy  ' データコピー
                    Dim frmMT店舗分析 As frmMT2540_店舗分析 = New frmMT2540_店舗分析
                    frmMT店舗分析.ShowDialog()
                    frmMT店舗分析.Dispose()
                    frmMT店舗分析 = Nothing

                    CntFP.cntsubFP_Disp(1)
                    Call subSetFocus_KeyControl()
                End If

                Me.Cursor = Cursors.Default

                CntFP.mcntFPstrMsg = ""
                CntFP.cntsubFP_Disp(5)

                Call subSetFocus_KeyControl()
                mblnDoubleAction = False

            Case 17



                ' F17 shows the settings dialog modally and disposes of it; the panel then returns
                ' to mode 1 and focus is reset.
                Dim frmMT設定 As frmMT2540_設定 = New frmMT2540_設定
                frmMT設定.ShowDialog()
                frmMT設定.Dispose()
                frmMT設定 = Nothing


                CntFP.cntsubFP_Disp(1)
                Call subSetFocus_KeyControl()

        End Select

    End Sub
#End Region

#Region " 画面コントロールイベント "

#Region " 更新項目 "
#Region " HeddaControl_GotFocus 共通処理 "
    ''' <summary>
    ''' Each handled control's Tag is its definition slot, so the guide text shown is that slot's
    ''' Memo1. For example, Tag 3 shows the sales-period guide and Tag 21 the stock-date guide.
    ''' </summary>
    Private Sub HeddaControl_GotFocus(sender As Object, e As EventArgs) Handles txt初回投入日F.GotFocus, txt売上期間F.GotFocus _
                                                                    , txt売上期間T.GotFocus, txt初回投入日T.GotFocus, txt在庫日付F.GotFocus _
                                                                    , btn選択_仕入先.GotFocus, btn選択_アイテム.GotFocus, btn選択_店舗.GotFocus _
                                                                    , txt品番F.GotFocus, txt品番T.GotFocus

        ' The Validated handlers set gblnFlgGuidMsg残す just before they refocus after an error. It
        ' makes this handler skip once, so the error message stays on screen instead of the guide
        ' text.
        If gblnFlgGuidMsg残す Then
            gblnFlgGuidMsg残す = False
            Exit Sub
        End If

        'ガイドメッセージ表示
        CntFP.mcntFPstrMsg = gudt項目Data(CInt(DirectCast(sender, System.Windows.Forms.Control).Tag)).mstrMemo1
        CntFP.cntsubFP_Disp(5)
    End Sub
#End Region
#Region " HeddaControl_GotFocus 共通処理ラジオボタン用 "

    ''' <summary>
    ''' Builds the guide from the caption of radio group 2: 出力単位: (with padding) is trimmed, loses
    ''' its colon, and becomes 出力単位を選択してください。
    ''' </summary>
    Private Sub HeddaControl_GotFocus_3(sender As Object, e As EventArgs)
        If gblnFlgGuidMsg残す Then
            gblnFlgGuidMsg残す = False
            Exit Sub
        End If

        'ガイドメッセージ表示
        CntFP.mcntFPstrMsg = Replace(gudtラジオボックス項目Data(2).mstrGbxNm.Trim, ":", "") & "を選択してください。"

        CntFP.cntsubFP_Disp(5)
    End Sub

#End Region

    ''' <summary>
    ''' Clicking a label opens the calendar for its From box; pressing Home in either box opens the
    ''' calendar for that box.
    ''' </summary>
    Private Sub lbl初回投入日_Click(sender As Object, e As EventArgs) Handles lbl初回投入日.Click
        Call subShowCalendar(txt初回投入日F)
    End Sub

    Private Sub txt初回投入日_KeyDown(sender As Object, e As KeyEventArgs) Handles txt初回投入日T.KeyDown, txt初回投入日F.KeyDown
        If e.KeyCode = Keys.Home Then
            Call subShowCalendar(sender)
        End If
    End Sub

    Private Sub lbl売上期間_Click(sender As Object, e As EventArgs) Handles lbl売上期間.Click
        Call subShowCalendar(txt売上期間F)
    End Sub

    Private Sub txt売上期間_KeyDown(sender As Object, e As KeyEventArgs) Handles txt売上期間T.KeyDown, txt売上期間F.KeyDown
        If e.KeyCode = Keys.Home Then
            Call subShowCalendar(sender)
        End If
    End Sub

    Private Sub lbl在庫日付_Click(sender As Object, e As EventArgs) Handles lbl在庫日付.Click
        Call subShowCalendar(txt在庫日付F)
    End Sub

    Private Sub txt在庫日付_KeyDown(sender As Object, e As KeyEventArgs) Handles txt在庫日付F.KeyDown
        If e.KeyCode = Keys.Home Then
            Call subShowCalendar(sender)
        End If
    End Sub


#Region " 品番 "
    Private Sub txt品番F_KeyDown(sender As Object, e As KeyEventArgs) Handles txt品番F.KeyDown
        If e.KeyCode = Keys.Home Then

            ' Home opens the master lookup. The value 30 or 31 tells subHome_Key_Down which box
            ' receives the chosen code.
            Call subHome_Key_Down(30)

        End If
    End Sub

    Private Sub txt品番T_KeyDown(sender As Object, e As KeyEventArgs) Handles txt品番T.KeyDown
        If e.KeyCode = Keys.Home Then

            Call subHome_Key_Down(31)

        End If
    End Sub

#End Region

#End Region

#Region " 選択ボタン "
#Region " 選択ボタン クリック時 "
    ''' <summary>店舗選択</summary>
    Private Sub btn選択_Click(sender As Object, e As EventArgs) Handles btn選択_店舗.Click, btn選択_仕入先.Click, btn選択_アイテム.Click

        ' The button's Tag, set in subInit_Form, picks the dialog: 1 for store, 7 for supplier and
        ' 6 for item, the same numbers as their definition slots. After a dialog the count label
        ' shows the selection total and focus moves on. If the dialog was cancelled, the label
        ' shows the previous total.
        Select Case CInt(DirectCast(sender, System.Windows.Forms.Control).Tag)
            Case 1                       ' 店舗選択

                Call Sub店舗自由選択()
                Me.lbl選択件数_店舗.Text = gudt検索条件.intTenpo_Sel.ToString + "件"

                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            Case 7                       ' 仕入先選択
                Call Sub仕入先自由選択()
                Me.lbl選択件数_仕入先.Text = gudt検索条件.intSiire_Sel.ToString + "件"

                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            Case 6                       ' アイテム選択
                Call Subアイテム自由選択()
                Me.lbl選択件数_アイテム.Text = gudt検索条件.intBumon_Sel.ToString + "件"

                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
        End Select

    End Sub

    ''' <summary>対象データ取得処理</summary>
    Private Function fnc対象データ取得() As Boolean
        ' Returns True only when both fetches finish and the merged result has at least one row. A
        ' cancelled fetch gives False; an empty result also gives False and shows message 15.
        Dim blnRtn As Boolean = False
        Dim strOrder As String = "TENPO "
        Dim blnUriage As Boolean = False    '売上ﾃﾞｰﾀ取得状況
        Dim blnZaiko As Boolean = False     '在庫ﾃﾞｰﾀ取得状況

        Dim drowWk As DataRow   ' ----- add 2016/04/19
        Dim i, j As Integer

        Dim int店舗 As Integer


        Dim Temp As DataTable

        Dim cols() As DataColumn   ' ----- 2014.04.11 add
        Dim strTableName As String

        Dim dtvSort As DataView
        Dim drowview As DataRowView
        Dim drowview2 As DataRowView
        Dim drowview3 As DataRowView

        ' The data-fetch message is shown on gFrmプリント範囲's panel, not on this form's panel.
        With gFrmプリント範囲
            With gobjCommDB
                '「データ取得中」メッセージを表示
                If .FncGET_MSG(37, 37) = True Then
                    gFrmプリント範囲.CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                gFrmプリント範囲.CntFP.cntsubFP_Disp(5)
            End With

            ' The tables are cleared before the fetches so that no rows from a previous run are
            ' merged in.
            gdtbMain.Clear()
            gdtbDispTenpo.Clear()
            ' -------------------------------------------------
            ' 指定された条件でのデータの読み込み
            ' -------------------------------------------------
            blnUriage = Fnc売上取得()
            ' Each conversion reads gFrm集計明細.gudtOutTable_1 right after its own fetch, so sales
            ' are merged before the stock fetch starts. Both conversions run even if a fetch was
            ' cancelled; the results are checked only afterwards.
            Call subdtbData_To_dtbMain_Syori(1)
            blnZaiko = Fnc在庫取得()
            Call subdtbData_To_dtbMain_Syori(2)

            ' エラーならば処理を終了
            If blnUriage = False Or blnZaiko = False Then
                Return False
            End If

            ' データがなければ終了
            If gdtbMain.Rows.Count > 0 Then
                ' 明細データをソート
                dtvSort = gdtbMain.DefaultView
                ' Rows are sorted by importing them from a sorted DefaultView into an empty clone,
                ' which then replaces gdtbMain. The clone keeps the columns and the primary key.
                Temp = gdtbMain.Clone
                dtvSort.Sort = strOrder

                For Each drowview In dtvSort
                    Temp.ImportRow(drowview.Row)
                Next
                gdtbMain.Clear()
                gdtbMain = Temp

                ' blnRtn is reused here as a first-row flag; it is set to the real result at the
                ' end.
                blnRtn = False
                ' SEQ numbers the stores in sorted order starting from 1. Rows for stores 5, 5, 12
                ' and 30 get SEQ 1, 1, 2 and 3, and j ends at 3, the number of stores.
                j = 1
                i = 0
                Temp = gdtbMain.Clone
                For i = 0 To gdtbMain.Rows.Count - 1
                    drowWk = gdtbMain.Rows(i)
                    If blnRtn = False Then
                        int店舗 = CInt(drowWk("TENPO"))
                        drowWk("SEQ") = j
                        blnRtn = True
                    Else
                        If int店舗.Equals(CInt(drowWk("TENPO"))) Then
                        Else  ' 次のコード回ってきた
                            j = j + 1
                            int店舗 = CInt(drowWk("TENPO"))
                        End If
                        drowWk("SEQ") = j
                    End If

                    ' 次ヘッダーデータを入れる
                    Temp.ImportRow(drowWk)

                Next



                gdtbMain.Clear()
                gdtbMain = Temp


                strOrder = "TENPO"

                dtvSort = gdtbMain.DefaultView
                Temp = gdtbMain.Clone
                dtvSort.Sort = strOrder

                For Each drowview In dtvSort
                    Temp.ImportRow(drowview.Row)
                Next
                gdtbMain.Clear()
                gdtbMain = Temp




                ' Builds one gdtbDispTenpo row per SEQ, holding that SEQ's store code, and then
                ' sorts the table by SEQ.
                Call subdtbMain_To_dtbDispTenpo_Syori()

                Dim dTemp As DataTable

                strOrder = "SEQ"

                dtvSort = gdtbDispTenpo.DefaultView
                dTemp = gdtbDispTenpo.Clone
                dtvSort.Sort = strOrder

                For Each drowview2 In dtvSort
                    dTemp.ImportRow(drowview2.Row)
                Next
                gdtbDispTenpo.Clear()
                gdtbDispTenpo = dTemp

                ' gintDispTenpoCnt is one past the last store. The extra column set numbered j + 1
                ' receives the totals over all stores.
                gintDispTenpoCnt = j + 1
                strTableName = ""

                ' Reset drops the previous run's columns and key, because the number of store
                ' columns changes from run to run.
                gdtbTenpoAnalysis.Dispose()
                gdtbTenpoAnalysis.Reset()
                gdtbTenpoAnalysis.Clear()

                ' PrimaryKey設定
                ReDim cols(1)
                ' There is one analysis row per maker and item number, so the colour and size rows
                ' of the same item at the same store add into the same cells.
                cols(0) = gdtbTenpoAnalysis.Columns.Add("MAKER", GetType(Integer))
                gdtbTenpoAnalysis.Columns("MAKER").DefaultValue = 0

                cols(1) = gdtbTenpoAnalysis.Columns.Add("HINBAN", GetType(String))
                gdtbTenpoAnalysis.Columns("HINBAN").DefaultValue = ""

                gdtbTenpoAnalysis.PrimaryKey = cols

                ' Creates SEQn, TENPOn, URIAGEn and ZAIKOn for n from 1 to j + 1. With three
                ' stores, sets 1 to 3 belong to the stores and set 4 holds the totals.
                For i = 0 To j    ' ----- condition add 2016/04/19
                    ' TENPO
                    strTableName = "SEQ" & (i + 1).ToString
                    gdtbTenpoAnalysis.Columns.Add(strTableName, GetType(Integer))
                    gdtbTenpoAnalysis.Columns(strTableName).DefaultValue = 0

                    ' TENPO
                    strTableName = "TENPO" & (i + 1).ToString
                    gdtbTenpoAnalysis.Columns.Add(strTableName, GetType(Integer))
                    gdtbTenpoAnalysis.Columns(strTableName).DefaultValue = 0

                    ' 売上額
                    strTableName = "URIAGE" & (i + 1).ToString
                    gdtbTenpoAnalysis.Columns.Add(strTableName, GetType(Decimal))
                    gdtbTenpoAnalysis.Columns(strTableName).DefaultValue = 0

                    ' 在庫額
                    strTableName = "ZAIKO" & (i + 1).ToString
                    gdtbTenpoAnalysis.Columns.Add(strTableName, GetType(Decimal))
                    gdtbTenpoAnalysis.Columns(strTableName).DefaultValue = 0

                Next

                ' Case-sensitive like gdtbMain, so item numbers that differ only in letter case
                ' stay in separate rows.
                gdtbTenpoAnalysis.CaseSensitive = True

                ' Rows are sorted by maker and item number before pivoting, and the analysis rows
                ' are added in that order.
                strOrder = "MAKER,HINBAN"


                dtvSort = gdtbMain.DefaultView
                Temp = gdtbMain.Clone
                dtvSort.Sort = strOrder

                For Each drowview3 In dtvSort
                    Temp.ImportRow(drowview3.Row)
                Next
                gdtbMain.Clear()
                gdtbMain = Temp

                Call subdtbMain_To_dtbTenpoAnalysis_Syori()

                blnRtn = True

            Else
                ' No rows after merging: message 15 is shown and the result is False.
                With gobjCommDB
                    If .FncGET_MSG(15, 15) = True Then
                        MsgBox(.mstrMsg_1)
                    End If
                End With
            End If
        End With

        Return blnRtn
    End Function

#End Region
    Private Sub txt売上期間T_Validated(sender As Object, e As EventArgs) Handles txt売上期間T.Validated
        ' Runs when the To box is left. Both dates are compared as eight-digit numbers after the
        ' slashes are removed, so 9999/99/99 becomes 99999999. When From is later than To, message
        ' 16 is shown, kept through the next GotFocus, and focus returns to the To box.
        If CInt(Replace(txt売上期間F.Text, "/", "")) > CInt(Replace(txt売上期間T.Text, "/", "")) Then

            With gobjCommDB
                If .FncGET_MSG(16, 16) = True Then
                    CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                CntFP.cntsubFP_Disp(5)
                gblnFlgGuidMsg残す = True
                txt売上期間T.Focus()
            End With
        Else
            CntFP.mcntFPstrMsg = ""
            CntFP.cntsubFP_Disp(5)
        End If
    End Sub

    Private Sub txt初回投入日T_Validated(sender As Object, e As EventArgs) Handles txt初回投入日T.Validated
        ' The same check as for the sales period, applied to the first-in date range.
        If CInt(Replace(txt初回投入日F.Text, "/", "")) > CInt(Replace(txt初回投入日T.Text, "/", "")) Then

            With gobjCommDB
                If .FncGET_MSG(16, 16) = True Then
                    CntFP.mcntFPstrMsg = .mstrMsg_1
                End If
                CntFP.cntsubFP_Disp(5)
                gblnFlgGuidMsg残す = True
                txt初回投入日T.Focus()
            End With

        Else
            CntFP.mcntFPstrMsg = ""
            CntFP.cntsubFP_Disp(5)

        End If

    End Sub

    Private Sub subHome_Key_Down(ByVal intHome As Integer)
        Dim int_MASTER As Integer
        With ModMT2540_Main.gFrmMs_Get
            ' Clears both input conditions of the shared lookup form. Condition 1 ends with its
            ' flag off and a range of 0 to 999999999, because its later assignments take effect.
            .mblnInCond1_Flag = False
            .mstrInCond1_Name = ""
            .mlngInCond1_From = 0
            .mlngInCond1_To = 0
            .mblnInCond2_Flag = False
            .mstrInCond2_Name = ""
            .mlngInCond2_From = 0
            .mlngInCond2_To = 0
            .mblnInCond1_Flag = False
            .mlngInCond1_From = 0
            .mlngInCond1_To = 999999999

            int_MASTER = 30

            ' Master number 30 is passed together with the company code. The shared form returns
            ' mblnOutFlag and mstrOutCD.
            .mintInMaster = int_MASTER
            .mintInKaisya = gintIni会社
            .ShowDialog()

            ' When a code is picked, it goes to the From box (30) or the To box (31) and focus
            ' moves on. When the lookup is cancelled, only the function panel is redrawn.
            If .mblnOutFlag = True Then
                Select Case intHome


                    Case 30

                        txt品番F.Text = .mstrOutCD

                    Case 31

                        txt品番T.Text = .mstrOutCD

                End Select

                Me.SelectNextControl(Me.ActiveControl, True, True, True, True)
            Else
                CntFP.cntsubFP_Disp(1)
            End If


        End With
    End Sub
#End Region
#End Region

#Region " 画面項目の初期化 "
    Private Sub subInit_HeadPanel()
        With CntHP
            .mcntHP_Init()

            ' Slots 0 to 9 show the title, user name, version, store, terminal and user. Numbers
            ' use the ####0 format, so they have no leading zeros; store 7 shows as 7.
            .mcntHP_NAME(0) = gHeaderTitle
            .mcntHP_NAME(1) = gstrName
            .mcntHP_NAME(2) = gstrVER
            .mcntHP_NAME(3) = "店舗番号:"
            .mcntHP_NAME(4) = Format(gintIni店舗, "####0")
            .mcntHP_NAME(5) = "端末番号:"
            .mcntHP_NAME(6) = Format(gintIni端末, "####0")
            .mcntHP_NAME(7) = "担当者:"
            .mcntHP_NAME(8) = Format(glngIni担当者, "####0")
            .mcntHP_NAME(9) = gFnc担当名称取得(glngIni担当者)

            '画面定義BLOCK毎に印の表示(1=プリンターを表示)

            If Len(mXml画面定義.Xmlプリンター.Trim()) > 0 Then

                ' Slot 11 is filled only when a printer name is configured, and the name is given
                ' untrimmed.
                .mcntHP_NAME(11) = mXml画面定義.Xmlプリンター


            End If
            ' The same header names are handed to the header panel of gFrmプリント範囲.
            gFrmプリント範囲.CntHP.mcntHP_NAME = .mcntHP_NAME

        End With
    End Sub

    '--------------------------------------------------------------------------
    '   機能：Fキーコントロール画面初期処理
    '   引数：
    '   戻値：
    '   備考：
    '--------------------------------------------------------------------------
    Private Sub subInit_FuncPanel(ByRef blnFkeyUse() As Boolean)
        Dim intCnt As Integer

        ' 共通処理 の Ｆキー設定
        With CntFP
            ' Panel slot n is function key n; slot 0 is hidden and is simply set True. Slots 13,
            ' 15 and 17 carry the labels F1, F3 and F5 with a trailing space. Of the labelled
            ' keys, only F1 and F17 start enabled.
            .mcntFP_Init()


            '本番用ファンクション
            '注意!!! 1個ずらしてください。 すなわち　.mcntFPintF_FUNC(0)は非表示の為
            .mcntFPintF_FUNC(0) = True

            .mcntFPintF_FUNC(1) = True  'Fキーの縦割りをTrueとする（通常処理）
            .mcntFPstrL_NAME(1) = "F1"
            .mcntFPstrB_NAME(1) = "終了"
            .mcntFPcolBColor(1) = Color.LightCoral
            .mcntFPcolFColor(1) = Color.Black

            .mcntFPintF_FUNC(3) = False
            .mcntFPstrL_NAME(3) = "F3"
            .mcntFPstrB_NAME(3) = "中止"
            .mcntFPcolBColor(3) = Color.LightPink
            .mcntFPcolFColor(3) = Color.Red

            .mcntFPintF_FUNC(5) = False
            .mcntFPstrL_NAME(5) = "F5"
            .mcntFPstrB_NAME(5) = "表示"
            .mcntFPcolBColor(5) = gcolB表示
            .mcntFPcolFColor(5) = gcolF表示

            .mcntFPintF_FUNC(6) = False
            .mcntFPstrL_NAME(6) = "F6"
            .mcntFPstrB_NAME(6) = "即印字"
            .mcntFPcolBColor(6) = gcolB即印字
            .mcntFPcolFColor(6) = gcolF即印字

            .mcntFPintF_FUNC(7) = False
            .mcntFPstrL_NAME(7) = "F7"
            .mcntFPstrB_NAME(7) = "ＰＤＦ"
            .mcntFPcolBColor(7) = gcolBＰＤＦ
            .mcntFPcolFColor(7) = gcolFＰＤＦ

            .mcntFPintF_FUNC(8) = False
            .mcntFPstrL_NAME(8) = "F8"
            .mcntFPstrB_NAME(8) = "ＣＳＶ"
            .mcntFPcolBColor(8) = gcolBＣＳＶ
            .mcntFPcolFColor(8) = gcolFＣＳＶ


            .mcntFPintF_FUNC(11) = False
            .mcntFPstrL_NAME(11) = "F11"
            .mcntFPstrB_NAME(11) = "検索"
            .mcntFPcolBColor(11) = Color.LightGray
            .mcntFPcolFColor(11) = Color.Black

            .mcntFPintF_FUNC(12) = False
            .mcntFPstrL_NAME(12) = "F12"
            .mcntFPstrB_NAME(12) = "実行"
            .mcntFPcolBColor(12) = Color.White
            .mcntFPcolFColor(12) = Color.Black

            .mcntFPintF_FUNC(13) = False
            .mcntFPstrL_NAME(13) = "F1 "
            .mcntFPstrB_NAME(13) = "担当者"
            .mcntFPcolBColor(13) = Color.LightGray
            .mcntFPcolFColor(13) = Color.Black

            .mcntFPintF_FUNC(15) = False
            .mcntFPstrL_NAME(15) = "F3 "
            .mcntFPstrB_NAME(15) = "印刷ｸﾘｱ"
            .mcntFPcolBColor(15) = Color.LightPink
            .mcntFPcolFColor(15) = Color.Red

            .mcntFPintF_FUNC(17) = True
            .mcntFPstrL_NAME(17) = "F5 "
            .mcntFPstrB_NAME(17) = "設定"
            .mcntFPcolBColor(17) = Color.LightGray
            .mcntFPcolFColor(17) = Color.Black

            For intCnt = 1 To 24

                ' The enabled flags are copied back into the caller's array (mblnFkeyUse from
                ' Load), which subFkey_Function and sub画面初期化 work from later.
                blnFkeyUse(intCnt) = .mcntFPintF_FUNC(intCnt)


            Next

        End With

    End Sub

    Private Sub subInit_Form()

        With Me

            ' 各ボタン無効
            .MaximizeBox = False  ' 拡大ボタン無効
            .MinimizeBox = False  ' 最小ボタン無効
            .ControlBox = False   ' コントロールボックス無効
            .StartPosition = FormStartPosition.CenterScreen
            ' KeyPreview lets the form's KeyDown and KeyUp see the function keys, Shift and Up
            ' before the focused control does.
            .KeyPreview = True

            ' The window title is the program ID followed by the header title with spaces removed,
            ' so subInit_HeadPanel must run first.
            .Text = gstrPGMID & Replace(.CntHP.mcntHP_NAME(0), " ", "")

            .lblPrnTitle.BorderStyle = BorderStyle.None
            .lblPrinter.BorderStyle = BorderStyle.None

        End With

        With Me

            ' Each Tag is a gudt項目Data slot: 3 is the sales period, 20 the first-in date, 16 the
            ' item number and 21 the stock date. The buttons use 1, 7 and 6, which also choose the
            ' dialog in btn選択_Click. Changing a Tag changes the guide text and, for the buttons,
            ' the action.
            .txt売上期間F.Tag = 3
            .txt売上期間T.Tag = 3
            .txt初回投入日F.Tag = 20
            .txt初回投入日T.Tag = 20

            .txt品番F.Tag = 16
            .txt品番T.Tag = 16


            .btn選択_店舗.Tag = 1

            .btn選択_仕入先.Tag = 7

            .btn選択_アイテム.Tag = 6

            .txt在庫日付F.Tag = 21


        End With

    End Sub

#End Region

#Region " 入力チェック処理 "
    '***************************************************************
    '*　機能：検索条件をチェック
    '*　引数：なし
    '*　戻値：正常：True  異常：False
    '***************************************************************
    Private Function fnc検索条件チェック() As Boolean

        ' Copies the screen into gudt検索条件 for the fetches. Nothing is rejected here and the result
        ' is always True; the date order is checked in the Validated handlers.
        gudt検索条件.int売上期間F = fncCheck_CInt(txt売上期間F.Text)
        gudt検索条件.int売上期間T = fncCheck_CInt(txt売上期間T.Text)
        gudt検索条件.int初回投入日F = fncCheck_CInt(txt初回投入日F.Text)
        gudt検索条件.int初回投入日T = fncCheck_CInt(txt初回投入日T.Text)

        gudt検索条件.int在庫日付F = fncCheck_CInt(txt在庫日付F.Text)


        ' The values are trimmed, so the initial single-space lower bound becomes an empty string.
        gudt検索条件.str品番F = txt品番F.Text.Trim
        gudt検索条件.str品番T = txt品番T.Text.Trim


        Return True
    End Function
#End Region

    Private Sub subMainDataTable_Set()    ' ----- 2014.04.11 add
        Dim cols(4) As DataColumn

        ' Reset removes any earlier columns and constraints before the schema is rebuilt.
        gdtbMain.Reset()
        gdtbMain.Clear()

        '「TENPO」「MAKER」「HINBAN」「COLOR」「SIZE」にPrimaryKeyを設定
        cols(0) = gdtbMain.Columns.Add("TENPO", GetType(Integer))
        cols(1) = gdtbMain.Columns.Add("MAKER", GetType(Integer))
        cols(2) = gdtbMain.Columns.Add("HINBAN", GetType(String))
        cols(3) = gdtbMain.Columns.Add("COLOR", GetType(String))
        cols(4) = gdtbMain.Columns.Add("SIZE", GetType(String))

        gdtbMain.Columns("TENPO").DefaultValue = 0
        gdtbMain.Columns("MAKER").DefaultValue = 0
        gdtbMain.Columns("HINBAN").DefaultValue = ""
        gdtbMain.Columns("COLOR").DefaultValue = ""
        gdtbMain.Columns("SIZE").DefaultValue = ""

        ' The primary key TENPO, MAKER, HINBAN, COLOR, SIZE lets Rows.Find merge a sales row and a
        ' stock row for the same store and item variant into one row.
        gdtbMain.PrimaryKey = cols

        ' PrimaryKey以外にも列を作成
        ' ----- 売上額
        gdtbMain.Columns.Add("URIAGE", GetType(Decimal))
        gdtbMain.Columns("URIAGE").DefaultValue = 0

        ' ----- 在庫額
        gdtbMain.Columns.Add("ZAIKO", GetType(Decimal))
        gdtbMain.Columns("ZAIKO").DefaultValue = 0

        ' ----- Sequence
        gdtbMain.Columns.Add("SEQ", GetType(Integer))
        gdtbMain.Columns("SEQ").DefaultValue = 0

        ' The key is case-sensitive, so item numbers or colour names that differ only in case stay
        ' separate.
        gdtbMain.CaseSensitive = True

    End Sub

    Private Sub subDispTenpoDataTable_Set()    ' ----- 2014.04.11 add
        Dim cols(0) As DataColumn

        gdtbDispTenpo.Reset()
        gdtbDispTenpo.Clear()

        ' Keyed on SEQ, so each store number appears only once.
        cols(0) = gdtbDispTenpo.Columns.Add("SEQ", GetType(Integer))
        gdtbDispTenpo.Columns("SEQ").DefaultValue = 0
        gdtbDispTenpo.PrimaryKey = cols

        gdtbDispTenpo.Columns.Add("TENPO", GetType(Integer))
        gdtbDispTenpo.Columns("TENPO").DefaultValue = 0

    End Sub

    Private Sub subdtbData_To_dtbMain_Syori(intType As Integer)
        Dim intCnt As Integer = 0

        With gFrm集計明細

            ' Both types read gudtOutTable_1; the type only decides which quantity column receives
            ' the values. Any other type does nothing.
            Select Case intType
                Case 1      ' 売上
                    For intCnt = 0 To .gudtOutTable_1.Rows.Count - 1

                        subRowData_Syori(1, .gudtOutTable_1.Rows(intCnt))

                    Next

                Case 2      ' 在庫
                    For intCnt = 0 To .gudtOutTable_1.Rows.Count - 1

                        subRowData_Syori(2, .gudtOutTable_1.Rows(intCnt))

                    Next

                Case Else
            End Select

        End With

    End Sub

    ''' <summary>データ取得時の行処理</summary>
    Private Sub subRowData_Syori(intType As Integer, dROW As DataRow)
        Dim vobjKeys(4) As Object
        Dim drowFind As DataRow

        ' Builds the merge key in gItemData from the fetched row, with text trimmed. Colour and
        ' size are read either as codes or as names, depending on gblnColorNameType and
        ' gblnSizeNameType; the same switches add entries 32 and 33 to the grouping in
        ' sub集計明細_共通項目作成.
        gItemData.intTenpo = CInt(dROW("GTENPO"))
        gItemData.intMaker = CInt(dROW("GMAKER"))
        gItemData.strHinban = CStr(dROW("GHINBAN")).Trim

        If gblnColorNameType = True Then
            gItemData.strColor = CStr(dROW("GCOLORNM")).Trim
        Else
            gItemData.strColor = CStr(dROW("GCOLOR")).Trim
        End If

        If gblnSizeNameType = True Then
            gItemData.strSize = CStr(dROW("GSIZENM")).Trim
        Else
            gItemData.strSize = CStr(dROW("GSIZE")).Trim
        End If


        vobjKeys(0) = gItemData.intTenpo
        vobjKeys(1) = gItemData.intMaker
        vobjKeys(2) = gItemData.strHinban
        vobjKeys(3) = gItemData.strColor
        vobjKeys(4) = gItemData.strSize

        ' If a row is found, this row's quantity is added to it; if not, a new row is created. The
        ' key order here must match the primary key order set in subMainDataTable_Set.
        drowFind = gdtbMain.Rows.Find(vobjKeys)

        If drowFind Is Nothing Then
            Call subMain_Insert(intType, dROW)
        Else
            Call subMain_Update(intType, drowFind, dROW)
        End If

    End Sub


    ''' <summary>メインデータテーブルに新規データを登録する</summary>
    ''' <param name="intType"></param>
    ''' <param name="drow"></param>
    ''' <remarks></remarks>
    Private Sub subMain_Insert(intType As Integer, drow As DataRow)
        Dim drowAdd As DataRow

        ' 新規に登録
        drowAdd = gdtbMain.NewRow
        ' The key columns come from gItemData, which subRowData_Syori filled just before. The
        ' quantity is added to the zero default before the row joins the table.
        drowAdd("TENPO") = gItemData.intTenpo
        drowAdd("MAKER") = gItemData.intMaker
        drowAdd("HINBAN") = gItemData.strHinban
        drowAdd("COLOR") = gItemData.strColor
        drowAdd("SIZE") = gItemData.strSize
        ' 売上データか在庫データで処理分ける
        subMain_Update(intType, drowAdd, drow)
        gdtbMain.Rows.Add(drowAdd)

    End Sub

    ''' <summary>メインデータテーブルを更新する</summary>
    ''' <param name="intType"></param>
    ''' <param name="rowFind"></param>
    ''' <param name="dRow"></param>
    ''' <remarks></remarks>
    Private Sub subMain_Update(intType As Integer, rowFind As DataRow, dRow As DataRow)

        Select Case intType
            Case 1  ' 売上データ
                ' Sales add URIALL_KOSU into URIAGE, and stock adds TOT1_KOSU into ZAIKO. A
                ' variant fetched by both ends with both values; a variant fetched by only one
                ' keeps 0 in the other column. Example: sales of 3 and 2 for the same key give
                ' URIAGE 5.
                rowFind("URIAGE") = CDec(rowFind("URIAGE")) + CDec(dRow("URIALL_KOSU"))
            Case 2  ' 在庫データ
                rowFind("ZAIKO") = CDec(rowFind("ZAIKO")) + CDec(dRow("TOT1_KOSU"))
        End Select

    End Sub

    ''' <summary>メインデータテーブルから店舗情報を抽出する</summary>
    Private Sub subdtbMain_To_dtbDispTenpo_Syori()
        Dim intCnt As Integer = 0

        For intCnt = 0 To gdtbMain.Rows.Count - 1

            subRowDispTenpo_Syori(gdtbMain.Rows(intCnt))

        Next

    End Sub

    ''' <summary>メインデータテーブルの行処理</summary>
    Private Sub subRowDispTenpo_Syori(dROW As DataRow)
        Dim vobjKeys(0) As Object
        Dim drowFind As DataRow

        ' A store is added the first time its SEQ is seen. All rows of one store share the same
        ' SEQ, so that store's later rows are ignored.
        gItemData.intTenpo = CInt(dROW("TENPO"))
        gItemData.intSeq = CInt(dROW("SEQ"))

        vobjKeys(0) = gItemData.intSeq

        drowFind = gdtbDispTenpo.Rows.Find(vobjKeys)

        If drowFind Is Nothing Then
            Call subDispTenpo_Insert(dROW)
        Else
        End If

    End Sub

    ''' <summary>店舗情報テーブルに新規データを登録する</summary>
    ''' <param name="drow"></param>
    ''' <remarks></remarks>
    Private Sub subDispTenpo_Insert(drow As DataRow)
        Dim drowAdd As DataRow

        ' 新規に登録
        drowAdd = gdtbDispTenpo.NewRow

        drowAdd("TENPO") = gItemData.intTenpo
        drowAdd("SEQ") = gItemData.intSeq

        gdtbDispTenpo.Rows.Add(drowAdd)

    End Sub

    Private Sub subdtbMain_To_dtbTenpoAnalysis_Syori()
        Dim intCnt As Integer = 0

        ' TENPOANALYSIS作成
        For intCnt = 0 To gdtbMain.Rows.Count - 1

            subRowTenpoAnalsis_Syori(gdtbMain.Rows(intCnt))

        Next

    End Sub

    Private Sub subRowTenpoAnalsis_Syori(dROW As DataRow)
        Dim vobjKeys(1) As Object
        Dim drowFind As DataRow

        ' gItemData carries the maker, item, SEQ and store into the insert and update helpers,
        ' which read these values from it instead of taking parameters.
        gItemData.intMaker = CInt(dROW("MAKER"))
        gItemData.strHinban = CStr(dROW("HINBAN")).Trim
        gItemData.intSeq = CInt(dROW("SEQ"))
        gItemData.intTenpo = CInt(dROW("TENPO"))



        vobjKeys(0) = gItemData.intMaker
        vobjKeys(1) = gItemData.strHinban

        ' The first pass adds the row's quantities into the column set of its own store, chosen by
        ' the row's SEQ.
        drowFind = gdtbTenpoAnalysis.Rows.Find(vobjKeys)

        If drowFind Is Nothing Then
            Call subTenpoAnalysis_Insert(dROW)
        Else
            Call subTenpoAnalysis_Update(drowFind, dROW)
        End If


        ' カラー・サイズごとの合計追加用処理
        gItemData.intSeq = gintDispTenpoCnt
        ' The second pass uses store 99999 to mark the totals and sets SEQ to gintDispTenpoCnt, so
        ' the same quantities are also added into the last column set. This lookup always finds
        ' the row that the first pass found or added.
        gItemData.intTenpo = 99999
        vobjKeys(0) = gItemData.intMaker
        vobjKeys(1) = gItemData.strHinban

        drowFind = gdtbTenpoAnalysis.Rows.Find(vobjKeys)

        If drowFind Is Nothing Then
            Call subTenpoAnalysis_Insert(dROW)
        Else
            Call subTenpoAnalysis_Update(drowFind, dROW)
        End If

    End Sub

    Private Sub subTenpoAnalysis_Insert(drow As DataRow)
        Dim drowAdd As DataRow

        ' 新規に登録
        drowAdd = gdtbTenpoAnalysis.NewRow
        ' The new row is keyed by maker and item. Store columns not yet touched keep their 0
        ' defaults, and the update then adds the first quantities.
        drowAdd("MAKER") = gItemData.intMaker
        drowAdd("HINBAN") = gItemData.strHinban

        Call subTenpoAnalysis_Update(drowAdd, drow)
        gdtbTenpoAnalysis.Rows.Add(drowAdd)

    End Sub

    Private Sub subTenpoAnalysis_Update(rowFind As DataRow, dRow As DataRow)

        ' In the totals pass, the TENPO and SEQ cells of the totals set both hold the set number
        ' (4 when there are three stores), not a store code.
        If gItemData.intTenpo = 99999 Then
            mstrTenpo = "TENPO" & gItemData.intSeq.ToString
            mstrSeq = "SEQ" & gItemData.intSeq.ToString
            mstrUriage = "URIAGE" & gItemData.intSeq.ToString
            mstrZaiko = "ZAIKO" & gItemData.intSeq.ToString
            rowFind(mstrTenpo) = gItemData.intSeq    ' 99999
            rowFind(mstrSeq) = gItemData.intSeq  ' TABLEには99999で登録済み  連番を入れる事はできない
            rowFind(mstrUriage) = CDec(rowFind(mstrUriage)) + CDec(dRow("URIAGE"))
            rowFind(mstrZaiko) = CDec(rowFind(mstrZaiko)) + CDec(dRow("ZAIKO"))

        Else
            ' In the store pass, the set is chosen by the row's SEQ, and TENPOn and SEQn record
            ' the store code and its number. The quantities add to whatever earlier colour and
            ' size rows of the same item left there.
            mstrTenpo = "TENPO" & CInt(dRow("SEQ")).ToString
            mstrSeq = "SEQ" & CInt(dRow("SEQ")).ToString
            mstrUriage = "URIAGE" & CInt(dRow("SEQ")).ToString
            mstrZaiko = "ZAIKO" & CInt(dRow("SEQ")).ToString
            rowFind(mstrTenpo) = CInt(dRow("TENPO"))
            rowFind(mstrSeq) = CInt(dRow("SEQ"))
            rowFind(mstrUriage) = CDec(rowFind(mstrUriage)) + CDec(dRow("URIAGE"))
            rowFind(mstrZaiko) = CDec(rowFind(mstrZaiko)) + CDec(dRow("ZAIKO"))

        End If


    End Sub
    Public Sub Sub店舗自由選択()

        Dim i As Integer
        Dim strTENPOTo As String
        Dim strTENPONMTo As String

        With gFrm店舗選択
            ' The dialog receives the shared DB object, the slot 1 flag, the slot 1 label without
            ' its asterisk or colon, and the slot 1 range (0 to 99999 in the default file).
            .gobjcommDB = gobjCommDB

            '店舗印字選択
            .mint店舗選択 = gudt項目Data(1).mintFlag
            .mstr名称 = Replace(Replace(gudt項目Data(1).mstrName, "*", ""), ":", "")
            .mintTenpo_S = CInt(gudt項目Data(1).mlngInitFrom)
            .mintTenpo_E = CInt(gudt項目Data(1).mlngInitTo)

            ' intTenpo_Max from the previous confirmed selection is passed back in. The code lists
            ' and the count are rebuilt only when the dialog is confirmed.
            .mintTenpo_Max = gudt検索条件.intTenpo_Max
            .gobjcommDB.mbln起動終了No_Log = True
            .ShowDialog()

            ' Only a confirmed dialog replaces the selection; a cancelled one keeps the previous
            ' list, names, count and maximum.
            If .mblnOutFlag = True Then

                '店舗初期化
                strTENPOTo = ""
                strTENPONMTo = ""
                gudt検索条件.intTenpo_Sel = 0

                ' Scans the dialog's full list and joins the selected entries. Selecting codes 3
                ' and 15 gives strTENPO_CD 3,15, the matching names and intTenpo_Sel 2. Selecting
                ' nothing leaves an empty list, which sub店舗_範囲_To_集計 treats as all stores.
                For i = 0 To .mintTenpo_Max - 1

                    If .mudtTENPO_SET(i).blnTSEL = True Then

                        If strTENPOTo <> "" Then
                            strTENPOTo = strTENPOTo & ","
                            strTENPONMTo = strTENPONMTo & ","

                        End If

                        strTENPOTo = strTENPOTo & Format(.mudtTENPO_SET(i).intCd, "####0")
                        strTENPONMTo = strTENPONMTo & .mudtTENPO_SET(i).strTNM.Trim
                        gudt検索条件.intTenpo_Sel = gudt検索条件.intTenpo_Sel + 1
                    End If

                Next

                gudt検索条件.strTENPO_CD = strTENPOTo
                gudt検索条件.strTENPO_NM = strTENPONMTo
                gudt検索条件.intTenpo_Max = .mintTenpo_Max

            End If
        End With
    End Sub
    Private Sub sub集計明細_共通項目作成()


        With gFrm集計明細

            ' Called at the start of each fetch, so the sales fetch and the stock fetch each start
            ' from reset parameters with the same grouping and filters.
            .subPara_new()       ' 初期化
            ' ----- 基本画面
            .gintDataTableNo = 1
            .gintBaraType = 1
            .gblnFrmDisp = True
            .gintTanaDate = 0
            ' The grouping order is store, item, item number, colour, size and product code. When
            ' name display is on, entries 32 and 33 also take groups 3 and 4.
            .gPara基本(3).intGroup = 0  ' 店舗
            .gPara基本(8).intGroup = 1 'item
            .gPara基本(26).intGroup = 2  '品番
            .gPara基本(27).intGroup = 3  'カラー
            .gPara基本(28).intGroup = 4  'サイズ
            .gPara基本(10).intGroup = 5  'コード

            If gblnColorNameType Then
                .gPara基本(32).intGroup = 3   '   カラー ----- change 20200804
            End If
            If gblnSizeNameType Then
                .gPara基本(33).intGroup = 4   '   サイズ ----- change 20200804
            End If

            ' ----- 集計ヒントメニュー
            .gParaヒント(4).strHinto = " /*+ INDEX(urtzm urtzm_idx_3) */ "  ' 売上   ----- change 2014.04.11
            .gParaヒント(6).strHinto = " /*+ INDEX(sitzm sitzm_idx_3) */ "    ' 仕入
            .gParaヒント(8).strHinto = " /*+ INDEX(idotz idotz_idx_3) */ "

            '*******************************************************************
            '店舗の範囲指定を集計処理に適用する　開始
            '*******************************************************************
            Call sub店舗_範囲_To_集計()
            '*******************************************************************
            '店舗の範囲指定を集計処理に適用する　終了
            '*******************************************************************
            Call sub部門_範囲_To_集計()
            '*******************************************************************
            '仕入先の範囲指定を集計処理に適用する　開始
            '*******************************************************************
            Call sub仕入先_範囲_To_集計()

            '*******************************************************************
            '品番        品番範囲を適用する　開始
            '*******************************************************************
            .gPara基本(26).blnWhereFlag = True
            ' The item-number range comes from the trimmed screen values; the filter is switched
            ' on even for the default full range.
            .gstrHINBANFrom = gudt検索条件.str品番F
            .gstrHINBANTo = gudt検索条件.str品番T
            '*******************************************************************
            '品番        品番範囲を適用する　終了
            '*******************************************************************

            '商品コード
            .gPara基本(10).blnWhereFlag = True   '商品範囲フラグ(true=選択する  false=選択しない）
            ' The product code filter runs from 1 to the 13-digit maximum, matching the 13-byte
            ' width of the product row.
            .gPara基本(10).lngFrom = 1  '商品範囲from
            .gPara基本(10).lngTo = 9999999999999  '商品範囲to


        End With

    End Sub

    ''' <summary>店舗範囲、条件を集計処理に適用する</summary>
    Private Sub sub店舗_範囲_To_集計()    ' ----- add 2014.02.20
        Dim i As Integer
        Dim strTenpo_Split() As String
        Dim iArray As Integer = -1

        ' --- 初期化
        With gFrm集計明細
            .gPara基本(3).blnWhereFlag = True
            ' ReDim to -1 leaves an empty array, and the count is 0 before the list is refilled.
            ReDim .mudtTENPO_SET(iArray)
            .mintTENPO_Free_MAX = 0
            .mblnTenpoFree = True

            strTenpo_Split = gudt検索条件.strTENPO_CD.Split(",")

            ' An empty list splits into one empty string, in which case every store code of the
            ' company is used. If that lookup fails, it returns no codes, the loop below does not
            ' run and the count stays 0.
            If strTenpo_Split(0) = "" Then  ' 店舗が選択されていない場合は全店選択
                strTenpo_Split = fncAll店舗Get()
            End If

            ' --- 店舗指定範囲ループ ----- condition add 2014.10.25
            For i = 0 To strTenpo_Split.Length - 1
                ' iArray runs alongside i, so code k goes to element k and the count ends at the
                ' number of codes. For example, 3,15 gives two elements and mintTENPO_Free_MAX 2.
                iArray = iArray + 1
                .mintTENPO_Free_MAX = iArray + 1
                ReDim Preserve .mudtTENPO_SET(iArray)
                .mudtTENPO_SET(iArray) = CInt(strTenpo_Split(iArray))
            Next

        End With

    End Sub

    ''' <summary>部門範囲、条件を集計処理に適用する</summary>
    Private Sub sub部門_範囲_To_集計()    ' ----- add 2014.02.20
        Dim i As Integer
        Dim strBumon_Split() As String
        Dim iArray As Integer = -1

        With gFrm集計明細

            .gPara基本(6).blnWhereFlag = True
            ReDim .mudtBUMON_SET(iArray)
            .mintBUMON_Free_MAX = 0
            .mblnBumonFree = True

            ' Same steps as the store list: an empty item selection splits into one empty string
            ' and is replaced by every BUMON code of the company.
            strBumon_Split = gudt検索条件.strBUMON_CD.Split(",")

            If strBumon_Split(0) = "" Then  ' 部門が選択されていない場合は全部門選択
                strBumon_Split = fncAll部門Get()
            End If

            ' --- 部門指定範囲ループ ----- condition add 2014.10.25
            For i = 0 To strBumon_Split.Length - 1
                iArray = iArray + 1
                .mintBUMON_Free_MAX = iArray + 1
                ReDim Preserve .mudtBUMON_SET(iArray)
                .mudtBUMON_SET(iArray) = CInt(strBumon_Split(iArray))
            Next

        End With

    End Sub

    ''' <summary>仕入先範囲、条件を集計処理に適用する</summary>
    Private Sub sub仕入先_範囲_To_集計() ' ----- add 2014.02.20
        Dim i As Integer
        Dim strSiire_Split() As String
        Dim iArray As Integer = -1

        With gFrm集計明細

            .gPara基本(7).blnWhereFlag = True
            ReDim .mudtSIIRE_SET(iArray)
            .mintSIIRE_Free_MAX = 0
            .mblnSiireFree = True

            ' Same again for suppliers, with every SIIRE code of the company used when none are
            ' selected.
            strSiire_Split = gudt検索条件.strSIIRE_CD.Split(",")

            If strSiire_Split(0) = "" Then  ' 仕入先が選択されていない場合は全仕入先選択
                strSiire_Split = fncAll仕入先Get()
            End If

            ' --- 仕入先指定範囲ループ ----- condition add 2014.10.25
            For i = 0 To strSiire_Split.Length - 1
                iArray = iArray + 1
                .mintSIIRE_Free_MAX = iArray + 1
                ReDim Preserve .mudtSIIRE_SET(iArray)
                .mudtSIIRE_SET(iArray) = CInt(strSiire_Split(iArray))
            Next

        End With

    End Sub

    ''' <summary>
    ''' Returns every store code of the configured company as strings in ascending order, with NVL
    ''' turning a null code into 0. The company is bound as :KAISYA. The reader is closed after use,
    ''' and on any error an empty array is returned after the message is shown.
    ''' </summary>
    Private Function fncAll店舗Get() As String()
        Dim strSQL As String = ""
        Dim dtTable As DataTable = New DataTable
        Dim OraDB_cmd As New OracleClient.OracleCommand
        Dim dr As OracleClient.OracleDataReader = Nothing
        Dim i As Integer = 0
        Dim strArray() As String = {}

        ' --- SQL編集
        strSQL = strSQL & " SELECT NVL(CD ,0) AS CD "
        strSQL = strSQL & "   FROM TENPO "
        strSQL = strSQL & "  WHERE KAISYA  = :KAISYA "
        strSQL = strSQL & "  ORDER BY 1 "

        Try
            dtTable.Clear()

            With OraDB_cmd
                .CommandText = strSQL
                .Connection = mcnnMate
                .Parameters.AddWithValue("KAISYA", gintIni会社)
            End With

            dr = OraDB_cmd.ExecuteReader  ' SQL実行

            dtTable.Clear()
            dtTable.Load(dr, LoadOption.OverwriteChanges)
            For Each drow As DataRow In dtTable.Rows
                ' The array grows by one element per row with ReDim Preserve, so zero rows leave
                ' it empty.
                ReDim Preserve strArray(i)
                strArray(i) = drow("CD")
                i = i + 1
            Next

        Catch ex As Exception
            ' A list cut short by an error must not stand for all of them: none are returned,
            ' and the error is shown (message 20 where the database can still give it).
            strArray = {}
            With gobjCommDB
                .FncGET_MSG(20, 20)
                MsgBox(.mstrMsg_1 & vbCrLf & ex.Message)
            End With
        End Try

        If Not dr Is Nothing AndAlso dr.IsClosed = False Then
            dr.Close()
        End If

        Return strArray

    End Function

    ''' <summary>
    ''' Same as the store lookup, run against BUMON.
    ''' </summary>
    Private Function fncAll部門Get() As String()
        Dim strSQL As String = ""
        Dim dtTable As DataTable = New DataTable
        Dim OraDB_cmd As New OracleClient.OracleCommand
        Dim dr As OracleClient.OracleDataReader = Nothing
        Dim i As Integer = 0
        Dim strArray() As String = {}

        ' --- SQL編集
        strSQL = strSQL & " SELECT NVL(CD ,0) AS CD "
        strSQL = strSQL & "   FROM BUMON "
        strSQL = strSQL & "  WHERE KAISYA  = :KAISYA "
        strSQL = strSQL & "  ORDER BY 1 "

        Try
            dtTable.Clear()

            With OraDB_cmd
                .CommandText = strSQL
                .Connection = mcnnMate
                .Parameters.AddWithValue("KAISYA", gintIni会社)
            End With

            dr = OraDB_cmd.ExecuteReader  ' SQL実行

            dtTable.Clear()
            dtTable.Load(dr, LoadOption.OverwriteChanges)
            For Each drow As DataRow In dtTable.Rows
                ReDim Preserve strArray(i)
                strArray(i) = drow("CD")
                i = i + 1
            Next

        Catch ex As Exception
            ' A list cut short by an error must not stand for all of them: none are returned,
            ' and the error is shown (message 20 where the database can still give it).
            strArray = {}
            With gobjCommDB
                .FncGET_MSG(20, 20)
                MsgBox(.mstrMsg_1 & vbCrLf & ex.Message)
            End With
        End Try

        If Not dr Is Nothing AndAlso dr.IsClosed = False Then
            dr.Close()
        End If

        Return strArray

    End Function

    ''' <summary>
    ''' Same as the store lookup, run against SIIRE.
    ''' </summary>
    Private Function fncAll仕入先Get() As String()
        Dim strSQL As String = ""
        Dim dtTable As DataTable = New DataTable
        Dim OraDB_cmd As New OracleClient.OracleCommand
        Dim dr As OracleClient.OracleDataReader = Nothing
        Dim i As Integer = 0
        Dim strArray() As String = {}

        ' --- SQL編集
        strSQL = strSQL & " SELECT NVL(CD ,0) AS CD "
        strSQL = strSQL & "   FROM SIIRE "
        strSQL = strSQL & "  WHERE KAISYA  = :KAISYA "
        strSQL = strSQL & "  ORDER BY 1 "

        Try
            dtTable.Clear()

            With OraDB_cmd
                .CommandText = strSQL
                .Connection = mcnnMate
                .Parameters.AddWithValue("KAISYA", gintIni会社)
            End With

            dr = OraDB_cmd.ExecuteReader  ' SQL実行

            dtTable.Clear()
            dtTable.Load(dr, LoadOption.OverwriteChanges)
            For Each drow As DataRow In dtTable.Rows
                ReDim Preserve strArray(i)
                strArray(i) = drow("CD")
                i = i + 1
            Next

        Catch ex As Exception
            ' A list cut short by an error must not stand for all of them: none are returned,
            ' and the error is shown (message 20 where the database can still give it).
            strArray = {}
            With gobjCommDB
                .FncGET_MSG(20, 20)
                MsgBox(.mstrMsg_1 & vbCrLf & ex.Message)
            End With
        End Try

        If Not dr Is Nothing AndAlso dr.IsClosed = False Then
            dr.Close()
        End If

        Return strArray

    End Function
    Public Sub Subアイテム自由選択()

        Dim i As Integer
        Dim strBumonTo As String
        Dim strBumonNMTo As String

        With gFrm部門選択
            ' Same flow as the store selection, using slot 6 and gFrm部門選択; the selected flag is
            ' blnBSEL and codes are formatted with ###0.
            .gobjcommDB = gobjCommDB

            '部門印字選択
            .mint部門選択 = gudt項目Data(6).mintFlag
            .mstr名称 = Replace(Replace(gudt項目Data(6).mstrName, "*", ""), ":", "")
            .mintBumon_S = CInt(gudt項目Data(6).mlngInitFrom)
            .mintBumon_E = CInt(gudt項目Data(6).mlngInitTo)

            .mintBumon_Max = gudt検索条件.intBumon_Max
            .gobjcommDB.mbln起動終了No_Log = True
            .ShowDialog()

            If .mblnOutFlag = True Then

                '部門初期化
                strBumonTo = ""
                strBumonNMTo = ""
                gudt検索条件.intBumon_Sel = 0

                For i = 0 To .mintBumon_Max - 1

                    If .mudtBUMON_SET(i).blnBSEL = True Then

                        If strBumonTo <> "" Then
                            strBumonTo = strBumonTo & ","
                            strBumonNMTo = strBumonNMTo & ","

                        End If

                        strBumonTo = strBumonTo & Format(.mudtBUMON_SET(i).intCd, "###0")
                        strBumonNMTo = strBumonNMTo & .mudtBUMON_SET(i).strBNM.Trim
                        gudt検索条件.intBumon_Sel = gudt検索条件.intBumon_Sel + 1

                    End If

                Next

                gudt検索条件.strBUMON_CD = strBumonTo
                gudt検索条件.strBUMON_NM = strBumonNMTo
                gudt検索条件.intBumon_Max = .mintBumon_Max

            End If
        End With
    End Sub

    Public Sub Sub仕入先自由選択()

        Dim i As Integer
        Dim strSiireTo As String
        Dim strSiireNMTo As String

        With gFrm仕入先選択
            ' Same flow using slot 7 and gFrm仕入先選択; the selected flag is blnSEL and codes are
            ' formatted with #####0.
            .gobjcommDB = gobjCommDB

            '仕入先印字選択
            .mint仕入先選択 = gudt項目Data(7).mintFlag
            .mstr名称 = Replace(Replace(gudt項目Data(7).mstrName, "*", ""), ":", "")
            .mintSiire_S = CInt(gudt項目Data(7).mlngInitFrom)
            .mintSiire_E = CInt(gudt項目Data(7).mlngInitTo)

            .mintSiire_Max = gudt検索条件.intSiire_Max
            .gobjcommDB.mbln起動終了No_Log = True
            .ShowDialog()

            If .mblnOutFlag = True Then

                '仕入先初期化
                strSiireTo = ""
                strSiireNMTo = ""
                gudt検索条件.intSiire_Sel = 0

                For i = 0 To .mintSiire_Max - 1

                    If .mudtSiire_SET(i).blnSEL = True Then

                        If strSiireTo <> "" Then
                            strSiireTo = strSiireTo & ","
                            strSiireNMTo = strSiireNMTo & ","

                        End If

                        strSiireTo = strSiireTo & Format(.mudtSiire_SET(i).intCd, "#####0")
                        strSiireNMTo = strSiireNMTo & .mudtSiire_SET(i).strNM.Trim
                        gudt検索条件.intSiire_Sel = gudt検索条件.intSiire_Sel + 1

                    End If

                Next

                gudt検索条件.strSIIRE_CD = strSiireTo
                gudt検索条件.strSIIRE_NM = strSiireNMTo
                gudt検索条件.intSiire_Max = .mintSiire_Max

            End If
        End With

    End Sub

    Public Function Fnc在庫取得() As Boolean
        Dim blnRtn As Boolean = False

        ' 在庫スナップの取得
        sub集計明細_共通項目作成()
        With gFrm集計明細

            ' Stock snapshot: the date filter is off, but the stock date is still passed as both
            ' From and To. The first-in date range is applied in the same way as in the sales
            ' fetch.
            .gPara基本(1).blnWhereFlag = False  '日付の絞り込むフラグ
            .gPara基本(1).lngFrom = gudt検索条件.int在庫日付F
            .gPara基本(1).lngTo = gudt検索条件.int在庫日付F

            '商品範囲
            .gPara基本(35).blnWhereFlag = True  '商品範囲フラグ(true=選択する  false=選択しない）

            .gPara基本(35).lngFrom = gudt検索条件.int初回投入日F  '初回投入日範囲from
            .gPara基本(35).lngTo = gudt検索条件.int初回投入日T  '初回投入日範囲to
            ' 取得項目の設定

            .gPara取得(41).blnGetFlag = True
            '日付
            .gPara取得(1).blnGetFlag = True
            ' Requests the date, store, item, item number and product code with intTotal41 set to
            ' 1, and colour and size with intTotal41 set to -1, plus entry 41 and detail 1.
            .gPara取得(1).intTotal41 = 1

            '店舗取得
            .gPara取得(7).blnGetFlag = True
            .gPara取得(7).intTotal41 = 1

            'item取得
            .gPara取得(8).blnGetFlag = True
            .gPara取得(8).intTotal41 = 1

            '品番
            .gPara取得(9).blnGetFlag = True
            .gPara取得(9).intTotal41 = 1

            '商品番号
            .gPara取得(10).blnGetFlag = True
            .gPara取得(10).intTotal41 = 1

            '色
            .gPara取得(11).blnGetFlag = True
            .gPara取得(11).intTotal41 = -1

            'サイズ
            .gPara取得(12).blnGetFlag = True
            .gPara取得(12).intTotal41 = -1

            '    '###データ項目の設定
            'DATA
            .gPara明細(1).blnGetFlag = True

            .ShowDialog()
            ' True unless the aggregation dialog reports a cancel. The caller reads the rows
            ' themselves from gudtOutTable_1.
            If .gblnCancel = False Then
                blnRtn = True

            End If

        End With

        Return blnRtn

    End Function

    Public Function Fnc売上取得() As Boolean
        Dim blnRtn As Boolean = False

        ' 売上実績の取得
        sub集計明細_共通項目作成()
        With gFrm集計明細
            ' Sales: the date filter is on with the sales period, the first-in date range is
            ' applied as in the stock fetch, and sales total field 51 is requested.
            .gPara基本(1).blnWhereFlag = True  '日付の絞り込むフラグ

            .gPara基本(1).lngFrom = gudt検索条件.int売上期間F  '日付範囲from
            .gPara基本(1).lngTo = gudt検索条件.int売上期間T  '日付範囲to

            '商品範囲
            .gPara基本(35).blnWhereFlag = True  '商品範囲フラグ(true=選択する  false=選択しない）
            .gPara基本(35).lngFrom = gudt検索条件.int初回投入日F  '初回投入日範囲from
            .gPara基本(35).lngTo = gudt検索条件.int初回投入日T  '初回投入日範囲to
            ' 取得項目の設定

            '売上額合計
            .gPara取得(51).blnGetFlag = True

            '###データ項目の設定
            'DATA
            .gPara明細(1).blnGetFlag = True

            .ShowDialog()

            ' True unless the aggregation dialog reports a cancel; the caller merges
            ' gudtOutTable_1 right after this returns.
            If .gblnCancel = False Then
                blnRtn = True

            End If

        End With

        Return blnRtn


    End Function

End Class
