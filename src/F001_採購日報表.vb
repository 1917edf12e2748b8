Public Class F001_採購日報表

    Private Sub F001_採購日報表_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadFactoryNameToComboxa(F001_廠商Combo)
    End Sub

    ''' <summary>
    ''' Purchase orders created in the date range, for the supplier chosen or, with none, for all.
    ''' </summary>
    Private Sub Command1_Click(sender As Object, e As EventArgs) Handles Command1.Click
        Frm_DeliveryReport2.顯示採購日報表(F001_查詢起日Text.Text.Trim, F001_查詢迄日Text.Text.Trim, F001_廠商Combo.Text.Trim)
    End Sub
End Class
