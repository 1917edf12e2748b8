<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F019_客戶業績排名表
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
        Me.F019_查詢起日Text = New System.Windows.Forms.TextBox()
        Me.F019_查詢迄日Text = New System.Windows.Forms.TextBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'F019_查詢起日Text
        '
        Me.F019_查詢起日Text.Location = New System.Drawing.Point(20, 20)
        Me.F019_查詢起日Text.Name = "F019_查詢起日Text"
        Me.F019_查詢起日Text.Size = New System.Drawing.Size(100, 22)
        Me.F019_查詢起日Text.TabIndex = 0
        '
        'F019_查詢迄日Text
        '
        Me.F019_查詢迄日Text.Location = New System.Drawing.Point(140, 20)
        Me.F019_查詢迄日Text.Name = "F019_查詢迄日Text"
        Me.F019_查詢迄日Text.Size = New System.Drawing.Size(100, 22)
        Me.F019_查詢迄日Text.TabIndex = 1
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(260, 18)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(100, 26)
        Me.Command1.TabIndex = 2
        Me.Command1.Text = "查詢"
        '
        'F019_客戶業績排名表
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(380, 60)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.F019_查詢迄日Text)
        Me.Controls.Add(Me.F019_查詢起日Text)
        Me.Name = "F019_客戶業績排名表"
        Me.Text = "客戶業績排名表"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents F019_查詢起日Text As System.Windows.Forms.TextBox
    Friend WithEvents F019_查詢迄日Text As System.Windows.Forms.TextBox
    Friend WithEvents Command1 As System.Windows.Forms.Button
End Class
