Public Class F014_未付款明細表Form
    Inherits System.Windows.Forms.Form
End Class
