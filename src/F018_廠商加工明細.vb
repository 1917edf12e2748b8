''' <summary>
''' Lists every detail line of the 加工管理主表 documents dated within the entered range, for one 單位 or
''' for all, and hands the table and range to the Frm_F018_廠商加工明細表 viewer form. Load fills the
''' vendor combo, and a query error is shown in a message box.
''' </summary>
Public Class F018_廠商加工明細

    Private Sub F018_廠商加工明細_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadFactoryNameToComboxa(F018_廠商Combo)
    End Sub

    ''' <summary>
    ''' The lines of the outsourced processing documents in the date range, for the vendor (單位)
    ''' chosen or, with none, for all.
    ''' </summary>
    Private Sub Command1_Click(sender As Object, e As EventArgs) Handles Command1.Click
        Dim 查詢起日, 查詢迄日, 廠商 As String
        Dim Params As New Dictionary(Of String, Object)

        查詢起日 = F018_查詢起日Text.Text.Trim
        查詢迄日 = F018_查詢迄日Text.Text.Trim
        廠商 = F018_廠商Combo.Text.Trim
        Params.Add("@StartDate", 查詢起日)
        Params.Add("@EndDate", 查詢迄日)
        ' The parameter and the 單位 clause rest on the same test, so with the combo empty neither
        ' is sent and every vendor is listed.
        If 廠商 <> "" Then Params.Add("@Vendor", 廠商)
        Dim sqlstr As String = "SELECT 加工管理主表.單據編號, 加工管理主表.單據日期, 加工管理主表.單位, 加工管理明細.品號, 加工管理明細.品名, " _
            & "加工管理明細.數量, 加工管理明細.單價, 加工管理明細.金額 FROM 加工管理主表 INNER JOIN 加工管理明細 ON 加工管理主表.單據編號 = 加工管理明細.單據編號 " _
            & "WHERE (加工管理主表.單據日期 BETWEEN @StartDate AND @EndDate) " & If(廠商 <> "", "AND (加工管理主表.單位 = @Vendor) ", "") _
            & "ORDER BY 加工管理主表.單據日期, 加工管理主表.單據編號"
        Try
            Frm_F018_廠商加工明細表.ShowParamter(GetDataTable(sqlstr, New DataSet, "廠商加工明細表", Params), 查詢起日, 查詢迄日)
        Catch ex As Exception
            MsgBox(ex.Message & "/載入資料。")
        End Try
    End Sub
End Class
