<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F005_產品庫存報表查詢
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
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.印件名稱月度彙總表ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.印件名稱年度彙總表ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.產出印件數量分類統計表ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.F005_查詢起年月Text = New System.Windows.Forms.TextBox()
        Me.F005_查詢迄年月Text = New System.Windows.Forms.TextBox()
        Me.F005_查詢起日Text = New System.Windows.Forms.TextBox()
        Me.F005_查詢迄日Text = New System.Windows.Forms.TextBox()
        Me.MenuStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.印件名稱月度彙總表ToolStripMenuItem, Me.印件名稱年度彙總表ToolStripMenuItem, Me.產出印件數量分類統計表ToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(580, 24)
        Me.MenuStrip1.TabIndex = 0
        '
        '印件名稱月度彙總表ToolStripMenuItem
        '
        Me.印件名稱月度彙總表ToolStripMenuItem.Name = "印件名稱月度彙總表ToolStripMenuItem"
        Me.印件名稱月度彙總表ToolStripMenuItem.Text = "印件名稱月度彙總表"
        '
        '印件名稱年度彙總表ToolStripMenuItem
        '
        Me.印件名稱年度彙總表ToolStripMenuItem.Name = "印件名稱年度彙總表ToolStripMenuItem"
        Me.印件名稱年度彙總表ToolStripMenuItem.Text = "印件名稱年度彙總表"
        '
        '產出印件數量分類統計表ToolStripMenuItem
        '
        Me.產出印件數量分類統計表ToolStripMenuItem.Name = "產出印件數量分類統計表ToolStripMenuItem"
        Me.產出印件數量分類統計表ToolStripMenuItem.Text = "產出印件數量分類統計表"
        '
        'F005_查詢起年月Text
        '
        Me.F005_查詢起年月Text.Location = New System.Drawing.Point(20, 40)
        Me.F005_查詢起年月Text.Name = "F005_查詢起年月Text"
        Me.F005_查詢起年月Text.Size = New System.Drawing.Size(100, 22)
        Me.F005_查詢起年月Text.TabIndex = 1
        '
        'F005_查詢迄年月Text
        '
        Me.F005_查詢迄年月Text.Location = New System.Drawing.Point(140, 40)
        Me.F005_查詢迄年月Text.Name = "F005_查詢迄年月Text"
        Me.F005_查詢迄年月Text.Size = New System.Drawing.Size(100, 22)
        Me.F005_查詢迄年月Text.TabIndex = 2
        '
        'F005_查詢起日Text
        '
        Me.F005_查詢起日Text.Location = New System.Drawing.Point(20, 75)
        Me.F005_查詢起日Text.Name = "F005_查詢起日Text"
        Me.F005_查詢起日Text.Size = New System.Drawing.Size(100, 22)
        Me.F005_查詢起日Text.TabIndex = 3
        '
        'F005_查詢迄日Text
        '
        Me.F005_查詢迄日Text.Location = New System.Drawing.Point(140, 75)
        Me.F005_查詢迄日Text.Name = "F005_查詢迄日Text"
        Me.F005_查詢迄日Text.Size = New System.Drawing.Size(100, 22)
        Me.F005_查詢迄日Text.TabIndex = 4
        '
        'F005_產品庫存報表查詢
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(580, 120)
        Me.Controls.Add(Me.F005_查詢迄日Text)
        Me.Controls.Add(Me.F005_查詢起日Text)
        Me.Controls.Add(Me.F005_查詢迄年月Text)
        Me.Controls.Add(Me.F005_查詢起年月Text)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "F005_產品庫存報表查詢"
        Me.Text = "產品庫存報表查詢"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents 印件名稱月度彙總表ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 印件名稱年度彙總表ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents 產出印件數量分類統計表ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents F005_查詢起年月Text As System.Windows.Forms.TextBox
    Friend WithEvents F005_查詢迄年月Text As System.Windows.Forms.TextBox
    Friend WithEvents F005_查詢起日Text As System.Windows.Forms.TextBox
    Friend WithEvents F005_查詢迄日Text As System.Windows.Forms.TextBox
End Class
