Public Class mFrmRptPrintHinbanAnalysis
    Inherits System.Windows.Forms.Form
End Class
