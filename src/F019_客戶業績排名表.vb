Public Class F019_客戶業績排名表

    ''' <summary>
    ''' Customers ranked by the sum of 應收金額 of their sales documents in the date range, highest
    ''' first, each with its salesperson.
    ''' </summary>
    Private Sub Command1_Click(sender As Object, e As EventArgs) Handles Command1.Click
        Dim 查詢起日, 查詢迄日 As String
        Dim sqlstr As String = "SELECT 客戶, SUM(應收金額) AS 業績 FROM 銷貨管理主表 WHERE (單據日期 BETWEEN @StartDate AND @EndDate) " _
            & "GROUP BY 客戶 ORDER BY SUM(應收金額) DESC"

        查詢起日 = F019_查詢起日Text.Text.Trim
        查詢迄日 = F019_查詢迄日Text.Text.Trim
        Try
            Dim Params As New Dictionary(Of String, Object) From {{"@StartDate", 查詢起日}, {"@EndDate", 查詢迄日}}
            Dim DataTable1 As DataTable = GetDataTable(sqlstr, New DataSet, "客戶業績排名表", Params)
            DataTable1.Columns.Add("業務", Type.GetType("System.String"))
            For Each dr As DataRow In DataTable1.Rows
                dr.Item("業務") = 取得業務名稱(NoNull(dr.Item("客戶")))
            Next
            Frm_F019_業績排名表.ShowParamter(DataTable1, 查詢起日, 查詢迄日)
        Catch ex As Exception
            MsgBox(ex.Message & "/載入資料。")
        End Try
    End Sub
End Class
