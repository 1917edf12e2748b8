Imports PwsRepor

''' <summary>The three print-item reports of 005 through the form's menu.</summary>
Public Class F005Tests

    ''' <summary>
    ''' 順序 puts 型錄 first, 海報 second and 名片 third, and that is the print order and the slot number in
    ''' both summaries. 202604 and 202512 fall outside most of the ranges queried.
    ''' </summary>
    Public Sub New()
        Connect("範例印刷")
        Empty("印件名稱分類", "其他管理明細進貨")
        Execute("INSERT INTO 印件名稱分類 (印件分類名稱, 順序) VALUES ('名片', 3), ('型錄', 1), ('海報', 2)")
        Execute("INSERT INTO 其他管理明細進貨 (單據年月, 摘要, 數量) VALUES ('202601', '名片', 500), ('202601', '型錄', 100), ('202602', '海報', 50), ('202602', '型錄', 30), ('202602', '型錄', 20), ('202603', '海報', 40), ('202603', '名片', 300), ('202604', '型錄', 9), ('202512', '名片', 7)")
    End Sub

    ''' <summary>
    ''' The menu item is looked up by its name among the MainMenuStrip items and clicked, and the
    ''' viewer lines are returned.
    ''' </summary>
    Private Shared Function Report(ByVal item As String, ByVal startMonth As String, ByVal endMonth As String) As List(Of String)
        Using form As New F005_產品庫存報表查詢
            form.Show()
            form.F005_查詢起年月Text.Text = startMonth
            form.F005_查詢迄年月Text.Text = endMonth
            Return Shown.RunToViewer(AddressOf CType(form.MainMenuStrip.Items(item), ToolStripMenuItem).PerformClick)
        End Using
    End Function

    ''' <summary>
    ''' Within each month, rows follow 順序. 202602's two 型錄 entries, 30 and 20, stay separate rather
    ''' than being summed.
    ''' </summary>
    <Fact>
    Public Sub CategoryTable_ListsEachMonthAndCategoryInPrintOrder()
        Assert.Equal({"Report F005_產出印件數量分類統計表",
                      "Parameter PP1=202601", "Parameter PP2=202603", "Parameter 公司名稱=範例印刷",
                      "Row 年月=202601|印件名稱=型錄|數量=100", "Row 年月=202601|印件名稱=名片|數量=500",
                      "Row 年月=202602|印件名稱=型錄|數量=30", "Row 年月=202602|印件名稱=型錄|數量=20", "Row 年月=202602|印件名稱=海報|數量=50",
                      "Row 年月=202603|印件名稱=海報|數量=40", "Row 年月=202603|印件名稱=名片|數量=300"},
                     Report("產出印件數量分類統計表ToolStripMenuItem", "202601", "202603"))
    End Sub

    ''' <summary>
    ''' Slot n holds the category whose 順序 is n. A month without that category gets an empty name
    ''' and 0, and 202602's 型錄 becomes 30+20=50.
    ''' </summary>
    <Fact>
    Public Sub MonthlySummary_HasOneRowAMonthWithEachCategorySummedInItsSlot()
        Assert.Equal({"Row 年月=202601|印件名稱1=型錄|數量1=100|印件名稱2=|數量2=0|印件名稱3=名片|數量3=500",
                      "Row 年月=202602|印件名稱1=型錄|數量1=50|印件名稱2=海報|數量2=50|印件名稱3=|數量3=0",
                      "Row 年月=202603|印件名稱1=|數量1=0|印件名稱2=海報|數量2=40|印件名稱3=名片|數量3=300"},
                     Report("印件名稱月度彙總表ToolStripMenuItem", "202601", "202603").Where(Function(line) line.StartsWith("Row")))
    End Sub

    ''' <summary>
    ''' The expected 年度 turns the typed 115xx months into 2026 and 11412 into 2025, which is the
    ''' year digits plus 1911. For 11412 to 11502, 名片 sums to 7+500=507 and 型錄 to 100+30+20=150, and
    ''' the year shown is that of the start month.
    ''' </summary>
    <Fact>
    Public Sub AnnualSummary_ShowsTheYearQueriedWithEachCategorysTotal()
        Assert.Equal("Row 年度=2026|印件名稱1=型錄|數量1=150|印件名稱2=海報|數量2=90|印件名稱3=名片|數量3=800",
                     Report("印件名稱年度彙總表ToolStripMenuItem", "11501", "11503").Last())
        Assert.Equal("Row 年度=2026|印件名稱1=型錄|數量1=50|印件名稱2=海報|數量2=90|印件名稱3=名片|數量3=300",
                     Report("印件名稱年度彙總表ToolStripMenuItem", "11502", "11503").Last())
        Assert.Equal("Row 年度=2025|印件名稱1=型錄|數量1=150|印件名稱2=海報|數量2=50|印件名稱3=名片|數量3=507",
                     Report("印件名稱年度彙總表ToolStripMenuItem", "11412", "11502").Last())
    End Sub

End Class
