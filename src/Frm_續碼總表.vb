' Feeds the given table to the F005_續碼總表 report, sets PP1 and PP2 to empty strings and 公司名稱 to
' CompanyName1, attaches the report to CrystalReportContinueCodeTable's viewer and shows that form
' without blocking.
Imports System.Data.OleDb


Public Class Frm_續碼總表

    Public Sub ShowParamter(ByVal DaTable As DataTable, ByVal 查詢起日 As String, ByVal 查詢迄日 As String)


        F005_續碼總表.SetDataSource(DaTable)
        F005_續碼總表.SetParameterValue("PP1", "")
        F005_續碼總表.SetParameterValue("PP2", "")

        F005_續碼總表.SetParameterValue("公司名稱", CompanyName1)

        CrystalReportContinueCodeTable.CrystalReportViewer1.ReportSource = F005_續碼總表
        CrystalReportContinueCodeTable.CrystalReportViewer1.SelectionFormula = ""
        CrystalReportContinueCodeTable.CrystalReportViewer1.ShowRefreshButton = True

        CrystalReportContinueCodeTable.Show()

    End Sub
End Class
