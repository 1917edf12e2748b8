<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class F007_物料管理報表查詢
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
        Me.F007_查詢起日Text = New System.Windows.Forms.TextBox()
        Me.F007_查詢迄日Text = New System.Windows.Forms.TextBox()
        Me.F007_廠商Combo = New System.Windows.Forms.ComboBox()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.F007_客戶Combo = New System.Windows.Forms.ComboBox()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.F007_庫存別Combo = New System.Windows.Forms.ComboBox()
        Me.F007_品號起Combo = New System.Windows.Forms.ComboBox()
        Me.F007_品號迄Combo = New System.Windows.Forms.ComboBox()
        Me.Command3 = New System.Windows.Forms.Button()
        Me.F007_排序Combo = New System.Windows.Forms.ComboBox()
        Me.F007_含零CheckBox = New System.Windows.Forms.CheckBox()
        Me.F007_全部CheckBox = New System.Windows.Forms.CheckBox()
        Me.Command4 = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'F007_查詢起日Text
        '
        Me.F007_查詢起日Text.Location = New System.Drawing.Point(20, 20)
        Me.F007_查詢起日Text.Name = "F007_查詢起日Text"
        Me.F007_查詢起日Text.Size = New System.Drawing.Size(100, 22)
        Me.F007_查詢起日Text.TabIndex = 0
        '
        'F007_查詢迄日Text
        '
        Me.F007_查詢迄日Text.Location = New System.Drawing.Point(140, 20)
        Me.F007_查詢迄日Text.Name = "F007_查詢迄日Text"
        Me.F007_查詢迄日Text.Size = New System.Drawing.Size(100, 22)
        Me.F007_查詢迄日Text.TabIndex = 1
        '
        'F007_廠商Combo
        '
        Me.F007_廠商Combo.Location = New System.Drawing.Point(20, 55)
        Me.F007_廠商Combo.Name = "F007_廠商Combo"
        Me.F007_廠商Combo.Size = New System.Drawing.Size(220, 20)
        Me.F007_廠商Combo.TabIndex = 2
        '
        'Command1
        '
        Me.Command1.Location = New System.Drawing.Point(500, 52)
        Me.Command1.Name = "Command1"
        Me.Command1.Size = New System.Drawing.Size(100, 26)
        Me.Command1.TabIndex = 3
        Me.Command1.Text = "進貨明細表"
        '
        'F007_客戶Combo
        '
        Me.F007_客戶Combo.Location = New System.Drawing.Point(20, 90)
        Me.F007_客戶Combo.Name = "F007_客戶Combo"
        Me.F007_客戶Combo.Size = New System.Drawing.Size(220, 20)
        Me.F007_客戶Combo.TabIndex = 4
        '
        'Command2
        '
        Me.Command2.Location = New System.Drawing.Point(500, 87)
        Me.Command2.Name = "Command2"
        Me.Command2.Size = New System.Drawing.Size(100, 26)
        Me.Command2.TabIndex = 5
        Me.Command2.Text = "銷貨明細表"
        '
        'F007_庫存別Combo
        '
        Me.F007_庫存別Combo.Items.AddRange(New Object() {"入庫", "出庫", "退貨", "報廢"})
        Me.F007_庫存別Combo.Location = New System.Drawing.Point(20, 125)
        Me.F007_庫存別Combo.Name = "F007_庫存別Combo"
        Me.F007_庫存別Combo.Size = New System.Drawing.Size(100, 20)
        Me.F007_庫存別Combo.TabIndex = 6
        '
        'F007_品號起Combo
        '
        Me.F007_品號起Combo.Location = New System.Drawing.Point(140, 125)
        Me.F007_品號起Combo.Name = "F007_品號起Combo"
        Me.F007_品號起Combo.Size = New System.Drawing.Size(160, 20)
        Me.F007_品號起Combo.TabIndex = 7
        '
        'F007_品號迄Combo
        '
        Me.F007_品號迄Combo.Location = New System.Drawing.Point(320, 125)
        Me.F007_品號迄Combo.Name = "F007_品號迄Combo"
        Me.F007_品號迄Combo.Size = New System.Drawing.Size(160, 20)
        Me.F007_品號迄Combo.TabIndex = 8
        '
        'Command3
        '
        Me.Command3.Location = New System.Drawing.Point(500, 122)
        Me.Command3.Name = "Command3"
        Me.Command3.Size = New System.Drawing.Size(100, 26)
        Me.Command3.TabIndex = 9
        Me.Command3.Text = "出入庫報表"
        '
        'F007_排序Combo
        '
        Me.F007_排序Combo.Items.AddRange(New Object() {"品號", "客戶料號", "客戶"})
        Me.F007_排序Combo.Location = New System.Drawing.Point(20, 160)
        Me.F007_排序Combo.Name = "F007_排序Combo"
        Me.F007_排序Combo.Size = New System.Drawing.Size(100, 20)
        Me.F007_排序Combo.TabIndex = 10
        '
        'F007_含零CheckBox
        '
        Me.F007_含零CheckBox.Location = New System.Drawing.Point(140, 160)
        Me.F007_含零CheckBox.Name = "F007_含零CheckBox"
        Me.F007_含零CheckBox.Size = New System.Drawing.Size(100, 22)
        Me.F007_含零CheckBox.TabIndex = 11
        Me.F007_含零CheckBox.Text = "含零庫存"
        '
        'F007_全部CheckBox
        '
        Me.F007_全部CheckBox.Location = New System.Drawing.Point(260, 160)
        Me.F007_全部CheckBox.Name = "F007_全部CheckBox"
        Me.F007_全部CheckBox.Size = New System.Drawing.Size(100, 22)
        Me.F007_全部CheckBox.TabIndex = 12
        Me.F007_全部CheckBox.Text = "全部"
        '
        'Command4
        '
        Me.Command4.Location = New System.Drawing.Point(500, 157)
        Me.Command4.Name = "Command4"
        Me.Command4.Size = New System.Drawing.Size(100, 26)
        Me.Command4.TabIndex = 13
        Me.Command4.Text = "庫存餘額表"
        '
        'F007_物料管理報表查詢
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(620, 200)
        Me.Controls.Add(Me.Command4)
        Me.Controls.Add(Me.F007_全部CheckBox)
        Me.Controls.Add(Me.F007_含零CheckBox)
        Me.Controls.Add(Me.F007_排序Combo)
        Me.Controls.Add(Me.Command3)
        Me.Controls.Add(Me.F007_品號迄Combo)
        Me.Controls.Add(Me.F007_品號起Combo)
        Me.Controls.Add(Me.F007_庫存別Combo)
        Me.Controls.Add(Me.Command2)
        Me.Controls.Add(Me.F007_客戶Combo)
        Me.Controls.Add(Me.Command1)
        Me.Controls.Add(Me.F007_廠商Combo)
        Me.Controls.Add(Me.F007_查詢迄日Text)
        Me.Controls.Add(Me.F007_查詢起日Text)
        Me.Name = "F007_物料管理報表查詢"
        Me.Text = "物料管理報表查詢"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents F007_查詢起日Text As System.Windows.Forms.TextBox
    Friend WithEvents F007_查詢迄日Text As System.Windows.Forms.TextBox
    Friend WithEvents F007_廠商Combo As System.Windows.Forms.ComboBox
    Friend WithEvents Command1 As System.Windows.Forms.Button
    Friend WithEvents F007_客戶Combo As System.Windows.Forms.ComboBox
    Friend WithEvents Command2 As System.Windows.Forms.Button
    Friend WithEvents F007_庫存別Combo As System.Windows.Forms.ComboBox
    Friend WithEvents F007_品號起Combo As System.Windows.Forms.ComboBox
    Friend WithEvents F007_品號迄Combo As System.Windows.Forms.ComboBox
    Friend WithEvents Command3 As System.Windows.Forms.Button
    Friend WithEvents F007_排序Combo As System.Windows.Forms.ComboBox
    Friend WithEvents F007_含零CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents F007_全部CheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Command4 As System.Windows.Forms.Button
End Class
