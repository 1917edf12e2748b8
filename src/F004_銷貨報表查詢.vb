Imports System.Data.SqlClient
Imports System.Data
Imports System.Data.OleDb

Partial Public Class F004_銷貨報表查詢

    ''' <summary>
    ''' Reads the date range and the customer code box. An empty code box gives "ALL", which lists
    ''' every customer; a code lists the customer that F004_客戶名稱Label names.
    ''' </summary>
    Private Sub Command001_Click(sender As Object, e As EventArgs) Handles Command001.Click

        Dim 查詢起日, 查詢迄日 As String
        Dim 客戶代碼 As String

        查詢起日 = F004_查詢起日Text.Text.Trim
        查詢迄日 = F004_查詢迄日Text.Text.Trim
        If F004_客戶代號Text.Text <> "" Then
            客戶代碼 = F004_客戶代號Text.Text
        Else
            客戶代碼 = "ALL"
        End If

        F004_銷貨明細表(查詢起日, 查詢迄日, 客戶代碼)


    End Sub
    ''' <summary>
    ''' Builds the sales detail table for one customer, or for all with 客戶代碼 "ALL", within a date
    ''' range.
    ''' </summary>
    Private Sub F004_銷貨明細表(ByVal 查詢起日 As String, ByVal 查詢迄日 As String, ByVal 客戶代碼 As String)
        Dim sqlstr As String
        Dim DataTable1 As New DataTable("銷貨明細報表")
        Dim Column1 As DataColumn

        ' 銷貨單號 is non-null. A document fills one row for each of its lines.
        Column1 = DataTable1.Columns.Add("銷貨單號", Type.GetType("System.String"))
        Column1.AllowDBNull = False
        DataTable1.Columns.Add("客戶", Type.GetType("System.String"))
        DataTable1.Columns.Add("品號", Type.GetType("System.String"))
        DataTable1.Columns.Add("品名", Type.GetType("System.String"))
        DataTable1.Columns.Add("數量", Type.GetType("System.Double"))
        DataTable1.Columns.Add("單價", Type.GetType("System.Double"))
        DataTable1.Columns.Add("金額", Type.GetType("System.Double"))
        DataTable1.Columns.Add("稅額", Type.GetType("System.Double"))
        DataTable1.Columns.Add("總額", Type.GetType("System.Double"))
        DataTable1.Columns.Add("單據日期", Type.GetType("System.DateTime"))
        DataTable1.Columns.Add("摘要", Type.GetType("System.String"))
        DataTable1.Columns.Add("公司名稱", Type.GetType("System.String"))


        ' Quantity comes from 請款數量 and amount from 合計金額. 稅額 and 總額 come from the master table, so
        ' every detail line of one document carries the same tax and total. Only rows whose 客戶
        ' equals @Customer are returned, unless @CustomerCode is ALL.
        sqlstr = "SELECT TOP (100) PERCENT 銷貨管理主表.單據編號 AS 銷貨單號, 銷貨管理主表.客戶, 銷貨管理明細.品號, 銷貨管理明細.品名, " _
                & "銷貨管理明細.請款數量 AS 數量, 銷貨管理明細.單價, 銷貨管理明細.合計金額 AS 金額, 銷貨管理主表.稅額 AS 稅額, 銷貨管理主表.應收金額 AS 總額, 銷貨管理主表.單據日期, 銷貨管理主表.業務別 AS 摘要 " _
                & "FROM 銷貨管理主表  INNER JOIN 銷貨管理明細  ON 銷貨管理主表.單據編號 = 銷貨管理明細.單據編號 " _
                & "WHERE(銷貨管理主表.單據日期 BETWEEN @StartDate AND @EndDate) AND (@CustomerCode = 'ALL' OR 銷貨管理主表.客戶 = @Customer) " _
                & "ORDER BY 單據日期"

        Try
            If SqlVerFlag Then
                Using Sqlcon As New SqlConnection(PwsSourceString)
                    Sqlcon.Open()
                    Dim sqlcom As New SqlCommand(sqlstr, Sqlcon)
                    sqlcom.Parameters.AddWithValue("@StartDate", 查詢起日)
                    sqlcom.Parameters.AddWithValue("@EndDate", 查詢迄日)
                    ' The customer filter is the label text, the name of the code typed into
                    ' F004_客戶代號Text.
                    sqlcom.Parameters.AddWithValue("@CustomerCode", 客戶代碼)
                    sqlcom.Parameters.AddWithValue("@Customer", F004_客戶名稱Label.Text)
                    sqlcom.ExecuteNonQuery()
                    Dim F001ds As SqlDataReader = sqlcom.ExecuteReader()

                    While F001ds.Read()
                        Dim dr As DataRow
                        dr = DataTable1.NewRow()
                        dr.Item("銷貨單號") = F001ds.Item("銷貨單號")
                        dr.Item("客戶") = F001ds.Item("客戶")
                        dr.Item("品號") = F001ds.Item("品號")
                        dr.Item("品名") = F001ds.Item("品名")
                        dr.Item("數量") = F001ds.Item("數量")
                        dr.Item("單價") = F001ds.Item("單價")
                        dr.Item("金額") = F001ds.Item("金額")
                        dr.Item("稅額") = F001ds.Item("稅額")
                        dr.Item("總額") = F001ds.Item("總額")
                        dr.Item("單據日期") = F001ds.Item("單據日期")
                        dr.Item("摘要") = F001ds.Item("摘要")
                        dr.Item("公司名稱") = CompanyName1
                        DataTable1.Rows.Add(dr)

                    End While

                    Sqlcon.Close()
                    Sqlcon.Dispose()
                End Using
            Else
                Dim DBcn As New OleDb.OleDbConnectionStringBuilder
                DBcn.Provider = "Microsoft.Jet.OLEDB.4.0"
                DBcn.DataSource = PwsSourceString
                Using Sqlcon As OleDb.OleDbConnection = New OleDb.OleDbConnection(DBcn.ConnectionString)
                    Sqlcon.Open()
                    Dim sqlcom As New OleDb.OleDbCommand(sqlstr, Sqlcon)
                    ' OleDb binds by position, so these must stay in the order @StartDate,
                    ' @EndDate, @CustomerCode, @Customer used in sqlstr.
                    sqlcom.Parameters.AddWithValue("@StartDate", 查詢起日)
                    sqlcom.Parameters.AddWithValue("@EndDate", 查詢迄日)
                    sqlcom.Parameters.AddWithValue("@CustomerCode", 客戶代碼)
                    sqlcom.Parameters.AddWithValue("@Customer", F004_客戶名稱Label.Text)
                    sqlcom.ExecuteNonQuery()
                    Dim F001ds As OleDb.OleDbDataReader = sqlcom.ExecuteReader()

                    While F001ds.Read()
                        Dim dr As DataRow
                        dr = DataTable1.NewRow()
                        dr.Item("銷貨單號") = F001ds.Item("銷貨單號")
                        dr.Item("客戶") = F001ds.Item("客戶")
                        dr.Item("品號") = F001ds.Item("品號")
                        dr.Item("品名") = F001ds.Item("品名")
                        dr.Item("數量") = F001ds.Item("數量")
                        dr.Item("單價") = F001ds.Item("單價")
                        dr.Item("金額") = F001ds.Item("金額")
                        dr.Item("稅額") = F001ds.Item("稅額")
                        dr.Item("總額") = F001ds.Item("總額")
                        dr.Item("單據日期") = F001ds.Item("單據日期")
                        dr.Item("摘要") = F001ds.Item("摘要")
                        dr.Item("公司名稱") = CompanyName1
                        DataTable1.Rows.Add(dr)
                    End While

                    Sqlcon.Close()
                    Sqlcon.Dispose()
                End Using
            End If

            ' Hands the table and the raw date strings to the sales detail report form.
            Frm_F004_銷貨明細表.ShowParamter(DataTable1, 查詢起日, 查詢迄日)

        Catch ex As System.Exception
            ' Connection, query and constraint failures all end in this single message, and no
            ' report opens.
            MsgBox(ex.Message & "/載入資料。")
        End Try
    End Sub

    ''' <summary>
    ''' Shows the name (EL121) of the customer whose code (EL120) is typed, the name that
    ''' 銷貨管理主表.客戶 holds and the query filters on. An unknown code leaves the label empty.
    ''' </summary>
    Private Sub F004_客戶代號Text_TextChanged(sender As Object, e As EventArgs) Handles F004_客戶代號Text.TextChanged
        Dim SQ As String = "Select EL12.EL121 From EL12 Where (EL12.EL120 = @Code)"

        Try
            If SqlVerFlag Then
                Using CON1 As New SqlConnection(PwsSourceString)
                    CON1.Open()
                    Dim Cmd As New SqlCommand(SQ, CON1)
                    Cmd.Parameters.AddWithValue("@Code", F004_客戶代號Text.Text.Trim)
                    F004_客戶名稱Label.Text = NoNull(Cmd.ExecuteScalar())
                End Using
            Else
                Dim DBcn As New OleDb.OleDbConnectionStringBuilder
                DBcn.Provider = "Microsoft.Jet.OLEDB.4.0"
                DBcn.DataSource = PwsSourceString
                Using CON1 As New OleDb.OleDbConnection(DBcn.ConnectionString)
                    CON1.Open()
                    Dim Cmd As New OleDb.OleDbCommand(SQ, CON1)
                    Cmd.Parameters.AddWithValue("@Code", F004_客戶代號Text.Text.Trim)
                    F004_客戶名稱Label.Text = NoNull(Cmd.ExecuteScalar())
                End Using
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub
End Class
