Partial Public Class F005_產品庫存報表查詢

    ' Plainest forms so that the form builds; their jobs come with the print-item reports.
    Private AA_Array(0) As String

    Private Function 印件種類() As Integer
        Return 0
    End Function

    Private Function Get_Print_Order(ByVal 印件分類名稱 As String) As Integer
        Return 0
    End Function

    Private Sub All_DataAry2Reset()
    End Sub

    Private Sub MergeAllDataAryAArray()
    End Sub

    Private Sub Resortlater()
    End Sub

    Private Sub Fix_DataTable2()
    End Sub

    Private Sub ReCalcPrintsvalueLater(ByVal 年月 As Object)
    End Sub

End Class
