''' <summary>
''' Fills an ActiveReports unbound report with one detail record per row of gdtbPrintTenpoAnalysis:
''' an item code, an item name and ten pairs of URIAGE/ZAIKO figures, under a group header whose ten
''' column titles are looked up through gdtbDispTenpo and gFnc店舗名称取得. InitializeReport loads the rpx
''' layout and binds sections and controls by position, and DataInitialize declares the field names
''' and sets the values that stay the same for the whole run. FetchData is then called once per
''' record; it advances mintI and keeps the current row in Row_Main, which the Detail and GrpHPAGE
''' format handlers read afterwards. The counter i, reset in DataInitialize and at every GrpFPAGE
''' format, drives the alternating detail shading, and gcntFP receives the total row count and the
''' running count as records are fetched.
''' </summary>
Public Class RptLP2545TenpoAnalysis_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

    ''' <summary>
    ''' InitializeReport must run here, before the report is run, because every section and control
    ''' field below is Nothing until it has loaded the layout and bound them. The field initializers
    ''' of this class run before this constructor's own body does, so mintDitailMax is already
    ''' captured at that point.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        '
        'この呼び出しは、Active Reports Designer で必要です。
        '
        Me.InitializeReport()
    End Sub
    '**************************************************
    '　機能： レポートを作成する上で使用する変数の初期化
    '　引数：
    '　　　：sender 基　本　　：
    '　　　：e      イベント　：DataInitializeイベントの引数
    '　戻値   ：
    Dim mintI As Integer = 0
    Dim i As Integer = 1
    ''' <summary>
    ''' Read once, while the report object is being constructed, so gdtbPrintTenpoAnalysis must
    ''' already exist and be fully filled before New is called. Rows added or removed later are not
    ''' seen, and FetchData stops after exactly this many records. If the table is still Nothing at
    ''' construction, New fails with a NullReferenceException.
    ''' </summary>
    Dim mintDitailMax As Integer = gdtbPrintTenpoAnalysis.Rows.Count
    ''' <summary>
    ''' Holds the row most recently handed out by FetchData. Detail_Format and GrpHPAGE_Format read
    ''' their SEQn and HINBAN values from it instead of from Fields, so they always see whichever
    ''' row FetchData set last.
    ''' </summary>
    Dim Row_Main As DataRow

    ''' <summary>
    ''' The five section fields are declared WithEvents so that the Format handlers further down can
    ''' attach to them with Handles clauses. They stay Nothing until InitializeReport assigns them
    ''' from Me.Sections.
    ''' </summary>
    Public WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader = Nothing

    Private WithEvents GrpHPAGE As DataDynamics.ActiveReports.GroupHeader = Nothing

    Private WithEvents Detail As DataDynamics.ActiveReports.Detail = Nothing

    Private WithEvents GrpFPAGE As DataDynamics.ActiveReports.GroupFooter = Nothing

    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter = Nothing

    Private txtHead As DataDynamics.ActiveReports.TextBox

    Private Label1 As DataDynamics.ActiveReports.Label

    Private Label3 As DataDynamics.ActiveReports.Label

    Private Label4 As DataDynamics.ActiveReports.Label

    Private txtPGMID As DataDynamics.ActiveReports.TextBox

    Private txtVer As DataDynamics.ActiveReports.TextBox

    Private txtSEQ As DataDynamics.ActiveReports.TextBox

    Private lblDATE As DataDynamics.ActiveReports.Label

    Private txtPage As DataDynamics.ActiveReports.TextBox

    Private txtTotalPage As DataDynamics.ActiveReports.TextBox

    Private Label5 As DataDynamics.ActiveReports.Label

    Private Label6 As DataDynamics.ActiveReports.Label

    Private lblH19 As DataDynamics.ActiveReports.Label

    Private lblH20 As DataDynamics.ActiveReports.Label

    Private lblH18 As DataDynamics.ActiveReports.Label

    Private lblH17 As DataDynamics.ActiveReports.Label

    Private lblH16 As DataDynamics.ActiveReports.Label

    Private lblH15 As DataDynamics.ActiveReports.Label

    Private lblH4 As DataDynamics.ActiveReports.Label

    Private lblH5 As DataDynamics.ActiveReports.Label

    Private lblH6 As DataDynamics.ActiveReports.Label

    Private lblH7 As DataDynamics.ActiveReports.Label

    Private lblH8 As DataDynamics.ActiveReports.Label

    Private lblH9 As DataDynamics.ActiveReports.Label

    Private lblH10 As DataDynamics.ActiveReports.Label

    Private lblH11 As DataDynamics.ActiveReports.Label

    Private lblH12 As DataDynamics.ActiveReports.Label

    Private lblH13 As DataDynamics.ActiveReports.Label

    Private lblH14 As DataDynamics.ActiveReports.Label

    Private lblH3 As DataDynamics.ActiveReports.Label

    Private lblH2 As DataDynamics.ActiveReports.Label

    Private lblH1 As DataDynamics.ActiveReports.Label

    Private Line1 As DataDynamics.ActiveReports.Line

    Private Label19 As DataDynamics.ActiveReports.Label

    Private lbl1 As DataDynamics.ActiveReports.Label

    Private lbl2 As DataDynamics.ActiveReports.Label

    Private lbl3 As DataDynamics.ActiveReports.Label

    Private lbl4 As DataDynamics.ActiveReports.Label

    Private lbl5 As DataDynamics.ActiveReports.Label

    Private lbl6 As DataDynamics.ActiveReports.Label

    Private lbl1Kara As DataDynamics.ActiveReports.Label

    Private lbl2Kara As DataDynamics.ActiveReports.Label

    Private lbl4Kara As DataDynamics.ActiveReports.Label

    Private lbl3Kara As DataDynamics.ActiveReports.Label

    Private lbl1From As DataDynamics.ActiveReports.Label

    Private lbl1To As DataDynamics.ActiveReports.Label

    Private lbl2From As DataDynamics.ActiveReports.Label

    Private lbl2To As DataDynamics.ActiveReports.Label

    Private lbl3From As DataDynamics.ActiveReports.Label

    Private lbl4From As DataDynamics.ActiveReports.Label

    Private lbl3To As DataDynamics.ActiveReports.Label

    Private lbl4To As DataDynamics.ActiveReports.Label

    Private lbl5Kara As DataDynamics.ActiveReports.Label

    Private lbl6Kara As DataDynamics.ActiveReports.Label

    Private lbl5From As DataDynamics.ActiveReports.Label

    Private lbl6From As DataDynamics.ActiveReports.Label

    Private lbl5To As DataDynamics.ActiveReports.Label

    Private lbl6To As DataDynamics.ActiveReports.Label

    Private lbl7 As DataDynamics.ActiveReports.Label

    Private lbl8 As DataDynamics.ActiveReports.Label

    Private lbl7Kara As DataDynamics.ActiveReports.Label

    Private lbl8Kara As DataDynamics.ActiveReports.Label

    Private lbl7From As DataDynamics.ActiveReports.Label

    Private lbl8From As DataDynamics.ActiveReports.Label

    Private lbl7To As DataDynamics.ActiveReports.Label

    Private lbl8To As DataDynamics.ActiveReports.Label

    Private lbl9 As DataDynamics.ActiveReports.Label

    Private lbl10 As DataDynamics.ActiveReports.Label

    Private lbl9Kara As DataDynamics.ActiveReports.Label

    Private lbl9From As DataDynamics.ActiveReports.Label

    Private lbl10From As DataDynamics.ActiveReports.Label

    Private lbl9To As DataDynamics.ActiveReports.Label

    Private lbl10To As DataDynamics.ActiveReports.Label

    Private lbl10Kara As DataDynamics.ActiveReports.Label

    Private LineHead As DataDynamics.ActiveReports.Line

    Private lbl12 As DataDynamics.ActiveReports.Label

    Private lbl11 As DataDynamics.ActiveReports.Label

    Private lbl13 As DataDynamics.ActiveReports.Label

    Private Label As DataDynamics.ActiveReports.Label

    Private Line As DataDynamics.ActiveReports.Line

    Private Line3 As DataDynamics.ActiveReports.Line

    Private Line4 As DataDynamics.ActiveReports.Line

    Private Line5 As DataDynamics.ActiveReports.Line

    Private Line6 As DataDynamics.ActiveReports.Line

    Private Line7 As DataDynamics.ActiveReports.Line

    Private Line8 As DataDynamics.ActiveReports.Line

    Private Line9 As DataDynamics.ActiveReports.Line

    Private Line10 As DataDynamics.ActiveReports.Line

    Private Line11 As DataDynamics.ActiveReports.Line

    Private Line12 As DataDynamics.ActiveReports.Line

    Private Line13 As DataDynamics.ActiveReports.Line

    Private Line14 As DataDynamics.ActiveReports.Line

    Private Line15 As DataDynamics.ActiveReports.Line

    Private Line16 As DataDynamics.ActiveReports.Line

    Private Line17 As DataDynamics.ActiveReports.Line

    Private Line18 As DataDynamics.ActiveReports.Line

    Private Line19 As DataDynamics.ActiveReports.Line

    Private Line20 As DataDynamics.ActiveReports.Line

    Private Line21 As DataDynamics.ActiveReports.Line

    Private Line22 As DataDynamics.ActiveReports.Line

    Private Line23 As DataDynamics.ActiveReports.Line

    Private Line24 As DataDynamics.ActiveReports.Line

    Private Label2 As DataDynamics.ActiveReports.Label

    Private Label7 As DataDynamics.ActiveReports.Label

    Private Label8 As DataDynamics.ActiveReports.Label

    Private Label9 As DataDynamics.ActiveReports.Label

    Private Label10 As DataDynamics.ActiveReports.Label

    Private Label11 As DataDynamics.ActiveReports.Label

    Private Label12 As DataDynamics.ActiveReports.Label

    Private Label13 As DataDynamics.ActiveReports.Label

    Private Label14 As DataDynamics.ActiveReports.Label

    Private Label15 As DataDynamics.ActiveReports.Label

    Private txtURIAGE1 As DataDynamics.ActiveReports.TextBox

    Private txtZAIKO1 As DataDynamics.ActiveReports.TextBox

    Private txtZAIKO2 As DataDynamics.ActiveReports.TextBox

    Private txtURIAGE3 As DataDynamics.ActiveReports.TextBox

    Private txtZAIKO3 As DataDynamics.ActiveReports.TextBox

    Private txtURIAGE4 As DataDynamics.ActiveReports.TextBox

    Private txtURIAGE5 As DataDynamics.ActiveReports.TextBox

    Private txtZAIKO5 As DataDynamics.ActiveReports.TextBox

    Private txtURIAGE6 As DataDynamics.ActiveReports.TextBox

    Private txtZAIKO6 As DataDynamics.ActiveReports.TextBox

    Private txtZAIKO7 As DataDynamics.ActiveReports.TextBox

    Private txtURIAGE8 As DataDynamics.ActiveReports.TextBox

    Private txtHINBAN As DataDynamics.ActiveReports.TextBox

    Private txtHINBAN_NM As DataDynamics.ActiveReports.TextBox

    Private txtPAGE_KEY As DataDynamics.ActiveReports.TextBox

    Private txtURIAGE2 As DataDynamics.ActiveReports.TextBox

    Private txtZAIKO4 As DataDynamics.ActiveReports.TextBox

    Private txtURIAGE7 As DataDynamics.ActiveReports.TextBox

    Private txtZAIKO8 As DataDynamics.ActiveReports.TextBox

    Private txtZAIKO9 As DataDynamics.ActiveReports.TextBox

    Private txtURIAGE10 As DataDynamics.ActiveReports.TextBox

    Private txtURIAGE9 As DataDynamics.ActiveReports.TextBox

    Private txtZAIKO10 As DataDynamics.ActiveReports.TextBox

    Private Line25 As DataDynamics.ActiveReports.Line

    Private Line26 As DataDynamics.ActiveReports.Line

    Private Line27 As DataDynamics.ActiveReports.Line

    Private Line28 As DataDynamics.ActiveReports.Line

    Private Line29 As DataDynamics.ActiveReports.Line

    Private Line30 As DataDynamics.ActiveReports.Line

    Private Line31 As DataDynamics.ActiveReports.Line

    Private Line32 As DataDynamics.ActiveReports.Line

    Private Line33 As DataDynamics.ActiveReports.Line

    Private Line34 As DataDynamics.ActiveReports.Line

    Private Line35 As DataDynamics.ActiveReports.Line

    Private Line36 As DataDynamics.ActiveReports.Line

    Private Line37 As DataDynamics.ActiveReports.Line

    Private Line38 As DataDynamics.ActiveReports.Line

    Private Line39 As DataDynamics.ActiveReports.Line

    Private Line40 As DataDynamics.ActiveReports.Line

    Private Line41 As DataDynamics.ActiveReports.Line

    Private Line42 As DataDynamics.ActiveReports.Line

    Private Line43 As DataDynamics.ActiveReports.Line

    Private Line44 As DataDynamics.ActiveReports.Line

    Private Line45 As DataDynamics.ActiveReports.Line

    Private Line46 As DataDynamics.ActiveReports.Line

    Private Line47 As DataDynamics.ActiveReports.Line

    ''' <summary>
    ''' LoadLayout reads the embedded resource named LP2545.RptLP2545TenpoAnalysis_Out.rpx from the
    ''' assembly of Me.GetType. Each section is then taken by name and each control by its index
    ''' inside that section. The indexes must follow the control order stored in the layout: if
    ''' controls are reordered there, a CType call throws InvalidCastException, or, where the types
    ''' happen to match, a field quietly ends up bound to the wrong control.
    ''' </summary>
    Public Sub InitializeReport()
        Me.LoadLayout(Me.GetType, "LP2545.RptLP2545TenpoAnalysis_Out.rpx")
        ' The section names used here must match the names in the layout. If a name is missing,
        ' the cast yields Nothing, and the WithEvents handlers for that section never fire.
        Me.PageHeader = CType(Me.Sections("PageHeader"),DataDynamics.ActiveReports.PageHeader)
        Me.GrpHPAGE = CType(Me.Sections("GrpHPAGE"),DataDynamics.ActiveReports.GroupHeader)
        Me.Detail = CType(Me.Sections("Detail"),DataDynamics.ActiveReports.Detail)
        Me.GrpFPAGE = CType(Me.Sections("GrpFPAGE"),DataDynamics.ActiveReports.GroupFooter)
        Me.PageFooter = CType(Me.Sections("PageFooter"),DataDynamics.ActiveReports.PageFooter)
        Me.txtHead = CType(Me.PageHeader.Controls(0),DataDynamics.ActiveReports.TextBox)
        Me.Label1 = CType(Me.PageHeader.Controls(1),DataDynamics.ActiveReports.Label)
        Me.Label3 = CType(Me.PageHeader.Controls(2),DataDynamics.ActiveReports.Label)
        Me.Label4 = CType(Me.PageHeader.Controls(3),DataDynamics.ActiveReports.Label)
        Me.txtPGMID = CType(Me.PageHeader.Controls(4),DataDynamics.ActiveReports.TextBox)
        Me.txtVer = CType(Me.PageHeader.Controls(5),DataDynamics.ActiveReports.TextBox)
        Me.txtSEQ = CType(Me.PageHeader.Controls(6),DataDynamics.ActiveReports.TextBox)
        Me.lblDATE = CType(Me.PageHeader.Controls(7),DataDynamics.ActiveReports.Label)
        Me.txtPage = CType(Me.PageHeader.Controls(8),DataDynamics.ActiveReports.TextBox)
        Me.txtTotalPage = CType(Me.PageHeader.Controls(9),DataDynamics.ActiveReports.TextBox)
        Me.Label5 = CType(Me.PageHeader.Controls(10),DataDynamics.ActiveReports.Label)
        Me.Label6 = CType(Me.PageHeader.Controls(11),DataDynamics.ActiveReports.Label)
        ' GrpHPAGE holds 100 controls, indexes 0 to 99. They mix labels and lines, so every index
        ' below has to agree with the type it is cast to.
        Me.lblH19 = CType(Me.GrpHPAGE.Controls(0),DataDynamics.ActiveReports.Label)
        Me.lblH20 = CType(Me.GrpHPAGE.Controls(1),DataDynamics.ActiveReports.Label)
        Me.lblH18 = CType(Me.GrpHPAGE.Controls(2),DataDynamics.ActiveReports.Label)
        Me.lblH17 = CType(Me.GrpHPAGE.Controls(3),DataDynamics.ActiveReports.Label)
        Me.lblH16 = CType(Me.GrpHPAGE.Controls(4),DataDynamics.ActiveReports.Label)
        Me.lblH15 = CType(Me.GrpHPAGE.Controls(5),DataDynamics.ActiveReports.Label)
        Me.lblH4 = CType(Me.GrpHPAGE.Controls(6),DataDynamics.ActiveReports.Label)
        Me.lblH5 = CType(Me.GrpHPAGE.Controls(7),DataDynamics.ActiveReports.Label)
        Me.lblH6 = CType(Me.GrpHPAGE.Controls(8),DataDynamics.ActiveReports.Label)
        Me.lblH7 = CType(Me.GrpHPAGE.Controls(9),DataDynamics.ActiveReports.Label)
        Me.lblH8 = CType(Me.GrpHPAGE.Controls(10),DataDynamics.ActiveReports.Label)
        Me.lblH9 = CType(Me.GrpHPAGE.Controls(11),DataDynamics.ActiveReports.Label)
        Me.lblH10 = CType(Me.GrpHPAGE.Controls(12),DataDynamics.ActiveReports.Label)
        Me.lblH11 = CType(Me.GrpHPAGE.Controls(13),DataDynamics.ActiveReports.Label)
        Me.lblH12 = CType(Me.GrpHPAGE.Controls(14),DataDynamics.ActiveReports.Label)
        Me.lblH13 = CType(Me.GrpHPAGE.Controls(15),DataDynamics.ActiveReports.Label)
        Me.lblH14 = CType(Me.GrpHPAGE.Controls(16),DataDynamics.ActiveReports.Label)
        Me.lblH3 = CType(Me.GrpHPAGE.Controls(17),DataDynamics.ActiveReports.Label)
        Me.lblH2 = CType(Me.GrpHPAGE.Controls(18),DataDynamics.ActiveReports.Label)
        Me.lblH1 = CType(Me.GrpHPAGE.Controls(19),DataDynamics.ActiveReports.Label)
        Me.Line1 = CType(Me.GrpHPAGE.Controls(20),DataDynamics.ActiveReports.Line)
        Me.Label19 = CType(Me.GrpHPAGE.Controls(21),DataDynamics.ActiveReports.Label)
        Me.lbl1 = CType(Me.GrpHPAGE.Controls(22),DataDynamics.ActiveReports.Label)
        Me.lbl2 = CType(Me.GrpHPAGE.Controls(23),DataDynamics.ActiveReports.Label)
        Me.lbl3 = CType(Me.GrpHPAGE.Controls(24),DataDynamics.ActiveReports.Label)
        Me.lbl4 = CType(Me.GrpHPAGE.Controls(25),DataDynamics.ActiveReports.Label)
        Me.lbl5 = CType(Me.GrpHPAGE.Controls(26),DataDynamics.ActiveReports.Label)
        Me.lbl6 = CType(Me.GrpHPAGE.Controls(27),DataDynamics.ActiveReports.Label)
        Me.lbl1Kara = CType(Me.GrpHPAGE.Controls(28),DataDynamics.ActiveReports.Label)
        Me.lbl2Kara = CType(Me.GrpHPAGE.Controls(29),DataDynamics.ActiveReports.Label)
        Me.lbl4Kara = CType(Me.GrpHPAGE.Controls(30),DataDynamics.ActiveReports.Label)
        Me.lbl3Kara = CType(Me.GrpHPAGE.Controls(31),DataDynamics.ActiveReports.Label)
        Me.lbl1From = CType(Me.GrpHPAGE.Controls(32),DataDynamics.ActiveReports.Label)
        Me.lbl1To = CType(Me.GrpHPAGE.Controls(33),DataDynamics.ActiveReports.Label)
        Me.lbl2From = CType(Me.GrpHPAGE.Controls(34),DataDynamics.ActiveReports.Label)
        Me.lbl2To = CType(Me.GrpHPAGE.Controls(35),DataDynamics.ActiveReports.Label)
        Me.lbl3From = CType(Me.GrpHPAGE.Controls(36),DataDynamics.ActiveReports.Label)
        Me.lbl4From = CType(Me.GrpHPAGE.Controls(37),DataDynamics.ActiveReports.Label)
        Me.lbl3To = CType(Me.GrpHPAGE.Controls(38),DataDynamics.ActiveReports.Label)
        Me.lbl4To = CType(Me.GrpHPAGE.Controls(39),DataDynamics.ActiveReports.Label)
        Me.lbl5Kara = CType(Me.GrpHPAGE.Controls(40),DataDynamics.ActiveReports.Label)
        Me.lbl6Kara = CType(Me.GrpHPAGE.Controls(41),DataDynamics.ActiveReports.Label)
        Me.lbl5From = CType(Me.GrpHPAGE.Controls(42),DataDynamics.ActiveReports.Label)
        Me.lbl6From = CType(Me.GrpHPAGE.Controls(43),DataDynamics.ActiveReports.Label)
        Me.lbl5To = CType(Me.GrpHPAGE.Controls(44),DataDynamics.ActiveReports.Label)
        Me.lbl6To = CType(Me.GrpHPAGE.Controls(45),DataDynamics.ActiveReports.Label)
        Me.lbl7 = CType(Me.GrpHPAGE.Controls(46),DataDynamics.ActiveReports.Label)
        Me.lbl8 = CType(Me.GrpHPAGE.Controls(47),DataDynamics.ActiveReports.Label)
        Me.lbl7Kara = CType(Me.GrpHPAGE.Controls(48),DataDynamics.ActiveReports.Label)
        Me.lbl8Kara = CType(Me.GrpHPAGE.Controls(49),DataDynamics.ActiveReports.Label)
        Me.lbl7From = CType(Me.GrpHPAGE.Controls(50),DataDynamics.ActiveReports.Label)
        Me.lbl8From = CType(Me.GrpHPAGE.Controls(51),DataDynamics.ActiveReports.Label)
        Me.lbl7To = CType(Me.GrpHPAGE.Controls(52),DataDynamics.ActiveReports.Label)
        Me.lbl8To = CType(Me.GrpHPAGE.Controls(53),DataDynamics.ActiveReports.Label)
        Me.lbl9 = CType(Me.GrpHPAGE.Controls(54),DataDynamics.ActiveReports.Label)
        Me.lbl10 = CType(Me.GrpHPAGE.Controls(55),DataDynamics.ActiveReports.Label)
        Me.lbl9Kara = CType(Me.GrpHPAGE.Controls(56),DataDynamics.ActiveReports.Label)
        Me.lbl9From = CType(Me.GrpHPAGE.Controls(57),DataDynamics.ActiveReports.Label)
        Me.lbl10From = CType(Me.GrpHPAGE.Controls(58),DataDynamics.ActiveReports.Label)
        Me.lbl9To = CType(Me.GrpHPAGE.Controls(59),DataDynamics.ActiveReports.Label)
        Me.lbl10To = CType(Me.GrpHPAGE.Controls(60),DataDynamics.ActiveReports.Label)
        Me.lbl10Kara = CType(Me.GrpHPAGE.Controls(61),DataDynamics.ActiveReports.Label)
        Me.LineHead = CType(Me.GrpHPAGE.Controls(62),DataDynamics.ActiveReports.Line)
        Me.lbl12 = CType(Me.GrpHPAGE.Controls(63),DataDynamics.ActiveReports.Label)
        Me.lbl11 = CType(Me.GrpHPAGE.Controls(64),DataDynamics.ActiveReports.Label)
        Me.lbl13 = CType(Me.GrpHPAGE.Controls(65),DataDynamics.ActiveReports.Label)
        Me.Label = CType(Me.GrpHPAGE.Controls(66),DataDynamics.ActiveReports.Label)
        Me.Line = CType(Me.GrpHPAGE.Controls(67),DataDynamics.ActiveReports.Line)
        Me.Line3 = CType(Me.GrpHPAGE.Controls(68),DataDynamics.ActiveReports.Line)
        Me.Line4 = CType(Me.GrpHPAGE.Controls(69),DataDynamics.ActiveReports.Line)
        Me.Line5 = CType(Me.GrpHPAGE.Controls(70),DataDynamics.ActiveReports.Line)
        Me.Line6 = CType(Me.GrpHPAGE.Controls(71),DataDynamics.ActiveReports.Line)
        Me.Line7 = CType(Me.GrpHPAGE.Controls(72),DataDynamics.ActiveReports.Line)
        Me.Line8 = CType(Me.GrpHPAGE.Controls(73),DataDynamics.ActiveReports.Line)
        Me.Line9 = CType(Me.GrpHPAGE.Controls(74),DataDynamics.ActiveReports.Line)
        Me.Line10 = CType(Me.GrpHPAGE.Controls(75),DataDynamics.ActiveReports.Line)
        Me.Line11 = CType(Me.GrpHPAGE.Controls(76),DataDynamics.ActiveReports.Line)
        Me.Line12 = CType(Me.GrpHPAGE.Controls(77),DataDynamics.ActiveReports.Line)
        Me.Line13 = CType(Me.GrpHPAGE.Controls(78),DataDynamics.ActiveReports.Line)
        Me.Line14 = CType(Me.GrpHPAGE.Controls(79),DataDynamics.ActiveReports.Line)
        Me.Line15 = CType(Me.GrpHPAGE.Controls(80),DataDynamics.ActiveReports.Line)
        Me.Line16 = CType(Me.GrpHPAGE.Controls(81),DataDynamics.ActiveReports.Line)
        Me.Line17 = CType(Me.GrpHPAGE.Controls(82),DataDynamics.ActiveReports.Line)
        Me.Line18 = CType(Me.GrpHPAGE.Controls(83),DataDynamics.ActiveReports.Line)
        Me.Line19 = CType(Me.GrpHPAGE.Controls(84),DataDynamics.ActiveReports.Line)
        Me.Line20 = CType(Me.GrpHPAGE.Controls(85),DataDynamics.ActiveReports.Line)
        Me.Line21 = CType(Me.GrpHPAGE.Controls(86),DataDynamics.ActiveReports.Line)
        Me.Line22 = CType(Me.GrpHPAGE.Controls(87),DataDynamics.ActiveReports.Line)
        Me.Line23 = CType(Me.GrpHPAGE.Controls(88),DataDynamics.ActiveReports.Line)
        Me.Line24 = CType(Me.GrpHPAGE.Controls(89),DataDynamics.ActiveReports.Line)
        Me.Label2 = CType(Me.GrpHPAGE.Controls(90),DataDynamics.ActiveReports.Label)
        Me.Label7 = CType(Me.GrpHPAGE.Controls(91),DataDynamics.ActiveReports.Label)
        Me.Label8 = CType(Me.GrpHPAGE.Controls(92),DataDynamics.ActiveReports.Label)
        Me.Label9 = CType(Me.GrpHPAGE.Controls(93),DataDynamics.ActiveReports.Label)
        Me.Label10 = CType(Me.GrpHPAGE.Controls(94),DataDynamics.ActiveReports.Label)
        Me.Label11 = CType(Me.GrpHPAGE.Controls(95),DataDynamics.ActiveReports.Label)
        Me.Label12 = CType(Me.GrpHPAGE.Controls(96),DataDynamics.ActiveReports.Label)
        Me.Label13 = CType(Me.GrpHPAGE.Controls(97),DataDynamics.ActiveReports.Label)
        Me.Label14 = CType(Me.GrpHPAGE.Controls(98),DataDynamics.ActiveReports.Label)
        Me.Label15 = CType(Me.GrpHPAGE.Controls(99),DataDynamics.ActiveReports.Label)
        ' Detail controls, indexes 0 to 45. The text boxes are not stored in URIAGE/ZAIKO numeric
        ' order (txtURIAGE2 is index 15, for example), so look up the index here rather than
        ' deriving it from the name.
        Me.txtURIAGE1 = CType(Me.Detail.Controls(0),DataDynamics.ActiveReports.TextBox)
        Me.txtZAIKO1 = CType(Me.Detail.Controls(1),DataDynamics.ActiveReports.TextBox)
        Me.txtZAIKO2 = CType(Me.Detail.Controls(2),DataDynamics.ActiveReports.TextBox)
        Me.txtURIAGE3 = CType(Me.Detail.Controls(3),DataDynamics.ActiveReports.TextBox)
        Me.txtZAIKO3 = CType(Me.Detail.Controls(4),DataDynamics.ActiveReports.TextBox)
        Me.txtURIAGE4 = CType(Me.Detail.Controls(5),DataDynamics.ActiveReports.TextBox)
        Me.txtURIAGE5 = CType(Me.Detail.Controls(6),DataDynamics.ActiveReports.TextBox)
        Me.txtZAIKO5 = CType(Me.Detail.Controls(7),DataDynamics.ActiveReports.TextBox)
        Me.txtURIAGE6 = CType(Me.Detail.Controls(8),DataDynamics.ActiveReports.TextBox)
        Me.txtZAIKO6 = CType(Me.Detail.Controls(9),DataDynamics.ActiveReports.TextBox)
        Me.txtZAIKO7 = CType(Me.Detail.Controls(10),DataDynamics.ActiveReports.TextBox)
        Me.txtURIAGE8 = CType(Me.Detail.Controls(11),DataDynamics.ActiveReports.TextBox)
        Me.txtHINBAN = CType(Me.Detail.Controls(12),DataDynamics.ActiveReports.TextBox)
        Me.txtHINBAN_NM = CType(Me.Detail.Controls(13),DataDynamics.ActiveReports.TextBox)
        Me.txtPAGE_KEY = CType(Me.Detail.Controls(14),DataDynamics.ActiveReports.TextBox)
        Me.txtURIAGE2 = CType(Me.Detail.Controls(15),DataDynamics.ActiveReports.TextBox)
        Me.txtZAIKO4 = CType(Me.Detail.Controls(16),DataDynamics.ActiveReports.TextBox)
        Me.txtURIAGE7 = CType(Me.Detail.Controls(17),DataDynamics.ActiveReports.TextBox)
        Me.txtZAIKO8 = CType(Me.Detail.Controls(18),DataDynamics.ActiveReports.TextBox)
        Me.txtZAIKO9 = CType(Me.Detail.Controls(19),DataDynamics.ActiveReports.TextBox)
        Me.txtURIAGE10 = CType(Me.Detail.Controls(20),DataDynamics.ActiveReports.TextBox)
        Me.txtURIAGE9 = CType(Me.Detail.Controls(21),DataDynamics.ActiveReports.TextBox)
        Me.txtZAIKO10 = CType(Me.Detail.Controls(22),DataDynamics.ActiveReports.TextBox)
        Me.Line25 = CType(Me.Detail.Controls(23),DataDynamics.ActiveReports.Line)
        Me.Line26 = CType(Me.Detail.Controls(24),DataDynamics.ActiveReports.Line)
        Me.Line27 = CType(Me.Detail.Controls(25),DataDynamics.ActiveReports.Line)
        Me.Line28 = CType(Me.Detail.Controls(26),DataDynamics.ActiveReports.Line)
        Me.Line29 = CType(Me.Detail.Controls(27),DataDynamics.ActiveReports.Line)
        Me.Line30 = CType(Me.Detail.Controls(28),DataDynamics.ActiveReports.Line)
        Me.Line31 = CType(Me.Detail.Controls(29),DataDynamics.ActiveReports.Line)
        Me.Line32 = CType(Me.Detail.Controls(30),DataDynamics.ActiveReports.Line)
        Me.Line33 = CType(Me.Detail.Controls(31),DataDynamics.ActiveReports.Line)
        Me.Line34 = CType(Me.Detail.Controls(32),DataDynamics.ActiveReports.Line)
        Me.Line35 = CType(Me.Detail.Controls(33),DataDynamics.ActiveReports.Line)
        Me.Line36 = CType(Me.Detail.Controls(34),DataDynamics.ActiveReports.Line)
        Me.Line37 = CType(Me.Detail.Controls(35),DataDynamics.ActiveReports.Line)
        Me.Line38 = CType(Me.Detail.Controls(36),DataDynamics.ActiveReports.Line)
        Me.Line39 = CType(Me.Detail.Controls(37),DataDynamics.ActiveReports.Line)
        Me.Line40 = CType(Me.Detail.Controls(38),DataDynamics.ActiveReports.Line)
        Me.Line41 = CType(Me.Detail.Controls(39),DataDynamics.ActiveReports.Line)
        Me.Line42 = CType(Me.Detail.Controls(40),DataDynamics.ActiveReports.Line)
        Me.Line43 = CType(Me.Detail.Controls(41),DataDynamics.ActiveReports.Line)
        Me.Line44 = CType(Me.Detail.Controls(42),DataDynamics.ActiveReports.Line)
        Me.Line45 = CType(Me.Detail.Controls(43),DataDynamics.ActiveReports.Line)
        Me.Line46 = CType(Me.Detail.Controls(44),DataDynamics.ActiveReports.Line)
        Me.Line47 = CType(Me.Detail.Controls(45),DataDynamics.ActiveReports.Line)
    End Sub
    '--------------------------------------------------
    '　機能： レポートの初期化イベント
    '　引数：
    '　　　：sender 基　本　　：
    '　　　：e      イベント　：
    '　戻値   ：
    '--------------------------------------------------
    Private Sub RptLP2545TenpoAnalysis_Out_DataInitialize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.DataInitialize

        ' GrpFPAGE is made visible before each run begins, regardless of how the layout file set
        ' it.
        GrpFPAGE.Visible = True
        ' These are unbound fields, and they must be declared in DataInitialize before FetchData
        ' assigns to them. FetchData and the assignments below index Fields by these exact
        ' strings, so renaming a field means changing every place that uses it.
        Fields.Add("PGMID")
        Fields.Add("VER")
        Fields.Add("SEQ")
        Fields.Add("DATE")
        Fields.Add("TITLE")
        Fields.Add("PAGE_KEY")
        Fields.Add("HINBAN")
        Fields.Add("HINBAN_NM")
        Fields.Add("URIAGE1")
        Fields.Add("ZAIKO1")
        Fields.Add("URIAGE2")
        Fields.Add("ZAIKO2")
        Fields.Add("URIAGE3")
        Fields.Add("ZAIKO3")
        Fields.Add("URIAGE4")
        Fields.Add("ZAIKO4")
        Fields.Add("URIAGE5")
        Fields.Add("ZAIKO5")
        Fields.Add("URIAGE6")
        Fields.Add("ZAIKO6")
        Fields.Add("URIAGE7")
        Fields.Add("ZAIKO7")
        Fields.Add("URIAGE8")
        Fields.Add("ZAIKO8")
        Fields.Add("URIAGE9")
        Fields.Add("ZAIKO9")
        Fields.Add("URIAGE10")
        Fields.Add("ZAIKO10")

        ' Resets the stripe counter to 0 for the first group, so that the first detail row printed
        ' is shaded. The field initializer had set it to 1.
        i = 0
        ' PGMID, VER, SEQ and DATE are assigned only here and are never touched in FetchData, so
        ' every record and every page shows the same values for the whole run.
        Fields("PGMID").Value = gstrPGMID
        Fields("VER").Value = gstrVER
        ' The pattern "#######0" prints the number with no separators and at least one digit: 42
        ' becomes "42" and 0 becomes "0".
        Fields("SEQ").Value = Format(gobjCommDB.mintPrintSEQ_999, "#######0")
        ' Everything in the pattern except yyyy, MM, dd, HH, mm and ss is literal text. The
        ' timestamp is therefore fixed at the moment DataInitialize runs and is not updated page
        ' by page.
        Fields("DATE").Value = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")

        ' Element 0 receives the total number of records that FetchData will deliver. Element 1 is
        ' updated in FetchData with the count delivered so far.
        gcntFP.mcntFPintPbar(0) = mintDitailMax
    End Sub
    '--------------------------------------------------
    '　機能： レポートのデータフェッチイベント
    '　引数： e イベント
    '　戻値： なし
    Private Sub RptLP2545TenpoAnalysis_Out_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles Me.FetchData

        ' EOF is set once mintI reaches the row count. With 3 rows, mintDitailMax - 1 is 2, so
        ' records are delivered for mintI 0, 1 and 2, and on the fourth call 3 > 2 ends the data.
        ' With 0 rows the test is 0 > -1, the data ends at once, and Row_Main is never assigned.
        If mintI > mintDitailMax - 1 Then
            eArgs.EOF = True
            Exit Sub
        End If

        ' Stored in a field, not a local, because the Format handlers for Detail and GrpHPAGE read
        ' this same row after FetchData returns.
        Row_Main = gdtbPrintTenpoAnalysis.Rows(mintI)
        ''ヘッダーの店舗名を置き換え
        Fields("TITLE").Value = gHeaderTitle
        ' The condition tests gdtbTenpoAnalysis, not the table being printed. PAGE_KEY receives
        ' the row's PAGE value only when that table has exactly one row; in every other case
        ' nothing in this class ever assigns PAGE_KEY.
        If gdtbTenpoAnalysis.Rows.Count = 1 Then
            Fields("PAGE_KEY").Value = Row_Main.Item("PAGE")
        End If

        ' Field values persist from one fetch to the next, so every per-row field is blanked
        ' first. A row that skips the block below therefore prints empty cells instead of the
        ' previous row's figures.
        Fields("HINBAN").Value = ""
        Fields("HINBAN_NM").Value = ""
        Fields("URIAGE1").Value = ""
        Fields("ZAIKO1").Value = ""
        Fields("URIAGE2").Value = ""
        Fields("ZAIKO2").Value = ""
        Fields("URIAGE3").Value = ""
        Fields("ZAIKO3").Value = ""
        Fields("URIAGE4").Value = ""
        Fields("ZAIKO4").Value = ""
        Fields("URIAGE5").Value = ""
        Fields("ZAIKO5").Value = ""
        Fields("URIAGE6").Value = ""
        Fields("ZAIKO6").Value = ""
        Fields("URIAGE7").Value = ""
        Fields("ZAIKO7").Value = ""
        Fields("URIAGE8").Value = ""
        Fields("ZAIKO8").Value = ""
        Fields("URIAGE9").Value = ""
        Fields("ZAIKO9").Value = ""
        Fields("URIAGE10").Value = ""
        Fields("ZAIKO10").Value = ""

        ' Left returns at most 15 characters, so only a HINBAN whose first 15 characters are all
        ' "z" skips this block. Such a row prints as an empty line: blank code, blank name and
        ' blank figures, with no bookmark added. A HINBAN shorter than 15 characters can never
        ' match the test.
        If Left(Row_Main.Item("HINBAN"), 15) <> "zzzzzzzzzzzzzzz" Then
            Fields("HINBAN").Value = Row_Main.Item("HINBAN")
            ' The name is looked up per row by passing the raw HINBAN value to gFnc品番名称取得.
            Fields("HINBAN_NM").Value = gFnc品番名称取得(Row_Main.Item("HINBAN"))
            ' "###,###,##0" groups the digits with commas and always keeps at least one digit:
            ' 1234567 prints as "1,234,567", 950 as "950", and 0 as "0".
            Fields("URIAGE1").Value = Format(Row_Main.Item("URIAGE1"), "###,###,##0")
            Fields("ZAIKO1").Value = Format(Row_Main.Item("ZAIKO1"), "###,###,##0")
            Fields("URIAGE2").Value = Format(Row_Main.Item("URIAGE2"), "###,###,##0")
            Fields("ZAIKO2").Value = Format(Row_Main.Item("ZAIKO2"), "###,###,##0")
            Fields("URIAGE3").Value = Format(Row_Main.Item("URIAGE3"), "###,###,##0")
            Fields("ZAIKO3").Value = Format(Row_Main.Item("ZAIKO3"), "###,###,##0")
            Fields("URIAGE4").Value = Format(Row_Main.Item("URIAGE4"), "###,###,##0")
            Fields("ZAIKO4").Value = Format(Row_Main.Item("ZAIKO4"), "###,###,##0")
            Fields("URIAGE5").Value = Format(Row_Main.Item("URIAGE5"), "###,###,##0")
            Fields("ZAIKO5").Value = Format(Row_Main.Item("ZAIKO5"), "###,###,##0")
            Fields("URIAGE6").Value = Format(Row_Main.Item("URIAGE6"), "###,###,##0")
            Fields("ZAIKO6").Value = Format(Row_Main.Item("ZAIKO6"), "###,###,##0")
            Fields("URIAGE7").Value = Format(Row_Main.Item("URIAGE7"), "###,###,##0")
            Fields("ZAIKO7").Value = Format(Row_Main.Item("ZAIKO7"), "###,###,##0")
            Fields("URIAGE8").Value = Format(Row_Main.Item("URIAGE8"), "###,###,##0")
            Fields("ZAIKO8").Value = Format(Row_Main.Item("ZAIKO8"), "###,###,##0")
            Fields("URIAGE9").Value = Format(Row_Main.Item("URIAGE9"), "###,###,##0")
            Fields("ZAIKO9").Value = Format(Row_Main.Item("ZAIKO9"), "###,###,##0")
            Fields("URIAGE10").Value = Format(Row_Main.Item("URIAGE10"), "###,###,##0")
            Fields("ZAIKO10").Value = Format(Row_Main.Item("ZAIKO10"), "###,###,##0")

        End If
        ' Advanced only after the current row's values are written, so the next call reads the
        ' next row. The updated value is also the count of records delivered so far.
        mintI = mintI + 1

        ' Sets the running count (1 after the first record, 2 after the second, and so on),
        ' alongside the total stored in element 0 by DataInitialize, and then calls
        ' cntsubFP_Disp(6) once for each record.
        gcntFP.mcntFPintPbar(1) = mintI
        gcntFP.cntsubFP_Disp(6)

        ' With an unbound ActiveReports source, EOF = False tells the engine that a record was
        ' supplied, and the engine calls FetchData again. Only the branch at the top of this
        ' method ends the data.
        eArgs.EOF = False 'Falseにしないとループを抜けない

    End Sub

    ''' <summary>
    ''' Runs each time a detail band is laid out, and depends on Row_Main already holding that
    ''' record's row.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format
        ' This repeats the sentinel test from FetchData, so the rows printed blank also get no
        ' bookmark.
        If Left(Row_Main.Item("HINBAN"), 15) <> "zzzzzzzzzzzzzzz" Then
            ' The bookmark text is built from what the two text boxes display: code "A100" with
            ' name "Shirt" gives "(品番：A100)Shirt".
            Detail.AddBookmark("(品番：" + txtHINBAN.Text + ")" + txtHINBAN_NM.Text)
        End If

        ' i counts detail rows within a group, starting at 0. Rows 0, 2, 4 and so on are
        ' Gainsboro, and the rest get Color.Empty. For example, the 3rd row of a group has i = 2
        ' and is grey.
        If i Mod 2 = 0 Then
            Detail.BackColor = Color.Gainsboro
        Else
            Detail.BackColor = Color.Empty
        End If
        ' Incremented after the colour has been chosen, so the value 0 set by a reset always
        ' shades the next row.
        i += 1
    End Sub

    ''' <summary>
    ''' Resetting i when a group footer is laid out makes the first detail row of the following
    ''' group shaded again. This relies on the footer being formatted before that group's detail
    ''' rows.
    ''' </summary>
    Private Sub GrpFPAGE_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrpFPAGE.Format


        i = 0
    End Sub

    ''' <summary>
    ''' Fills the ten column titles and the search-condition block each time a group header is laid
    ''' out, using the SEQ1 to SEQ10 values of whatever row Row_Main currently holds.
    ''' </summary>
    Private Sub GrpHPAGE_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrpHPAGE.Format
        ' A single-element key array, so Rows.Find works only if gdtbDispTenpo has a one-column
        ' primary key. On a table with no primary key, Rows.Find throws
        ' MissingPrimaryKeyException.
        Dim drFind() As Object = New Object(0) {}
        Dim drMaxGyono As DataRow

        ' The titles are cleared first so that a SEQ value with no matching row leaves a blank
        ' title, rather than the title shown in the previous group's header.
        lblH1.Text = ""
        lblH2.Text = ""
        lblH3.Text = ""
        lblH4.Text = ""
        lblH5.Text = ""
        lblH6.Text = ""
        lblH7.Text = ""
        lblH8.Text = ""
        lblH9.Text = ""
        lblH10.Text = ""

        drFind(0) = Row_Main.Item("SEQ1")
        ' Find returns Nothing when no row has this key, and the If below then leaves the blank
        ' title from above in place.
        drMaxGyono = gdtbDispTenpo.Rows.Find(drFind)
        If Not drMaxGyono Is Nothing Then
            lblH1.Text = gFnc店舗名称取得(drMaxGyono.Item("TENPO"))
        End If

        drFind(0) = Row_Main.Item("SEQ2")
        drMaxGyono = gdtbDispTenpo.Rows.Find(drFind)
        If Not drMaxGyono Is Nothing Then
            lblH2.Text = gFnc店舗名称取得(drMaxGyono.Item("TENPO"))
        End If
        drFind(0) = Row_Main.Item("SEQ3")
        drMaxGyono = gdtbDispTenpo.Rows.Find(drFind)
        If Not drMaxGyono Is Nothing Then
            lblH3.Text = gFnc店舗名称取得(drMaxGyono.Item("TENPO"))
        End If
        drFind(0) = Row_Main.Item("SEQ4")
        drMaxGyono = gdtbDispTenpo.Rows.Find(drFind)
        If Not drMaxGyono Is Nothing Then
            lblH4.Text = gFnc店舗名称取得(drMaxGyono.Item("TENPO"))
        End If
        drFind(0) = Row_Main.Item("SEQ5")
        drMaxGyono = gdtbDispTenpo.Rows.Find(drFind)
        If Not drMaxGyono Is Nothing Then
            lblH5.Text = gFnc店舗名称取得(drMaxGyono.Item("TENPO"))
        End If
        drFind(0) = Row_Main.Item("SEQ6")
        drMaxGyono = gdtbDispTenpo.Rows.Find(drFind)
        If Not drMaxGyono Is Nothing Then
            lblH6.Text = gFnc店舗名称取得(drMaxGyono.Item("TENPO"))
        End If
        drFind(0) = Row_Main.Item("SEQ7")
        drMaxGyono = gdtbDispTenpo.Rows.Find(drFind)
        If Not drMaxGyono Is Nothing Then
            lblH7.Text = gFnc店舗名称取得(drMaxGyono.Item("TENPO"))
        End If
        drFind(0) = Row_Main.Item("SEQ8")
        drMaxGyono = gdtbDispTenpo.Rows.Find(drFind)
        If Not drMaxGyono Is Nothing Then
            lblH8.Text = gFnc店舗名称取得(drMaxGyono.Item("TENPO"))
        End If
        drFind(0) = Row_Main.Item("SEQ9")
        drMaxGyono = gdtbDispTenpo.Rows.Find(drFind)
        If Not drMaxGyono Is Nothing Then
            lblH9.Text = gFnc店舗名称取得(drMaxGyono.Item("TENPO"))
        End If
        ' CInt is applied before any lookup, so SEQ10 must hold a value that converts to an
        ' integer; a DBNull value makes CInt throw InvalidCastException. The value 99999 is never
        ' looked up: that column is titled "合計" instead.
        If CInt(Row_Main.Item("SEQ10")) = 99999 Then
            lblH10.Text = "合計"
        Else
            drFind(0) = Row_Main.Item("SEQ10")
            drMaxGyono = gdtbDispTenpo.Rows.Find(drFind)
            If Not drMaxGyono Is Nothing Then
                lblH10.Text = gFnc店舗名称取得(drMaxGyono.Item("TENPO"))
            End If
        End If

        ' From here on, the condition labels are set to the same values at every group header,
        ' since they read only gudt検索条件 and fixed text and never read Row_Main.
        lbl1.Visible = True
        lbl1From.Visible = True
        lbl1.Text = "店舗"
        lbl1From.Text = "自由選択"

        lbl2.Visible = True
        lbl2From.Visible = True
        lbl2Kara.Visible = True
        lbl2To.Visible = True
        lbl2.Text = "売上期間"
        ' The integer is formatted with literal slashes and zero padding: 12345678 becomes
        ' "1234/56/78", and 1234567 becomes "0123/45/67".
        lbl2From.Text = Format(gudt検索条件.int売上期間F, "0000/00/00")
        lbl2To.Text = Format(gudt検索条件.int売上期間T, "0000/00/00")

        lbl3.Visible = True
        lbl3From.Visible = True
        lbl3Kara.Visible = True
        lbl3To.Visible = True
        lbl3.Text = "初回投入日"
        lbl3From.Text = Format(gudt検索条件.int初回投入日F, "0000/00/00")
        lbl3To.Text = Format(gudt検索条件.int初回投入日T, "0000/00/00")

        lbl4.Visible = True
        lbl4From.Visible = True
        lbl4.Text = "仕入"
        lbl4From.Text = "自由選択"

        lbl5.Visible = True
        lbl5From.Visible = True
        lbl5.Text = "アイテム"
        lbl5From.Text = "自由選択"

        lbl6.Visible = True
        lbl6From.Visible = True
        lbl6Kara.Visible = True
        lbl6To.Visible = True
        lbl6.Text = "品番"
        ' The item-code bounds are shown exactly as stored in gudt検索条件, with no formatting
        ' applied.
        lbl6From.Text = gudt検索条件.str品番F
        lbl6To.Text = gudt検索条件.str品番T
        lbl7.Visible = True
        lbl7From.Visible = True
        lbl7.Text = "在庫日付"
        ' For lbl7, only the From side is filled, using the same "0000/00/00" layout as above.
        ' lbl7Kara and lbl7To are not touched, so they keep whatever visibility and text the
        ' layout gives them.
        lbl7From.Text = Format(gudt検索条件.int在庫日付F, "0000/00/00")

    End Sub
End Class
