''' <summary>
''' Lists one customer's sales documents dated within the entered range and hands the table, with
''' the range, to the Frm_F010_收款沖銷明細表 viewer form; a query error is shown in a message box.
''' </summary>
Public Class F010_收款沖銷明細查詢

    Private Sub F010_收款沖銷明細查詢_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadCustomNameToCombox(F010_客戶Combo)
    End Sub

    ''' <summary>
    ''' The sales documents of one customer in the date range: the receivables that collections
    ''' write off.
    ''' </summary>
    Private Sub Command1_Click(sender As Object, e As EventArgs) Handles Command1.Click
        Dim 查詢起日, 查詢迄日 As String
        ' The customer test always applies, so with the combo empty only documents whose 客戶 is
        ' empty are listed; BETWEEN keeps both end dates.
        Dim sqlstr As String = "SELECT 單據編號, 單據日期, 合計金額, 稅額, 應收金額 FROM 銷貨管理主表 " _
            & "WHERE (單據日期 BETWEEN @StartDate AND @EndDate) AND 客戶 = @Customer ORDER BY 單據日期, 單據編號"

        查詢起日 = F010_查詢起日Text.Text.Trim
        查詢迄日 = F010_查詢迄日Text.Text.Trim
        Try
            Dim Params As New Dictionary(Of String, Object) From {{"@StartDate", 查詢起日}, {"@EndDate", 查詢迄日}, {"@Customer", F010_客戶Combo.Text.Trim}}
            Frm_F010_收款沖銷明細表.ShowParamter(GetDataTable(sqlstr, New DataSet, "收款沖銷明細表", Params), 查詢起日, 查詢迄日)
        Catch ex As Exception
            MsgBox(ex.Message & "/載入資料。")
        End Try
    End Sub
End Class
