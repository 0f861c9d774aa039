<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMT2540_店舗分析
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMT2540_店舗分析))
        Me.CntFP = New cntFkeyPanel.cntFkeyPanel()
        Me.CntHP = New cntHaedPanel.cntHeadPanel()
        Me.lblPrinter = New System.Windows.Forms.Label()
        Me.lblPrnTitle = New System.Windows.Forms.Label()
        Me.mrs明細 = New GrapeCity.Win.ElTabelle.MultiRowSheet()
        CType(Me.mrs明細, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'mrs明細
        '
        Me.mrs明細.ColumnHeaders.Highlight = False
        Me.mrs明細.Data = CType(resources.GetObject("mrs明細.Data"), GrapeCity.Win.ElTabelle.TemplateData)
        Me.mrs明細.Location = New System.Drawing.Point(4, 96)
        Me.mrs明細.MaxMRows = 1
        Me.mrs明細.Name = "mrs明細"
        Me.mrs明細.RowFooters.MaxMFooters = 1
        Me.mrs明細.RowHeaders.AllowResize = GrapeCity.Win.ElTabelle.DirectionMode.Vertical
        Me.mrs明細.RowHeaders.MaxMHeaders = 1
        Me.mrs明細.Size = New System.Drawing.Size(1004, 512)
        Me.mrs明細.TabIndex = 30
        Me.mrs明細.Text = "MultiRowSheet1"
        '
        'frmMT2540_店舗分析
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(1013, 713)
        Me.ControlBox = False
        Me.Controls.Add(Me.mrs明細)
        Me.Controls.Add(Me.lblPrinter)
        Me.Controls.Add(Me.lblPrnTitle)
        Me.Controls.Add(Me.CntHP)
        Me.Controls.Add(Me.CntFP)
        Me.KeyPreview = True
        Me.Name = "frmMT2540_店舗分析"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Tag = ""
        Me.Text = "MT2540ファーストセラー"
        CType(Me.mrs明細, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents CntFP As cntFkeyPanel.cntFkeyPanel
    Friend WithEvents CntHP As cntHaedPanel.cntHeadPanel
    Friend WithEvents lblPrinter As System.Windows.Forms.Label
    Friend WithEvents lblPrnTitle As System.Windows.Forms.Label
    Friend WithEvents mrs明細 As GrapeCity.Win.ElTabelle.MultiRowSheet
End Class
