' Acts as a launcher: MainFrom_Load parses a comma-separated command line into shared settings,
' builds PwsSourceString, and then OpenReport opens the form chosen by the fourth field. Code 011
' instead prints one delivery note. For that code, 銷貨單列印 reads up to seven lines of the document,
' and 銷貨單列印填入資料 packs them into one row of the table from 銷貨單GetWorkTable for a Crystal Reports
' viewer. The settings must be in place before OpenReport runs, since report code reads
' SqlVerFlag, PwsSourceString and CompanyName1.
Imports System.Data
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports CrystalDecisions.CrystalReports.Engine

Public Class MainFrom

    Public Sub New()
        InitializeComponent()
        ' Set after InitializeComponent, so it affects only resources and forms loaded on this
        ' thread afterwards, not the controls already built.
        System.Threading.Thread.CurrentThread.CurrentUICulture = New System.Globalization.CultureInfo("zh-CN")
    End Sub

    ''' <summary>
    ''' ComArray(3) is the report code; codes 001, 007 and 011 end the application once their work
    ''' returns, while the others return to MainFrom_Load, which hides the main form.
    ''' </summary>
    Private Sub OpenReport(ByVal ComArray() As String)
        Select Case ComArray(3)
            Case "001"
                F001_採購日報表.ShowDialog()
                Application.Exit()
            Case "003"
                F003_進貨報表查詢.ShowDialog()
            Case "004"
                F004_銷貨報表查詢.ShowDialog()
            Case "005"
                F005_產品庫存報表查詢.ShowDialog()
            Case "007"
                F007_物料管理報表查詢.ShowDialog()
                Application.Exit()
            Case "009"
                F009_應付帳款明細查詢.ShowDialog()
            Case "010"
                ' Show, not ShowDialog, so this form stays open without blocking and OpenReport
                ' returns at once.
                F010_收款沖銷明細查詢.Show()
            Case "011"
                銷貨單列印()
            Case "014"
                F014_未付款明細表Form.ShowDialog()
            Case "015"
                F015_未結案報表Form.ShowDialog()
            Case "018"
                F018_廠商加工明細.ShowDialog()
            Case "019"
                F019_客戶業績排名表.ShowDialog()
            Case Else
                MsgBox("參數錯誤。")
        End Select
    End Sub

    Private Sub MainFrom_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim ER_ComLine, Pwsverno As String
        Dim ComArray() As String

        ' Command() returns the arguments after the program name as one string, shaped like
        ' 1,<company>,<user>,011,<exe>,<language>,<delivery no>.
        ER_ComLine = Command()

        ' Without a comma the line cannot be split into fields, so the form closes before any
        ' shared setting is read.
        If InStr(ER_ComLine, ",") = 0 Then
            MsgBox("參數錯誤。")
            Me.Close()
            Me.Dispose()
            Exit Sub
        End If

        ' Fields are read by fixed index outside the Try, so the line needs at least six fields,
        ' and seven when the code is 011; fewer raises an index error here.
        ComArray = Split(ER_ComLine, ",")
        'step 1  取SQL版本
        Pwsverno = ComArray(0)
        CompanyName1 = ComArray(1)
        UserName = ComArray(2)
        AppExeName = ComArray(4)
        LanguageID = ComArray(5)

        If ComArray(3) = "011" Then
            DeliveryNo = ComArray(6)
        Else
            DeliveryNo = ""
        End If

        ' Pwsverno is compared as a number: 0 selects the Jet path with # as date delimiter, any
        ' other number selects SQL Server with a single quote.
        If Pwsverno = 0 Then
            SqlVerFlag = False
            DatStr = "#"
        Else
            SqlVerFlag = True
            DatStr = "'"
        End If

        Try

            SetODBCConn()
            '讀取參數檔

            If DataSourceString = "" Then
                MsgBox("路徑或帳號資料錯誤")
                Me.Close()
                Me.Dispose()
                End
            End If

            ' SQL Server gets the Printworks catalog appended to the connection string; Jet gets
            ' the file name Printworks.mdb appended to what CheckPath returns.
            If SqlVerFlag Then
                PwsSourceString = DataSourceString & ";Initial catalog=Printworks;"
            Else
                PwsSourceString = CheckPath(DataSourceString) & "Printworks.mdb"
            End If

            GetCompanyInfo()
            Cursor = Cursors.WaitCursor

            ' Modal report forms block here until closed; the main form is hidden only afterwards.
            OpenReport(ComArray)

            Me.Cursor = Cursors.Default
            Me.Visible = False

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MsgBox(ex.Message)
            Application.Exit()
        End Try
    End Sub

    ''' <summary>
    ''' One row per delivery note: header columns plus seven numbered slots of 印件編號, 品名, 數量, 單價 and
    ''' 小計, matching the TOP 7 in 銷貨單列印.
    ''' </summary>
    Private Shared Function 銷貨單GetWorkTable() As DataTable
        Dim Column1 As DataColumn
        Dim workTable As New DataTable("銷貨單套表1")

        Column1 = workTable.Columns.Add("銷貨單號", Type.GetType("System.String"))
        Column1.AllowDBNull = False
        Column1.Unique = True
        workTable.Columns.Add("公司名稱", Type.GetType("System.String"))
        workTable.Columns.Add("送貨地址", Type.GetType("System.String"))
        workTable.Columns.Add("客戶", Type.GetType("System.String"))
        workTable.Columns.Add("業務", Type.GetType("System.String"))
        workTable.Columns.Add("統一編號", Type.GetType("System.String"))
        workTable.Columns.Add("聯絡人", Type.GetType("System.String"))
        workTable.Columns.Add("連絡電話", Type.GetType("System.String"))
        workTable.Columns.Add("送貨日期", Type.GetType("System.Double"))
        workTable.Columns.Add("合計", Type.GetType("System.Double"))
        workTable.Columns.Add("稅額", Type.GetType("System.Double"))
        workTable.Columns.Add("總計", Type.GetType("System.Double"))
        workTable.Columns.Add("條碼編碼", Type.GetType("System.String"))
        workTable.Columns.Add("印件編號1", Type.GetType("System.String"))
        workTable.Columns.Add("品名1", Type.GetType("System.String"))
        workTable.Columns.Add("數量1", Type.GetType("System.Double"))
        workTable.Columns.Add("單價1", Type.GetType("System.Double"))
        workTable.Columns.Add("小計1", Type.GetType("System.Double"))
        workTable.Columns.Add("印件編號2", Type.GetType("System.String"))
        workTable.Columns.Add("品名2", Type.GetType("System.String"))
        workTable.Columns.Add("數量2", Type.GetType("System.Double"))
        workTable.Columns.Add("單價2", Type.GetType("System.Double"))
        workTable.Columns.Add("小計2", Type.GetType("System.Double"))
        workTable.Columns.Add("印件編號3", Type.GetType("System.String"))
        workTable.Columns.Add("品名3", Type.GetType("System.String"))
        workTable.Columns.Add("數量3", Type.GetType("System.Double"))
        workTable.Columns.Add("單價3", Type.GetType("System.Double"))
        workTable.Columns.Add("小計3", Type.GetType("System.Double"))
        workTable.Columns.Add("印件編號4", Type.GetType("System.String"))
        workTable.Columns.Add("品名4", Type.GetType("System.String"))
        workTable.Columns.Add("數量4", Type.GetType("System.Double"))
        workTable.Columns.Add("單價4", Type.GetType("System.Double"))
        workTable.Columns.Add("小計4", Type.GetType("System.Double"))
        workTable.Columns.Add("印件編號5", Type.GetType("System.String"))
        workTable.Columns.Add("品名5", Type.GetType("System.String"))
        workTable.Columns.Add("數量5", Type.GetType("System.Double"))
        workTable.Columns.Add("單價5", Type.GetType("System.Double"))
        workTable.Columns.Add("小計5", Type.GetType("System.Double"))
        workTable.Columns.Add("印件編號6", Type.GetType("System.String"))
        workTable.Columns.Add("品名6", Type.GetType("System.String"))
        workTable.Columns.Add("數量6", Type.GetType("System.Double"))
        workTable.Columns.Add("單價6", Type.GetType("System.Double"))
        workTable.Columns.Add("小計6", Type.GetType("System.Double"))
        workTable.Columns.Add("印件編號7", Type.GetType("System.String"))
        workTable.Columns.Add("品名7", Type.GetType("System.String"))
        workTable.Columns.Add("數量7", Type.GetType("System.Double"))
        workTable.Columns.Add("單價7", Type.GetType("System.Double"))
        workTable.Columns.Add("小計7", Type.GetType("System.Double"))
        Return workTable
    End Function

    ''' <summary>
    ''' dr is the caller's reader, already on its first row, and is used late-bound, so both reader
    ''' types work. The first row fills the header, totals and slot 1; each further Read fills the
    ''' next slot, so the reader is exhausted on return.
    ''' </summary>
    Private Sub 銷貨單列印填入資料(ByVal workTable As DataTable, ByVal dr As Object)
        Dim 項次 As Integer
        Dim Report As ReportDocument
        Dim 客戶全銜 As String = ""
        Dim 統一編號 As String = ""
        Dim 聯絡人 As String
        Dim 送貨地址 As String = ""
        聯絡人 = ""
        Dim 連絡電話 As String = ""

        Report = New ReportDocument
        Dim NewRow As DataRow = workTable.NewRow()
        Dim TextObj As TextObject
        Dim DeliveryReport As DeliveryReport2

        NewRow("銷貨單號") = NoNull(dr("銷貨單號"))
        Get_客戶全銜(dr("客戶"), 客戶全銜, 統一編號)

        ' A 送貨地點 of 自訂 takes the address from Get_取得自訂送貨地址 by the numeric 印件編號 and blanks contact
        ' and phone; any other value looks it up by customer and location.
        If NoNull(dr("送貨地點")) = "自訂" Then
            NewRow("聯絡人") = ""
            NewRow("連絡電話") = ""
            NewRow("送貨地址") = Get_取得自訂送貨地址(CLng(Val(NoNull(dr("印件編號")))))
        Else
            Get_取得送貨地址(NoNull(dr("客戶")), NoNull(dr("送貨地點")), 聯絡人, 連絡電話, 送貨地址)
            NewRow("聯絡人") = 聯絡人
            NewRow("連絡電話") = 連絡電話
            NewRow("送貨地址") = 送貨地址
        End If

        NewRow("公司名稱") = CompanyName1
        NewRow("業務") = NoNull(dr("業務"))
        NewRow("客戶") = 客戶全銜
        NewRow("統一編號") = 統一編號

        項次 = 1
        NewRow("印件編號" & 項次) = NoNull(dr("印件編號"))
        NewRow("品名" & 項次) = NoNull(dr("品名"))
        NewRow("數量" & 項次) = Val(NoNull(dr("請款數量")))
        NewRow("單價" & 項次) = Val(NoNull(dr("單價")))
        NewRow("小計" & 項次) = Val(NoNull(dr("小計")))
        ' Totals are read from master columns on the first row only, since every line of one note
        ' repeats them; 稅額1 is the alias 銷貨單列印 gives the master's 稅額.
        NewRow("合計") = Val(NoNull(dr("合計金額")))
        NewRow("稅額") = Val(NoNull(dr("稅額1")))
        NewRow("總計") = Val(NoNull(dr("應收金額")))
        ' Val drops leading zeros and stops at the first non-numeric character: an 印件編號 of 00123
        ' gives *001-123Z*.
        NewRow("條碼編碼") = "*001-" & Val(NoNull(dr("印件編號"))) & "Z*"

        ' Slot numbers rise with each Read; the query's TOP 7 keeps 項次 at 7 or below, so every
        ' slot column named here exists.
        While dr.Read()
            項次 = 項次 + 1
            ' Later slots keep the item number as read, as slot 1 does.
            NewRow("印件編號" & 項次) = NoNull(dr("印件編號"))
            NewRow("品名" & 項次) = NoNull(dr("品名"))
            NewRow("數量" & 項次) = Val(NoNull(dr("請款數量")))
            NewRow("單價" & 項次) = Val(NoNull(dr("單價")))
            NewRow("小計" & 項次) = Val(NoNull(dr("小計")))
        End While

        workTable.Rows.Add(NewRow)

        ' When CompanyName1 contains the checked name, the report file is loaded from the startup
        ' folder at run time; otherwise the built-in DeliveryReport2 is used with both address
        ' text objects set to AddressTel.
        If InStr(CompanyName1, "示範印刷") > 0 Then
            Report.Load(Application.StartupPath & "\DeliveryReport2.rpt")
            Report.SetDataSource(workTable)
            Frm_DeliveryReport2.CrystalReportViewer1.ReportSource = Report
        Else
            DeliveryReport = New DeliveryReport2
            TextObj = CType(DeliveryReport.ReportDefinition.ReportObjects("TextAddress1"), TextObject)
            TextObj.Text = AddressTel
            TextObj = CType(DeliveryReport.ReportDefinition.ReportObjects("TextAddress2"), TextObject)
            TextObj.Text = AddressTel
            DeliveryReport.SetDataSource(workTable)
            Frm_DeliveryReport2.CrystalReportViewer1.ReportSource = DeliveryReport
        End If
    End Sub

    ''' <summary>
    ''' Needs DeliveryNo, which MainFrom_Load sets from the seventh command-line field for code 011.
    ''' </summary>
    Public Sub 銷貨單列印()
        Dim sqlstr As String
        Dim workTable As DataTable = 銷貨單GetWorkTable()

        ' The alias 稅額1 gives the master's tax one distinct name beside the columns that the two
        ' .* lists bring in.
        sqlstr = "SELECT  TOP 7 銷貨管理主表.單據編號 as 銷貨單號 ,銷貨管理主表.稅額 as 稅額1, 銷貨管理主表.*, 銷貨管理明細.*, 銷貨管理主表.單據編號 AS Expr1 FROM             銷貨管理主表 INNER JOIN  銷貨管理明細 ON( 銷貨管理主表.單據編號 = 銷貨管理明細.單據編號) WHERE         (銷貨管理主表.單據編號 = @DeliveryNo) "

        Try
            If SqlVerFlag Then
                Using Sqlcon As New SqlConnection(PwsSourceString)
                    Sqlcon.Open()
                    Dim sqlcom As New SqlCommand(sqlstr, Sqlcon)
                    sqlcom.Parameters.AddWithValue("@DeliveryNo", DeliveryNo)
                    sqlcom.ExecuteNonQuery()
                    Dim F001ds As SqlDataReader = sqlcom.ExecuteReader()

                    ' The first Read decides whether the note exists; 銷貨單列印填入資料 then reads the
                    ' remaining lines itself before the dialog opens.
                    If F001ds.Read() Then
                        銷貨單列印填入資料(workTable, F001ds)
                        Frm_DeliveryReport2.ShowDialog()
                    Else
                        MsgBox("無此銷貨單號")
                    End If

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
                    sqlcom.Parameters.AddWithValue("@DeliveryNo", DeliveryNo)
                    sqlcom.ExecuteNonQuery()
                    Dim F001ds As OleDb.OleDbDataReader = sqlcom.ExecuteReader()

                    If F001ds.Read() Then
                        銷貨單列印填入資料(workTable, F001ds)
                        Frm_DeliveryReport2.ShowDialog()
                    Else
                        MsgBox("無此銷貨單號")
                    End If

                    Sqlcon.Close()
                    Sqlcon.Dispose()
                End Using
            End If

            ' Reached after the dialog closes or after the not-found message, so printing one note
            ' ends the application either way.
            Application.Exit()
            Me.Close()
            Me.Cursor = Cursors.Default

        Catch ex As Exception
            MsgBox(ex.Message & "/載入資料。")
            Me.Close()
        End Try
    End Sub

End Class
