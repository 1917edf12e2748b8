Public Class Frm_F005_產出印件名稱年度彙總表
    Inherits System.Windows.Forms.Form

    Friend F005_產出印件名稱年度彙總表 As New F005_產出印件名稱年度彙總表

    ''' <summary>
    ''' Binds the table, sets the month range (PP1, PP2) and the company name, then shows the viewer
    ''' non-modally.
    ''' </summary>
    Public Sub ShowParamter(ByVal DaTable As DataTable, ByVal 查詢起月 As String, ByVal 查詢迄月 As String)
        F005_產出印件名稱年度彙總表.SetDataSource(DaTable)
        F005_產出印件名稱年度彙總表.SetParameterValue("PP1", 查詢起月)
        F005_產出印件名稱年度彙總表.SetParameterValue("PP2", 查詢迄月)
        F005_產出印件名稱年度彙總表.SetParameterValue("公司名稱", CompanyName1)

        CrystalReportContinueCodeTable.CrystalReportViewer1.ReportSource = F005_產出印件名稱年度彙總表
        CrystalReportContinueCodeTable.Show()
    End Sub
End Class
