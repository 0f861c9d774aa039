Public Class mFrmRptPrintTenpoAnalysis
    Inherits System.Windows.Forms.Form
End Class
