<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F004_銷貨報表查詢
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
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.fpF004 = New System.Windows.Forms.TabPage()
        Me.F004_查詢起日Text = New System.Windows.Forms.TextBox()
        Me.F004_查詢迄日Text = New System.Windows.Forms.TextBox()
        Me.F004_客戶代號Text = New System.Windows.Forms.TextBox()
        Me.F004_客戶名稱Label = New System.Windows.Forms.Label()
        Me.Command001 = New System.Windows.Forms.Button()
        Me.TabControl1.SuspendLayout()
        Me.fpF004.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.fpF004)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(400, 130)
        Me.TabControl1.TabIndex = 0
        '
        'fpF004
        '
        Me.fpF004.Controls.Add(Me.F004_查詢起日Text)
        Me.fpF004.Controls.Add(Me.F004_查詢迄日Text)
        Me.fpF004.Controls.Add(Me.F004_客戶代號Text)
        Me.fpF004.Controls.Add(Me.F004_客戶名稱Label)
        Me.fpF004.Controls.Add(Me.Command001)
        Me.fpF004.Location = New System.Drawing.Point(4, 22)
        Me.fpF004.Name = "fpF004"
        Me.fpF004.Size = New System.Drawing.Size(392, 104)
        Me.fpF004.TabIndex = 0
        Me.fpF004.Text = "銷貨明細表"
        '
        'F004_查詢起日Text
        '
        Me.F004_查詢起日Text.Location = New System.Drawing.Point(20, 20)
        Me.F004_查詢起日Text.Name = "F004_查詢起日Text"
        Me.F004_查詢起日Text.Size = New System.Drawing.Size(100, 22)
        Me.F004_查詢起日Text.TabIndex = 0
        '
        'F004_查詢迄日Text
        '
        Me.F004_查詢迄日Text.Location = New System.Drawing.Point(140, 20)
        Me.F004_查詢迄日Text.Name = "F004_查詢迄日Text"
        Me.F004_查詢迄日Text.Size = New System.Drawing.Size(100, 22)
        Me.F004_查詢迄日Text.TabIndex = 1
        '
        'F004_客戶代號Text
        '
        Me.F004_客戶代號Text.Location = New System.Drawing.Point(20, 55)
        Me.F004_客戶代號Text.Name = "F004_客戶代號Text"
        Me.F004_客戶代號Text.Size = New System.Drawing.Size(100, 22)
        Me.F004_客戶代號Text.TabIndex = 2
        '
        'F004_客戶名稱Label
        '
        Me.F004_客戶名稱Label.Location = New System.Drawing.Point(140, 58)
        Me.F004_客戶名稱Label.Name = "F004_客戶名稱Label"
        Me.F004_客戶名稱Label.Size = New System.Drawing.Size(100, 18)
        Me.F004_客戶名稱Label.TabIndex = 3
        '
        'Command001
        '
        Me.Command001.Location = New System.Drawing.Point(260, 53)
        Me.Command001.Name = "Command001"
        Me.Command001.Size = New System.Drawing.Size(100, 26)
        Me.Command001.TabIndex = 4
        Me.Command001.Text = "查詢"
        '
        'F004_銷貨報表查詢
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(400, 130)
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "F004_銷貨報表查詢"
        Me.Text = "銷貨報表查詢"
        Me.TabControl1.ResumeLayout(False)
        Me.fpF004.ResumeLayout(False)
        Me.fpF004.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents fpF004 As System.Windows.Forms.TabPage
    Friend WithEvents Command001 As System.Windows.Forms.Button
    Friend WithEvents F004_查詢起日Text As System.Windows.Forms.TextBox
    Friend WithEvents F004_查詢迄日Text As System.Windows.Forms.TextBox
    Friend WithEvents F004_客戶代號Text As System.Windows.Forms.TextBox
    Friend WithEvents F004_客戶名稱Label As System.Windows.Forms.Label
End Class
