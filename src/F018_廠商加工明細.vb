Public Class F018_廠商加工明細
    Inherits System.Windows.Forms.Form
End Class
