Partial Public Class F005_產品庫存報表查詢

    ' The categories of 印件名稱分類 in print order (順序, then 印件分類名稱), read by 印件種類.
    Private 印件分類順序 As New List(Of String)
    ' The names read in one pass, by their index from 1, and all names read in one summary.
    Private AA_Array As New Dictionary(Of Integer, String)
    Private All_DataAry2 As New List(Of String)

    ''' <summary>How many print-item categories 印件名稱分類 holds: the number of slots.</summary>
    Private Function 印件種類() As Integer
        Dim sqlstr As String = "SELECT 印件分類名稱 FROM 印件名稱分類 ORDER BY 順序, 印件分類名稱"
        印件分類順序 = GetDataTable(sqlstr, New DataSet, "印件名稱分類").Rows.Cast(Of DataRow).Select(Function(row) NoNull(row(0))).ToList()
        Return 印件分類順序.Count
    End Function

    ''' <summary>A category's slot, 1 to 印件種類, in print order.</summary>
    Private Function Get_Print_Order(ByVal 印件分類名稱 As String) As Integer
        Return 印件分類順序.IndexOf(Trim(印件分類名稱)) + 1
    End Function

    Private Sub All_DataAry2Reset()
        AA_Array.Clear()
        All_DataAry2.Clear()
    End Sub

    Private Sub MergeAllDataAryAArray()
        For Each 名稱 As String In AA_Array.Values
            If Not All_DataAry2.Contains(名稱) Then All_DataAry2.Add(名稱)
        Next
        AA_Array.Clear()
    End Sub

    Private Sub Resortlater()
        All_DataAry2.Sort(Function(a, b) Get_Print_Order(a).CompareTo(Get_Print_Order(b)))
    End Sub

    ' Get_Print_Order already puts each name and its sum in its slot of the report row, so these
    ' have nothing left to fix or recalculate.
    Private Sub Fix_DataTable2()
    End Sub

    Private Sub ReCalcPrintsvalueLater(ByVal 年月 As Object)
    End Sub

End Class
