Public Class F010_收款沖銷明細查詢
    Inherits System.Windows.Forms.Form
End Class
