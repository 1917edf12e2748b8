Public Class F001_採購日報表
    Inherits System.Windows.Forms.Form
End Class
