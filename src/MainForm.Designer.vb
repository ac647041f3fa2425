<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MainForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MainForm))
        Me.Exit_Button = New System.Windows.Forms.Button()
        Me.Vendor_Label = New System.Windows.Forms.Label()
        Me.Vendor_TextBox = New System.Windows.Forms.TextBox()
        Me.Send_Button = New System.Windows.Forms.Button()
        Me.ApiKey_TextBox = New System.Windows.Forms.TextBox()
        Me.ApiKey_Label = New System.Windows.Forms.Label()
        Me.StoreID_TextBox = New System.Windows.Forms.TextBox()
        Me.StoreID_Label = New System.Windows.Forms.Label()
        Me.StoreName_TextBox = New System.Windows.Forms.TextBox()
        Me.StoreName_Label = New System.Windows.Forms.Label()
        Me.Remark_TextBox = New System.Windows.Forms.TextBox()
        Me.Remark_Label = New System.Windows.Forms.Label()
        Me.Result_TextBox = New System.Windows.Forms.TextBox()
        Me.Result_Label = New System.Windows.Forms.Label()
        Me.Web_TextBox = New System.Windows.Forms.TextBox()
        Me.Web_Label = New System.Windows.Forms.Label()
        Me.ListStore_Button = New System.Windows.Forms.Button()
        Me.TestForm_Button = New System.Windows.Forms.Button()
        Me.Parsing_Button = New System.Windows.Forms.Button()
        Me.FoodPanda_RadioButton = New System.Windows.Forms.RadioButton()
        Me.UberEats_RadioButton = New System.Windows.Forms.RadioButton()
        Me.SuspendLayout()
        '
        'Exit_Button
        '
        Me.Exit_Button.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Exit_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Exit_Button.Location = New System.Drawing.Point(462, 387)
        Me.Exit_Button.Name = "Exit_Button"
        Me.Exit_Button.Size = New System.Drawing.Size(114, 40)
        Me.Exit_Button.TabIndex = 4
        Me.Exit_Button.Text = "結束"
        Me.Exit_Button.UseVisualStyleBackColor = False
        '
        'Vendor_Label
        '
        Me.Vendor_Label.AutoSize = True
        Me.Vendor_Label.Location = New System.Drawing.Point(10, 16)
        Me.Vendor_Label.Name = "Vendor_Label"
        Me.Vendor_Label.Size = New System.Drawing.Size(73, 20)
        Me.Vendor_Label.TabIndex = 9
        Me.Vendor_Label.Text = "廠商代碼"
        '
        'Vendor_TextBox
        '
        Me.Vendor_TextBox.Location = New System.Drawing.Point(89, 12)
        Me.Vendor_TextBox.Name = "Vendor_TextBox"
        Me.Vendor_TextBox.Size = New System.Drawing.Size(139, 29)
        Me.Vendor_TextBox.TabIndex = 5
        '
        'Send_Button
        '
        Me.Send_Button.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.Send_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Send_Button.Location = New System.Drawing.Point(462, 327)
        Me.Send_Button.Name = "Send_Button"
        Me.Send_Button.Size = New System.Drawing.Size(114, 40)
        Me.Send_Button.TabIndex = 3
        Me.Send_Button.Text = "上傳"
        Me.Send_Button.UseVisualStyleBackColor = False
        '
        'ApiKey_TextBox
        '
        Me.ApiKey_TextBox.Location = New System.Drawing.Point(89, 47)
        Me.ApiKey_TextBox.Name = "ApiKey_TextBox"
        Me.ApiKey_TextBox.Size = New System.Drawing.Size(487, 29)
        Me.ApiKey_TextBox.TabIndex = 6
        '
        'ApiKey_Label
        '
        Me.ApiKey_Label.AutoSize = True
        Me.ApiKey_Label.Location = New System.Drawing.Point(14, 51)
        Me.ApiKey_Label.Name = "ApiKey_Label"
        Me.ApiKey_Label.Size = New System.Drawing.Size(69, 20)
        Me.ApiKey_Label.TabIndex = 10
        Me.ApiKey_Label.Text = "API-Key"
        '
        'StoreID_TextBox
        '
        Me.StoreID_TextBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.StoreID_TextBox.Location = New System.Drawing.Point(89, 136)
        Me.StoreID_TextBox.Name = "StoreID_TextBox"
        Me.StoreID_TextBox.Size = New System.Drawing.Size(487, 29)
        Me.StoreID_TextBox.TabIndex = 0
        '
        'StoreID_Label
        '
        Me.StoreID_Label.AutoSize = True
        Me.StoreID_Label.Location = New System.Drawing.Point(10, 140)
        Me.StoreID_Label.Name = "StoreID_Label"
        Me.StoreID_Label.Size = New System.Drawing.Size(73, 20)
        Me.StoreID_Label.TabIndex = 12
        Me.StoreID_Label.Text = "店家代碼"
        '
        'StoreName_TextBox
        '
        Me.StoreName_TextBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.StoreName_TextBox.Location = New System.Drawing.Point(89, 171)
        Me.StoreName_TextBox.Name = "StoreName_TextBox"
        Me.StoreName_TextBox.Size = New System.Drawing.Size(222, 29)
        Me.StoreName_TextBox.TabIndex = 1
        '
        'StoreName_Label
        '
        Me.StoreName_Label.AutoSize = True
        Me.StoreName_Label.Location = New System.Drawing.Point(10, 175)
        Me.StoreName_Label.Name = "StoreName_Label"
        Me.StoreName_Label.Size = New System.Drawing.Size(73, 20)
        Me.StoreName_Label.TabIndex = 13
        Me.StoreName_Label.Text = "店家名稱"
        '
        'Remark_TextBox
        '
        Me.Remark_TextBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Remark_TextBox.Location = New System.Drawing.Point(89, 206)
        Me.Remark_TextBox.Name = "Remark_TextBox"
        Me.Remark_TextBox.Size = New System.Drawing.Size(487, 29)
        Me.Remark_TextBox.TabIndex = 2
        '
        'Remark_Label
        '
        Me.Remark_Label.AutoSize = True
        Me.Remark_Label.Location = New System.Drawing.Point(42, 210)
        Me.Remark_Label.Name = "Remark_Label"
        Me.Remark_Label.Size = New System.Drawing.Size(41, 20)
        Me.Remark_Label.TabIndex = 14
        Me.Remark_Label.Text = "備註"
        '
        'Result_TextBox
        '
        Me.Result_TextBox.Location = New System.Drawing.Point(89, 277)
        Me.Result_TextBox.Name = "Result_TextBox"
        Me.Result_TextBox.ReadOnly = True
        Me.Result_TextBox.Size = New System.Drawing.Size(487, 29)
        Me.Result_TextBox.TabIndex = 8
        '
        'Result_Label
        '
        Me.Result_Label.AutoSize = True
        Me.Result_Label.Location = New System.Drawing.Point(10, 281)
        Me.Result_Label.Name = "Result_Label"
        Me.Result_Label.Size = New System.Drawing.Size(73, 20)
        Me.Result_Label.TabIndex = 15
        Me.Result_Label.Text = "上傳結果"
        '
        'Web_TextBox
        '
        Me.Web_TextBox.Location = New System.Drawing.Point(89, 82)
        Me.Web_TextBox.Name = "Web_TextBox"
        Me.Web_TextBox.Size = New System.Drawing.Size(487, 29)
        Me.Web_TextBox.TabIndex = 7
        '
        'Web_Label
        '
        Me.Web_Label.AutoSize = True
        Me.Web_Label.Location = New System.Drawing.Point(10, 86)
        Me.Web_Label.Name = "Web_Label"
        Me.Web_Label.Size = New System.Drawing.Size(73, 20)
        Me.Web_Label.TabIndex = 11
        Me.Web_Label.Text = "上傳網址"
        '
        'ListStore_Button
        '
        Me.ListStore_Button.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ListStore_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.ListStore_Button.Location = New System.Drawing.Point(18, 327)
        Me.ListStore_Button.Name = "ListStore_Button"
        Me.ListStore_Button.Size = New System.Drawing.Size(114, 40)
        Me.ListStore_Button.TabIndex = 16
        Me.ListStore_Button.Text = "店家列表"
        Me.ListStore_Button.UseVisualStyleBackColor = False
        '
        'TestForm_Button
        '
        Me.TestForm_Button.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.TestForm_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TestForm_Button.Location = New System.Drawing.Point(167, 327)
        Me.TestForm_Button.Name = "TestForm_Button"
        Me.TestForm_Button.Size = New System.Drawing.Size(90, 40)
        Me.TestForm_Button.TabIndex = 17
        Me.TestForm_Button.Text = "收訂單"
        Me.TestForm_Button.UseVisualStyleBackColor = False
        '
        'Parsing_Button
        '
        Me.Parsing_Button.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.Parsing_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.Parsing_Button.Location = New System.Drawing.Point(18, 385)
        Me.Parsing_Button.Name = "Parsing_Button"
        Me.Parsing_Button.Size = New System.Drawing.Size(91, 40)
        Me.Parsing_Button.TabIndex = 18
        Me.Parsing_Button.Text = "訂單解析"
        Me.Parsing_Button.UseVisualStyleBackColor = False
        '
        'FoodPanda_RadioButton
        '
        Me.FoodPanda_RadioButton.AutoSize = True
        Me.FoodPanda_RadioButton.Location = New System.Drawing.Point(132, 395)
        Me.FoodPanda_RadioButton.Name = "FoodPanda_RadioButton"
        Me.FoodPanda_RadioButton.Size = New System.Drawing.Size(113, 24)
        Me.FoodPanda_RadioButton.TabIndex = 19
        Me.FoodPanda_RadioButton.TabStop = True
        Me.FoodPanda_RadioButton.Text = "FoodPanda"
        Me.FoodPanda_RadioButton.UseVisualStyleBackColor = True
        '
        'UberEats_RadioButton
        '
        Me.UberEats_RadioButton.AutoSize = True
        Me.UberEats_RadioButton.Location = New System.Drawing.Point(282, 395)
        Me.UberEats_RadioButton.Name = "UberEats_RadioButton"
        Me.UberEats_RadioButton.Size = New System.Drawing.Size(95, 24)
        Me.UberEats_RadioButton.TabIndex = 20
        Me.UberEats_RadioButton.TabStop = True
        Me.UberEats_RadioButton.Text = "UberEats"
        Me.UberEats_RadioButton.UseVisualStyleBackColor = True
        '
        'MainForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.PowderBlue
        Me.ClientSize = New System.Drawing.Size(588, 441)
        Me.Controls.Add(Me.UberEats_RadioButton)
        Me.Controls.Add(Me.FoodPanda_RadioButton)
        Me.Controls.Add(Me.Parsing_Button)
        Me.Controls.Add(Me.TestForm_Button)
        Me.Controls.Add(Me.ListStore_Button)
        Me.Controls.Add(Me.Web_TextBox)
        Me.Controls.Add(Me.Web_Label)
        Me.Controls.Add(Me.Result_TextBox)
        Me.Controls.Add(Me.Result_Label)
        Me.Controls.Add(Me.Remark_TextBox)
        Me.Controls.Add(Me.Remark_Label)
        Me.Controls.Add(Me.StoreName_TextBox)
        Me.Controls.Add(Me.StoreName_Label)
        Me.Controls.Add(Me.StoreID_TextBox)
        Me.Controls.Add(Me.StoreID_Label)
        Me.Controls.Add(Me.ApiKey_TextBox)
        Me.Controls.Add(Me.ApiKey_Label)
        Me.Controls.Add(Me.Send_Button)
        Me.Controls.Add(Me.Vendor_TextBox)
        Me.Controls.Add(Me.Vendor_Label)
        Me.Controls.Add(Me.Exit_Button)
        Me.Font = New System.Drawing.Font("微軟正黑體", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "MainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "微店家資料上傳"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Exit_Button As Button
    Friend WithEvents Vendor_Label As Label
    Friend WithEvents Vendor_TextBox As TextBox
    Friend WithEvents Send_Button As Button
    Friend WithEvents ApiKey_TextBox As TextBox
    Friend WithEvents ApiKey_Label As Label
    Friend WithEvents StoreID_TextBox As TextBox
    Friend WithEvents StoreID_Label As Label
    Friend WithEvents StoreName_TextBox As TextBox
    Friend WithEvents StoreName_Label As Label
    Friend WithEvents Remark_TextBox As TextBox
    Friend WithEvents Remark_Label As Label
    Friend WithEvents Result_TextBox As TextBox
    Friend WithEvents Result_Label As Label
    Friend WithEvents Web_TextBox As TextBox
    Friend WithEvents Web_Label As Label
    Friend WithEvents ListStore_Button As Button
    Friend WithEvents TestForm_Button As Button
    Friend WithEvents Parsing_Button As Button
    Friend WithEvents FoodPanda_RadioButton As RadioButton
    Friend WithEvents UberEats_RadioButton As RadioButton
End Class
