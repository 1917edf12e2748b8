Imports PwsRepor

''' <summary>The query forms F010, F014, F018 and F019.</summary>
Public Class QueryFormTests

    ''' <summary>
    ''' The constructor runs before each test, so every test starts from the same rows: two
    ''' processing vendors, two customers with their salespeople, four sales documents, four payable
    ''' documents over three months and three processing documents with four detail lines.
    ''' </summary>
    Public Sub New()
        Connect("範例印刷")
        Empty("EL11", "EL12", "銷貨管理主表", "D011_PurchaseControl_Main", "加工管理主表", "加工管理明細")
        Execute("INSERT INTO EL11 (EL110, EL112) VALUES ('F01', '甲加工'), ('F02', '乙加工')")
        Execute("INSERT INTO EL12 (EL120, EL121, EL1210) VALUES ('C01', '客戶甲', '李業務'), ('C02', '客戶乙', '陳業務')")
        ' S04 falls in February, so the January ranges see only S01 to S03; in January 客戶甲 has S01
        ' and S03 (105 + 105 = 210 receivable) and 客戶乙 has S02 (315).
        Execute("INSERT INTO 銷貨管理主表 (單據編號, 單據日期, 客戶, 合計金額, 稅額, 應收金額) VALUES ('S01', '2026-01-05', '客戶甲', 100, 5, 105), ('S02', '2026-01-20', '客戶乙', 300, 15, 315), " &
                "('S03', '2026-01-25', '客戶甲', 100, 5, 105), ('S04', '2026-02-03', '客戶甲', 1000, 50, 1050)")
        ' F014 over 202601 to 202602 expects RC1 (420 remaining) and RC3 (10 remaining), but not
        ' RC2, whose remaining sum is 0, and not RC4, which is in 202603.
        Execute("INSERT INTO D011_PurchaseControl_Main (PurchaseControlNo, PayingUpMonth, FactoryName, SumPayable, ReversesRemainingSum) VALUES ('RC1', '202601', '甲加工', 420, 420), ('RC2', '202601', '乙加工', 630, 0), " &
                "('RC3', '202602', '乙加工', 210, 10), ('RC4', '202603', '甲加工', 100, 100)")
        Execute("INSERT INTO 加工管理主表 (單據編號, 單據日期, 單位) VALUES ('W01', '2026-01-08', '甲加工'), ('W02', '2026-01-22', '乙加工'), ('W03', '2026-02-05', '甲加工')")
        ' W01 has two detail lines, so 甲加工 in January gives two rows (K-01 and K-02); W03 is dated
        ' in February.
        Execute("INSERT INTO 加工管理明細 (單據編號, 品號, 品名) VALUES ('W01', 'K-01', '上光'), ('W01', 'K-02', '裱紙'), ('W02', 'K-03', '燙金'), ('W03', 'K-01', '上光')")
    End Sub

    ''' <summary>
    ''' Query fills the range, sets every combo box to the name (empty when it is left out), clicks
    ''' the form's button and returns the lines from Shown.RunToViewer; Using disposes the form
    ''' afterwards.
    ''' </summary>
    Private Shared Function Query(ByVal form As Form, ByVal start As String, ByVal [end] As String, Optional ByVal name As String = "") As List(Of String)
        Using form
            form.Show()
            ' Ordering by TabIndex makes the start box first and the end box second, whatever
            ' their order in Controls.
            Dim boxes = form.Controls.OfType(Of TextBox).OrderBy(Function(box) box.TabIndex).ToList()
            boxes(0).Text = start
            boxes(1).Text = [end]
            For Each combo As ComboBox In form.Controls.OfType(Of ComboBox)()
                combo.Text = name
            Next
            ' Single throws unless the form has exactly one button.
            Return Shown.RunToViewer(AddressOf form.Controls.OfType(Of Button).Single().PerformClick)
        End Using
    End Function

    <Fact>
    Public Sub F010_ListsTheSalesDocumentsOfTheCustomerInTheRange()
        ' S02 belongs to 客戶乙 and S04 is outside the range, so only S01 and S03 follow the report
        ' name and its three parameters.
        Assert.Equal({"Report F010_收款沖銷明細表", "Parameter PP1=2026-01-01", "Parameter PP2=2026-01-31", "Parameter 公司名稱=範例印刷",
                      "Row 單據編號=S01|單據日期=2026-01-05|合計金額=100|稅額=5|應收金額=105",
                      "Row 單據編號=S03|單據日期=2026-01-25|合計金額=100|稅額=5|應收金額=105"},
                     Query(New F010_收款沖銷明細查詢, "2026-01-01", "2026-01-31", "客戶甲"))
    End Sub

    <Fact>
    Public Sub F014_ListsUnpaidDocumentsInTheMonths_ForTheSupplierOrAll()
        Assert.Equal({"Report F014_未付款明細表", "Parameter PP1=202601", "Parameter PP2=202602", "Parameter 公司名稱=範例印刷",
                      "Row PurchaseControlNo=RC1|PurchaseControlDate=|FactoryName=甲加工|PayingUpMonth=202601|SumPayable=420|ReversesRemainingSum=420",
                      "Row PurchaseControlNo=RC3|PurchaseControlDate=|FactoryName=乙加工|PayingUpMonth=202602|SumPayable=210|ReversesRemainingSum=10"},
                     Query(New F014_未付款明細表Form, "202601", "202602"))
        ' Widening to 202603 with supplier 乙加工 leaves RC3 as the last row, because RC4 belongs to
        ' 甲加工.
        Assert.Equal("Row PurchaseControlNo=RC3|PurchaseControlDate=|FactoryName=乙加工|PayingUpMonth=202602|SumPayable=210|ReversesRemainingSum=10",
                     Query(New F014_未付款明細表Form, "202601", "202603", "乙加工").Last())
    End Sub

    <Fact>
    Public Sub F018_ListsTheProcessingLinesInTheRange_ForTheVendorOrAll()
        Dim lines = Query(New F018_廠商加工明細, "2026-01-01", "2026-01-31")
        ' Skip(4) passes over the four lines that come before the rows.
        Assert.Equal({"Row 單據編號=W01|單據日期=2026-01-08|單位=甲加工|品號=K-01|品名=上光|數量=|單價=|金額=",
                      "Row 單據編號=W01|單據日期=2026-01-08|單位=甲加工|品號=K-02|品名=裱紙|數量=|單價=|金額=",
                      "Row 單據編號=W02|單據日期=2026-01-22|單位=乙加工|品號=K-03|品名=燙金|數量=|單價=|金額="}, lines.Skip(4))
        ' Counting only lines that start with "Row" ignores the heading and parameter lines.
        Assert.Equal(2, Query(New F018_廠商加工明細, "2026-01-01", "2026-01-31", "甲加工").Where(Function(line) line.StartsWith("Row")).Count())
    End Sub

    <Fact>
    Public Sub F019_RanksTheCustomersBySalesInTheRange()
        ' The customers are ranked by descending sales: 客戶乙 with 315 comes ahead of 客戶甲 with 105 +
        ' 105 = 210.
        Assert.Equal({"Row 客戶=客戶乙|業績=315|業務=陳業務", "Row 客戶=客戶甲|業績=210|業務=李業務"},
                     Query(New F019_客戶業績排名表, "2026-01-01", "2026-01-31").Skip(4))
    End Sub

End Class
