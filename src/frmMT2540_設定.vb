Public Class frmMT2540_設定
    Inherits System.Windows.Forms.Form
End Class
