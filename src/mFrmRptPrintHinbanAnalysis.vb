''' <summary>品番分析の帳票出力（表示・即印刷・ＰＤＦ）: RptLP2545HinbanAnalysis_Out on gdtbPrintHinbanAnalysis.</summary>
Public Class mFrmRptPrintHinbanAnalysis
    Inherits mFrmRptPrint

    Public Sub New()
        ' The lambda delays creating the report until the form's Shown event.
        MyBase.New(Function() New RptLP2545HinbanAnalysis_Out)
    End Sub
End Class
