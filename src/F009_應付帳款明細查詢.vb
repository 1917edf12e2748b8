Public Class F009_應付帳款明細查詢

    Private Sub F009_應付帳款明細查詢_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadFactoryNameToComboxa(F009_廠商Combo)
    End Sub

    ''' <summary>
    ''' Payables whose PayingUpMonth (yyyyMM) is in the month range, for the supplier chosen or, with
    ''' none, for all.
    ''' </summary>
    Private Sub Command1_Click(sender As Object, e As EventArgs) Handles Command1.Click
        Frm_DeliveryReport2.列印應付明細表(F009_查詢起月Text.Text.Trim, F009_查詢迄月Text.Text.Trim, F009_廠商Combo.Text.Trim)
    End Sub
End Class
