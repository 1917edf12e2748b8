Public Class F014_未付款明細表Form

    Private Sub F014_未付款明細表Form_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        LoadFactoryNameToComboxa(F014_廠商Combo)
    End Sub

    ''' <summary>
    ''' Purchase control documents whose PayingUpMonth (yyyyMM) is in the month range and that are
    ''' not fully paid (ReversesRemainingSum above 0), for the supplier chosen or, with none, for all.
    ''' </summary>
    Private Sub Command1_Click(sender As Object, e As EventArgs) Handles Command1.Click
        Dim 查詢起月, 查詢迄月, 廠商 As String
        Dim Params As New Dictionary(Of String, Object)

        查詢起月 = F014_查詢起月Text.Text.Trim
        查詢迄月 = F014_查詢迄月Text.Text.Trim
        廠商 = F014_廠商Combo.Text.Trim
        Params.Add("@D1", 查詢起月)
        Params.Add("@d2", 查詢迄月)
        If 廠商 <> "" Then Params.Add("@FactoryName", 廠商)
        Dim sqlstr As String = "SELECT PurchaseControlNo, PurchaseControlDate, FactoryName, PayingUpMonth, SumPayable, ReversesRemainingSum " _
            & "FROM D011_PurchaseControl_Main WHERE (PayingUpMonth >= @D1) AND (PayingUpMonth <= @d2) AND (ReversesRemainingSum > 0) " _
            & If(廠商 <> "", "AND (FactoryName = @FactoryName) ", "") & "ORDER BY PurchaseControlNo"
        Try
            Frm_F014_未付款明細表.ShowParamter(GetDataTable(sqlstr, New DataSet, "未付款明細表", Params), 查詢起月, 查詢迄月)
        Catch ex As Exception
            MsgBox(ex.Message & "/載入資料。")
        End Try
    End Sub
End Class
