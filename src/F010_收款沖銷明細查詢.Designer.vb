<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F010_收款沖銷明細查詢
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
        Me.F010_查詢起日Text = New System.Windows.Forms.TextBox()
        Me.F010_查詢迄日Text = New System.Windows.Forms.TextBox()
        Me.F010_客戶Combo = New System.Windows.Forms.ComboBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'F010_查詢起日Text
        '
        Me.F010_查詢起日Text.Location = New System.Drawing.Point(20, 20)
        Me.F010_查詢起日Text.Name = "F010_查詢起日Text"
        Me.F010_查詢起日Text.Size = New System.Drawing.Size(100, 22)
        Me.F010_查詢起日Text.TabIndex = 0
        '
        'F010_查詢迄日Text
        '
        Me.F010_查詢迄日Text.Location = New System.Drawing.Point(140, 20)
        Me.F010_查詢迄日Text.Name = "F010_查詢迄日Text"
        Me.F010_查詢迄日Text.Size = New System.Drawing.Size(100, 22)
        Me.F010_查詢迄日Text.TabIndex = 1
        '
        'F010_客戶Combo
        '
        Me.F010_客戶Combo.Location = New System.Drawing.Point(20, 55)
        Me.F010_客戶Combo.Name = "F010_客戶Combo"
        Me.F010_客戶Combo.Size = New System.Drawing.Size(220, 20)
        Me.F010_客戶Combo.TabIndex = 2
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(260, 52)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(100, 26)
        Me.Command1.TabIndex = 3
        Me.Command1.Text = "查詢"
        '
        'F010_收款沖銷明細查詢
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(380, 95)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.F010_客戶Combo)
        Me.Controls.Add(Me.F010_查詢迄日Text)
        Me.Controls.Add(Me.F010_查詢起日Text)
        Me.Name = "F010_收款沖銷明細查詢"
        Me.Text = "收款沖銷明細查詢"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents F010_查詢起日Text As System.Windows.Forms.TextBox
    Friend WithEvents F010_查詢迄日Text As System.Windows.Forms.TextBox
    Friend WithEvents F010_客戶Combo As System.Windows.Forms.ComboBox
    Friend WithEvents Command1 As System.Windows.Forms.Button
End Class
