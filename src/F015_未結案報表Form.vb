Public Class F015_未結案報表Form

    Private Sub F015_未結案報表Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadFactoryNameToComboxa(F015_廠商Combo)
    End Sub

    ''' <summary>
    ''' Purchase order lines still owed, created in the date range, for the supplier chosen or, with
    ''' none, for all.
    ''' </summary>
    Private Sub Command1_Click(sender As Object, e As EventArgs) Handles Command1.Click
        Frm_DeliveryReport2.列印採購未交明細表(F015_查詢起日Text.Text.Trim, F015_查詢迄日Text.Text.Trim, F015_廠商Combo.Text.Trim)
    End Sub
End Class
