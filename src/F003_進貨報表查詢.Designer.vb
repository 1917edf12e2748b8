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
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.採購明細表ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.fpF003 = New System.Windows.Forms.TabPage()
        Me.F003_查詢起日Text = New System.Windows.Forms.TextBox()
        Me.F003_查詢迄日Text = New System.Windows.Forms.TextBox()
        Me.Command11 = New System.Windows.Forms.Button()
        Me.MenuStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.fpF003.SuspendLayout()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.採購明細表ToolStripMenuItem})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(400, 24)
        Me.MenuStrip1.TabIndex = 0
        '
        '採購明細表ToolStripMenuItem
        '
        Me.採購明細表ToolStripMenuItem.Name = "採購明細表ToolStripMenuItem"
        Me.採購明細表ToolStripMenuItem.Text = "採購明細表"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.fpF003)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 24)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(400, 106)
        Me.TabControl1.TabIndex = 1
        '
        'fpF003
        '
        Me.fpF003.Controls.Add(Me.F003_查詢起日Text)
        Me.fpF003.Controls.Add(Me.F003_查詢迄日Text)
        Me.fpF003.Controls.Add(Me.Command11)
        Me.fpF003.Location = New System.Drawing.Point(4, 22)
        Me.fpF003.Name = "fpF003"
        Me.fpF003.Size = New System.Drawing.Size(392, 80)
        Me.fpF003.TabIndex = 0
        Me.fpF003.Text = "採購明細表"
        '
        'F003_查詢起日Text
        '
        Me.F003_查詢起日Text.Location = New System.Drawing.Point(20, 25)
        Me.F003_查詢起日Text.Name = "F003_查詢起日Text"
        Me.F003_查詢起日Text.Size = New System.Drawing.Size(100, 22)
        Me.F003_查詢起日Text.TabIndex = 0
        '
        'F003_查詢迄日Text
        '
        Me.F003_查詢迄日Text.Location = New System.Drawing.Point(140, 25)
        Me.F003_查詢迄日Text.Name = "F003_查詢迄日Text"
        Me.F003_查詢迄日Text.Size = New System.Drawing.Size(100, 22)
        Me.F003_查詢迄日Text.TabIndex = 1
        '
        'Command11
        '
        Me.Command11.Location = New System.Drawing.Point(260, 23)
        Me.Command11.Name = "Command11"
        Me.Command11.Size = New System.Drawing.Size(100, 26)
        Me.Command11.TabIndex = 2
        Me.Command11.Text = "查詢"
        '
        'F003_進貨報表查詢
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(400, 130)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.Name = "F003_進貨報表查詢"
        Me.Text = "進貨報表查詢"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.fpF003.ResumeLayout(False)
        Me.fpF003.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MenuStrip1 As System.Windows.Forms.MenuStrip
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents fpF003 As System.Windows.Forms.TabPage
    Friend WithEvents Command11 As System.Windows.Forms.Button
    Friend WithEvents F003_查詢起日Text As System.Windows.Forms.TextBox
    Friend WithEvents F003_查詢迄日Text As System.Windows.Forms.TextBox
    Friend WithEvents 採購明細表ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
