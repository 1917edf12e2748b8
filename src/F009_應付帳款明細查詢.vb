Public Class F009_應付帳款明細查詢
    Inherits System.Windows.Forms.Form
End Class
