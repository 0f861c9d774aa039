''' <summary>店舗分析の帳票出力（表示・即印刷・ＰＤＦ）: RptLP2545TenpoAnalysis_Out on gdtbPrintTenpoAnalysis.</summary>
Public Class mFrmRptPrintTenpoAnalysis
    Inherits mFrmRptPrint

    Public Sub New()
        ' The lambda delays creating the report until the form's Shown event.
        MyBase.New(Function() New RptLP2545TenpoAnalysis_Out)
    End Sub
End Class
