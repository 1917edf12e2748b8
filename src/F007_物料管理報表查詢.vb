Public Class F007_物料管理報表查詢

    Private Sub F007_物料管理報表查詢_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadFactoryNameToComboxa(F007_廠商Combo)
        LoadCustomNameToCombox(F007_客戶Combo)
        Get產品庫存品號清單(F007_品號起Combo)
        Get產品庫存品號清單(F007_品號迄Combo)
    End Sub

    ''' <summary>Receipts in the date range, for the supplier chosen or, with none, for all.</summary>
    Private Sub Command1_Click(sender As Object, e As EventArgs) Handles Command1.Click
        Frm_DeliveryReport2.列印進貨明細表(F007_查詢起日Text.Text.Trim, F007_查詢迄日Text.Text.Trim, F007_廠商Combo.Text.Trim)
    End Sub

    ''' <summary>Deliveries in the date range, for the customer chosen or, with none, for all.</summary>
    Private Sub Command2_Click(sender As Object, e As EventArgs) Handles Command2.Click
        Frm_DeliveryReport2.列印銷貨明細表(F007_查詢起日Text.Text.Trim, F007_查詢迄日Text.Text.Trim, F007_客戶Combo.Text.Trim)
    End Sub

    ''' <summary>
    ''' Stock movements in the date range of the stock type and product numbers chosen; 全部 lists
    ''' every movement in the range (FunctionA not 0).
    ''' </summary>
    Private Sub Command3_Click(sender As Object, e As EventArgs) Handles Command3.Click
        Frm_DeliveryReport2.列印產品出入庫報表(F007_查詢起日Text.Text.Trim, F007_查詢迄日Text.Text.Trim, F007_庫存別Combo.Text.Trim, F007_品號起Combo.Text.Trim, F007_品號迄Combo.Text.Trim, If(F007_全部CheckBox.Checked, 1, 0))
    End Sub

    ''' <summary>
    ''' Stock balance of the customer and product numbers chosen, in the order chosen, with or
    ''' without zero stock; 全部 lists every product with stock (FunctionA 0).
    ''' </summary>
    Private Sub Command4_Click(sender As Object, e As EventArgs) Handles Command4.Click
        Frm_DeliveryReport2.列印產品庫存餘額表(F007_客戶Combo.Text.Trim, F007_品號起Combo.Text.Trim, F007_品號迄Combo.Text.Trim, F007_排序Combo.Text.Trim, F007_含零CheckBox.Checked, If(F007_全部CheckBox.Checked, 0, 1))
    End Sub
End Class
