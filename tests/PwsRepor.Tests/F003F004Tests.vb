Imports PwsRepor

''' <summary>Purchase detail report (003) and sales detail report (004), through their forms.</summary>
Public Class F003F004Tests

    ''' <summary>
    ''' Every test inserts its own rows into these emptied tables. EL12 maps customer codes to names
    ''' for F004.
    ''' </summary>
    Public Sub New()
        Connect("範例印刷")
        Empty("EL12", "採購管理主表", "採購管理明細", "加工管理主表", "加工管理明細", "其他管理主表", "其他管理明細", "銷貨管理主表", "銷貨管理明細")
    End Sub

    ''' <summary>
    ''' The dates are passed through as typed. The first F003 test uses slashes and gets PP1 and PP2
    ''' echoed with slashes, while the second uses dashes.
    ''' </summary>
    Private Shared Function PurchaseDetails(ByVal startDate As String, ByVal endDate As String) As List(Of String)
        Using form As New F003_進貨報表查詢
            form.Show()
            form.F003_查詢起日Text.Text = startDate
            form.F003_查詢迄日Text.Text = endDate
            Return Shown.RunToViewer(AddressOf form.Command11.PerformClick)
        End Using
    End Function

    ''' <summary>
    ''' Three sources are combined in source order: purchases with 業務別 成品採購, outsourced work with
    ''' 外加工採購, and other documents whose 庫存增減 is 增加. P02 falls in February. Other documents take 品名
    ''' from 摘要 and get the fixed 摘要 其他庫存增加 and the fixed 業務別 成品採購. 客戶 comes from 單位.
    ''' </summary>
    <Fact>
    Public Sub F003_ListsEveryLineOfEachSourceInTheRange()
        Execute("INSERT INTO 採購管理主表 (單據編號, 單據日期, 單位, 業務別) VALUES ('P01', '2026-01-05', '甲紙業', '成品採購'), ('P02', '2026-02-01', '甲紙業', '成品採購')")
        Execute("INSERT INTO 採購管理明細 (單據編號, 品號, 品名, 數量, 單價, 金額) VALUES ('P01', 'A1', '銅版紙', 10, 2, 20), ('P01', 'A2', '模造紙', 5, 4, 20), ('P02', 'A1', '銅版紙', 1, 2, 2)")
        Execute("INSERT INTO 加工管理主表 (單據編號, 單據日期, 單位, 業務別) VALUES ('W01', '2026-01-10', '乙加工', '外加工採購')")
        Execute("INSERT INTO 加工管理明細 (單據編號, 品號, 品名, 數量, 單價, 金額) VALUES ('W01', 'B1', '上光', 100, 1, 100), ('W01', 'B2', '裱紙', 50, 2, 100)")
        Execute("INSERT INTO 其他管理主表 (單據編號, 單據日期, 單位, 庫存增減) VALUES ('O01', '2026-01-31', '倉庫', '增加')")
        Execute("INSERT INTO 其他管理明細 (單據編號, 品號, 摘要, 數量, 單價, 金額) VALUES ('O01', 'C1', '盤盈', 3, 1, 3), ('O01', 'C2', '退回', 2, 1, 2)")

        Assert.Equal({"Report F003_採購明細表",
                      "Parameter PP1=2026/01/01", "Parameter PP2=2026/01/31", "Parameter 公司名稱=範例印刷",
                      "Row 採購單號=P01|客戶=甲紙業|品號=A1|品名=銅版紙|數量=10|單價=2|金額=20|單據日期=2026-01-05|摘要=成品採購|業務別=成品採購|公司名稱=範例印刷",
                      "Row 採購單號=P01|客戶=甲紙業|品號=A2|品名=模造紙|數量=5|單價=4|金額=20|單據日期=2026-01-05|摘要=成品採購|業務別=成品採購|公司名稱=範例印刷",
                      "Row 採購單號=W01|客戶=乙加工|品號=B1|品名=上光|數量=100|單價=1|金額=100|單據日期=2026-01-10|摘要=外加工採購|業務別=外加工採購|公司名稱=範例印刷",
                      "Row 採購單號=W01|客戶=乙加工|品號=B2|品名=裱紙|數量=50|單價=2|金額=100|單據日期=2026-01-10|摘要=外加工採購|業務別=外加工採購|公司名稱=範例印刷",
                      "Row 採購單號=O01|客戶=倉庫|品號=C1|品名=盤盈|數量=3|單價=1|金額=3|單據日期=2026-01-31|摘要=其他庫存增加|業務別=成品採購|公司名稱=範例印刷",
                      "Row 採購單號=O01|客戶=倉庫|品號=C2|品名=退回|數量=2|單價=1|金額=2|單據日期=2026-01-31|摘要=其他庫存增加|業務別=成品採購|公司名稱=範例印刷"},
                     PurchaseDetails("2026/01/01", "2026/01/31"))
    End Sub

    ''' <summary>
    ''' Each source gets the business type that belongs to another source, or a stock decrease,
    ''' which shows that each filter applies only to its own table.
    ''' </summary>
    <Fact>
    Public Sub F003_LeavesOutOtherBusinessTypesAndStockDecreases()
        Execute("INSERT INTO 採購管理主表 (單據編號, 單據日期, 單位, 業務別) VALUES ('P01', '2026-01-05', '甲紙業', '外加工採購')")
        Execute("INSERT INTO 加工管理主表 (單據編號, 單據日期, 單位, 業務別) VALUES ('W01', '2026-01-05', '乙加工', '成品採購')")
        Execute("INSERT INTO 其他管理主表 (單據編號, 單據日期, 單位, 庫存增減) VALUES ('O01', '2026-01-05', '倉庫', '減少')")
        Execute("INSERT INTO 採購管理明細 (單據編號, 品號) VALUES ('P01', 'A1')")
        Execute("INSERT INTO 加工管理明細 (單據編號, 品號) VALUES ('W01', 'B1')")
        Execute("INSERT INTO 其他管理明細 (單據編號, 品號) VALUES ('O01', 'C1')")

        ' The viewer still opens with its Report and Parameter lines; only the Row lines are
        ' absent.
        Assert.DoesNotContain(PurchaseDetails("2026-01-01", "2026-01-31"), Function(line) line.StartsWith("Row"))
    End Sub

    ''' <summary>
    ''' customerName is read after the code is typed and before the click, so it shows what typing
    ''' the code alone puts in the label.
    ''' </summary>
    Private Shared Function SalesDetails(ByVal customerCode As String, ByRef customerName As String) As List(Of String)
        Using form As New F004_銷貨報表查詢
            form.Show()
            form.F004_查詢起日Text.Text = "2026-01-01"
            form.F004_查詢迄日Text.Text = "2026-01-31"
            form.F004_客戶代號Text.Text = customerCode
            customerName = form.F004_客戶名稱Label.Text
            Return Shown.RunToViewer(AddressOf form.Command001.PerformClick)
        End Using
    End Function

    ''' <summary>
    ''' With C01, only S01 qualifies: S02 is another customer and S03 falls in February. 稅額 5 and 總額
    ''' 105 are repeated on each of its lines, 數量 comes from 請款數量 and 金額 from 合計金額.
    ''' </summary>
    <Fact>
    Public Sub F004_ListsTheLinesOfTheTypedCustomerInTheRange()
        Execute("INSERT INTO EL12 (EL120, EL121) VALUES ('C01', '客戶甲'), ('C02', '客戶乙')")
        Execute("INSERT INTO 銷貨管理主表 (單據編號, 單據日期, 客戶, 業務別, 稅額, 應收金額) VALUES ('S01', '2026-01-05', '客戶甲', '成品銷貨', 5, 105), ('S02', '2026-01-06', '客戶乙', '成品銷貨', 1, 21), ('S03', '2026-02-01', '客戶甲', '成品銷貨', 1, 21)")
        Execute("INSERT INTO 銷貨管理明細 (單據編號, 品號, 品名, 請款數量, 單價, 合計金額) VALUES ('S01', 'P1', '型錄', 10, 6, 60), ('S01', 'P2', '海報', 5, 8, 40), ('S02', 'P1', '型錄', 2, 10, 20), ('S03', 'P1', '型錄', 2, 10, 20)")
        Dim customerName As String = Nothing

        Assert.Equal({"Report F004_銷貨明細表",
                      "Parameter PP1=2026-01-01", "Parameter PP2=2026-01-31", "Parameter 公司名稱=範例印刷",
                      "Row 銷貨單號=S01|客戶=客戶甲|品號=P1|品名=型錄|數量=10|單價=6|金額=60|稅額=5|總額=105|單據日期=2026-01-05|摘要=成品銷貨|公司名稱=範例印刷",
                      "Row 銷貨單號=S01|客戶=客戶甲|品號=P2|品名=海報|數量=5|單價=8|金額=40|稅額=5|總額=105|單據日期=2026-01-05|摘要=成品銷貨|公司名稱=範例印刷"},
                     SalesDetails("C01", customerName))
        Assert.Equal("客戶甲", customerName)
        ' An unknown code leaves the label empty and gives just the Report line and three
        ' Parameter lines, with no rows at all.
        Assert.Equal(4, SalesDetails("C09", customerName).Count)
        Assert.Equal("", customerName)
        ' An empty code drops the customer filter, which gives S01's two lines and S02's line.
        ' Splitting on '|' isolates the first cell, and the substring removes "Row 銷貨單號=".
        Assert.Equal({"S01", "S01", "S02"}, SalesDetails("", customerName).Where(Function(line) line.StartsWith("Row ")).Select(Function(line) line.Split("|"c)(0).Substring("Row 銷貨單號=".Length)))
    End Sub

End Class
