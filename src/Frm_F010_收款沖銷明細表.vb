Public Class Frm_F010_收款沖銷明細表
    Inherits System.Windows.Forms.Form

    Friend F010_收款沖銷明細表 As New F010_收款沖銷明細表

    ''' <summary>
    ''' Binds the table, sets the date range (PP1, PP2) and the company name, then shows the viewer
    ''' non-modally.
    ''' </summary>
    Public Sub ShowParamter(ByVal DaTable As DataTable, ByVal 查詢起日 As String, ByVal 查詢迄日 As String)
        F010_收款沖銷明細表.SetDataSource(DaTable)
        F010_收款沖銷明細表.SetParameterValue("PP1", 查詢起日)
        F010_收款沖銷明細表.SetParameterValue("PP2", 查詢迄日)
        F010_收款沖銷明細表.SetParameterValue("公司名稱", CompanyName1)

        CrystalReportContinueCodeTable.CrystalReportViewer1.ReportSource = F010_收款沖銷明細表
        CrystalReportContinueCodeTable.Show()
    End Sub
End Class
