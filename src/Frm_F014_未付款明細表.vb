Public Class Frm_F014_未付款明細表
    Inherits System.Windows.Forms.Form

    Friend F014_未付款明細表 As New F014_未付款明細表

    ''' <summary>
    ''' Binds the table, sets the month range (PP1, PP2) and the company name, then shows the viewer
    ''' non-modally.
    ''' </summary>
    Public Sub ShowParamter(ByVal DaTable As DataTable, ByVal 查詢起月 As String, ByVal 查詢迄月 As String)
        F014_未付款明細表.SetDataSource(DaTable)
        F014_未付款明細表.SetParameterValue("PP1", 查詢起月)
        F014_未付款明細表.SetParameterValue("PP2", 查詢迄月)
        F014_未付款明細表.SetParameterValue("公司名稱", CompanyName1)

        CrystalReportContinueCodeTable.CrystalReportViewer1.ReportSource = F014_未付款明細表
        CrystalReportContinueCodeTable.Show()
    End Sub
End Class
