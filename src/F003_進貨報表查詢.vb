' Handles the purchase-detail menu click by bringing fpF003 to the front.
Imports System.Data.SqlClient
Imports System.Data.OleDb


Partial Public Class F003_進貨報表查詢

    Private Sub 採購明細表_Click(sender As Object, e As EventArgs) Handles 採購明細表ToolStripMenuItem.Click
        fpF003.BringToFront()


    End Sub
End Class
