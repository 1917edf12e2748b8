<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F003_進貨報表查詢
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    '為 Windows Form 設計工具的必要項
    Private components As System.ComponentModel.IContainer

    '注意: 以下為 Windows Form 設計工具所需的程序
    '可以使用 Windows Form 設計工具進行修改。
    '請不要使用程式碼編輯器進行修改。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.fpF003 = New System.Windows.Forms.TabPage()
    End Sub
    Friend WithEvents fpF003 As System.Windows.Forms.TabPage
    Friend WithEvents Command11 As System.Windows.Forms.Button
    Friend WithEvents F003_查詢起日Text As System.Windows.Forms.TextBox
    Friend WithEvents F003_查詢迄日Text As System.Windows.Forms.TextBox
    Friend WithEvents 採購明細表ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
