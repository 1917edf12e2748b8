Public Class F015_未結案報表Form
    Inherits System.Windows.Forms.Form
End Class
