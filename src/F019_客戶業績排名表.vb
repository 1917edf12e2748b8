Public Class F019_客戶業績排名表
    Inherits System.Windows.Forms.Form
End Class
