' Builds purchase, goods-receipt, sales, stock-movement, stock-balance and payables reports in a
' Crystal Reports viewer form, reading from SQL Server or from a Jet database file. Each report
' method creates an in-memory DataTable whose columns are the fields its report binds to. It then
' composes a parameterised SELECT with optional filter fragments and takes the SqlClient path when
' the shared SqlVerFlag is True, otherwise the OleDb Jet path. Reader rows are copied into the
' table with a running number, and two text objects receive the company name and the search range.
' The form is then shown modally; any exception shows a message and closes the form.
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Shared
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Drawing.Printing
Public Class Frm_DeliveryReport2

    ''' <summary>
    ''' Nothing is prepared on load; each public report method below assigns the viewer's
    ''' ReportSource itself before calling ShowDialog.
    ''' </summary>
    Private Sub Frm_DeliveryReport2_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    ''' <summary>
    ''' Left empty because every method hands the viewer a fully prepared ReportDocument before the
    ''' form is shown.
    ''' </summary>
    Private Sub CrystalReportViewer1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CrystalReportViewer1.Load

    End Sub
    ''' <summary>
    ''' Outstanding-purchase report: lists order detail lines created between D1 and d2 whose
    ''' ordered Quantity still exceeds InventoryQuantity, sorted by material number, and shows them
    ''' in P002_CrystalReport. A non-empty FactoryName narrows the result to one supplier; an empty
    ''' string drops that test entirely rather than matching blank names.
    ''' </summary>
    Public Sub 列印採購未交明細表(ByVal D1 As String, ByVal d2 As String, ByVal FactoryName As String)
        Dim SqButtonSelect As String
        Dim rptDoc As ReportDocument
        Dim RowNum As Integer = 0
        Dim String4 As String = ""
        String4 = ""

        RowNum = 0

        ' The wait cursor is put back to Default before ShowDialog on both branches and again in
        ' the Catch, so the hourglass is cleared both on success and when an exception reaches the
        ' handler.
        Cursor = Cursors.WaitCursor
        ' These column names are the fields the report is bound against through SetDataSource.
        ' ItemNo is a text column that receives the integer row counter, which converts on
        ' assignment.
        Dim dt As New DataTable("採購日報表")
        Dim dc As DataColumn
        ' ItemNo is non-null and unique; uniqueness holds because RowNum only increases, so
        ' successive rows get 1, 2, 3 and so on.
        dc = dt.Columns.Add("ItemNo", Type.GetType("System.String"))
        dc.AllowDBNull = False
        dc.Unique = True
        dt.Columns.Add("MaterialNo", Type.GetType("System.String"))
        dt.Columns.Add("MaterialName", Type.GetType("System.String"))
        dt.Columns.Add("Specification", Type.GetType("System.String"))
        ' Numeric columns are Double so the results of Val can be stored without further
        ' conversion.
        dt.Columns.Add("Quantity", Type.GetType("System.Double"))
        dt.Columns.Add("Unit", Type.GetType("System.String"))
        dt.Columns.Add("UnitPrice", Type.GetType("System.Double"))
        dt.Columns.Add("SubTotal", Type.GetType("System.Double"))
        dt.Columns.Add("InventoryQuantity", Type.GetType("System.Double"))
        dt.Columns.Add("NotInventoryQuantity", Type.GetType("System.Double"))

        ' The fragment ends in AND because it is spliced in front of the outstanding-quantity
        ' test. With a name given, the WHERE reads: date range AND (FactoryName=@FactoryName) AND
        ' outstanding test AND join. With an empty name the fragment vanishes and the clause still
        ' reads correctly.
        If FactoryName <> "" Then
            String4 = "(FactoryName=@FactoryName) AND "
        Else
            String4 = ""
        End If

        ' Main and detail tables are joined in the WHERE clause on PurchaseNo.
        ' NotInventoryQuantity is computed by the database as Quantity minus InventoryQuantity,
        ' and only lines above zero survive: 10 ordered and 4 received gives 6 and is listed,
        ' while 10 and 10 gives 0 and is dropped. PurchaseNo1 aliases the header number because
        ' both tables carry a PurchaseNo column.
        SqButtonSelect = "Select D010_PurchaseManagement_Main.PurchaseNo AS  PurchaseNo1," &
            "  (Quantity-InventoryQuantity) AS NotInventoryQuantity, D010_PurchaseManagement_Main.*," &
            "D010_PurchaseManagement_Details.* " & _
  "From D010_PurchaseManagement_Main,D010_PurchaseManagement_Details " & _
  " Where ( CreateDate >= @D1 And " & _
  "CreateDate <= @d2) And " & String4 & "((Quantity-InventoryQuantity) > 0 )" & _
  " AND (D010_PurchaseManagement_Main.PurchaseNo=D010_PurchaseManagement_Details.PurchaseNo" & _
  " ) Order By D010_PurchaseManagement_Details.MaterialNo"
        Try
            ' SqlVerFlag chooses the backend. True runs the SQL text over SqlClient with
            ' PwsSourceString as a full connection string. False treats PwsSourceString as the
            ' path of a Jet database file, as the Else branch shows.
            If SqlVerFlag = True Then
                Using conn = New SqlClient.SqlConnection(PwsSourceString)
                    '定義Connection 物件
                    '參數設定
                    conn.Open()
                    Dim comm As New SqlClient.SqlCommand(SqButtonSelect, conn)
                    ' If(D1, "") substitutes an empty string when the caller passes Nothing, so
                    ' the parameter is always given a value.
                    comm.Parameters.AddWithValue("@D1", If(D1, ""))
                    comm.Parameters.AddWithValue("@d2", If(d2, ""))
                    ' @FactoryName is added only when the fragment that contains it was put into
                    ' the query, keeping the parameter list in step with the placeholders in the
                    ' SQL text.
                    If FactoryName <> "" Then comm.Parameters.AddWithValue("@FactoryName", FactoryName)
                    Dim dr As SqlClient.SqlDataReader
                    comm.ExecuteNonQuery()
                    dr = comm.ExecuteReader()
                    Dim dtRow As DataRow
                    ' Each reader row becomes one table row. RowNum gives the report a running
                    ' line number starting at 1, since no ItemNo is read from the database here.
                    While dr.Read()
                        dtRow = dt.NewRow()
                        RowNum += 1
                        dtRow("ItemNo") = RowNum
                        ' Every reader value passes through NoNull before assignment. The numeric
                        ' fields also go through Val, which converts to Double by reading the
                        ' leading number and yields 0 when the text starts with no digits.
                        dtRow("MaterialNo") = NoNull(dr("MaterialNo"))
                        dtRow("MaterialName") = NoNull(dr("MaterialName"))
                        dtRow("Specification") = NoNull(dr("Specification"))
                        dtRow("Quantity") = Val(NoNull(dr("Quantity")))
                        dtRow("Unit") = NoNull(dr("Unit"))
                        dtRow("UnitPrice") = Val(NoNull(dr("UnitPrice")))
                        dtRow("SubTotal") = Val(NoNull(dr("SubTotal")))
                        dtRow("InventoryQuantity") = Val(NoNull(dr("InventoryQuantity")))
                        ' NotInventoryQuantity comes from the computed alias in the SELECT, not
                        ' from a stored column.
                        dtRow("NotInventoryQuantity") = Val(NoNull(dr("NotInventoryQuantity")))
                        dt.Rows.Add(dtRow)
                    End While
                    ' A fresh report object is created on each call. The text objects named
                    ' CompanyText and FindText are looked up in its definition and overwritten, so
                    ' the report layout needs TextObjects with exactly these names; otherwise the
                    ' lookup or cast throws and control ends in the Catch.
                    rptDoc = New P002_CrystalReport
                    Dim myCompany As TextObject
                    myCompany = CType(rptDoc.ReportDefinition.ReportObjects("CompanyText"), TextObject)
                    myCompany.Text = CompanyName1
                    myCompany = CType(rptDoc.ReportDefinition.ReportObjects("FindText"), TextObject)
                    ' FindText echoes the search: start text, a tilde, end text, then the supplier
                    ' label followed by the name, which stays blank when no supplier was given.
                    myCompany.Text = D1 & " ~ " & d2 & " 廠商: " & FactoryName
                    ' The table is bound before the viewer receives the document. ShowDialog
                    ' blocks until the user closes the form, so the Using block and its connection
                    ' end only afterwards.
                    rptDoc.SetDataSource(dt)
                    Me.CrystalReportViewer1.ReportSource = rptDoc
                    Cursor = Cursors.Default
                    Me.ShowDialog()
                End Using
            Else
                ' Jet branch: the builder turns PwsSourceString into a Microsoft.Jet.OLEDB.4.0
                ' connection string with that value as the database file. OleDb commands bind
                ' parameters by position, not by name, so the AddWithValue calls below must stay
                ' in the same order as the @ placeholders in the SQL text.
                Dim x As New OleDb.OleDbConnectionStringBuilder
                x.Provider = "Microsoft.Jet.OLEDB.4.0"
                x.DataSource = PwsSourceString
                Using peor = New OleDb.OleDbConnection(x.ConnectionString)
                    Dim cmd As OleDbCommand
                    peor.Open()
                    cmd = New OleDb.OleDbCommand(SqButtonSelect, peor)
                    ' Order is D1, d2, then FactoryName, matching the left-to-right order of the
                    ' placeholders in the WHERE clause.
                    cmd.Parameters.AddWithValue("@D1", If(D1, ""))
                    cmd.Parameters.AddWithValue("@d2", If(d2, ""))
                    If FactoryName <> "" Then cmd.Parameters.AddWithValue("@FactoryName", FactoryName)
                    cmd.ExecuteNonQuery()
                    Dim dr As OleDb.OleDbDataReader
                    dr = cmd.ExecuteReader
                    Dim dtRow As DataRow
                    While dr.Read()
                        dtRow = dt.NewRow()
                        RowNum += 1
                        dtRow("ItemNo") = RowNum
                        dtRow("MaterialNo") = NoNull(dr("MaterialNo"))
                        dtRow("MaterialName") = NoNull(dr("MaterialName"))
                        dtRow("Specification") = NoNull(dr("Specification"))
                        dtRow("Quantity") = Val(NoNull(dr("Quantity")))
                        dtRow("Unit") = NoNull(dr("Unit"))
                        dtRow("UnitPrice") = Val(NoNull(dr("UnitPrice")))
                        dtRow("SubTotal") = Val(NoNull(dr("SubTotal")))
                        dtRow("InventoryQuantity") = Val(NoNull(dr("InventoryQuantity")))
                        dtRow("NotInventoryQuantity") = Val(NoNull(dr("NotInventoryQuantity")))
                        dt.Rows.Add(dtRow)
                    End While
                    rptDoc = New P002_CrystalReport
                    Dim myCompany As TextObject
                    myCompany = CType(rptDoc.ReportDefinition.ReportObjects("CompanyText"), TextObject)
                    myCompany.Text = CompanyName1
                    myCompany = CType(rptDoc.ReportDefinition.ReportObjects("FindText"), TextObject)
                    myCompany.Text = D1 & " ~ " & d2 & " 廠商: " & FactoryName
                    rptDoc.SetDataSource(dt)
                    Me.CrystalReportViewer1.ReportSource = rptDoc
                    Cursor = Cursors.Default
                    Me.ShowDialog()
                End Using
            End If
            ' Reached after the dialog has closed, on either branch.
            Cursor = Cursors.Default
        Catch e As Exception ' 例外處理
            Cursor = Cursors.Default
            ' The exception text is shown with "/載入資料。" appended and the form is closed. Because
            ' this is a Sub and the error is not rethrown, callers receive no signal that loading
            ' failed.
            MsgBox(e.Message + "/載入資料。")
            Me.Close()
        End Try
    End Sub
    ''' <summary>
    ''' Purchase daily report: the same joined query as the outstanding report but without the
    ''' Quantity-InventoryQuantity test. Every order detail line in the date range is listed, with
    ''' fewer columns, and bound to P001_CrystalReport.
    ''' </summary>
    Public Sub 顯示採購日報表(ByVal D1 As String, ByVal d2 As String, ByVal FactoryName As String)
        Dim SqButtonSelect As String
        Dim rptDoc As ReportDocument
        Dim RowNum As Integer = 0
        Dim String4 As String = ""
        String4 = ""

        RowNum = 0

        Cursor = Cursors.WaitCursor

        ' The table keeps the name 採購日報表 and omits InventoryQuantity and NotInventoryQuantity. The
        ' SELECT still computes NotInventoryQuantity, but it is not copied into this table.
        Dim dt As New DataTable("採購日報表")
        Dim dc As DataColumn
        dc = dt.Columns.Add("ItemNo", Type.GetType("System.String"))
        dc.AllowDBNull = False
        dc.Unique = True
        dt.Columns.Add("MaterialNo", Type.GetType("System.String"))
        dt.Columns.Add("MaterialName", Type.GetType("System.String"))
        dt.Columns.Add("Specification", Type.GetType("System.String"))
        dt.Columns.Add("Quantity", Type.GetType("System.Double"))
        dt.Columns.Add("Unit", Type.GetType("System.String"))
        dt.Columns.Add("UnitPrice", Type.GetType("System.Double"))
        dt.Columns.Add("SubTotal", Type.GetType("System.Double"))

        ' As in the outstanding report, the fragment ends in AND and sits just before the join
        ' condition.
        If FactoryName <> "" Then
            String4 = "(FactoryName=@FactoryName) AND "
        Else
            String4 = ""
        End If

        ' The only difference from the outstanding query: the parenthesis opened after String4
        ' contains just the join condition.
        SqButtonSelect = "Select D010_PurchaseManagement_Main.PurchaseNo AS  PurchaseNo1," &
            "  (Quantity-InventoryQuantity) AS NotInventoryQuantity, D010_PurchaseManagement_Main.*," &
            "D010_PurchaseManagement_Details.* " & _
  "From D010_PurchaseManagement_Main,D010_PurchaseManagement_Details " & _
  " Where ( CreateDate >= @D1 And " & _
  " CreateDate <= @d2) And " & String4 & "(" &
  "D010_PurchaseManagement_Main.PurchaseNo=D010_PurchaseManagement_Details.PurchaseNo" & _
  " ) Order By D010_PurchaseManagement_Details.MaterialNo"
        Try
            If SqlVerFlag = True Then
                Using conn = New SqlClient.SqlConnection(PwsSourceString)
                    '定義Connection 物件
                    '參數設定
                    conn.Open()
                    Dim comm As New SqlClient.SqlCommand(SqButtonSelect, conn)
                    comm.Parameters.AddWithValue("@D1", If(D1, ""))
                    comm.Parameters.AddWithValue("@d2", If(d2, ""))
                    If FactoryName <> "" Then comm.Parameters.AddWithValue("@FactoryName", FactoryName)
                    Dim dr As SqlClient.SqlDataReader
                    comm.ExecuteNonQuery()
                    dr = comm.ExecuteReader()

                    Dim dtRow As DataRow
                    While dr.Read()
                        dtRow = dt.NewRow()
                        RowNum += 1
                        dtRow("ItemNo") = RowNum
                        dtRow("MaterialNo") = NoNull(dr("MaterialNo"))
                        dtRow("MaterialName") = NoNull(dr("MaterialName"))
                        dtRow("Specification") = NoNull(dr("Specification"))
                        dtRow("Quantity") = Val(NoNull(dr("Quantity")))
                        dtRow("Unit") = NoNull(dr("Unit"))
                        dtRow("UnitPrice") = Val(NoNull(dr("UnitPrice")))
                        dtRow("SubTotal") = Val(NoNull(dr("SubTotal")))

                        dt.Rows.Add(dtRow)
                    End While


                    ' P001_CrystalReport is also the report that CreateDataView binds its DataSet
                    ' to.
                    rptDoc = New P001_CrystalReport
                    Dim myCompany As TextObject
                    myCompany = CType(rptDoc.ReportDefinition.ReportObjects("CompanyText"), TextObject)
                    myCompany.Text = CompanyName1
                    myCompany = CType(rptDoc.ReportDefinition.ReportObjects("FindText"), TextObject)
                    myCompany.Text = D1 & " ~ " & d2 & " 廠商: " & FactoryName
                    rptDoc.SetDataSource(dt)
                    Me.CrystalReportViewer1.ReportSource = rptDoc
                    Cursor = Cursors.Default
                    Me.ShowDialog()
                End Using
            Else
                Dim x As New OleDb.OleDbConnectionStringBuilder
                x.Provider = "Microsoft.Jet.OLEDB.4.0"
                x.DataSource = PwsSourceString
                Using peor = New OleDb.OleDbConnection(x.ConnectionString)
                    Dim cmd As OleDbCommand
                    peor.Open()
                    cmd = New OleDb.OleDbCommand(SqButtonSelect, peor)
                    cmd.Parameters.AddWithValue("@D1", If(D1, ""))
                    cmd.Parameters.AddWithValue("@d2", If(d2, ""))
                    ' On this positional OleDb path, FactoryName must come last because its
                    ' placeholder follows both date placeholders.
                    If FactoryName <> "" Then cmd.Parameters.AddWithValue("@FactoryName", FactoryName)
                    cmd.ExecuteNonQuery()
                    Dim dr As OleDb.OleDbDataReader
                    dr = cmd.ExecuteReader

                    Dim dtRow As DataRow
                    While dr.Read()
                        dtRow = dt.NewRow()
                        RowNum += 1
                        dtRow("ItemNo") = RowNum
                        dtRow("MaterialNo") = NoNull(dr("MaterialNo"))
                        dtRow("MaterialName") = NoNull(dr("MaterialName"))
                        dtRow("Specification") = NoNull(dr("Specification"))
                        dtRow("Quantity") = Val(NoNull(dr("Quantity")))
                        dtRow("Unit") = NoNull(dr("Unit"))
                        dtRow("UnitPrice") = Val(NoNull(dr("UnitPrice")))
                        dtRow("SubTotal") = Val(NoNull(dr("SubTotal")))
                        dt.Rows.Add(dtRow)
                    End While


                    rptDoc = New P001_CrystalReport
                    Dim myCompany As TextObject
                    myCompany = CType(rptDoc.ReportDefinition.ReportObjects("CompanyText"), TextObject)
                    myCompany.Text = CompanyName1
                    myCompany = CType(rptDoc.ReportDefinition.ReportObjects("FindText"), TextObject)
                    myCompany.Text = D1 & " ~ " & d2 & " 廠商: " & FactoryName
                    rptDoc.SetDataSource(dt)
                    Me.CrystalReportViewer1.ReportSource = rptDoc
                    Cursor = Cursors.Default
                    Me.ShowDialog()
                End Using
            End If

            Cursor = Cursors.Default
        Catch e As Exception ' 例外處理
            Cursor = Cursors.Default
            MsgBox(e.Message + "/載入資料。")
            Me.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Goods-receipt detail report: joins receipt headers with their detail lines for
    ''' PurchaseControlDate between D1 and d2, optionally for one supplier. Rows are ordered by
    ''' CreateDate then ItemNo and shown in P003_CrystalReport.
    ''' </summary>
    Public Sub 列印進貨明細表(ByVal D1 As String, ByVal d2 As String, ByVal FactoryName As String)
        Dim SqButtonSelect As String
        Dim rptDoc As ReportDocument
        Dim RowNum As Integer = 0
        Dim String4 As String = ""
        String4 = ""
        RowNum = 0

        Cursor = Cursors.WaitCursor

        ' PurchaseControlNo1 holds the header number taken from the alias of the same name in the
        ' SELECT.
        Dim dt As New DataTable("進貨明細表")
        Dim dc As DataColumn
        dc = dt.Columns.Add("ItemNo", Type.GetType("System.String"))
        dc.AllowDBNull = False
        dc.Unique = True
        dt.Columns.Add("PurchaseControlNo1", Type.GetType("System.String"))
        dt.Columns.Add("PurchaseControlDate", Type.GetType("System.String"))
        dt.Columns.Add("FactoryName", Type.GetType("System.String"))
        dt.Columns.Add("MaterialName", Type.GetType("System.String"))
        dt.Columns.Add("Quantity", Type.GetType("System.Double"))
        dt.Columns.Add("Unit", Type.GetType("System.String"))
        dt.Columns.Add("UnitPrice", Type.GetType("System.Double"))
        dt.Columns.Add("SubTotal", Type.GetType("System.Double"))

        ' Here the fragment starts with AND because it is appended after the join condition and
        ' just before Order By. With a name given, the clause ends: (join) AND ( FactoryName
        ' =@FactoryName )Order By.
        If FactoryName <> "" Then
            String4 = " AND ( FactoryName =@FactoryName )"
        Else
            String4 = ""
        End If

        ' Explain1 is selected but not copied into this report's table. The ItemNo in ORDER BY is
        ' the database column, while the ItemNo stored in the table is the running counter.
        SqButtonSelect = "Select D011_PurchaseControl_Main.PurchaseControlNo as " _
            & " PurchaseControlNo1, D011_PurchaseControl_Details.Explain as Explain1 ," _
            & "D011_PurchaseControl_Main.*,D011_PurchaseControl_Details.* From D011_PurchaseControl_Main,D011_PurchaseControl_Details " _
            & "Where ( PurchaseControlDate >= @D1) And ( " _
            & "PurchaseControlDate <= @d2) And " _
            & "(D011_PurchaseControl_Main.PurchaseControlNo=D011_PurchaseControl_Details.PurchaseControlNo ) " _
            & String4 & "Order By CreateDate,ItemNo"
        Try
            If SqlVerFlag = True Then
                Using conn = New SqlClient.SqlConnection(PwsSourceString)
                    '定義Connection 物件
                    '參數設定
                    conn.Open()
                    Dim comm As New SqlClient.SqlCommand(SqButtonSelect, conn)
                    comm.Parameters.AddWithValue("@D1", If(D1, ""))
                    comm.Parameters.AddWithValue("@d2", If(d2, ""))
                    If FactoryName <> "" Then comm.Parameters.AddWithValue("@FactoryName", FactoryName)
                    Dim dr As SqlClient.SqlDataReader
                    comm.ExecuteNonQuery()
                    dr = comm.ExecuteReader()
                    Dim dtRow As DataRow
                    While dr.Read()
                        dtRow = dt.NewRow()
                        RowNum += 1
                        dtRow("ItemNo") = RowNum
                        dtRow("PurchaseControlNo1") = NoNull(dr("PurchaseControlNo1"))
                        dtRow("PurchaseControlDate") = NoNull(dr("PurchaseControlDate"))
                        dtRow("FactoryName") = NoNull(dr("FactoryName"))
                        dtRow("MaterialName") = NoNull(dr("MaterialName"))
                        dtRow("Quantity") = Val(NoNull(dr("Quantity")))
                        dtRow("Unit") = NoNull(dr("Unit"))
                        dtRow("UnitPrice") = Val(NoNull(dr("UnitPrice")))
                        dtRow("SubTotal") = Val(NoNull(dr("SubTotal")))
                        dt.Rows.Add(dtRow)
                    End While
                    rptDoc = New P003_CrystalReport
                    Dim myCompany As TextObject
                    myCompany = CType(rptDoc.ReportDefinition.ReportObjects("CompanyText"), TextObject)
                    myCompany.Text = CompanyName1
                    myCompany = CType(rptDoc.ReportDefinition.ReportObjects("FindText"), TextObject)
                    myCompany.Text = D1 & " ~ " & d2 & "廠商: " & FactoryName
                    rptDoc.SetDataSource(dt)
                    Me.CrystalReportViewer1.ReportSource = rptDoc
                    Cursor = Cursors.Default
                    ' The connection is closed before the modal dialog, so it is not held while
                    ' the user views the report; the report reads only the already filled
                    ' DataTable.
                    conn.Close()
                    conn.Dispose()

                    Me.ShowDialog()
                End Using
            Else
                Dim x As New OleDb.OleDbConnectionStringBuilder
                x.Provider = "Microsoft.Jet.OLEDB.4.0"
                x.DataSource = PwsSourceString
                Using peor = New OleDb.OleDbConnection(x.ConnectionString)
                    Dim cmd As OleDbCommand
                    peor.Open()
                    cmd = New OleDb.OleDbCommand(SqButtonSelect, peor)
                    cmd.Parameters.AddWithValue("@D1", If(D1, ""))
                    cmd.Parameters.AddWithValue("@d2", If(d2, ""))
                    If FactoryName <> "" Then cmd.Parameters.AddWithValue("@FactoryName", FactoryName)
                    cmd.ExecuteNonQuery()
                    Dim dr As OleDb.OleDbDataReader
                    dr = cmd.ExecuteReader
                    Dim dtRow As DataRow
                    While dr.Read()
                        dtRow = dt.NewRow()
                        RowNum += 1
                        dtRow("ItemNo") = RowNum
                        dtRow("PurchaseControlNo1") = NoNull(dr("PurchaseControlNo1"))
                        dtRow("PurchaseControlDate") = NoNull(dr("PurchaseControlDate"))
                        dtRow("FactoryName") = NoNull(dr("FactoryName"))
                        dtRow("MaterialName") = NoNull(dr("MaterialName"))
                        dtRow("Quantity") = Val(NoNull(dr("Quantity")))
                        dtRow("Unit") = NoNull(dr("Unit"))
                        dtRow("UnitPrice") = Val(NoNull(dr("UnitPrice")))
                        dtRow("SubTotal") = Val(NoNull(dr("SubTotal")))
                        dt.Rows.Add(dtRow)
                    End While
                    rptDoc = New P003_CrystalReport
                    Dim myCompany As TextObject
                    myCompany = CType(rptDoc.ReportDefinition.ReportObjects("CompanyText"), TextObject)
                    myCompany.Text = CompanyName1
                    myCompany = CType(rptDoc.ReportDefinition.ReportObjects("FindText"), TextObject)
                    myCompany.Text = D1 & " ~ " & d2 & "廠商: " & FactoryName
                    rptDoc.SetDataSource(dt)
                    Me.CrystalReportViewer1.ReportSource = rptDoc
                    Cursor = Cursors.Default
                    ' Same early close as the SQL Server branch, applied to the Jet connection.
                    peor.Close()
                    peor.Dispose()
                    Me.ShowDialog()
                End Using
            End If

            Cursor = Cursors.Default
        Catch e As Exception ' 例外處理
            Cursor = Cursors.Default
            MsgBox(e.Message + "/載入資料。")
            Me.Close()

        End Try

    End Sub
    ''' <summary>
    ''' Runs caller-supplied SQL text over SqlClient regardless of SqlVerFlag and fills a DataSet
    ''' table named TableName. It shows the whole DataSet through P001_CrystalReport and, after the
    ''' dialog closes, returns that table's DefaultView. On any failure it shows the message and
    ''' returns Nothing.
    ''' </summary>
    Public Function CreateDataView(ByVal SQLcmd As String, ByVal TableName As String) As DataView
        Dim DV As DataView

        Try
            '利用ConnectionString 属性來定義連線字串
            ' The server, account and password come from the settings that the main program saves
            ' (SetODBCConn), as for every other query.
            Dim sqlConStringBuilder As SqlConnectionStringBuilder =
              New SqlConnectionStringBuilder(PwsSourceString)
            ' IntegratedSecurity is forced off so the login comes from the user and password in
            ' the connection string. ConnectTimeout allows 60 seconds to open the connection.
            sqlConStringBuilder.IntegratedSecurity = False
            sqlConStringBuilder.ConnectTimeout = 60

            '利用ConnectionString 属性來定義連線字串
            Dim Con = New SqlConnection(sqlConStringBuilder.ConnectionString)
            '開啟資料庫
            Con.Open()
            '使用資料配接器
            Dim DA As SqlDataAdapter = New SqlClient.SqlDataAdapter(SQLcmd, Con)
            '建立資料實體 (DataSet)
            Dim DS As DataSet = New DataSet()
            ' Fill creates or fills the table named TableName; DS.Tables(TableName) further down
            ' relies on that same name.
            DA.Fill(DS, TableName)

            Dim rptDoc As ReportDocument
            rptDoc = New P001_CrystalReport
            rptDoc.SetDataSource(DS)
            Me.CrystalReportViewer1.ReportSource = rptDoc
            ' The dialog is modal, so the connection is closed and the view returned only after
            ' the user closes the viewer.
            Me.ShowDialog()
            Con.Close()
            DA.Dispose()
            ' DefaultView presents the filled table with no row filter or sort applied.
            DV = DS.Tables(TableName).DefaultView
        Catch ex As Exception
            MessageBox.Show(ex.Message, "例外資訊")
            ' Nothing is the failure result, so a caller that uses the view needs to test for it.
            DV = Nothing
        End Try
        Return DV

    End Function
    ''' <summary>
    ''' Sales delivery detail report: headers are joined to detail lines on DeliveryNo and filtered
    ''' by PCreateDate between D1 and d2, optionally by customer. Rows are ordered by customer name
    ''' and shown in P004_CrystalReport.
    ''' </summary>
    Public Sub 列印銷貨明細表(ByVal D1 As String, ByVal d2 As String, ByVal FactoryName As String)
        Dim SqButtonSelect As String
        Dim rptDoc As ReportDocument
        Dim RowNum As Integer = 0
        Dim String4 As String = ""

        String4 = ""
        RowNum = 0

        Cursor = Cursors.WaitCursor

        ' CusotmerName keeps the spelling of the database column, because both the SELECT and the
        ' row copy use that exact name. The table's CreateDate is filled from the header's
        ' PCreateDate.
        Dim dt As New DataTable("銷貨明細表")
        Dim dc As DataColumn
        dc = dt.Columns.Add("ItemNo", Type.GetType("System.String"))
        dc.AllowDBNull = False
        dc.Unique = True
        dt.Columns.Add("DeliveryNo", Type.GetType("System.String"))
        dt.Columns.Add("CreateDate", Type.GetType("System.String"))
        dt.Columns.Add("CusotmerName", Type.GetType("System.String"))
        dt.Columns.Add("ProductName", Type.GetType("System.String"))
        dt.Columns.Add("ApplyQuantity", Type.GetType("System.Double"))
        dt.Columns.Add("Unit", Type.GetType("System.String"))
        dt.Columns.Add("UnitPrice", Type.GetType("System.Double"))
        dt.Columns.Add("SubTotal", Type.GetType("System.Double"))

        ' The argument is still called FactoryName, but here it filters CusotmerName, and the
        ' header text labels it as the customer.
        If FactoryName <> "" Then
            String4 = " AND ( CusotmerName =@FactoryName )"
        Else
            String4 = ""
        End If

        ' DeliveryNo1 aliases the header's DeliveryNo, and the row copy reads it into the
        ' DeliveryNo column.
        SqButtonSelect = "Select D013_ProducesGoodsManagement_Main.DeliveryNo AS DeliveryNo1, D013_ProducesGoodsManagement_Main.*," & _
  "D013_ProducesGoodsManagement_Details.* From D013_ProducesGoodsManagement_Main " & _
  " ,D013_ProducesGoodsManagement_Details  " & _
  "Where (D013_ProducesGoodsManagement_Main.PCreateDate >= @D1 ) And (" & _
  "D013_ProducesGoodsManagement_Main.PCreateDate <= @d2 ) And (" & _
  "D013_ProducesGoodsManagement_Main.DeliveryNo=D013_ProducesGoodsManagement_Details.DeliveryNo) " & _
String4 & "Order By D013_ProducesGoodsManagement_Main.CusotmerName"

        Try

            If SqlVerFlag = True Then
                Using conn = New SqlClient.SqlConnection(PwsSourceString)
                    '定義Connection 物件
                    '參數設定
                    conn.Open()
                    Dim comm As New SqlClient.SqlCommand(SqButtonSelect, conn)
                    comm.Parameters.AddWithValue("@D1", If(D1, ""))
                    comm.Parameters.AddWithValue("@d2", If(d2, ""))
                    If FactoryName <> "" Then comm.Parameters.AddWithValue("@FactoryName", FactoryName)
                    Dim dr As SqlClient.SqlDataReader
                    comm.ExecuteNonQuery()
                    dr = comm.ExecuteReader()
                    Dim dtRow As DataRow
                    While dr.Read()
                        dtRow = dt.NewRow()
                        RowNum += 1
                        dtRow("ItemNo") = RowNum
                        dtRow("DeliveryNo") = NoNull(dr("DeliveryNo1"))
                        dtRow("CreateDate") = NoNull(dr("PCreateDate"))
                        dtRow("CusotmerName") = NoNull(dr("CusotmerName"))
                        dtRow("ProductName") = NoNull(dr("ProductName"))
                        dtRow("ApplyQuantity") = Val(NoNull(dr("ApplyQuantity")))
                        dtRow("Unit") = NoNull(dr("Unit"))
                        dtRow("UnitPrice") = Val(NoNull(dr("UnitPrice")))
                        dtRow("SubTotal") = Val(NoNull(dr("SubTotal")))
                        dt.Rows.Add(dtRow)
                    End While
                    rptDoc = New P004_CrystalReport
                    Dim myCompany As TextObject
                    myCompany = CType(rptDoc.ReportDefinition.ReportObjects("CompanyText"), TextObject)
                    myCompany.Text = CompanyName1
                    myCompany = CType(rptDoc.ReportDefinition.ReportObjects("FindText"), TextObject)
                    ' FindText shows the date range followed by the customer label and name.
                    myCompany.Text = D1 & " ~ " & d2 & "客戶: " & FactoryName
                    rptDoc.SetDataSource(dt)
                    Me.CrystalReportViewer1.ReportSource = rptDoc
                    Cursor = Cursors.Default
                    conn.Close()
                    conn.Dispose()

                    Me.ShowDialog()
                End Using
            Else
                Dim x As New OleDb.OleDbConnectionStringBuilder
                x.Provider = "Microsoft.Jet.OLEDB.4.0"
                x.DataSource = PwsSourceString
                Using peor = New OleDb.OleDbConnection(x.ConnectionString)
                    Dim cmd As OleDbCommand
                    peor.Open()
                    cmd = New OleDb.OleDbCommand(SqButtonSelect, peor)
                    cmd.Parameters.AddWithValue("@D1", If(D1, ""))
                    cmd.Parameters.AddWithValue("@d2", If(d2, ""))
                    If FactoryName <> "" Then cmd.Parameters.AddWithValue("@FactoryName", FactoryName)
                    cmd.ExecuteNonQuery()
                    Dim dr As OleDb.OleDbDataReader
                    dr = cmd.ExecuteReader
                    Dim dtRow As DataRow
                    While dr.Read()
                        dtRow = dt.NewRow()
                        RowNum += 1
                        dtRow("ItemNo") = RowNum
                        dtRow("DeliveryNo") = NoNull(dr("DeliveryNo1"))
                        dtRow("CreateDate") = NoNull(dr("PCreateDate"))
                        dtRow("CusotmerName") = NoNull(dr("CusotmerName"))
                        dtRow("ProductName") = NoNull(dr("ProductName"))
                        dtRow("ApplyQuantity") = Val(NoNull(dr("ApplyQuantity")))
                        dtRow("Unit") = NoNull(dr("Unit"))
                        dtRow("UnitPrice") = Val(NoNull(dr("UnitPrice")))
                        dtRow("SubTotal") = Val(NoNull(dr("SubTotal")))
                        dt.Rows.Add(dtRow)
                    End While
                    rptDoc = New P004_CrystalReport
                    Dim myCompany As TextObject
                    myCompany = CType(rptDoc.ReportDefinition.ReportObjects("CompanyText"), TextObject)
                    myCompany.Text = CompanyName1
                    myCompany = CType(rptDoc.ReportDefinition.ReportObjects("FindText"), TextObject)
                    myCompany.Text = D1 & " ~ " & d2 & "客戶: " & FactoryName
                    rptDoc.SetDataSource(dt)
                    Me.CrystalReportViewer1.ReportSource = rptDoc
                    Cursor = Cursors.Default
                    peor.Close()
                    peor.Dispose()
                    Me.ShowDialog()
                End Using
            End If

            Cursor = Cursors.Default
        Catch e As Exception ' 例外處理
            Cursor = Cursors.Default
            MsgBox(e.Message + "/載入資料。")
            Me.Close()

        End Try

    End Sub

    ''' <summary>
    ''' Product stock movement report over the D006_ProductStock tables. FunctionA 0 applies the
    ''' optional movement-type and material-number filters; any other value lists every movement in
    ''' the date range. Rows are ordered by material number and shown in P005_CrystalReport.
    ''' </summary>
    Public Sub 列印產品出入庫報表(ByVal D1 As String, ByVal d2 As String, ByVal StockType As String, ByVal P1 As String, ByVal P2 As String, ByVal FunctionA As Integer)
        Dim SqlString As String
        Dim rptDoc As ReportDocument
        Dim RowNum As Integer = 0
        Dim String3, String4 As String

        String3 = ""
        String4 = ""

        RowNum = 0

        Cursor = Cursors.WaitCursor

        ' ItemNo is again the running counter; MaterielNo keeps the spelling of the database
        ' column it is read from.
        Dim dt As New DataTable("產品出入庫明細表")
        Dim dc As DataColumn
        dc = dt.Columns.Add("ItemNo", Type.GetType("System.String"))
        dc.AllowDBNull = False
        dc.Unique = True
        dt.Columns.Add("StockType", Type.GetType("System.String"))
        dt.Columns.Add("CreateDate", Type.GetType("System.String"))
        dt.Columns.Add("ProductStockNo", Type.GetType("System.String"))
        dt.Columns.Add("MaterielNo", Type.GetType("System.String"))
        dt.Columns.Add("Pname", Type.GetType("System.String"))
        dt.Columns.Add("Amount", Type.GetType("System.Double"))
        dt.Columns.Add("Unit", Type.GetType("System.String"))
        dt.Columns.Add("UnitPrice", Type.GetType("System.Double"))
        dt.Columns.Add("StockPlace", Type.GetType("System.String"))
        dt.Columns.Add("Explain", Type.GetType("System.String"))

        ' A half-filled range becomes a single code: P1 "A100" with P2 empty gives P2 "A100", so
        ' only material A100 matches. When both are empty no material filter is added. P1 and P2
        ' are ByVal, so the caller's own values are unchanged.
        If (P1 <> "" And P2 = "") Then
            P2 = P1
        ElseIf (P2 <> "" And P1 = "") Then
            P1 = P2
        End If
        ' The fragment ends in AND because the join condition follows it.
        If (P1 <> "" And P2 <> "") Then
            String4 = " (MaterielNo >=@P1 AND MaterielNo <=@P2) AND "
        Else
            String4 = ""
        End If
        ' Each accepted movement type is listed in both Traditional and Simplified spelling, and
        ' the filter matches rows stored in either spelling; for example, 出库 selects both 出庫 and
        ' 出库 rows. A StockType outside these four groups leaves String3 empty, so no type filter
        ' applies even though FindText still shows the text.
        If StockType <> "" Then
            Select Case StockType
                Case "入庫", "入库"
                    String3 = " ( StockType ='入庫' or StockType ='入库' ) AND "
                Case "出庫", "出库"
                    String3 = " ( StockType ='出庫' or StockType ='出库' ) AND "
                Case "退貨", "退货"
                    String3 = " ( StockType ='退貨' or StockType ='退货' ) AND "
                Case "報廢", "报废"
                    String3 = " ( StockType ='報廢' or StockType ='报废' ) AND "
            End Select
        Else
            String3 = ""

        End If
        ' Only FunctionA 0 splices String3 and String4 into the WHERE clause. The other branch
        ' omits both, which is why @P1 and @P2 are bound only when FunctionA is 0.
        If FunctionA = 0 Then
            SqlString = "Select D006_ProductStock_Main.ProductStockNo as ProductStockNo1, D006_ProductStock_Main.*,D006_ProductStock_Details.*," _
                & "D006_ProductStock_Details.Explain as Explain1 From D006_ProductStock_Main,D006_ProductStock_Details " _
                & "Where(CreateDate >= @D1) AND (CreateDate <= @d2) AND " _
                & String3 & String4 _
                & "(D006_ProductStock_Main.ProductStockNo=D006_ProductStock_Details.ProductStockNo) Order By D006_ProductStock_Details.MaterielNo"
        Else
            SqlString = "Select D006_ProductStock_Main.ProductStockNo as ProductStockNo1," _
              & "D006_ProductStock_Main.*,D006_ProductStock_Details.*,D006_ProductStock_Details.Explain as Explain1 " _
              & "From D006_ProductStock_Main,D006_ProductStock_Details Where(CreateDate >= @D1) AND (CreateDate <= @d2) AND " _
              & "(D006_ProductStock_Main.ProductStockNo=D006_ProductStock_Details.ProductStockNo) Order By D006_ProductStock_Details.MaterielNo"
        End If

        Try

            If SqlVerFlag = True Then
                Using conn = New SqlClient.SqlConnection(PwsSourceString)
                    '定義Connection 物件
                    '參數設定
                    conn.Open()
                    Dim comm As New SqlClient.SqlCommand(SqlString, conn)
                    comm.Parameters.AddWithValue("@D1", If(D1, ""))
                    comm.Parameters.AddWithValue("@d2", If(d2, ""))
                    ' String3 uses literals, not parameters, so only P1 and P2 need binding. They
                    ' are bound only when their placeholders are present, and after d2 to match
                    ' the order in the SQL on the positional OleDb path.
                    If FunctionA = 0 And String4 <> "" Then
                        comm.Parameters.AddWithValue("@P1", P1)
                        comm.Parameters.AddWithValue("@P2", P2)
                    End If
                    Dim dr As SqlClient.SqlDataReader
                    comm.ExecuteNonQuery()
                    dr = comm.ExecuteReader()
                    Dim dtRow As DataRow
                    While dr.Read()
                        dtRow = dt.NewRow()
                        RowNum += 1
                        dtRow("ItemNo") = RowNum
                        dtRow("StockType") = NoNull(dr("StockType"))
                        dtRow("CreateDate") = NoNull(dr("CreateDate"))
                        ' ProductStockNo comes from the ProductStockNo1 alias, and Explain from
                        ' Explain1, the detail row's Explain column.
                        dtRow("ProductStockNo") = NoNull(dr("ProductStockNo1"))
                        dtRow("MaterielNo") = NoNull(dr("MaterielNo"))
                        dtRow("Pname") = NoNull(dr("Pname"))
                        dtRow("Amount") = Val(NoNull(dr("Amount")))
                        dtRow("Unit") = NoNull(dr("Unit"))
                        dtRow("UnitPrice") = Val(NoNull(dr("UnitPrice")))
                        dtRow("StockPlace") = NoNull(dr("StockPlace"))
                        dtRow("Explain") = NoNull(dr("Explain1"))


                        dt.Rows.Add(dtRow)
                    End While


                    rptDoc = New P005_CrystalReport
                    Dim myCompany As TextObject
                    myCompany = CType(rptDoc.ReportDefinition.ReportObjects("CompanyText"), TextObject)
                    myCompany.Text = CompanyName1
                    myCompany = CType(rptDoc.ReportDefinition.ReportObjects("FindText"), TextObject)
                    ' FindText shows the date range and the requested type, even when that type
                    ' produced no filter.
                    myCompany.Text = D1 & " ~ " & d2 & "  類別: " & StockType
                    rptDoc.SetDataSource(dt)
                    Me.CrystalReportViewer1.ReportSource = rptDoc
                    Cursor = Cursors.Default
                    conn.Close()
                    conn.Dispose()
                    Me.ShowDialog()
                End Using
            Else
                Dim x As New OleDb.OleDbConnectionStringBuilder
                x.Provider = "Microsoft.Jet.OLEDB.4.0"
                x.DataSource = PwsSourceString
                Using peor = New OleDb.OleDbConnection(x.ConnectionString)
                    Dim cmd As OleDbCommand
                    peor.Open()
                    cmd = New OleDb.OleDbCommand(SqlString, peor)
                    cmd.Parameters.AddWithValue("@D1", If(D1, ""))
                    cmd.Parameters.AddWithValue("@d2", If(d2, ""))
                    ' Same binding rule as the SQL Server branch; here the order P1 then P2 is
                    ' what OleDb actually matches on.
                    If FunctionA = 0 And String4 <> "" Then
                        cmd.Parameters.AddWithValue("@P1", P1)
                        cmd.Parameters.AddWithValue("@P2", P2)
                    End If
                    cmd.ExecuteNonQuery()
                    Dim dr As OleDb.OleDbDataReader
                    dr = cmd.ExecuteReader
                    Dim dtRow As DataRow
                    While dr.Read()
                        dtRow = dt.NewRow()
                        RowNum += 1
                        dtRow("ItemNo") = RowNum
                        dtRow("StockType") = NoNull(dr("StockType"))
                        dtRow("CreateDate") = NoNull(dr("CreateDate"))
                        dtRow("ProductStockNo") = NoNull(dr("ProductStockNo1"))
                        dtRow("MaterielNo") = NoNull(dr("MaterielNo"))
                        dtRow("Pname") = NoNull(dr("Pname"))
                        dtRow("Amount") = Val(NoNull(dr("Amount")))
                        dtRow("Unit") = NoNull(dr("Unit"))
                        dtRow("UnitPrice") = Val(NoNull(dr("UnitPrice")))
                        dtRow("StockPlace") = NoNull(dr("StockPlace"))
                        dtRow("Explain") = NoNull(dr("Explain1"))


                        dt.Rows.Add(dtRow)
                    End While

                    rptDoc = New P005_CrystalReport
                    Dim myCompany As TextObject
                    myCompany = CType(rptDoc.ReportDefinition.ReportObjects("CompanyText"), TextObject)
                    myCompany.Text = CompanyName1
                    myCompany = CType(rptDoc.ReportDefinition.ReportObjects("FindText"), TextObject)
                    myCompany.Text = D1 & " ~ " & d2 & "  類別: " & StockType
                    rptDoc.SetDataSource(dt)
                    Me.CrystalReportViewer1.ReportSource = rptDoc
                    Cursor = Cursors.Default
                    peor.Close()
                    peor.Dispose()
                    Me.ShowDialog()
                End Using
            End If

            Cursor = Cursors.Default
        Catch e As Exception ' 例外處理
            Cursor = Cursors.Default
            MsgBox(e.Message + "/載入資料。")
            Me.Close()

        End Try


    End Sub

    ''' <summary>
    ''' Product stock balance report from D005_ProductManager, one row per product, shown in
    ''' P006_CrystalReport. FunctionA 0 ignores the customer, product range and IncZo arguments and
    ''' lists every product with stock above zero. Any other value applies those filters.
    ''' </summary>
    Public Sub 列印產品庫存餘額表(ByVal CustomerName As String, ByVal PNo1 As String, ByVal PNo2 As String, ByVal SortString As String, ByVal IncZo As Boolean, ByVal FunctionA As Integer)
        Dim SqlString As String
        Dim rptDoc As ReportDocument
        Dim RowNum As Integer = 0
        Dim String1, String2, String3, String4 As String

        String1 = ""
        String2 = ""
        String3 = ""
        String4 = ""

        RowNum = 0

        Cursor = Cursors.WaitCursor

        ' ProductNo is the key column, non-null and unique, so two result rows with the same
        ' ProductNo raise a constraint error that ends in the Catch message. There is no ItemNo
        ' column; RowNum is counted but not stored.
        Dim dt As New DataTable("產品出入庫明細表")
        Dim dc As DataColumn
        dc = dt.Columns.Add("ProductNo", Type.GetType("System.String"))
        dc.AllowDBNull = False
        dc.Unique = True
        dt.Columns.Add("ProductType", Type.GetType("System.String"))
        dt.Columns.Add("ProductName", Type.GetType("System.String"))
        dt.Columns.Add("CustomerName", Type.GetType("System.String"))
        dt.Columns.Add("MaterialCode", Type.GetType("System.String"))
        dt.Columns.Add("StockSurplusQuantity", Type.GetType("System.Double"))
        dt.Columns.Add("KeepsStockRack", Type.GetType("System.String"))

        ' SortString accepts Traditional or Simplified labels. Any other text, including an empty
        ' string, falls back to ordering by ProductNo.
        Select Case SortString
            Case "品號", "品号"
                String1 = " Order by ProductNo"
            Case "客戶料號", "客户料号"
                String1 = " Order by CustomerName,MaterialCode"
            Case "客戶", "客户"
                String1 = " Order by CustomerName,ProductName,MaterialCode"
            Case Else
                String1 = " Order by ProductNo"
        End Select
        ' IncZo True leaves String2 empty so zero-stock products appear; False adds a strict
        ' greater-than-zero test. Combined with the fixed >= 0 condition below, a balance of 0 is
        ' listed only when IncZo is True, and a negative balance is never listed.
        If IncZo Then
            String2 = ""
        Else
            String2 = " ( StockSurplusQuantity > 0 AND StockSurplusQuantity IS NOT NULL ) AND "

        End If
        ' FunctionA 0 builds a fixed query with no placeholders; String3 and String4 stay empty,
        ' so no parameters are bound below.
        If FunctionA = 0 Then
            SqlString = "Select D005_ProductManager.* From D005_ProductManager " _
                & " Where (StockSurplusQuantity > 0 And StockSurplusQuantity Is Not Null) " & String1
        Else
            If CustomerName <> "" Then
                String3 = "(CustomerName =@CustomerName) AND "
            Else
                String3 = ""
            End If
            ' Same single-code expansion as the movement report: PNo1 "P01" with PNo2 empty
            ' searches from P01 to P01.
            If (PNo1 <> "" And PNo2 = "") Then
                PNo2 = PNo1
            End If
            If (PNo2 <> "" And PNo1 = "") Then
                PNo1 = PNo2
            End If
            If (PNo1 <> "" And PNo2 <> "") Then
                String4 = " (ProductNo >=@PNo1 AND ProductNo <=@PNo2) AND "
            Else
                String4 = ""
            End If
            ' Fragments are joined in the order customer, product range, zero-stock test, each
            ' ending in AND before the final stock condition. With a customer, no range and IncZo
            ' False, the WHERE reads: customer test AND positive-stock test AND non-negative test.
            SqlString = "Select D005_ProductManager.* From D005_ProductManager " _
                & " Where " & String3 & String4 & String2 & " (StockSurplusQuantity >= 0 And StockSurplusQuantity Is Not Null) " & String1
        End If


        Try
            If SqlVerFlag = True Then
                Using conn = New SqlClient.SqlConnection(PwsSourceString)
                    '定義Connection 物件
                    '參數設定
                    conn.Open()
                    Dim comm As New SqlClient.SqlCommand(SqlString, conn)
                    ' Parameters follow the fragment order, CustomerName then PNo1 and PNo2, which
                    ' the positional OleDb path depends on.
                    If String3 <> "" Then comm.Parameters.AddWithValue("@CustomerName", CustomerName)
                    If String4 <> "" Then
                        comm.Parameters.AddWithValue("@PNo1", PNo1)
                        comm.Parameters.AddWithValue("@PNo2", PNo2)
                    End If
                    Dim dr As SqlClient.SqlDataReader
                    comm.ExecuteNonQuery()
                    dr = comm.ExecuteReader()
                    Dim dtRow As DataRow
                    While dr.Read()
                        dtRow = dt.NewRow()
                        RowNum += 1
                        dtRow("ProductNo") = NoNull(dr("ProductNo"))
                        dtRow("ProductType") = NoNull(dr("ProductType"))
                        dtRow("ProductName") = NoNull(dr("ProductName"))
                        dtRow("MaterialCode") = NoNull(dr("MaterialCode"))
                        dtRow("CustomerName") = NoNull(dr("CustomerName"))
                        dtRow("StockSurplusQuantity") = Val(NoNull(dr("StockSurplusQuantity")))
                        dtRow("KeepsStockRack") = NoNull(dr("KeepsStockRack"))
                        dt.Rows.Add(dtRow)
                    End While

                    rptDoc = New P006_CrystalReport
                    Dim myCompany As TextObject
                    myCompany = CType(rptDoc.ReportDefinition.ReportObjects("CompanyText"), TextObject)
                    myCompany.Text = CompanyName1
                    myCompany = CType(rptDoc.ReportDefinition.ReportObjects("FindText"), TextObject)
                    ' FindText reports either all customers or the customer and product range
                    ' actually searched, after the single-code expansion; empty values print as
                    ' blanks.
                    If FunctionA = 0 Then
                        myCompany.Text = "查詢全部客戶"
                    Else
                        myCompany.Text = "客戶: " & CustomerName & " 品號: " & PNo1 & " ~ " & PNo2
                    End If

                    rptDoc.SetDataSource(dt)
                    Me.CrystalReportViewer1.ReportSource = rptDoc
                    Cursor = Cursors.Default
                    conn.Close()
                    conn.Dispose()
                    Me.ShowDialog()
                End Using
            Else
                Dim x As New OleDb.OleDbConnectionStringBuilder
                x.Provider = "Microsoft.Jet.OLEDB.4.0"
                x.DataSource = PwsSourceString
                Using peor = New OleDb.OleDbConnection(x.ConnectionString)
                    Dim cmd As OleDbCommand
                    peor.Open()
                    cmd = New OleDb.OleDbCommand(SqlString, peor)
                    If String3 <> "" Then cmd.Parameters.AddWithValue("@CustomerName", CustomerName)
                    If String4 <> "" Then
                        cmd.Parameters.AddWithValue("@PNo1", PNo1)
                        cmd.Parameters.AddWithValue("@PNo2", PNo2)
                    End If
                    cmd.ExecuteNonQuery()
                    Dim dr As OleDb.OleDbDataReader
                    dr = cmd.ExecuteReader
                    Dim dtRow As DataRow
                    While dr.Read()
                        dtRow = dt.NewRow()
                        RowNum += 1
                        dtRow("ProductNo") = NoNull(dr("ProductNo"))
                        dtRow("ProductType") = NoNull(dr("ProductType"))
                        dtRow("ProductName") = NoNull(dr("ProductName"))
                        dtRow("MaterialCode") = NoNull(dr("MaterialCode"))
                        dtRow("CustomerName") = NoNull(dr("CustomerName"))
                        dtRow("StockSurplusQuantity") = Val(NoNull(dr("StockSurplusQuantity")))
                        dtRow("KeepsStockRack") = NoNull(dr("KeepsStockRack"))
                        dt.Rows.Add(dtRow)
                    End While

                    rptDoc = New P006_CrystalReport
                    Dim myCompany As TextObject
                    myCompany = CType(rptDoc.ReportDefinition.ReportObjects("CompanyText"), TextObject)
                    myCompany.Text = CompanyName1
                    myCompany = CType(rptDoc.ReportDefinition.ReportObjects("FindText"), TextObject)
                    If FunctionA = 0 Then
                        myCompany.Text = "查詢全部客戶"
                    Else
                        myCompany.Text = "客戶: " & CustomerName & " 品號: " & PNo1 & " ~ " & PNo2
                    End If

                    rptDoc.SetDataSource(dt)
                    Me.CrystalReportViewer1.ReportSource = rptDoc
                    Cursor = Cursors.Default
                    peor.Close()
                    peor.Dispose()
                    Me.ShowDialog()
                End Using
            End If

            Cursor = Cursors.Default
        Catch e As Exception ' 例外處理
            Cursor = Cursors.Default
            MsgBox(e.Message + "/載入資料。")
            Me.Close()

        End Try


    End Sub
    ''' <summary>
    ''' Payables report by month: lists receipt headers whose PayingUpMonth lies between D1 and d2,
    ''' optionally for one supplier. Under each header it lists that receipt's detail lines, all in
    ''' one table bound to P009_CrystalReport.
    ''' </summary>
    Public Sub 列印應付明細表(ByVal D1 As String, ByVal d2 As String, ByVal FactoryName As String)
        Dim SqButtonSelect As String
        Dim SqButtonSelect1 As String
        Dim rptDoc As ReportDocument
        Dim RowNum As Integer = 0
        Dim String4 As String

        String4 = ""

        RowNum = 0

        Cursor = Cursors.WaitCursor

        ' One table carries two kinds of rows. Header rows fill the amount columns and detail rows
        ' fill the material columns; each leaves the other kind's columns unset, so they hold
        ' DBNull.
        Dim dt As New DataTable("進貨明細表")
        Dim dc As DataColumn
        dc = dt.Columns.Add("ItemNo", Type.GetType("System.String"))
        dc.AllowDBNull = False
        dc.Unique = True
        dt.Columns.Add("PurchaseControlNo1", Type.GetType("System.String"))
        dt.Columns.Add("PurchaseControlDate", Type.GetType("System.String"))

        dt.Columns.Add("SumTtotal", Type.GetType("System.Double"))
        dt.Columns.Add("TaxAmount", Type.GetType("System.Double"))
        dt.Columns.Add("SumPayable", Type.GetType("System.Double"))

        dt.Columns.Add("ReversesRemainingSum", Type.GetType("System.Double"))

        dt.Columns.Add("FactoryName", Type.GetType("System.String"))
        dt.Columns.Add("MaterialNo", Type.GetType("System.String"))
        dt.Columns.Add("MaterialName", Type.GetType("System.String"))
        dt.Columns.Add("Quantity", Type.GetType("System.Double"))
        dt.Columns.Add("Unit", Type.GetType("System.String"))
        dt.Columns.Add("UnitPrice", Type.GetType("System.Double"))
        dt.Columns.Add("SubTotal", Type.GetType("System.Double"))

        ' The fragment starts with AND and is appended after the month range. With a name given,
        ' the clause reads (PayingUpMonth >= @D1) And (PayingUpMonth <= @d2) AND ( FactoryName
        ' =@FactoryName ).
        If FactoryName <> "" Then
            String4 = " AND ( FactoryName =@FactoryName )"
        Else
            String4 = ""
        End If

        ' Only the header table is queried here, ordered by PurchaseControlNo then CreateDate.
        ' Details come from a second query run once per header row inside the read loop.
        SqButtonSelect = "SELECT D011_PurchaseControl_Main.* " & _
  "From D011_PurchaseControl_Main Where ( PayingUpMonth >= @D1) " & _
  "And ( " & "PayingUpMonth <= @d2) " & " " & String4 & "Order By PurchaseControlNo ,CreateDate"
        Try
            If SqlVerFlag = True Then
                Using conn = New SqlClient.SqlConnection(PwsSourceString)
                    '定義Connection 物件
                    '參數設定
                    conn.Open()
                    Dim comm As New SqlClient.SqlCommand(SqButtonSelect, conn)
                    comm.Parameters.AddWithValue("@D1", If(D1, ""))
                    comm.Parameters.AddWithValue("@d2", If(d2, ""))
                    If FactoryName <> "" Then comm.Parameters.AddWithValue("@FactoryName", FactoryName)
                    Dim dr As SqlClient.SqlDataReader
                    comm.ExecuteNonQuery()
                    dr = comm.ExecuteReader()
                    Dim dtRow As DataRow

                    While dr.Read()
                        dtRow = dt.NewRow()
                        RowNum += 1
                        dtRow("ItemNo") = RowNum
                        dtRow("PurchaseControlNo1") = NoNull(dr("PurchaseControlNo"))
                        dtRow("PurchaseControlDate") = NoNull(dr("PurchaseControlDate"))
                        dtRow("FactoryName") = NoNull(dr("FactoryName"))
                        dtRow("SumTtotal") = Val(NoNull(dr("SumTtotal")))
                        dtRow("TaxAmount") = Val(NoNull(dr("TaxAmount")))
                        dtRow("SumPayable") = Val(NoNull(dr("SumPayable")))
                        dtRow("ReversesRemainingSum") = Val(NoNull(dr("ReversesRemainingSum")))
                        dt.Rows.Add(dtRow)
                        ' The detail query text is rebuilt for each header row with identical
                        ' content; only the @PurchaseControlNo value changes.
                        SqButtonSelect1 = "SELECT T0.* ,T1.*  From D011_PurchaseControl_main " _
                        & "AS T0  inner join D011_PurchaseControl_Details AS T1  ON " _
                        & "T0.PurchaseControlNo =T1.PurchaseControlNo WHERE ( T0.PurchaseControlNo= @PurchaseControlNo)  Order By ItemNo"

                        ' A second connection is opened for the detail reader because the header
                        ' reader dr is still open on conn, and a SqlConnection by default serves
                        ' one open reader at a time. Details are read fully and conn1 closed
                        ' before dr moves to the next header.
                        Using conn1 = New SqlClient.SqlConnection(PwsSourceString)
                            conn1.Open()
                            Dim comm1 As New SqlClient.SqlCommand(SqButtonSelect1, conn1)
                            ' The header number is taken from the outer reader's current row, so
                            ' each detail query belongs to the header just added.
                            comm1.Parameters.AddWithValue("@PurchaseControlNo", NoNull(dr("PurchaseControlNo")))
                            Dim dr1 As SqlClient.SqlDataReader
                            comm1.ExecuteNonQuery()
                            dr1 = comm1.ExecuteReader()
                            Dim dtRow1 As DataRow
                            While dr1.Read()
                                dtRow1 = dt.NewRow()
                                RowNum += 1
                                dtRow1("ItemNo") = RowNum
                                ' Number and date are blanked on detail rows so that only the
                                ' header row shows them in the report.
                                dtRow1("PurchaseControlNo1") = ""
                                dtRow1("PurchaseControlDate") = ""
                                dtRow1("FactoryName") = NoNull(dr1("FactoryName"))
                                dtRow1("MaterialNo") = NoNull(dr1("MaterialNo"))
                                dtRow1("MaterialName") = NoNull(dr1("MaterialName"))
                                dtRow1("Quantity") = Val(NoNull(dr1("Quantity")))
                                dtRow1("Unit") = NoNull(dr1("Unit"))
                                dtRow1("UnitPrice") = Val(NoNull(dr1("UnitPrice")))
                                dtRow1("SubTotal") = Val(NoNull(dr1("SubTotal")))
                                dt.Rows.Add(dtRow1)
                            End While
                            conn1.Close()
                        End Using
                    End While
                    rptDoc = New P009_CrystalReport
                    Dim myCompany As TextObject
                    myCompany = CType(rptDoc.ReportDefinition.ReportObjects("CompanyText"), TextObject)
                    myCompany.Text = CompanyName1
                    myCompany = CType(rptDoc.ReportDefinition.ReportObjects("FindText"), TextObject)
                    ' FindText labels the range as months, matching the PayingUpMonth filter.
                    myCompany.Text = "月份: " & D1 & " ~ " & d2
                    rptDoc.SetDataSource(dt)
                    Me.CrystalReportViewer1.ReportSource = rptDoc
                    Cursor = Cursors.Default
                    conn.Close()
                    conn.Dispose()
                    Me.ShowDialog()
                End Using

            Else
                Dim x As New OleDb.OleDbConnectionStringBuilder
                x.Provider = "Microsoft.Jet.OLEDB.4.0"
                x.DataSource = PwsSourceString
                Using peor = New OleDb.OleDbConnection(x.ConnectionString)
                    Dim cmd As OleDbCommand
                    peor.Open()
                    cmd = New OleDb.OleDbCommand(SqButtonSelect, peor)
                    cmd.Parameters.AddWithValue("@D1", If(D1, ""))
                    cmd.Parameters.AddWithValue("@d2", If(d2, ""))
                    If FactoryName <> "" Then cmd.Parameters.AddWithValue("@FactoryName", FactoryName)
                    cmd.ExecuteNonQuery()
                    Dim dr As OleDb.OleDbDataReader
                    dr = cmd.ExecuteReader
                    Dim dtRow As DataRow
                    While dr.Read()
                        dtRow = dt.NewRow()
                        RowNum += 1
                        dtRow("ItemNo") = RowNum
                        dtRow("PurchaseControlNo1") = NoNull(dr("PurchaseControlNo"))
                        dtRow("PurchaseControlDate") = NoNull(dr("PurchaseControlDate"))
                        dtRow("FactoryName") = NoNull(dr("FactoryName"))
                        dtRow("SumTtotal") = Val(NoNull(dr("SumTtotal")))
                        dtRow("TaxAmount") = Val(NoNull(dr("TaxAmount")))
                        dtRow("SumPayable") = Val(NoNull(dr("SumPayable")))
                        dtRow("ReversesRemainingSum") = Val(NoNull(dr("ReversesRemainingSum")))
                        dt.Rows.Add(dtRow)
                        SqButtonSelect1 = "SELECT T0.* ,T1.*  From D011_PurchaseControl_main " _
                         & "AS T0  inner join D011_PurchaseControl_Details AS T1  ON " _
                         & "T0.PurchaseControlNo =T1.PurchaseControlNo WHERE ( T0.PurchaseControlNo= @PurchaseControlNo)  Order By ItemNo"

                        ' The OleDb branch opens its own second connection from the same builder
                        ' string, for the same reason and in the same order as the SQL Server
                        ' branch.
                        Using conn1 = New OleDb.OleDbConnection(x.ConnectionString)
                            conn1.Open()
                            Dim comm1 As New OleDb.OleDbCommand(SqButtonSelect1, conn1)
                            ' With OleDb the single parameter is matched by position, so its name
                            ' here has no effect on binding.
                            comm1.Parameters.AddWithValue("@PurchaseControlNo", NoNull(dr("PurchaseControlNo")))
                            Dim dr1 As OleDb.OleDbDataReader
                            comm1.ExecuteNonQuery()
                            dr1 = comm1.ExecuteReader()
                            Dim dtRow1 As DataRow
                            While dr1.Read()
                                dtRow1 = dt.NewRow()
                                RowNum += 1
                                dtRow1("ItemNo") = RowNum
                                dtRow1("PurchaseControlNo1") = ""
                                dtRow1("PurchaseControlDate") = ""
                                dtRow1("FactoryName") = NoNull(dr1("FactoryName"))
                                dtRow1("MaterialNo") = NoNull(dr1("MaterialNo"))
                                dtRow1("MaterialName") = NoNull(dr1("MaterialName"))
                                dtRow1("Quantity") = Val(NoNull(dr1("Quantity")))
                                dtRow1("Unit") = NoNull(dr1("Unit"))
                                dtRow1("UnitPrice") = Val(NoNull(dr1("UnitPrice")))
                                dtRow1("SubTotal") = Val(NoNull(dr1("SubTotal")))
                                dt.Rows.Add(dtRow1)
                            End While
                            conn1.Close()
                        End Using
                    End While
                    rptDoc = New P009_CrystalReport
                    Dim myCompany As TextObject
                    myCompany = CType(rptDoc.ReportDefinition.ReportObjects("CompanyText"), TextObject)
                    myCompany.Text = CompanyName1
                    myCompany = CType(rptDoc.ReportDefinition.ReportObjects("FindText"), TextObject)
                    myCompany.Text = "月份: " & D1 & " ~ " & d2
                    rptDoc.SetDataSource(dt)
                    Me.CrystalReportViewer1.ReportSource = rptDoc
                    Cursor = Cursors.Default
                    peor.Close()
                    peor.Dispose()
                    Me.ShowDialog()
                End Using
            End If

            Cursor = Cursors.Default
        Catch e As Exception ' 例外處理
            Cursor = Cursors.Default
            MsgBox(e.Message + "/載入資料。")
            Me.Close()

        End Try


    End Sub

End Class
