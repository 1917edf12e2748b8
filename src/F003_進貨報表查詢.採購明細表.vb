' Builds the purchase detail report: Command11_Click reads the two trimmed date boxes and hands
' them to F003_採購明細表. That method gathers the lines of three document kinds into one DataTable and
' passes it, with the dates, to Frm_F003_採購明細表.ShowParamter. The database kind and connection come
' from the shared SqlVerFlag and PwsSourceString, which MainFrom_Load sets before any report form
' opens. Every row is stamped with CompanyName1, which is set there as well. Any failure in
' querying or filling is shown in a message box, and no report opens.
Imports System.Data.SqlClient
Imports System.Data
Imports System.Data.OleDb

Partial Public Class F003_進貨報表查詢
 
    ''' <summary>
    ''' The date text is not checked; whatever the boxes hold is bound as the query's range, and
    ''' text the database cannot read as a date surfaces as an exception caught in F003_採購明細表.
    ''' </summary>
    Private Sub Command11_Click(sender As Object, e As EventArgs) Handles Command11.Click
        Dim 查詢起日, 查詢迄日 As String

        查詢起日 = F003_查詢起日Text.Text.Trim
        查詢迄日 = F003_查詢迄日Text.Text.Trim
        F003_採購明細表(查詢起日, 查詢迄日)


    End Sub
    ''' <summary>
    ''' The table is built fresh on each call, so repeated clicks never accumulate rows; the result
    ''' is the report shown at the end, not a return value.
    ''' </summary>
    Private Sub F003_採購明細表(ByVal 查詢起日 As String, ByVal 查詢迄日 As String)
        Dim sqlstr As String
        Dim DataTable1 As New DataTable("採購明細報表")
        Dim Column1 As DataColumn

        ' 採購單號 is non-null. A document fills one row for each of its lines.
        Column1 = DataTable1.Columns.Add("採購單號", Type.GetType("System.String"))
        Column1.AllowDBNull = False
        DataTable1.Columns.Add("客戶", Type.GetType("System.String"))
        DataTable1.Columns.Add("品號", Type.GetType("System.String"))
        DataTable1.Columns.Add("品名", Type.GetType("System.String"))
        DataTable1.Columns.Add("數量", Type.GetType("System.Double"))
        DataTable1.Columns.Add("單價", Type.GetType("System.Double"))
        DataTable1.Columns.Add("金額", Type.GetType("System.Double"))
        DataTable1.Columns.Add("單據日期", Type.GetType("System.DateTime"))
        DataTable1.Columns.Add("摘要", Type.GetType("System.String"))
        DataTable1.Columns.Add("業務別", Type.GetType("System.String"))
        DataTable1.Columns.Add("公司名稱", Type.GetType("System.String"))


        ' UNION ALL keeps every line, even two identical lines of one document. ORDER BY sorts
        ' the combined result by the alias 單據日期. The third branch fixes 業務別 to '成品採購' and takes
        ' 品名 from the detail 摘要.
        sqlstr = "SELECT   TOP (100) PERCENT  採購管理主表.單據編號 AS 採購單號, 採購管理主表.單位 as 客戶, 採購管理明細.品號, 採購管理明細.品名, " _
        & "採購管理明細.數量, 採購管理明細.單價, 採購管理明細.金額, 採購管理主表.單據日期, '成品採購' as 摘要, 採購管理主表.業務別 " _
        & "FROM  採購管理主表 INNER JOIN  採購管理明細  ON 採購管理主表.單據編號 = 採購管理明細.單據編號  " _
        & "WHERE  (採購管理主表.單據日期 BETWEEN @StartDate1 AND @EndDate1) AND (採購管理主表.業務別 = '成品採購') " _
        & "UNION ALL " _
        & "SELECT  TOP (100) PERCENT 加工管理主表.單據編號 AS 採購單號, 加工管理主表.單位 as 客戶, 加工管理明細.品號, 加工管理明細.品名, " _
        & "加工管理明細.數量, 加工管理明細.單價, 加工管理明細.金額, 加工管理主表.單據日期, '外加工採購' as 摘要, 加工管理主表.業務別 " _
        & "FROM  加工管理主表 INNER JOIN  加工管理明細 ON 加工管理主表.單據編號 = 加工管理明細.單據編號  " _
        & "WHERE  (加工管理主表.單據日期 BETWEEN @StartDate2 AND @EndDate2) AND (加工管理主表.業務別 = '外加工採購') " _
        & "UNION ALL " _
        & "SELECT  其他管理主表.單據編號 AS 採購單號, 其他管理主表.單位 as 客戶, 其他管理明細.品號, 其他管理明細.摘要 as 品名, " _
        & "其他管理明細.數量, 其他管理明細.單價, 其他管理明細.金額, 其他管理主表.單據日期, '其他庫存增加' as 摘要, '成品採購' as 業務別 " _
        & "FROM  其他管理主表  INNER JOIN  其他管理明細 ON 其他管理主表.單據編號 = 其他管理明細.單據編號  " _
        & "WHERE  (其他管理主表.單據日期 BETWEEN @StartDate3 AND @EndDate3) AND (其他管理主表.庫存增減 = '增加') " _
        & "ORDER BY 單據日期"
        ' Everything from opening the connection to showing the report sits in one Try, so a bad
        ' date, a missing table or a null 採購單號 ends the call with a message and no report.
        Try
            ' True picks SQL Server and false a Jet .mdb file; both branches run the same SQL text
            ' and fill the table the same way, so a change to the query or the column copy must be
            ' made in both.
            If SqlVerFlag Then
                Using Sqlcon As New SqlConnection(PwsSourceString)
                    Sqlcon.Open()
                    Dim sqlcom As New SqlCommand(sqlstr, Sqlcon)
                    ' Each date is bound as a string under three names, one pair per UNION branch;
                    ' BETWEEN includes both ends, so a 單據日期 exactly equal to either bound is kept.
                    sqlcom.Parameters.AddWithValue("@StartDate1", 查詢起日)
                    sqlcom.Parameters.AddWithValue("@EndDate1", 查詢迄日)
                    sqlcom.Parameters.AddWithValue("@StartDate2", 查詢起日)
                    sqlcom.Parameters.AddWithValue("@EndDate2", 查詢迄日)
                    sqlcom.Parameters.AddWithValue("@StartDate3", 查詢起日)
                    sqlcom.Parameters.AddWithValue("@EndDate3", 查詢迄日)
                    sqlcom.ExecuteNonQuery()
                    Dim F001ds As SqlDataReader = sqlcom.ExecuteReader()

                    ' Columns are copied by alias name, so renaming an alias in sqlstr makes this
                    ' lookup throw.
                    While F001ds.Read()
                        Dim dr As DataRow
                        dr = DataTable1.NewRow()
                        dr.Item("採購單號") = F001ds.Item("採購單號")
                        dr.Item("客戶") = F001ds.Item("客戶")
                        dr.Item("品號") = F001ds.Item("品號")
                        dr.Item("品名") = F001ds.Item("品名")
                        dr.Item("數量") = F001ds.Item("數量")
                        dr.Item("單價") = F001ds.Item("單價")
                        dr.Item("金額") = F001ds.Item("金額")
                        dr.Item("單據日期") = F001ds.Item("單據日期")
                        dr.Item("摘要") = F001ds.Item("摘要")
                        dr.Item("業務別") = F001ds.Item("業務別")
                        dr.Item("公司名稱") = CompanyName1
                        DataTable1.Rows.Add(dr)

                    End While

                    Sqlcon.Close()
                    Sqlcon.Dispose()
                End Using
            Else
                ' Here PwsSourceString is used as the file path of the database, while the SQL
                ' Server branch uses it as a full connection string; MainFrom_Load builds it in
                ' the matching form.
                Dim DBcn As New OleDb.OleDbConnectionStringBuilder
                DBcn.Provider = "Microsoft.Jet.OLEDB.4.0"
                DBcn.DataSource = PwsSourceString
                Using Sqlcon As OleDb.OleDbConnection = New OleDb.OleDbConnection(DBcn.ConnectionString)
                    Sqlcon.Open()
                    Dim sqlcom As New OleDb.OleDbCommand(sqlstr, Sqlcon)
                    ' OleDb binds by position, not by name, so these six calls must stay in the
                    ' order the placeholders appear in sqlstr: start, then end, for each branch in
                    ' turn.
                    sqlcom.Parameters.AddWithValue("@StartDate1", 查詢起日)
                    sqlcom.Parameters.AddWithValue("@EndDate1", 查詢迄日)
                    sqlcom.Parameters.AddWithValue("@StartDate2", 查詢起日)
                    sqlcom.Parameters.AddWithValue("@EndDate2", 查詢迄日)
                    sqlcom.Parameters.AddWithValue("@StartDate3", 查詢起日)
                    sqlcom.Parameters.AddWithValue("@EndDate3", 查詢迄日)
                    sqlcom.ExecuteNonQuery()
                    Dim F001ds As OleDb.OleDbDataReader = sqlcom.ExecuteReader()

                    While F001ds.Read()
                        Dim dr As DataRow
                        dr = DataTable1.NewRow()
                        dr.Item("採購單號") = F001ds.Item("採購單號")
                        dr.Item("客戶") = F001ds.Item("客戶")
                        dr.Item("品號") = F001ds.Item("品號")
                        dr.Item("品名") = F001ds.Item("品名")
                        dr.Item("數量") = F001ds.Item("數量")
                        dr.Item("單價") = F001ds.Item("單價")
                        dr.Item("金額") = F001ds.Item("金額")
                        dr.Item("單據日期") = F001ds.Item("單據日期")
                        dr.Item("摘要") = F001ds.Item("摘要")
                        dr.Item("業務別") = F001ds.Item("業務別")
                        dr.Item("公司名稱") = CompanyName1
                        DataTable1.Rows.Add(dr)
                    End While

                    Sqlcon.Close()
                    Sqlcon.Dispose()
                End Using
            End If

            ' Reached only when filling finishes without error; an empty range still opens the
            ' report, with a table of zero rows.
            Frm_F003_採購明細表.ShowParamter(DataTable1, 查詢起日, 查詢迄日)

        Catch ex As System.Exception
            MsgBox(ex.Message & "/載入資料。")
        End Try
    End Sub
End Class
