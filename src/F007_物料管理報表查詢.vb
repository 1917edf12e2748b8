Public Class F007_物料管理報表查詢
    Inherits System.Windows.Forms.Form
End Class
