<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F014_未付款明細表Form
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
        Me.F014_查詢起月Text = New System.Windows.Forms.TextBox()
        Me.F014_查詢迄月Text = New System.Windows.Forms.TextBox()
        Me.F014_廠商Combo = New System.Windows.Forms.ComboBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'F014_查詢起月Text
        '
        Me.F014_查詢起月Text.Location = New System.Drawing.Point(20, 20)
        Me.F014_查詢起月Text.Name = "F014_查詢起月Text"
        Me.F014_查詢起月Text.Size = New System.Drawing.Size(100, 22)
        Me.F014_查詢起月Text.TabIndex = 0
        '
        'F014_查詢迄月Text
        '
        Me.F014_查詢迄月Text.Location = New System.Drawing.Point(140, 20)
        Me.F014_查詢迄月Text.Name = "F014_查詢迄月Text"
        Me.F014_查詢迄月Text.Size = New System.Drawing.Size(100, 22)
        Me.F014_查詢迄月Text.TabIndex = 1
        '
        'F014_廠商Combo
        '
        Me.F014_廠商Combo.Location = New System.Drawing.Point(20, 55)
        Me.F014_廠商Combo.Name = "F014_廠商Combo"
        Me.F014_廠商Combo.Size = New System.Drawing.Size(220, 20)
        Me.F014_廠商Combo.TabIndex = 2
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(260, 52)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(100, 26)
        Me.Command1.TabIndex = 3
        Me.Command1.Text = "查詢"
        '
        'F014_未付款明細表Form
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(380, 95)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.F014_廠商Combo)
        Me.Controls.Add(Me.F014_查詢迄月Text)
        Me.Controls.Add(Me.F014_查詢起月Text)
        Me.Name = "F014_未付款明細表Form"
        Me.Text = "未付款明細表"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents F014_查詢起月Text As System.Windows.Forms.TextBox
    Friend WithEvents F014_查詢迄月Text As System.Windows.Forms.TextBox
    Friend WithEvents F014_廠商Combo As System.Windows.Forms.ComboBox
    Friend WithEvents Command1 As System.Windows.Forms.Button
End Class
