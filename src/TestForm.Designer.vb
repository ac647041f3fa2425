<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class TestForm
    Inherits System.Windows.Forms.Form

    'Form 覆寫 Dispose 以清除元件清單。
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TestForm))
        Me.Result_TextBox = New System.Windows.Forms.TextBox()
        Me.StoreID_Label = New System.Windows.Forms.Label()
        Me.StoreID_ComboBox = New System.Windows.Forms.ComboBox()
        Me.DownloadOrders_Button = New System.Windows.Forms.Button()
        Me.Orders_ComboBox = New System.Windows.Forms.ComboBox()
        Me.Orders_Label = New System.Windows.Forms.Label()
        Me.OrderItem_Button = New System.Windows.Forms.Button()
        Me.ShowMessage_CheckBox = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'Result_TextBox
        '
        Me.Result_TextBox.Location = New System.Drawing.Point(19, 97)
        Me.Result_TextBox.Multiline = True
        Me.Result_TextBox.Name = "Result_TextBox"
        Me.Result_TextBox.ScrollBars = System.Windows.Forms.ScrollBars.Horizontal
        Me.Result_TextBox.Size = New System.Drawing.Size(642, 334)
        Me.Result_TextBox.TabIndex = 5
        '
        'StoreID_Label
        '
        Me.StoreID_Label.AutoSize = True
        Me.StoreID_Label.Location = New System.Drawing.Point(34, 13)
        Me.StoreID_Label.Name = "StoreID_Label"
        Me.StoreID_Label.Size = New System.Drawing.Size(86, 24)
        Me.StoreID_Label.TabIndex = 13
        Me.StoreID_Label.Text = "店家代碼"
        '
        'StoreID_ComboBox
        '
        Me.StoreID_ComboBox.FormattingEnabled = True
        Me.StoreID_ComboBox.Location = New System.Drawing.Point(126, 10)
        Me.StoreID_ComboBox.Name = "StoreID_ComboBox"
        Me.StoreID_ComboBox.Size = New System.Drawing.Size(403, 32)
        Me.StoreID_ComboBox.TabIndex = 14
        '
        'DownloadOrders_Button
        '
        Me.DownloadOrders_Button.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.DownloadOrders_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.DownloadOrders_Button.Location = New System.Drawing.Point(532, 5)
        Me.DownloadOrders_Button.Name = "DownloadOrders_Button"
        Me.DownloadOrders_Button.Size = New System.Drawing.Size(114, 40)
        Me.DownloadOrders_Button.TabIndex = 18
        Me.DownloadOrders_Button.Text = "下載訂單"
        Me.DownloadOrders_Button.UseVisualStyleBackColor = False
        '
        'Orders_ComboBox
        '
        Me.Orders_ComboBox.FormattingEnabled = True
        Me.Orders_ComboBox.Location = New System.Drawing.Point(123, 56)
        Me.Orders_ComboBox.Name = "Orders_ComboBox"
        Me.Orders_ComboBox.Size = New System.Drawing.Size(382, 32)
        Me.Orders_ComboBox.TabIndex = 20
        '
        'Orders_Label
        '
        Me.Orders_Label.AutoSize = True
        Me.Orders_Label.Location = New System.Drawing.Point(34, 59)
        Me.Orders_Label.Name = "Orders_Label"
        Me.Orders_Label.Size = New System.Drawing.Size(86, 24)
        Me.Orders_Label.TabIndex = 19
        Me.Orders_Label.Text = "訂單代號"
        '
        'OrderItem_Button
        '
        Me.OrderItem_Button.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.OrderItem_Button.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.OrderItem_Button.Location = New System.Drawing.Point(510, 51)
        Me.OrderItem_Button.Name = "OrderItem_Button"
        Me.OrderItem_Button.Size = New System.Drawing.Size(136, 40)
        Me.OrderItem_Button.TabIndex = 21
        Me.OrderItem_Button.Text = "取得訂單內容"
        Me.OrderItem_Button.UseVisualStyleBackColor = False
        '
        'ShowMessage_CheckBox
        '
        Me.ShowMessage_CheckBox.AutoSize = True
        Me.ShowMessage_CheckBox.Location = New System.Drawing.Point(492, 440)
        Me.ShowMessage_CheckBox.Name = "ShowMessage_CheckBox"
        Me.ShowMessage_CheckBox.Size = New System.Drawing.Size(143, 28)
        Me.ShowMessage_CheckBox.TabIndex = 22
        Me.ShowMessage_CheckBox.Text = "顯示原始資料"
        Me.ShowMessage_CheckBox.UseVisualStyleBackColor = True
        '
        'TestForm
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(668, 471)
        Me.Controls.Add(Me.ShowMessage_CheckBox)
        Me.Controls.Add(Me.OrderItem_Button)
        Me.Controls.Add(Me.Orders_ComboBox)
        Me.Controls.Add(Me.Orders_Label)
        Me.Controls.Add(Me.DownloadOrders_Button)
        Me.Controls.Add(Me.StoreID_ComboBox)
        Me.Controls.Add(Me.StoreID_Label)
        Me.Controls.Add(Me.Result_TextBox)
        Me.Font = New System.Drawing.Font("微軟正黑體", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(6)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TestForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "功能測試"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Result_TextBox As TextBox
    Friend WithEvents StoreID_Label As Label
    Friend WithEvents StoreID_ComboBox As ComboBox
    Friend WithEvents DownloadOrders_Button As Button
    Friend WithEvents Orders_ComboBox As ComboBox
    Friend WithEvents Orders_Label As Label
    Friend WithEvents OrderItem_Button As Button
    Friend WithEvents ShowMessage_CheckBox As CheckBox
End Class
