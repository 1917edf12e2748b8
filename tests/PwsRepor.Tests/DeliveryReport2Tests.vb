Imports PwsRepor

''' <summary>
''' The reports of Frm_DeliveryReport2 (codes 001, 007, 009 and 015), through the buttons of their
''' forms; the watcher closes the modal viewer and reads what it shows.
''' </summary>
Public Class DeliveryReport2Tests

    ''' <summary>
    ''' xUnit builds a new instance for every test, so each test starts from these same ten tables,
    ''' emptied and then filled with the rows below, and with the company 範例印刷 that the reports
    ''' print as CompanyText.
    ''' </summary>
    Public Sub New()
        Connect("範例印刷")
        Empty("EL11", "D010_PurchaseManagement_Main", "D010_PurchaseManagement_Details", "D011_PurchaseControl_Main", "D011_PurchaseControl_Details",
              "D013_ProducesGoodsManagement_Main", "D013_ProducesGoodsManagement_Details", "D006_ProductStock_Main", "D006_ProductStock_Details", "D005_ProductManager")
        ' The F001 test expects the supplier combo to list 乙紙業 before 甲紙業, which is the reverse of
        ' the order they are inserted here.
        Execute("INSERT INTO EL11 (EL110, EL112) VALUES ('F01', '甲紙業'), ('F02', '乙紙業')")
        ' PO1 and PO2 fall in January and PO3 in February, so the 2026-01-01 to 2026-01-31 range
        ' keeps only PO1 and PO2.
        Execute("INSERT INTO D010_PurchaseManagement_Main (PurchaseNo, CreateDate, FactoryName) VALUES ('PO1', '2026-01-05', '甲紙業'), ('PO2', '2026-01-12', '乙紙業'), ('PO3', '2026-02-03', '甲紙業')")
        ' Open quantity is Quantity minus InventoryQuantity: M-02 gives 500-200=300, M-03 gives
        ' 300-0=300, and M-01 gives 1000-1000=0, so F015 leaves M-01 out. M-02 is inserted before
        ' M-01, yet F001 expects M-01 first.
        Execute("INSERT INTO D010_PurchaseManagement_Details (PurchaseNo, MaterialNo, Quantity, InventoryQuantity) VALUES ('PO1', 'M-02', 500, 200), ('PO1', 'M-01', 1000, 1000), ('PO2', 'M-03', 300, 0), ('PO3', 'M-04', 50, 0)")
        ' PayingUpMonth 202601 puts RC1 and RC2 in the F009 range and RC3 outside it. SumPayable
        ' 2887.5 comes back as the text "2887.5".
        Execute("INSERT INTO D011_PurchaseControl_Main (PurchaseControlNo, PurchaseControlDate, CreateDate, PayingUpMonth, FactoryName, SumPayable) VALUES ('RC1', '2026-01-06', '2026-01-06', '202601', '甲紙業', 2887.5), ('RC2', '2026-01-14', '2026-01-14', '202601', '乙紙業', 420), ('RC3', '2026-02-04', '2026-02-04', '202602', '甲紙業', 630)")
        ' RC1's items are inserted as item 2 and then item 1, yet F009 expects M-01 before M-02
        ' under RC1. RC2 is the only January receipt of 乙紙業.
        Execute("INSERT INTO D011_PurchaseControl_Details (PurchaseControlNo, ItemNo, MaterialNo) VALUES ('RC1', 2, 'M-02'), ('RC1', 1, 'M-01'), ('RC2', 1, 'M-01'), ('RC3', 1, 'M-02')")
        ' Only D1 is both in January and for 客戶甲; D3 has the same customer but falls in February.
        Execute("INSERT INTO D013_ProducesGoodsManagement_Main (DeliveryNo, PCreateDate, CusotmerName) VALUES ('D1', '2026-01-07', '客戶甲'), ('D2', '2026-01-18', '客戶乙'), ('D3', '2026-02-09', '客戶甲')")
        Execute("INSERT INTO D013_ProducesGoodsManagement_Details (DeliveryNo, ProductName, Unit) VALUES ('D1', '型錄', '本'), ('D1', '海報', '張'), ('D2', '傳單', '張'), ('D3', '貼紙', '張')")
        ' All four stock documents are in January and each has a different StockType, so the type
        ' filter alone decides which of them appear.
        Execute("INSERT INTO D006_ProductStock_Main (ProductStockNo, CreateDate, StockType) VALUES ('ST1', '2026-01-04', '入庫'), ('ST2', '2026-01-10', '出庫'), ('ST3', '2026-01-15', '退貨'), ('ST4', '2026-01-25', '報廢')")
        ' G-01 appears in ST1, ST2 and ST3, G-02 in ST1 and ST2, and G-03 in ST4. These six rows
        ' are the full list that the 全部 case expects.
        Execute("INSERT INTO D006_ProductStock_Details (ProductStockNo, MaterielNo) VALUES ('ST1', 'G-01'), ('ST1', 'G-02'), ('ST2', 'G-01'), ('ST2', 'G-02'), ('ST3', 'G-01'), ('ST4', 'G-03')")
        ' G-03 has zero stock, so it appears only when 含零 is checked. The two customers and the
        ' MaterialCodes C-050 and C-100 set up the 客戶料號 sort order.
        Execute("INSERT INTO D005_ProductManager (ProductNo, CustomerName, MaterialCode, StockSurplusQuantity) VALUES ('G-01', '客戶甲', 'C-100', 410), ('G-02', '客戶甲', 'C-050', 150), ('G-03', '客戶乙', 'C-300', 0), ('G-04', '客戶乙', 'C-400', 30)")
    End Sub

    ''' <summary>One column of the rows the report shows.</summary>
    Private Shared Function Column(ByVal lines As List(Of String), ByVal name As String) As String()
        ' The method keeps the "Row " lines, drops that four-character prefix, splits on '|' and
        ' takes the text after the first cell that starts with name plus "=". For example, "Row
        ' EL112=乙紙業" with "EL112" gives "乙紙業". The "=" stops PurchaseControlNo from matching
        ' PurchaseControlNo1. A row without the column makes First throw.
        Return lines.Where(Function(line) line.StartsWith("Row ")).Select(Function(line) line.Substring(4).Split("|"c).First(Function(cell) cell.StartsWith(name & "=")).Substring(name.Length + 1)).ToArray()
    End Function

    ''' <summary>
    ''' The supplier combo is left blank, so FindText ends in "廠商: " and the report lists every
    ''' January line of PO1 and PO2 sorted by MaterialNo. PO3's M-04 is outside the range.
    ''' </summary>
    <Fact>
    Public Sub F001_PurchaseDailyReport_ListsTheOrderLinesInTheRange()
        Using form As New F001_採購日報表
            form.Show()
            form.F001_查詢起日Text.Text = "2026-01-01"
            form.F001_查詢迄日Text.Text = "2026-01-31"
            Dim lines = Shown.Run(AddressOf form.Command1.PerformClick)
            Assert.Equal({"Report P001_CrystalReport", "Text CompanyText=範例印刷", "Text FindText=2026-01-01 ~ 2026-01-31 廠商: "}, lines.Take(3))
            Assert.Equal({"M-01", "M-02", "M-03"}, Column(lines, "MaterialNo"))
            Assert.Equal({"乙紙業", "甲紙業"}, form.F001_廠商Combo.Items.Cast(Of String))
        End Using
    End Sub

    ''' <summary>
    ''' The form is reused for the second click, so the dates stay set and only the supplier narrows
    ''' the result, to PO1's M-02. PO2 belongs to 乙紙業.
    ''' </summary>
    <Fact>
    Public Sub F015_OpenOrders_LeaveOutReceivedLines_AndNarrowToTheSupplier()
        Using form As New F015_未結案報表Form
            form.Show()
            form.F015_查詢起日Text.Text = "2026-01-01"
            form.F015_查詢迄日Text.Text = "2026-01-31"
            Dim lines = Shown.Run(AddressOf form.Command1.PerformClick)
            Assert.Equal({"M-02", "M-03"}, Column(lines, "MaterialNo"))
            Assert.Equal({"300", "300"}, Column(lines, "NotInventoryQuantity"))
            form.F015_廠商Combo.Text = "甲紙業"
            Assert.Equal({"M-02"}, Column(Shown.Run(AddressOf form.Command1.PerformClick), "MaterialNo"))
        End Using
    End Sub

    ''' <summary>
    ''' Each document gives a header row carrying its number and SumPayable with MaterialNo blank,
    ''' followed by one row per line with the number and sum blank. That makes five rows: RC1, M-01,
    ''' M-02, RC2, M-01.
    ''' </summary>
    <Fact>
    Public Sub F009_Payables_ShowEachDocumentWithItsLinesUnderIt()
        Using form As New F009_應付帳款明細查詢
            form.Show()
            form.F009_查詢起月Text.Text = "202601"
            form.F009_查詢迄月Text.Text = "202601"
            Dim lines = Shown.Run(AddressOf form.Command1.PerformClick)
            Assert.Equal({"RC1", "", "", "RC2", ""}, Column(lines, "PurchaseControlNo1"))
            Assert.Equal({"", "M-01", "M-02", "", "M-01"}, Column(lines, "MaterialNo"))
            Assert.Equal({"2887.5", "", "", "420", ""}, Column(lines, "SumPayable"))
        End Using
    End Sub

    ''' <summary>
    ''' The helper opens F007 with January as the range, lets choose set the filters, then clicks
    ''' the button that the selector picks. The form is disposed after the lines are returned.
    ''' </summary>
    Private Shared Function MaterialReport(ByVal choose As Action(Of F007_物料管理報表查詢), ByVal button As Func(Of F007_物料管理報表查詢, Button)) As List(Of String)
        Using form As New F007_物料管理報表查詢
            form.Show()
            form.F007_查詢起日Text.Text = "2026-01-01"
            form.F007_查詢迄日Text.Text = "2026-01-31"
            choose(form)
            Return Shown.Run(AddressOf button(form).PerformClick)
        End Using
    End Function

    <Fact>
    Public Sub F007_Receipts_OfTheSupplierInTheRange()
        Dim lines = MaterialReport(Sub(form) form.F007_廠商Combo.Text = "乙紙業", Function(form) form.Command1)
        Assert.Equal("Report P003_CrystalReport", lines(0))
        Assert.Equal({"RC2"}, Column(lines, "PurchaseControlNo1"))
    End Sub

    ''' <summary>
    ''' Command2 opens P004. D1's two lines come back with their units, and D2 (another customer)
    ''' and D3 (February) are left out.
    ''' </summary>
    <Fact>
    Public Sub F007_Deliveries_OfTheCustomerInTheRange()
        Dim lines = MaterialReport(Sub(form) form.F007_客戶Combo.Text = "客戶甲", Function(form) form.Command2)
        Assert.Equal("Report P004_CrystalReport", lines(0))
        Assert.Equal({"型錄", "海報"}, Column(lines, "ProductName"))
        Assert.Equal({"本", "張"}, Column(lines, "Unit"))
    End Sub

    ''' <summary>
    ''' With 出庫 and G-01, only ST2 matches. Checking 全部 brings back all six detail rows sorted by
    ''' MaterielNo, including ST1, ST3 and ST4, so 全部 lifts both the type filter and the product
    ''' filter.
    ''' </summary>
    <Fact>
    Public Sub F007_StockMovements_OfATypeAndOneProduct_OrAll()
        Dim lines = MaterialReport(
            Sub(form)
                form.F007_庫存別Combo.Text = "出庫"
                form.F007_品號起Combo.Text = "G-01"
            End Sub, Function(form) form.Command3)
        Assert.Equal("Report P005_CrystalReport", lines(0))
        Assert.Equal({"ST2"}, Column(lines, "ProductStockNo"))
        lines = MaterialReport(
            Sub(form)
                form.F007_庫存別Combo.Text = "出庫"
                form.F007_全部CheckBox.Checked = True
            End Sub, Function(form) form.Command3)
        Assert.Equal({"G-01", "G-01", "G-01", "G-02", "G-02", "G-03"}, Column(lines, "MaterielNo"))
    End Sub

    ''' <summary>
    ''' The expected G-04, G-02, G-01 matches ordering by customer name (客戶乙 before 客戶甲 in
    ''' code-point order) and then by MaterialCode. Under 全部, 客戶甲's goods appear, while zero-stock
    ''' G-03 is still left out.
    ''' </summary>
    <Fact>
    Public Sub F007_StockBalance_OfTheCustomer_OrAllInTheSortOrderChosen()
        Dim lines = MaterialReport(Sub(form) form.F007_客戶Combo.Text = "客戶乙", Function(form) form.Command4)
        Assert.Equal("Report P006_CrystalReport", lines(0))
        Assert.Equal({"G-04"}, Column(lines, "ProductNo"))
        lines = MaterialReport(
            Sub(form)
                form.F007_客戶Combo.Text = "客戶乙"
                form.F007_含零CheckBox.Checked = True
            End Sub, Function(form) form.Command4)
        Assert.Equal({"G-03", "G-04"}, Column(lines, "ProductNo"))
        lines = MaterialReport(
            Sub(form)
                form.F007_客戶Combo.Text = "客戶乙"
                form.F007_排序Combo.Text = "客戶料號"
                form.F007_全部CheckBox.Checked = True
            End Sub, Function(form) form.Command4)
        Assert.Equal({"G-04", "G-02", "G-01"}, Column(lines, "ProductNo"))
    End Sub

    <Fact>
    Public Sub CreateDataView_ConnectsWithTheSavedSettings_AndShowsAndReturnsTheRows()
        Dim view As DataView = Nothing
        Using form As New Frm_DeliveryReport2
            ' view is assigned inside the lambda, so the returned DataView can still be read after
            ' the form is disposed.
            Dim lines = Shown.Run(Sub() view = form.CreateDataView("SELECT EL112 FROM EL11 ORDER BY EL112", "EL11"))
            Assert.Equal({"Row EL112=乙紙業", "Row EL112=甲紙業"}, lines.Where(Function(line) line.StartsWith("Row ")))
        End Using
        Assert.Equal({"乙紙業", "甲紙業"}, view.Cast(Of DataRowView).Select(Function(row) CStr(row("EL112"))))
    End Sub

End Class
