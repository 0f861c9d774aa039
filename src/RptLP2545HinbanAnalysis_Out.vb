''' <summary>
''' Report of sales and stock per product, colour and size across up to nine store columns. The rows
''' come from gdtbPrintHinbanAnalysis through FetchData, and the headings and search conditions come
''' from shared global tables and settings.
''' </summary>
Public Class RptLP2545HinbanAnalysis_Out
    Inherits DataDynamics.ActiveReports.ActiveReport

    ''' <summary>
    ''' Zero-based index of the next row of gdtbPrintHinbanAnalysis for FetchData to read. Only
    ''' FetchData advances it, one step per supplied record, and it also serves as the progress
    ''' bar's current value.
    ''' </summary>
    Private mintI As Integer = 0
    ''' <summary>
    ''' Starts at 1, but DataInitialize sets it to 0 before any record is fetched. Each
    ''' Detail_Format adds one and each GrpFPAGE_Format sets it back to 0. After three detail rows
    ''' in a group it holds 3 until that group's footer is formatted.
    ''' </summary>
    Private i As Integer = 1
    ''' <summary>
    ''' The row count is read once, when the report object is constructed, so
    ''' gdtbPrintHinbanAnalysis must already be filled by then. Rows added afterwards are never
    ''' fetched, and the progress bar maximum uses this same count.
    ''' </summary>
    Private mintDitailMax As Integer = gdtbPrintHinbanAnalysis.Rows.Count
    ''' <summary>
    ''' Detail_BeforePrint compares each row's product text with this buffer. Because the starting
    ''' value differs from the first row's product, the first row takes the new-product branch.
    ''' PageEnd later sets the buffer to "", so from the second page on the first row is compared
    ''' against "" instead.
    ''' </summary>
    Private strBuffHinban As String = "temp"   '実行前に品番があればエラーになるためTEMPを設定
    ''' <summary>
    ''' Holds the colour text of the row printed just before. It is compared only when the product
    ''' repeats, so its initial Nothing is never compared on the first row, which always takes the
    ''' new-product branch.
    ''' </summary>
    Private strBuffColor As String

    '読込データ格納用
    Private Row_Main As DataRow

    ''' <summary>
    ''' The section fields are declared WithEvents, so the Handles clauses on GrpHPAGE, Detail and
    ''' GrpFPAGE attach to whichever section objects InitializeReport assigns. They stay Nothing,
    ''' with no handlers attached, until then.
    ''' </summary>
    Public WithEvents PageHeader As DataDynamics.ActiveReports.PageHeader = Nothing
    Private WithEvents GrpHPAGE As DataDynamics.ActiveReports.GroupHeader = Nothing
    Private WithEvents Detail As DataDynamics.ActiveReports.Detail = Nothing
    Private WithEvents GrpFPAGE As DataDynamics.ActiveReports.GroupFooter = Nothing
    Private WithEvents PageFooter As DataDynamics.ActiveReports.PageFooter = Nothing

    ''' <summary>
    ''' Field initializers run right after MyBase.New and before this body, so mintDitailMax has
    ''' already read the row count of gdtbPrintHinbanAnalysis when InitializeReport loads the
    ''' layout. Any code that fills that table must therefore run before the report object is
    ''' created.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Me.InitializeReport()
    End Sub

    ''' <summary>
    ''' Loads the designed layout and then binds every named field to a section or control of that
    ''' layout. Section lookups go by name and control lookups by position. All later event handlers
    ''' use these fields, so this must run before the report is run, which the constructor ensures.
    ''' </summary>
    Public Sub InitializeReport()
        ' The layout is read from a resource with this exact name in the assembly of this report
        ' type. Renaming the class, the project namespace or the .rpx file means changing this
        ' string to match.
        Me.LoadLayout(Me.GetType, "LP2545.RptLP2545HinbanAnalysis_Out.rpx")
        ' The five section names passed to Sections must match the section names in the layout
        ' file. Each result is cast to the exact section type the field expects.
        Me.PageHeader = CType(Me.Sections("PageHeader"), DataDynamics.ActiveReports.PageHeader)
        Me.GrpHPAGE = CType(Me.Sections("GrpHPAGE"), DataDynamics.ActiveReports.GroupHeader)
        Me.Detail = CType(Me.Sections("Detail"), DataDynamics.ActiveReports.Detail)
        Me.GrpFPAGE = CType(Me.Sections("GrpFPAGE"), DataDynamics.ActiveReports.GroupFooter)
        Me.PageFooter = CType(Me.Sections("PageFooter"), DataDynamics.ActiveReports.PageFooter)
        ' Every control below is picked by its position in its section's Controls collection in
        ' the layout file. If controls are reordered, added or removed in the designer, these
        ' indexes point at different controls, and a cast between TextBox, Label and Line then
        ' fails at run time.
        Me.txtHead = CType(Me.PageHeader.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.Label1 = CType(Me.PageHeader.Controls(1), DataDynamics.ActiveReports.Label)
        Me.Label3 = CType(Me.PageHeader.Controls(2), DataDynamics.ActiveReports.Label)
        Me.Label4 = CType(Me.PageHeader.Controls(3), DataDynamics.ActiveReports.Label)
        Me.txtPGMID = CType(Me.PageHeader.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txtVer = CType(Me.PageHeader.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtSEQ = CType(Me.PageHeader.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.lblDATE = CType(Me.PageHeader.Controls(7), DataDynamics.ActiveReports.Label)
        Me.txtPage = CType(Me.PageHeader.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.txtTotalPage = CType(Me.PageHeader.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.Label5 = CType(Me.PageHeader.Controls(10), DataDynamics.ActiveReports.Label)
        Me.Label6 = CType(Me.PageHeader.Controls(11), DataDynamics.ActiveReports.Label)
        ' Only lblH1 to lblH9 are written later, in GrpHPAGE_Format, as the nine store column
        ' headings. The other lblH labels here keep whatever text the layout gives them.
        Me.lblH19 = CType(Me.GrpHPAGE.Controls(0), DataDynamics.ActiveReports.Label)
        Me.lblH20 = CType(Me.GrpHPAGE.Controls(1), DataDynamics.ActiveReports.Label)
        Me.lblH18 = CType(Me.GrpHPAGE.Controls(2), DataDynamics.ActiveReports.Label)
        Me.lblH17 = CType(Me.GrpHPAGE.Controls(3), DataDynamics.ActiveReports.Label)
        Me.lblH16 = CType(Me.GrpHPAGE.Controls(4), DataDynamics.ActiveReports.Label)
        Me.lblH15 = CType(Me.GrpHPAGE.Controls(5), DataDynamics.ActiveReports.Label)
        Me.lblH4 = CType(Me.GrpHPAGE.Controls(6), DataDynamics.ActiveReports.Label)
        Me.lblH5 = CType(Me.GrpHPAGE.Controls(7), DataDynamics.ActiveReports.Label)
        Me.lblH6 = CType(Me.GrpHPAGE.Controls(8), DataDynamics.ActiveReports.Label)
        Me.lblH7 = CType(Me.GrpHPAGE.Controls(9), DataDynamics.ActiveReports.Label)
        Me.lblH8 = CType(Me.GrpHPAGE.Controls(10), DataDynamics.ActiveReports.Label)
        Me.lblH9 = CType(Me.GrpHPAGE.Controls(11), DataDynamics.ActiveReports.Label)
        Me.lblH10 = CType(Me.GrpHPAGE.Controls(12), DataDynamics.ActiveReports.Label)
        Me.lblH11 = CType(Me.GrpHPAGE.Controls(13), DataDynamics.ActiveReports.Label)
        Me.lblH12 = CType(Me.GrpHPAGE.Controls(14), DataDynamics.ActiveReports.Label)
        Me.lblH13 = CType(Me.GrpHPAGE.Controls(15), DataDynamics.ActiveReports.Label)
        Me.lblH14 = CType(Me.GrpHPAGE.Controls(16), DataDynamics.ActiveReports.Label)
        Me.lblH3 = CType(Me.GrpHPAGE.Controls(17), DataDynamics.ActiveReports.Label)
        Me.lblH2 = CType(Me.GrpHPAGE.Controls(18), DataDynamics.ActiveReports.Label)
        Me.lblH1 = CType(Me.GrpHPAGE.Controls(19), DataDynamics.ActiveReports.Label)
        Me.Line1 = CType(Me.GrpHPAGE.Controls(20), DataDynamics.ActiveReports.Line)
        Me.Label19 = CType(Me.GrpHPAGE.Controls(21), DataDynamics.ActiveReports.Label)
        ' GrpHPAGE_Format fills lbl1 to lbl7 and their From, To and Kara companions with the
        ' search conditions. lbl8 to lbl13 and their companions are only bound here and keep their
        ' layout contents.
        Me.lbl1 = CType(Me.GrpHPAGE.Controls(22), DataDynamics.ActiveReports.Label)
        Me.lbl2 = CType(Me.GrpHPAGE.Controls(23), DataDynamics.ActiveReports.Label)
        Me.lbl3 = CType(Me.GrpHPAGE.Controls(24), DataDynamics.ActiveReports.Label)
        Me.lbl4 = CType(Me.GrpHPAGE.Controls(25), DataDynamics.ActiveReports.Label)
        Me.lbl5 = CType(Me.GrpHPAGE.Controls(26), DataDynamics.ActiveReports.Label)
        Me.lbl6 = CType(Me.GrpHPAGE.Controls(27), DataDynamics.ActiveReports.Label)
        Me.lbl1Kara = CType(Me.GrpHPAGE.Controls(28), DataDynamics.ActiveReports.Label)
        Me.lbl2Kara = CType(Me.GrpHPAGE.Controls(29), DataDynamics.ActiveReports.Label)
        Me.lbl4Kara = CType(Me.GrpHPAGE.Controls(30), DataDynamics.ActiveReports.Label)
        Me.lbl3Kara = CType(Me.GrpHPAGE.Controls(31), DataDynamics.ActiveReports.Label)
        Me.lbl1From = CType(Me.GrpHPAGE.Controls(32), DataDynamics.ActiveReports.Label)
        Me.lbl1To = CType(Me.GrpHPAGE.Controls(33), DataDynamics.ActiveReports.Label)
        Me.lbl2From = CType(Me.GrpHPAGE.Controls(34), DataDynamics.ActiveReports.Label)
        Me.lbl2To = CType(Me.GrpHPAGE.Controls(35), DataDynamics.ActiveReports.Label)
        Me.lbl3From = CType(Me.GrpHPAGE.Controls(36), DataDynamics.ActiveReports.Label)
        Me.lbl4From = CType(Me.GrpHPAGE.Controls(37), DataDynamics.ActiveReports.Label)
        Me.lbl3To = CType(Me.GrpHPAGE.Controls(38), DataDynamics.ActiveReports.Label)
        Me.lbl4To = CType(Me.GrpHPAGE.Controls(39), DataDynamics.ActiveReports.Label)
        Me.lbl5Kara = CType(Me.GrpHPAGE.Controls(40), DataDynamics.ActiveReports.Label)
        Me.lbl6Kara = CType(Me.GrpHPAGE.Controls(41), DataDynamics.ActiveReports.Label)
        Me.lbl5From = CType(Me.GrpHPAGE.Controls(42), DataDynamics.ActiveReports.Label)
        Me.lbl6From = CType(Me.GrpHPAGE.Controls(43), DataDynamics.ActiveReports.Label)
        Me.lbl5To = CType(Me.GrpHPAGE.Controls(44), DataDynamics.ActiveReports.Label)
        Me.lbl6To = CType(Me.GrpHPAGE.Controls(45), DataDynamics.ActiveReports.Label)
        Me.lbl7 = CType(Me.GrpHPAGE.Controls(46), DataDynamics.ActiveReports.Label)
        Me.lbl8 = CType(Me.GrpHPAGE.Controls(47), DataDynamics.ActiveReports.Label)
        Me.lbl7Kara = CType(Me.GrpHPAGE.Controls(48), DataDynamics.ActiveReports.Label)
        Me.lbl8Kara = CType(Me.GrpHPAGE.Controls(49), DataDynamics.ActiveReports.Label)
        Me.lbl7From = CType(Me.GrpHPAGE.Controls(50), DataDynamics.ActiveReports.Label)
        Me.lbl8From = CType(Me.GrpHPAGE.Controls(51), DataDynamics.ActiveReports.Label)
        Me.lbl7To = CType(Me.GrpHPAGE.Controls(52), DataDynamics.ActiveReports.Label)
        Me.lbl8To = CType(Me.GrpHPAGE.Controls(53), DataDynamics.ActiveReports.Label)
        Me.lbl9 = CType(Me.GrpHPAGE.Controls(54), DataDynamics.ActiveReports.Label)
        Me.lbl10 = CType(Me.GrpHPAGE.Controls(55), DataDynamics.ActiveReports.Label)
        Me.lbl9Kara = CType(Me.GrpHPAGE.Controls(56), DataDynamics.ActiveReports.Label)
        Me.lbl9From = CType(Me.GrpHPAGE.Controls(57), DataDynamics.ActiveReports.Label)
        Me.lbl10From = CType(Me.GrpHPAGE.Controls(58), DataDynamics.ActiveReports.Label)
        Me.lbl9To = CType(Me.GrpHPAGE.Controls(59), DataDynamics.ActiveReports.Label)
        Me.lbl10To = CType(Me.GrpHPAGE.Controls(60), DataDynamics.ActiveReports.Label)
        Me.lbl10Kara = CType(Me.GrpHPAGE.Controls(61), DataDynamics.ActiveReports.Label)
        Me.LineHead = CType(Me.GrpHPAGE.Controls(62), DataDynamics.ActiveReports.Line)
        Me.lbl12 = CType(Me.GrpHPAGE.Controls(63), DataDynamics.ActiveReports.Label)
        Me.lbl11 = CType(Me.GrpHPAGE.Controls(64), DataDynamics.ActiveReports.Label)
        Me.lbl13 = CType(Me.GrpHPAGE.Controls(65), DataDynamics.ActiveReports.Label)
        Me.Line = CType(Me.GrpHPAGE.Controls(66), DataDynamics.ActiveReports.Line)
        Me.Line3 = CType(Me.GrpHPAGE.Controls(67), DataDynamics.ActiveReports.Line)
        Me.Line4 = CType(Me.GrpHPAGE.Controls(68), DataDynamics.ActiveReports.Line)
        Me.Line5 = CType(Me.GrpHPAGE.Controls(69), DataDynamics.ActiveReports.Line)
        Me.Line6 = CType(Me.GrpHPAGE.Controls(70), DataDynamics.ActiveReports.Line)
        Me.Line7 = CType(Me.GrpHPAGE.Controls(71), DataDynamics.ActiveReports.Line)
        Me.Line8 = CType(Me.GrpHPAGE.Controls(72), DataDynamics.ActiveReports.Line)
        Me.Line9 = CType(Me.GrpHPAGE.Controls(73), DataDynamics.ActiveReports.Line)
        Me.Line10 = CType(Me.GrpHPAGE.Controls(74), DataDynamics.ActiveReports.Line)
        Me.Line11 = CType(Me.GrpHPAGE.Controls(75), DataDynamics.ActiveReports.Line)
        Me.Line12 = CType(Me.GrpHPAGE.Controls(76), DataDynamics.ActiveReports.Line)
        Me.Line13 = CType(Me.GrpHPAGE.Controls(77), DataDynamics.ActiveReports.Line)
        Me.Line14 = CType(Me.GrpHPAGE.Controls(78), DataDynamics.ActiveReports.Line)
        Me.Line15 = CType(Me.GrpHPAGE.Controls(79), DataDynamics.ActiveReports.Line)
        Me.Line16 = CType(Me.GrpHPAGE.Controls(80), DataDynamics.ActiveReports.Line)
        Me.Line17 = CType(Me.GrpHPAGE.Controls(81), DataDynamics.ActiveReports.Line)
        Me.Line18 = CType(Me.GrpHPAGE.Controls(82), DataDynamics.ActiveReports.Line)
        Me.Line19 = CType(Me.GrpHPAGE.Controls(83), DataDynamics.ActiveReports.Line)
        Me.Line20 = CType(Me.GrpHPAGE.Controls(84), DataDynamics.ActiveReports.Line)
        Me.Line21 = CType(Me.GrpHPAGE.Controls(85), DataDynamics.ActiveReports.Line)
        Me.Line22 = CType(Me.GrpHPAGE.Controls(86), DataDynamics.ActiveReports.Line)
        Me.Line23 = CType(Me.GrpHPAGE.Controls(87), DataDynamics.ActiveReports.Line)
        Me.Line24 = CType(Me.GrpHPAGE.Controls(88), DataDynamics.ActiveReports.Line)
        Me.Label2 = CType(Me.GrpHPAGE.Controls(89), DataDynamics.ActiveReports.Label)
        Me.Label7 = CType(Me.GrpHPAGE.Controls(90), DataDynamics.ActiveReports.Label)
        Me.Label8 = CType(Me.GrpHPAGE.Controls(91), DataDynamics.ActiveReports.Label)
        Me.Label9 = CType(Me.GrpHPAGE.Controls(92), DataDynamics.ActiveReports.Label)
        Me.Label10 = CType(Me.GrpHPAGE.Controls(93), DataDynamics.ActiveReports.Label)
        Me.Label11 = CType(Me.GrpHPAGE.Controls(94), DataDynamics.ActiveReports.Label)
        Me.Label12 = CType(Me.GrpHPAGE.Controls(95), DataDynamics.ActiveReports.Label)
        Me.Label13 = CType(Me.GrpHPAGE.Controls(96), DataDynamics.ActiveReports.Label)
        Me.Label14 = CType(Me.GrpHPAGE.Controls(97), DataDynamics.ActiveReports.Label)
        Me.Label15 = CType(Me.GrpHPAGE.Controls(98), DataDynamics.ActiveReports.Label)
        Me.Label = CType(Me.GrpHPAGE.Controls(99), DataDynamics.ActiveReports.Label)
        Me.Label16 = CType(Me.GrpHPAGE.Controls(100), DataDynamics.ActiveReports.Label)
        ' The Detail indexes do not follow the column numbers. txtURIAGE2 is at 15, txtZAIKO4 at
        ' 16 and txtURIAGE7 at 17, after the product boxes. To find which box sits at which
        ' position, go by this list, not by counting columns.
        Me.txtURIAGE1 = CType(Me.Detail.Controls(0), DataDynamics.ActiveReports.TextBox)
        Me.txtZAIKO1 = CType(Me.Detail.Controls(1), DataDynamics.ActiveReports.TextBox)
        Me.txtZAIKO2 = CType(Me.Detail.Controls(2), DataDynamics.ActiveReports.TextBox)
        Me.txtURIAGE3 = CType(Me.Detail.Controls(3), DataDynamics.ActiveReports.TextBox)
        Me.txtZAIKO3 = CType(Me.Detail.Controls(4), DataDynamics.ActiveReports.TextBox)
        Me.txtURIAGE4 = CType(Me.Detail.Controls(5), DataDynamics.ActiveReports.TextBox)
        Me.txtURIAGE5 = CType(Me.Detail.Controls(6), DataDynamics.ActiveReports.TextBox)
        Me.txtZAIKO5 = CType(Me.Detail.Controls(7), DataDynamics.ActiveReports.TextBox)
        Me.txtURIAGE6 = CType(Me.Detail.Controls(8), DataDynamics.ActiveReports.TextBox)
        Me.txtZAIKO6 = CType(Me.Detail.Controls(9), DataDynamics.ActiveReports.TextBox)
        Me.txtZAIKO7 = CType(Me.Detail.Controls(10), DataDynamics.ActiveReports.TextBox)
        Me.txtURIAGE8 = CType(Me.Detail.Controls(11), DataDynamics.ActiveReports.TextBox)
        Me.txtHINBAN = CType(Me.Detail.Controls(12), DataDynamics.ActiveReports.TextBox)
        Me.txtHINBAN_NM = CType(Me.Detail.Controls(13), DataDynamics.ActiveReports.TextBox)
        Me.txtPAGE_KEY = CType(Me.Detail.Controls(14), DataDynamics.ActiveReports.TextBox)
        Me.txtURIAGE2 = CType(Me.Detail.Controls(15), DataDynamics.ActiveReports.TextBox)
        Me.txtZAIKO4 = CType(Me.Detail.Controls(16), DataDynamics.ActiveReports.TextBox)
        Me.txtURIAGE7 = CType(Me.Detail.Controls(17), DataDynamics.ActiveReports.TextBox)
        Me.txtZAIKO8 = CType(Me.Detail.Controls(18), DataDynamics.ActiveReports.TextBox)
        Me.txtZAIKO9 = CType(Me.Detail.Controls(19), DataDynamics.ActiveReports.TextBox)
        Me.txtURIAGE9 = CType(Me.Detail.Controls(20), DataDynamics.ActiveReports.TextBox)
        Me.Line25 = CType(Me.Detail.Controls(21), DataDynamics.ActiveReports.Line)
        Me.Line26 = CType(Me.Detail.Controls(22), DataDynamics.ActiveReports.Line)
        Me.Line27 = CType(Me.Detail.Controls(23), DataDynamics.ActiveReports.Line)
        Me.Line28 = CType(Me.Detail.Controls(24), DataDynamics.ActiveReports.Line)
        Me.Line29 = CType(Me.Detail.Controls(25), DataDynamics.ActiveReports.Line)
        Me.Line30 = CType(Me.Detail.Controls(26), DataDynamics.ActiveReports.Line)
        Me.Line31 = CType(Me.Detail.Controls(27), DataDynamics.ActiveReports.Line)
        Me.Line32 = CType(Me.Detail.Controls(28), DataDynamics.ActiveReports.Line)
        Me.Line33 = CType(Me.Detail.Controls(29), DataDynamics.ActiveReports.Line)
        Me.Line34 = CType(Me.Detail.Controls(30), DataDynamics.ActiveReports.Line)
        Me.Line35 = CType(Me.Detail.Controls(31), DataDynamics.ActiveReports.Line)
        Me.Line36 = CType(Me.Detail.Controls(32), DataDynamics.ActiveReports.Line)
        Me.Line37 = CType(Me.Detail.Controls(33), DataDynamics.ActiveReports.Line)
        Me.Line38 = CType(Me.Detail.Controls(34), DataDynamics.ActiveReports.Line)
        Me.Line39 = CType(Me.Detail.Controls(35), DataDynamics.ActiveReports.Line)
        Me.Line40 = CType(Me.Detail.Controls(36), DataDynamics.ActiveReports.Line)
        Me.Line41 = CType(Me.Detail.Controls(37), DataDynamics.ActiveReports.Line)
        Me.Line42 = CType(Me.Detail.Controls(38), DataDynamics.ActiveReports.Line)
        Me.Line43 = CType(Me.Detail.Controls(39), DataDynamics.ActiveReports.Line)
        Me.Line44 = CType(Me.Detail.Controls(40), DataDynamics.ActiveReports.Line)
        Me.Line45 = CType(Me.Detail.Controls(41), DataDynamics.ActiveReports.Line)
        Me.Line46 = CType(Me.Detail.Controls(42), DataDynamics.ActiveReports.Line)
        Me.Line47 = CType(Me.Detail.Controls(43), DataDynamics.ActiveReports.Line)
        ' txtCOLOR and txtSIZE are the last two Detail controls. Detail_BeforePrint and
        ' Detail_Format read their Text, so both must stay TextBoxes at these positions.
        Me.txtCOLOR = CType(Me.Detail.Controls(44), DataDynamics.ActiveReports.TextBox)
        Me.txtSIZE = CType(Me.Detail.Controls(45), DataDynamics.ActiveReports.TextBox)
    End Sub
    ''' <summary>
    ''' The control fields below are assigned only in InitializeReport. Each refers to the control
    ''' object owned by its section, so changing a property through the field changes the printed
    ''' control.
    ''' </summary>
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
    Private Label As DataDynamics.ActiveReports.Label
    Private Label16 As DataDynamics.ActiveReports.Label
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
    Private txtURIAGE9 As DataDynamics.ActiveReports.TextBox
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
    Private txtCOLOR As DataDynamics.ActiveReports.TextBox
    Private txtSIZE As DataDynamics.ActiveReports.TextBox

#Region "【　 データ　取得処理 　】"

    ''' <summary>
    ''' Runs once before the first FetchData call. It registers every field the fetch fills, puts
    ''' the fixed header values in them and sets the progress bar maximum. Every field name that
    ''' FetchData reads or writes through Fields.Item has to be added here first.
    ''' </summary>
    Private Sub RptLP2545HinbanAnalysis_Out_DataInitialize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.DataInitialize

        ' 最終ページを付ける際に使用
        Me.GrpFPAGE.Visible = True

        '----- フィールド追加 -----'
        Me.Fields.Add("PGMID")
        Me.Fields.Add("VER")
        Me.Fields.Add("SEQ")
        Me.Fields.Add("DATE")
        Me.Fields.Add("TITLE")
        Me.Fields.Add("PAGE_KEY")
        Me.Fields.Add("HINBAN")
        Me.Fields.Add("HINBAN_NM")
        Me.Fields.Add("COLOR")
        Me.Fields.Add("SIZE")
        Me.Fields.Add("URIAGE1")
        Me.Fields.Add("ZAIKO1")
        Me.Fields.Add("URIAGE2")
        Me.Fields.Add("ZAIKO2")
        Me.Fields.Add("URIAGE3")
        Me.Fields.Add("ZAIKO3")
        Me.Fields.Add("URIAGE4")
        Me.Fields.Add("ZAIKO4")
        Me.Fields.Add("URIAGE5")
        Me.Fields.Add("ZAIKO5")
        Me.Fields.Add("URIAGE6")
        Me.Fields.Add("ZAIKO6")
        Me.Fields.Add("URIAGE7")
        Me.Fields.Add("ZAIKO7")
        Me.Fields.Add("URIAGE8")
        Me.Fields.Add("ZAIKO8")
        Me.Fields.Add("URIAGE9")
        Me.Fields.Add("ZAIKO9")

        '-----------------------------
        '----- データセット設定 -----'
        '-----------------------------

        'カウンタを初期化
        i = 0

        '------------------------------------
        '----- 固定フィールドへのデータセット -----'
        '------------------------------------

        Me.Fields.Item("PGMID").Value = gstrPGMID
        Me.Fields.Item("VER").Value = gstrVER
        ' The "#######0" format always prints at least one digit, so a sequence of 0 prints as
        ' "0".
        Me.Fields.Item("SEQ").Value = Format(gobjCommDB.mintPrintSEQ_999, "#######0")
        ' In this pattern yyyy, MM, dd, HH, mm and ss are replaced by the parts of the current
        ' time, with HH on a 24-hour clock, so two in the afternoon prints as 14. The other
        ' characters are kept as text around them. The value is taken once, so every page shows
        ' the same printing time.
        Me.Fields.Item("DATE").Value = Format(Now, "印字日時 : yyyy年MM月dd日 HH:mm:ss")

        '印刷バー更新
        gcntFP.mcntFPintPbar(0) = mintDitailMax

    End Sub

    ''' <summary>
    ''' Supplies one record per call from gdtbPrintHinbanAnalysis. It reads row mintI into Row_Main,
    ''' blanks all row fields, fills them unless the row is a filler, then advances the index and
    ''' the progress bar. With three rows, calls with mintI at 0, 1 and 2 each supply a record, and
    ''' the fourth call, with mintI at 3, ends the data.
    ''' </summary>
    Private Sub RptLP2545HinbanAnalysis_Out_FetchData(ByVal sender As Object, ByVal eArgs As DataDynamics.ActiveReports.ActiveReport.FetchEventArgs) Handles Me.FetchData
        '読込データ格納用
        Dim aobj(0) As Object

        ' データ終端で読込終了
        If mintI > mintDitailMax - 1 Then
            ' When mintDitailMax is 0, the first call already ends here, so the report gets no
            ' detail records and Row_Main is never set by this method.
            eArgs.EOF = True
            Exit Sub
        End If

        ' 主キーを取得 集約品番用
        Row_Main = gdtbPrintHinbanAnalysis.Rows(mintI)
        ' TITLE is written again on every record from the global gHeaderTitle, so it follows any
        ' change to that value made while the report runs.
        Me.Fields.Item("TITLE").Value = gHeaderTitle
        ' PAGE_KEY is written only when gdtbTenpoAnalysis has exactly one row. In every other case
        ' the field keeps whatever value it already had.
        If gdtbTenpoAnalysis.Rows.Count = 1 Then
            Me.Fields.Item("PAGE_KEY").Value = Row_Main.Item("PAGE")
        End If
        '----- フィールドへのデータセット -----'

        Fields.Item("HINBAN").Value = ""
        ' Fields keep their last value from one record to the next. Blanking them first matters
        ' because the colour and size lookups below assign only when they succeed. Without this, a
        ' failed lookup would print the previous row's colour or size name.
        Fields.Item("HINBAN_NM").Value = ""
        Fields.Item("COLOR").Value = ""
        Fields.Item("SIZE").Value = ""
        Fields.Item("URIAGE1").Value = ""
        Fields.Item("ZAIKO1").Value = ""
        Fields.Item("URIAGE2").Value = ""
        Fields.Item("ZAIKO2").Value = ""
        Fields.Item("URIAGE3").Value = ""
        Fields.Item("ZAIKO3").Value = ""
        Fields.Item("URIAGE4").Value = ""
        Fields.Item("ZAIKO4").Value = ""
        Fields.Item("URIAGE5").Value = ""
        Fields.Item("ZAIKO5").Value = ""
        Fields.Item("URIAGE6").Value = ""
        Fields.Item("ZAIKO6").Value = ""
        Fields.Item("URIAGE7").Value = ""
        Fields.Item("ZAIKO7").Value = ""
        Fields.Item("URIAGE8").Value = ""
        Fields.Item("ZAIKO8").Value = ""
        Fields.Item("URIAGE9").Value = ""
        Fields.Item("ZAIKO9").Value = ""
        ' A row whose product number starts with fifteen lowercase z characters gets no product,
        ' name, colour, size or quantities, only the blanks set above. Detail_BeforePrint and
        ' Detail_Format apply the same test to decide the background colour and the bookmark.
        If Microsoft.VisualBasic.Left(Row_Main.Item("HINBAN"), 15) <> "zzzzzzzzzzzzzzz" Then

            ' The product number is copied as it is. The name comes from gFnc品番名称取得 with the same
            ' raw value.
            Me.Fields.Item("HINBAN").Value = Row_Main.Item("HINBAN")
            Me.Fields.Item("HINBAN_NM").Value = gFnc品番名称取得(Row_Main.Item("HINBAN"))
            '明細名称設定 （カラー・サイズ）
            Dim tmpdr As DataRow
            ' When gblnColorNameType is True, the COLOR column is printed as it is. Otherwise it
            ' is treated as a code: a non-numeric value, or a code not found in gdtbColor, leaves
            ' the colour blank.
            If gblnColorNameType = True Then
                Me.Fields.Item("COLOR").Value = Row_Main.Item("COLOR")
            Else
                ' A value IsNumeric rejects skips the lookup, and the field stays at the blank set
                ' above.
                If IsNumeric(Row_Main.Item("COLOR")) Then
                    ' CInt rounds a fractional code to the nearest even integer (12.5 becomes 12)
                    ' and throws OverflowException above 2,147,483,647.
                    aobj(0) = CInt(Row_Main.Item("COLOR"))
                    ' Rows.Find with a one-element key array needs gdtbColor to have a primary key
                    ' of exactly one column. Otherwise it throws instead of returning Nothing.
                    tmpdr = gdtbColor.Rows.Find(aobj)
                    If tmpdr IsNot Nothing Then
                        ' A matching gdtbColor row must have a non-null NM, because CStr cannot
                        ' convert a database null and throws.
                        Me.Fields.Item("COLOR").Value = CStr(tmpdr.Item("NM"))
                    End If
                End If
            End If
            ' Same rule as colour: either the raw SIZE value is printed, or a numeric code is
            ' looked up in gdtbSize, and a missing or non-numeric code leaves the size blank.
            If gblnSizeNameType = True Then
                Me.Fields.Item("SIZE").Value = Row_Main.Item("SIZE")
            Else
                If IsNumeric(Row_Main.Item("SIZE")) Then
                    ' Uses the same conversion, one-column primary key lookup and non-null NM rule
                    ' as the colour branch, applied to gdtbSize.
                    aobj(0) = CInt(Row_Main.Item("SIZE"))
                    tmpdr = gdtbSize.Rows.Find(aobj)
                    If tmpdr IsNot Nothing Then
                        Me.Fields.Item("SIZE").Value = CStr(tmpdr.Item("NM"))
                    End If
                End If
            End If

            ' 数量系
            Me.Fields.Item("URIAGE1").Value = Format(Row_Main.Item("URIAGE1"), "###,###,##0")
            ' The pattern groups thousands with commas and always prints at least one digit. For
            ' example, 1234567 prints as "1,234,567", 0 prints as "0", and -5 prints as "-5". All
            ' eighteen quantity fields use the same pattern.
            Me.Fields.Item("ZAIKO1").Value = Format(Row_Main.Item("ZAIKO1"), "###,###,##0")
            Me.Fields.Item("URIAGE2").Value = Format(Row_Main.Item("URIAGE2"), "###,###,##0")
            Me.Fields.Item("ZAIKO2").Value = Format(Row_Main.Item("ZAIKO2"), "###,###,##0")
            Me.Fields.Item("URIAGE3").Value = Format(Row_Main.Item("URIAGE3"), "###,###,##0")
            Me.Fields.Item("ZAIKO3").Value = Format(Row_Main.Item("ZAIKO3"), "###,###,##0")
            Me.Fields.Item("URIAGE4").Value = Format(Row_Main.Item("URIAGE4"), "###,###,##0")
            Me.Fields.Item("ZAIKO4").Value = Format(Row_Main.Item("ZAIKO4"), "###,###,##0")
            Me.Fields.Item("URIAGE5").Value = Format(Row_Main.Item("URIAGE5"), "###,###,##0")
            Me.Fields.Item("ZAIKO5").Value = Format(Row_Main.Item("ZAIKO5"), "###,###,##0")
            Me.Fields.Item("URIAGE6").Value = Format(Row_Main.Item("URIAGE6"), "###,###,##0")
            Me.Fields.Item("ZAIKO6").Value = Format(Row_Main.Item("ZAIKO6"), "###,###,##0")
            Me.Fields.Item("URIAGE7").Value = Format(Row_Main.Item("URIAGE7"), "###,###,##0")
            Me.Fields.Item("ZAIKO7").Value = Format(Row_Main.Item("ZAIKO7"), "###,###,##0")
            Me.Fields.Item("URIAGE8").Value = Format(Row_Main.Item("URIAGE8"), "###,###,##0")
            Me.Fields.Item("ZAIKO8").Value = Format(Row_Main.Item("ZAIKO8"), "###,###,##0")
            Me.Fields.Item("URIAGE9").Value = Format(Row_Main.Item("URIAGE9"), "###,###,##0")
            Me.Fields.Item("ZAIKO9").Value = Format(Row_Main.Item("ZAIKO9"), "###,###,##0")

        End If

        ' カウント
        mintI = mintI + 1

        '進捗更新
        gcntFP.mcntFPintPbar(1) = mintI
        ' Slot 0 of mcntFPintPbar received mintDitailMax in DataInitialize, and slot 1 now holds
        ' the number of rows fetched so far. After the last row, the two values are equal.
        gcntFP.cntsubFP_Disp(6)

        ' EOF False tells the engine a record was supplied and FetchData must be called again.
        eArgs.EOF = False

    End Sub

#End Region

    ''' <summary>
    ''' Hides repeated product, name and colour text in runs of rows for the same product, and sets
    ''' the row background. It relies on txtHINBAN and txtCOLOR already holding the current record's
    ''' text when it runs. For example, with the rows (A, red), (A, red), (A, blue), (B, red), the
    ''' first row shows everything on grey, the second hides product, name and colour, the third
    ''' shows only blue, and the fourth starts again on grey.
    ''' </summary>
    Private Sub Detail_BeforePrint(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Detail.BeforePrint

        ' Repeated product rows are blanked by comparing with the text printed on the row before.
        ' This only works if rows for the same product arrive next to each other in
        ' gdtbPrintHinbanAnalysis. Only the first row of each product gets the grey background.
        If Me.txtHINBAN.Text <> strBuffHinban Then
            ' On a new product all three boxes are shown again, because an earlier row may have
            ' hidden them. txtSIZE is never hidden here, so every row prints its size.
            Me.txtHINBAN.Visible = True
            Me.txtHINBAN_NM.Visible = True
            Me.txtCOLOR.Visible = True
            ' Uses Row_Main, the row last read by FetchData, to apply the same filler test as
            ' FetchData. A filler row has a blank product text, so it reaches this branch only
            ' when the row before it had a non-blank product or the buffer was reset.
            If Microsoft.VisualBasic.Left(Row_Main.Item("HINBAN"), 15) <> "zzzzzzzzzzzzzzz" Then
                Detail.BackColor = System.Drawing.Color.Gainsboro
            Else
                ' The Detail section object is reused for every record, so the grey set for a new
                ' product has to be cleared explicitly, or it stays on every following row.
                Detail.BackColor = System.Drawing.Color.Empty
            End If
        Else
            ' Consecutive filler rows all carry a blank product, so the second and later ones
            ' count as the same product and land here. They are then hidden and printed without
            ' the grey background.
            Me.txtHINBAN.Visible = False
            Me.txtHINBAN_NM.Visible = False
            Detail.BackColor = System.Drawing.Color.Empty
            '4行同品番の場合、カラーが同一の時は非表示にする
            If Me.txtCOLOR.Text <> strBuffColor Then
                Me.txtCOLOR.Visible = True
            Else
                Me.txtCOLOR.Visible = False
            End If
        End If

        ' The buffers take the text even when the box was just hidden, so the next comparison is
        ' against the real value, not against what was visible.
        strBuffHinban = Me.txtHINBAN.Text
        strBuffColor = Me.txtCOLOR.Text
    End Sub

    ''' <summary>
    ''' Adds one bookmark for each product row that is not a filler. The backslashes split the text
    ''' into nested levels: product with name, then colour, then size. For example, product A1 named
    ''' Shirt in Red, size M, gives "(品番：A1)Shirt\(カラー：Red)\(サイズ：M)". The boxes' text is used, so a
    ''' colour or size that failed its lookup appears empty in the bookmark.
    ''' </summary>
    Private Sub Detail_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles Detail.Format
        If Microsoft.VisualBasic.Left(Row_Main.Item("HINBAN"), 15) <> "zzzzzzzzzzzzzzz" Then

            'ブックマーク設定
            Detail.AddBookmark("(品番：" & Me.txtHINBAN.Text & ")" & Me.txtHINBAN_NM.Text & "\" & _
                               "(カラー：" & Me.txtCOLOR.Text & ")\" & _
                               "(サイズ：" & Me.txtSIZE.Text & ")")
        End If

        ' Counts detail rows formatted since the last group footer.
        i = i + 1

    End Sub

    ''' <summary>
    ''' The footer can format only because DataInitialize makes GrpFPAGE visible. Each time it
    ''' formats, it resets the detail-row counter that Detail_Format increases.
    ''' </summary>
    Private Sub GrpFPAGE_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrpFPAGE.Format

        ' 次ページのためカウント初期化
        i = 0

    End Sub


    ''' <summary>
    ''' Runs for each group header. It fills the nine store headings from the SEQ1 to SEQ9 values of
    ''' Row_Main and writes the search conditions taken from gudt検索条件 into the parameter labels. The
    ''' parameter block is rebuilt in full on every header, so each group shows the same conditions.
    ''' </summary>
    Private Sub GrpHPAGE_Format(ByVal sender As Object, ByVal e As System.EventArgs) Handles GrpHPAGE.Format
        ' tmparray is the one-element key array passed to Rows.Find. It is reused for all nine
        ' lookups, each of which overwrites element 0 first.
        Dim tmparray(0) As Object
        Dim tmpdr As DataRow

        ' All nine column headings are cleared first, so a store that is not found in
        ' gdtbDispTenpo shows an empty heading rather than the previous group's name.
        lblH1.Text = ""
        lblH2.Text = ""
        lblH3.Text = ""
        lblH4.Text = ""
        lblH5.Text = ""
        lblH6.Text = ""
        lblH7.Text = ""
        lblH8.Text = ""
        lblH9.Text = ""

        ' The store columns SEQ1 to SEQ9 are read from Row_Main, which is the first row fetched
        ' for the group when its header is formatted. Every row of a group is therefore expected
        ' to carry the same SEQ values. gdtbDispTenpo needs a one-column primary key for Find.
        tmparray(0) = Row_Main.Item("SEQ1")
        tmpdr = gdtbDispTenpo.Rows.Find(tmparray)
        If (tmpdr IsNot Nothing) Then
            ' The heading is the name gFnc店舗名称取得 returns for the TENPO column of the matched
            ' gdtbDispTenpo row, not the SEQ value itself.
            lblH1.Text = gFnc店舗名称取得(tmpdr.Item("TENPO"))
        End If

        tmparray(0) = Row_Main.Item("SEQ2")
        tmpdr = gdtbDispTenpo.Rows.Find(tmparray)
        If (tmpdr IsNot Nothing) Then
            lblH2.Text = gFnc店舗名称取得(tmpdr.Item("TENPO"))
        End If

        tmparray(0) = Row_Main.Item("SEQ3")
        tmpdr = gdtbDispTenpo.Rows.Find(tmparray)
        If (tmpdr IsNot Nothing) Then
            lblH3.Text = gFnc店舗名称取得(tmpdr.Item("TENPO"))
        End If

        tmparray(0) = Row_Main.Item("SEQ4")
        tmpdr = gdtbDispTenpo.Rows.Find(tmparray)
        If (tmpdr IsNot Nothing) Then
            lblH4.Text = gFnc店舗名称取得(tmpdr.Item("TENPO"))
        End If

        tmparray(0) = Row_Main.Item("SEQ5")
        tmpdr = gdtbDispTenpo.Rows.Find(tmparray)
        If (tmpdr IsNot Nothing) Then
            lblH5.Text = gFnc店舗名称取得(tmpdr.Item("TENPO"))
        End If

        tmparray(0) = Row_Main.Item("SEQ6")
        tmpdr = gdtbDispTenpo.Rows.Find(tmparray)
        If (tmpdr IsNot Nothing) Then
            lblH6.Text = gFnc店舗名称取得(tmpdr.Item("TENPO"))
        End If

        tmparray(0) = Row_Main.Item("SEQ7")
        tmpdr = gdtbDispTenpo.Rows.Find(tmparray)
        If (tmpdr IsNot Nothing) Then
            lblH7.Text = gFnc店舗名称取得(tmpdr.Item("TENPO"))
        End If

        tmparray(0) = Row_Main.Item("SEQ8")
        tmpdr = gdtbDispTenpo.Rows.Find(tmparray)
        If (tmpdr IsNot Nothing) Then
            lblH8.Text = gFnc店舗名称取得(tmpdr.Item("TENPO"))
        End If

        '店舗地区の場合のタイトル設定
        If (CInt(Row_Main.Item("SEQ9")) = 99999) Then
            lblH9.Text = "合計"
        Else
            tmparray(0) = Row_Main.Item("SEQ9")
            tmpdr = gdtbDispTenpo.Rows.Find(tmparray)
            If (tmpdr IsNot Nothing) Then
                lblH9.Text = gFnc店舗名称取得(tmpdr.Item("TENPO"))
            End If
        End If

        'パラメータ表示
        lbl1.Visible = True
        ' The store condition always prints the fixed text 自由選択, with no From–To range. The Kara
        ' and To labels of row 1 are not touched.
        lbl1From.Visible = True
        lbl1.Text = "店舗"
        lbl1From.Text = "自由選択"

        lbl2.Visible = True
        lbl2From.Visible = True
        lbl2Kara.Visible = True
        lbl2To.Visible = True
        ' The sales period shows both ends, and each one is formatted with the slash pattern
        ' explained below.
        lbl2.Text = "売上期間"
        ' The whole number is zero-padded to eight digits and split by literal slashes. For
        ' example, 12345678 prints as "1234/56/78" and 1231 prints as "0000/12/31".
        lbl2From.Text = Format(gudt検索条件.int売上期間F, "0000/00/00")
        lbl2To.Text = Format(gudt検索条件.int売上期間T, "0000/00/00")

        lbl3.Visible = True
        lbl3From.Visible = True
        lbl3Kara.Visible = True
        lbl3To.Visible = True
        lbl3.Text = "初回投入日"
        ' Same eight-digit slash pattern as the sales period. For example, 20240101 would print as
        ' "2024/01/01", and 0 prints as "0000/00/00".
        lbl3From.Text = Format(gudt検索条件.int初回投入日F, "0000/00/00")
        lbl3To.Text = Format(gudt検索条件.int初回投入日T, "0000/00/00")


        ' Supplier and item conditions, like store, print only the fixed text 自由選択 and set no
        ' range labels.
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
        ' Both ends of the product range are printed as the stored strings, with no formatting.
        lbl6From.Text = gudt検索条件.str品番F
        lbl6To.Text = gudt検索条件.str品番T

        ' The stock date shows a single date, using the same eight-digit slash pattern as the
        ' other date conditions.
        lbl7.Visible = True
        lbl7From.Visible = True
        lbl7.Text = "在庫日付"
        ' Only the start value is shown for this condition. lbl7Kara and lbl7To are left as the
        ' layout sets them.
        lbl7From.Text = Format(gudt検索条件.int在庫日付F, "0000/00/00")

    End Sub

    Private Sub RptLP2545HinbanAnalysis_Out_PageEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.PageEnd
        ' Clearing the buffers at every page end makes the first row of each new page show its
        ' product, name and colour again instead of continuing the hiding from the previous page.
        ' A blank product on the first row still compares equal to "" and stays hidden.
        strBuffHinban = ""
        strBuffColor = ""
    End Sub
End Class
