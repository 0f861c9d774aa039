<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMT2540
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.CntFP = New cntFkeyPanel.cntFkeyPanel()
        Me.CntHP = New cntHaedPanel.cntHeadPanel()
        Me.lblPrinter = New System.Windows.Forms.Label()
        Me.lblPrnTitle = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.txt売上期間F = New NnsTextBox.NnsTextBox()
        Me.lbl売上期間 = New System.Windows.Forms.Label()
        Me.lbl品番 = New System.Windows.Forms.Label()
        Me.lbl選択件数_店舗 = New System.Windows.Forms.Label()
        Me.btn選択_店舗 = New System.Windows.Forms.Button()
        Me.lbl店舗 = New System.Windows.Forms.Label()
        Me.txt売上期間T = New NnsTextBox.NnsTextBox()
        Me.lbl初回投入日 = New System.Windows.Forms.Label()
        Me.txt初回投入日T = New NnsTextBox.NnsTextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txt初回投入日F = New NnsTextBox.NnsTextBox()
        Me.lbl選択件数_仕入先 = New System.Windows.Forms.Label()
        Me.btn選択_仕入先 = New System.Windows.Forms.Button()
        Me.lbl仕入先 = New System.Windows.Forms.Label()
        Me.lbl選択件数_アイテム = New System.Windows.Forms.Label()
        Me.btn選択_アイテム = New System.Windows.Forms.Button()
        Me.lblアイテム = New System.Windows.Forms.Label()
        Me.txt在庫日付F = New NnsTextBox.NnsTextBox()
        Me.lbl在庫日付 = New System.Windows.Forms.Label()
        Me.txt品番T = New NnsTextBox.NnsTextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txt品番F = New NnsTextBox.NnsTextBox()
        Me.SuspendLayout()
        '
        'CntFP
        '
        Me.CntFP.Location = New System.Drawing.Point(0, 616)
        Me.CntFP.Name = "CntFP"
        Me.CntFP.Size = New System.Drawing.Size(1012, 100)
        Me.CntFP.TabIndex = 4
        Me.CntFP.TabStop = False
        '
        'CntHP
        '
        Me.CntHP.Location = New System.Drawing.Point(0, -4)
        Me.CntHP.Name = "CntHP"
        Me.CntHP.Size = New System.Drawing.Size(1012, 96)
        Me.CntHP.TabIndex = 0
        Me.CntHP.TabStop = False
        '
        'lblPrinter
        '
        Me.lblPrinter.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblPrinter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPrinter.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPrinter.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrinter.Location = New System.Drawing.Point(68, 44)
        Me.lblPrinter.Name = "lblPrinter"
        Me.lblPrinter.Size = New System.Drawing.Size(192, 16)
        Me.lblPrinter.TabIndex = 28
        Me.lblPrinter.Text = "NowPrinterName"
        '
        'lblPrnTitle
        '
        Me.lblPrnTitle.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblPrnTitle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPrnTitle.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblPrnTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblPrnTitle.Location = New System.Drawing.Point(8, 44)
        Me.lblPrnTitle.Name = "lblPrnTitle"
        Me.lblPrnTitle.Size = New System.Drawing.Size(68, 16)
        Me.lblPrnTitle.TabIndex = 29
        Me.lblPrnTitle.Text = "ﾌﾟﾘﾝﾀｰ:"
        '
        'Label3
        '
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label3.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label3.Location = New System.Drawing.Point(580, 202)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(25, 27)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "～"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt売上期間F
        '
        Me.txt売上期間F.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt売上期間F.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txt売上期間F.Location = New System.Drawing.Point(414, 201)
        Me.txt売上期間F.MaxLength = 10
        Me.txt売上期間F.Name = "txt売上期間F"
        Me.txt売上期間F.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NONE
        Me.txt売上期間F.NnsDecimal = 0
        Me.txt売上期間F.NnsDefault = ""
        Me.txt売上期間F.NnsErrValue = False
        Me.txt売上期間F.NnsExitCheck = True
        Me.txt売上期間F.NnsFormat = "0000/00/00"
        Me.txt売上期間F.NnsMaxByte = 32767
        Me.txt売上期間F.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.txt売上期間F.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txt売上期間F.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.DATE
        Me.txt売上期間F.NnsMsg = "入力の日付が正しくありません"
        Me.txt売上期間F.NnsNextFocus = True
        Me.txt売上期間F.NnsOnlyChar = ""
        Me.txt売上期間F.NnsSelAll = True
        Me.txt売上期間F.Nnsﾏｲﾅｽ = False
        Me.txt売上期間F.Size = New System.Drawing.Size(162, 31)
        Me.txt売上期間F.TabIndex = 4
        Me.txt売上期間F.Tag = "9"
        Me.txt売上期間F.Text = "9999/99/99"
        Me.txt売上期間F.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl売上期間
        '
        Me.lbl売上期間.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl売上期間.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl売上期間.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl売上期間.Location = New System.Drawing.Point(202, 196)
        Me.lbl売上期間.Name = "lbl売上期間"
        Me.lbl売上期間.Size = New System.Drawing.Size(206, 40)
        Me.lbl売上期間.TabIndex = 3
        Me.lbl売上期間.Text = "売上期間:"
        Me.lbl売上期間.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl品番
        '
        Me.lbl品番.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl品番.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl品番.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl品番.Location = New System.Drawing.Point(202, 424)
        Me.lbl品番.Name = "lbl品番"
        Me.lbl品番.Size = New System.Drawing.Size(206, 40)
        Me.lbl品番.TabIndex = 40
        Me.lbl品番.Text = "品番:"
        Me.lbl品番.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl選択件数_店舗
        '
        Me.lbl選択件数_店舗.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl選択件数_店舗.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl選択件数_店舗.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl選択件数_店舗.Location = New System.Drawing.Point(523, 147)
        Me.lbl選択件数_店舗.Name = "lbl選択件数_店舗"
        Me.lbl選択件数_店舗.Size = New System.Drawing.Size(121, 40)
        Me.lbl選択件数_店舗.TabIndex = 2
        Me.lbl選択件数_店舗.Text = "999件"
        Me.lbl選択件数_店舗.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn選択_店舗
        '
        Me.btn選択_店舗.BackColor = System.Drawing.SystemColors.Control
        Me.btn選択_店舗.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn選択_店舗.Location = New System.Drawing.Point(412, 147)
        Me.btn選択_店舗.Name = "btn選択_店舗"
        Me.btn選択_店舗.Size = New System.Drawing.Size(107, 40)
        Me.btn選択_店舗.TabIndex = 1
        Me.btn選択_店舗.Tag = "8"
        Me.btn選択_店舗.Text = "選択"
        Me.btn選択_店舗.UseVisualStyleBackColor = False
        '
        'lbl店舗
        '
        Me.lbl店舗.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl店舗.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl店舗.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl店舗.Location = New System.Drawing.Point(202, 147)
        Me.lbl店舗.Name = "lbl店舗"
        Me.lbl店舗.Size = New System.Drawing.Size(206, 40)
        Me.lbl店舗.TabIndex = 0
        Me.lbl店舗.Text = "店舗:"
        Me.lbl店舗.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt売上期間T
        '
        Me.txt売上期間T.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt売上期間T.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txt売上期間T.Location = New System.Drawing.Point(609, 201)
        Me.txt売上期間T.MaxLength = 10
        Me.txt売上期間T.Name = "txt売上期間T"
        Me.txt売上期間T.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NONE
        Me.txt売上期間T.NnsDecimal = 0
        Me.txt売上期間T.NnsDefault = ""
        Me.txt売上期間T.NnsErrValue = False
        Me.txt売上期間T.NnsExitCheck = True
        Me.txt売上期間T.NnsFormat = "0000/00/00"
        Me.txt売上期間T.NnsMaxByte = 32767
        Me.txt売上期間T.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.txt売上期間T.NnsMinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txt売上期間T.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.DATE
        Me.txt売上期間T.NnsMsg = "入力の日付が正しくありません"
        Me.txt売上期間T.NnsNextFocus = True
        Me.txt売上期間T.NnsOnlyChar = ""
        Me.txt売上期間T.NnsSelAll = True
        Me.txt売上期間T.Nnsﾏｲﾅｽ = False
        Me.txt売上期間T.Size = New System.Drawing.Size(162, 31)
        Me.txt売上期間T.TabIndex = 6
        Me.txt売上期間T.Tag = "9"
        Me.txt売上期間T.Text = "9999/99/99"
        Me.txt売上期間T.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl初回投入日
        '
        Me.lbl初回投入日.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl初回投入日.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl初回投入日.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl初回投入日.Location = New System.Drawing.Point(200, 252)
        Me.lbl初回投入日.Name = "lbl初回投入日"
        Me.lbl初回投入日.Size = New System.Drawing.Size(206, 40)
        Me.lbl初回投入日.TabIndex = 30
        Me.lbl初回投入日.Text = "初回投入日:"
        Me.lbl初回投入日.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt初回投入日T
        '
        Me.txt初回投入日T.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt初回投入日T.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txt初回投入日T.Location = New System.Drawing.Point(611, 256)
        Me.txt初回投入日T.MaxLength = 10
        Me.txt初回投入日T.Name = "txt初回投入日T"
        Me.txt初回投入日T.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NONE
        Me.txt初回投入日T.NnsDecimal = 0
        Me.txt初回投入日T.NnsDefault = ""
        Me.txt初回投入日T.NnsErrValue = False
        Me.txt初回投入日T.NnsExitCheck = True
        Me.txt初回投入日T.NnsFormat = "0000/00/00"
        Me.txt初回投入日T.NnsMaxByte = 32767
        Me.txt初回投入日T.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.txt初回投入日T.NnsMinValue = New Decimal(New Integer() {1, 0, 0, 0})
        Me.txt初回投入日T.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.DATE
        Me.txt初回投入日T.NnsMsg = "入力の日付が正しくありません"
        Me.txt初回投入日T.NnsNextFocus = True
        Me.txt初回投入日T.NnsOnlyChar = ""
        Me.txt初回投入日T.NnsSelAll = True
        Me.txt初回投入日T.Nnsﾏｲﾅｽ = False
        Me.txt初回投入日T.Size = New System.Drawing.Size(162, 31)
        Me.txt初回投入日T.TabIndex = 33
        Me.txt初回投入日T.Tag = "9"
        Me.txt初回投入日T.Text = "9999/99/99"
        Me.txt初回投入日T.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label2
        '
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label2.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label2.Location = New System.Drawing.Point(582, 257)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(25, 27)
        Me.Label2.TabIndex = 32
        Me.Label2.Text = "～"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt初回投入日F
        '
        Me.txt初回投入日F.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt初回投入日F.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txt初回投入日F.Location = New System.Drawing.Point(416, 256)
        Me.txt初回投入日F.MaxLength = 10
        Me.txt初回投入日F.Name = "txt初回投入日F"
        Me.txt初回投入日F.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NONE
        Me.txt初回投入日F.NnsDecimal = 0
        Me.txt初回投入日F.NnsDefault = ""
        Me.txt初回投入日F.NnsErrValue = False
        Me.txt初回投入日F.NnsExitCheck = True
        Me.txt初回投入日F.NnsFormat = "0000/00/00"
        Me.txt初回投入日F.NnsMaxByte = 32767
        Me.txt初回投入日F.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.txt初回投入日F.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txt初回投入日F.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.DATE
        Me.txt初回投入日F.NnsMsg = "入力の日付が正しくありません"
        Me.txt初回投入日F.NnsNextFocus = True
        Me.txt初回投入日F.NnsOnlyChar = ""
        Me.txt初回投入日F.NnsSelAll = True
        Me.txt初回投入日F.Nnsﾏｲﾅｽ = False
        Me.txt初回投入日F.Size = New System.Drawing.Size(162, 31)
        Me.txt初回投入日F.TabIndex = 31
        Me.txt初回投入日F.Tag = "9"
        Me.txt初回投入日F.Text = "9999/99/99"
        Me.txt初回投入日F.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl選択件数_仕入先
        '
        Me.lbl選択件数_仕入先.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl選択件数_仕入先.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl選択件数_仕入先.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl選択件数_仕入先.Location = New System.Drawing.Point(521, 312)
        Me.lbl選択件数_仕入先.Name = "lbl選択件数_仕入先"
        Me.lbl選択件数_仕入先.Size = New System.Drawing.Size(121, 40)
        Me.lbl選択件数_仕入先.TabIndex = 36
        Me.lbl選択件数_仕入先.Text = "999件"
        Me.lbl選択件数_仕入先.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn選択_仕入先
        '
        Me.btn選択_仕入先.BackColor = System.Drawing.SystemColors.Control
        Me.btn選択_仕入先.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn選択_仕入先.Location = New System.Drawing.Point(410, 312)
        Me.btn選択_仕入先.Name = "btn選択_仕入先"
        Me.btn選択_仕入先.Size = New System.Drawing.Size(107, 40)
        Me.btn選択_仕入先.TabIndex = 35
        Me.btn選択_仕入先.Tag = "8"
        Me.btn選択_仕入先.Text = "選択"
        Me.btn選択_仕入先.UseVisualStyleBackColor = False
        '
        'lbl仕入先
        '
        Me.lbl仕入先.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl仕入先.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl仕入先.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl仕入先.Location = New System.Drawing.Point(200, 312)
        Me.lbl仕入先.Name = "lbl仕入先"
        Me.lbl仕入先.Size = New System.Drawing.Size(206, 40)
        Me.lbl仕入先.TabIndex = 34
        Me.lbl仕入先.Text = "仕入先:"
        Me.lbl仕入先.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lbl選択件数_アイテム
        '
        Me.lbl選択件数_アイテム.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lbl選択件数_アイテム.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl選択件数_アイテム.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl選択件数_アイテム.Location = New System.Drawing.Point(521, 364)
        Me.lbl選択件数_アイテム.Name = "lbl選択件数_アイテム"
        Me.lbl選択件数_アイテム.Size = New System.Drawing.Size(121, 40)
        Me.lbl選択件数_アイテム.TabIndex = 39
        Me.lbl選択件数_アイテム.Text = "999件"
        Me.lbl選択件数_アイテム.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btn選択_アイテム
        '
        Me.btn選択_アイテム.BackColor = System.Drawing.SystemColors.Control
        Me.btn選択_アイテム.Font = New System.Drawing.Font("MS UI Gothic", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.btn選択_アイテム.Location = New System.Drawing.Point(410, 364)
        Me.btn選択_アイテム.Name = "btn選択_アイテム"
        Me.btn選択_アイテム.Size = New System.Drawing.Size(107, 40)
        Me.btn選択_アイテム.TabIndex = 38
        Me.btn選択_アイテム.Tag = "8"
        Me.btn選択_アイテム.Text = "選択"
        Me.btn選択_アイテム.UseVisualStyleBackColor = False
        '
        'lblアイテム
        '
        Me.lblアイテム.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblアイテム.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblアイテム.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblアイテム.Location = New System.Drawing.Point(200, 364)
        Me.lblアイテム.Name = "lblアイテム"
        Me.lblアイテム.Size = New System.Drawing.Size(206, 40)
        Me.lblアイテム.TabIndex = 37
        Me.lblアイテム.Text = "アイテム:"
        Me.lblアイテム.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt在庫日付F
        '
        Me.txt在庫日付F.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt在庫日付F.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txt在庫日付F.Location = New System.Drawing.Point(416, 500)
        Me.txt在庫日付F.MaxLength = 10
        Me.txt在庫日付F.Name = "txt在庫日付F"
        Me.txt在庫日付F.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NONE
        Me.txt在庫日付F.NnsDecimal = 0
        Me.txt在庫日付F.NnsDefault = ""
        Me.txt在庫日付F.NnsErrValue = False
        Me.txt在庫日付F.NnsExitCheck = True
        Me.txt在庫日付F.NnsFormat = "0000/00/00"
        Me.txt在庫日付F.NnsMaxByte = 32767
        Me.txt在庫日付F.NnsMaxValue = New Decimal(New Integer() {99999999, 0, 0, 0})
        Me.txt在庫日付F.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txt在庫日付F.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.DATE
        Me.txt在庫日付F.NnsMsg = "入力の日付が正しくありません"
        Me.txt在庫日付F.NnsNextFocus = True
        Me.txt在庫日付F.NnsOnlyChar = ""
        Me.txt在庫日付F.NnsSelAll = True
        Me.txt在庫日付F.Nnsﾏｲﾅｽ = False
        Me.txt在庫日付F.Size = New System.Drawing.Size(162, 31)
        Me.txt在庫日付F.TabIndex = 45
        Me.txt在庫日付F.Tag = "9"
        Me.txt在庫日付F.Text = "9999/99/99"
        Me.txt在庫日付F.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lbl在庫日付
        '
        Me.lbl在庫日付.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbl在庫日付.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lbl在庫日付.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lbl在庫日付.Location = New System.Drawing.Point(200, 496)
        Me.lbl在庫日付.Name = "lbl在庫日付"
        Me.lbl在庫日付.Size = New System.Drawing.Size(206, 40)
        Me.lbl在庫日付.TabIndex = 44
        Me.lbl在庫日付.Text = "在庫日付:"
        Me.lbl在庫日付.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txt品番T
        '
        Me.txt品番T.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt品番T.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txt品番T.Location = New System.Drawing.Point(668, 428)
        Me.txt品番T.MaxLength = 15
        Me.txt品番T.Name = "txt品番T"
        Me.txt品番T.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NONE
        Me.txt品番T.NnsDecimal = 0
        Me.txt品番T.NnsDefault = ""
        Me.txt品番T.NnsErrValue = False
        Me.txt品番T.NnsExitCheck = True
        Me.txt品番T.NnsFormat = ""
        Me.txt品番T.NnsMaxByte = 15
        Me.txt品番T.NnsMaxValue = New Decimal(New Integer() {-1530494977, 232830, 0, 0})
        Me.txt品番T.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txt品番T.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.NONE
        Me.txt品番T.NnsMsg = ""
        Me.txt品番T.NnsNextFocus = True
        Me.txt品番T.NnsOnlyChar = ""
        Me.txt品番T.NnsSelAll = True
        Me.txt品番T.Nnsﾏｲﾅｽ = False
        Me.txt品番T.Size = New System.Drawing.Size(213, 31)
        Me.txt品番T.TabIndex = 43
        Me.txt品番T.Tag = "9"
        Me.txt品番T.Text = "zzzzzzzzzzzzzzz"
        '
        'Label1
        '
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Label1.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label1.Location = New System.Drawing.Point(636, 429)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(25, 27)
        Me.Label1.TabIndex = 42
        Me.Label1.Text = "～"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txt品番F
        '
        Me.txt品番F.Font = New System.Drawing.Font("ＭＳ ゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txt品番F.ImeMode = System.Windows.Forms.ImeMode.Off
        Me.txt品番F.Location = New System.Drawing.Point(416, 428)
        Me.txt品番F.MaxLength = 15
        Me.txt品番F.Name = "txt品番F"
        Me.txt品番F.NnsCharMode = NnsTextBox.NnsTextBox.CHAR_MODE.NONE
        Me.txt品番F.NnsDecimal = 0
        Me.txt品番F.NnsDefault = ""
        Me.txt品番F.NnsErrValue = False
        Me.txt品番F.NnsExitCheck = True
        Me.txt品番F.NnsFormat = ""
        Me.txt品番F.NnsMaxByte = 15
        Me.txt品番F.NnsMaxValue = New Decimal(New Integer() {-1530494977, 232830, 0, 0})
        Me.txt品番F.NnsMinValue = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txt品番F.NnsMode = NnsTextBox.NnsTextBox.USE_MODE.NONE
        Me.txt品番F.NnsMsg = ""
        Me.txt品番F.NnsNextFocus = True
        Me.txt品番F.NnsOnlyChar = ""
        Me.txt品番F.NnsSelAll = True
        Me.txt品番F.Nnsﾏｲﾅｽ = False
        Me.txt品番F.Size = New System.Drawing.Size(213, 31)
        Me.txt品番F.TabIndex = 41
        Me.txt品番F.Tag = "9"
        Me.txt品番F.Text = "zzzzzzzzzzzzzzz"
        '
        'frmMT2540
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1013, 713)
        Me.ControlBox = False
        Me.Controls.Add(Me.txt品番T)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.txt品番F)
        Me.Controls.Add(Me.txt在庫日付F)
        Me.Controls.Add(Me.lbl在庫日付)
        Me.Controls.Add(Me.lbl選択件数_アイテム)
        Me.Controls.Add(Me.btn選択_アイテム)
        Me.Controls.Add(Me.lblアイテム)
        Me.Controls.Add(Me.lbl選択件数_仕入先)
        Me.Controls.Add(Me.btn選択_仕入先)
        Me.Controls.Add(Me.lbl仕入先)
        Me.Controls.Add(Me.txt初回投入日T)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txt初回投入日F)
        Me.Controls.Add(Me.lbl初回投入日)
        Me.Controls.Add(Me.txt売上期間T)
        Me.Controls.Add(Me.lbl選択件数_店舗)
        Me.Controls.Add(Me.btn選択_店舗)
        Me.Controls.Add(Me.lbl店舗)
        Me.Controls.Add(Me.lbl品番)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.txt売上期間F)
        Me.Controls.Add(Me.lbl売上期間)
        Me.Controls.Add(Me.lblPrinter)
        Me.Controls.Add(Me.lblPrnTitle)
        Me.Controls.Add(Me.CntHP)
        Me.Controls.Add(Me.CntFP)
        Me.KeyPreview = True
        Me.Name = "frmMT2540"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = ""
        Me.Text = "MT2540ファーストセラー"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CntFP As cntFkeyPanel.cntFkeyPanel
    Friend WithEvents CntHP As cntHaedPanel.cntHeadPanel
    Friend WithEvents lblPrinter As System.Windows.Forms.Label
    Friend WithEvents lblPrnTitle As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txt売上期間F As NnsTextBox.NnsTextBox
    Friend WithEvents lbl売上期間 As System.Windows.Forms.Label
    Friend WithEvents lbl品番 As System.Windows.Forms.Label
    Friend WithEvents lbl選択件数_店舗 As System.Windows.Forms.Label
    Public WithEvents btn選択_店舗 As System.Windows.Forms.Button
    Friend WithEvents lbl店舗 As System.Windows.Forms.Label
    Friend WithEvents txt売上期間T As NnsTextBox.NnsTextBox
    Friend WithEvents lbl初回投入日 As System.Windows.Forms.Label
    Friend WithEvents txt初回投入日T As NnsTextBox.NnsTextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt初回投入日F As NnsTextBox.NnsTextBox
    Friend WithEvents lbl選択件数_仕入先 As System.Windows.Forms.Label
    Public WithEvents btn選択_仕入先 As System.Windows.Forms.Button
    Friend WithEvents lbl仕入先 As System.Windows.Forms.Label
    Friend WithEvents lbl選択件数_アイテム As System.Windows.Forms.Label
    Public WithEvents btn選択_アイテム As System.Windows.Forms.Button
    Friend WithEvents lblアイテム As System.Windows.Forms.Label
    Friend WithEvents txt在庫日付F As NnsTextBox.NnsTextBox
    Friend WithEvents lbl在庫日付 As System.Windows.Forms.Label
    Friend WithEvents txt品番T As NnsTextBox.NnsTextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txt品番F As NnsTextBox.NnsTextBox

End Class
