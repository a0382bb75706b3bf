<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Modify_Station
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
        Me.Station_Name = New System.Windows.Forms.TextBox
        Me.Station_Contact = New System.Windows.Forms.TextBox
        Me.Station_Address = New System.Windows.Forms.TextBox
        Me.Station_Fax = New System.Windows.Forms.TextBox
        Me.Station_Phone = New System.Windows.Forms.TextBox
        Me.Btn_No = New System.Windows.Forms.Button
        Me.Btn_Yes = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Station_Name
        '
        Me.Station_Name.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Station_Name.Location = New System.Drawing.Point(88, 82)
        Me.Station_Name.Name = "Station_Name"
        Me.Station_Name.Size = New System.Drawing.Size(116, 23)
        Me.Station_Name.TabIndex = 0
        '
        'Station_Contact
        '
        Me.Station_Contact.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Station_Contact.Location = New System.Drawing.Point(297, 82)
        Me.Station_Contact.Name = "Station_Contact"
        Me.Station_Contact.Size = New System.Drawing.Size(116, 23)
        Me.Station_Contact.TabIndex = 2
        '
        'Station_Address
        '
        Me.Station_Address.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Station_Address.Location = New System.Drawing.Point(88, 154)
        Me.Station_Address.Name = "Station_Address"
        Me.Station_Address.Size = New System.Drawing.Size(325, 23)
        Me.Station_Address.TabIndex = 4
        '
        'Station_Fax
        '
        Me.Station_Fax.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Station_Fax.Location = New System.Drawing.Point(297, 118)
        Me.Station_Fax.Name = "Station_Fax"
        Me.Station_Fax.Size = New System.Drawing.Size(116, 23)
        Me.Station_Fax.TabIndex = 3
        '
        'Station_Phone
        '
        Me.Station_Phone.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Station_Phone.Location = New System.Drawing.Point(88, 118)
        Me.Station_Phone.Name = "Station_Phone"
        Me.Station_Phone.Size = New System.Drawing.Size(116, 23)
        Me.Station_Phone.TabIndex = 1
        '
        'Btn_No
        '
        Me.Btn_No.BackColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.Btn_No.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Btn_No.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Btn_No.Location = New System.Drawing.Point(322, 201)
        Me.Btn_No.Name = "Btn_No"
        Me.Btn_No.Size = New System.Drawing.Size(91, 30)
        Me.Btn_No.TabIndex = 6
        Me.Btn_No.Text = "關閉"
        Me.Btn_No.UseVisualStyleBackColor = False
        '
        'Btn_Yes
        '
        Me.Btn_Yes.BackColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.Btn_Yes.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Btn_Yes.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Btn_Yes.Location = New System.Drawing.Point(195, 201)
        Me.Btn_Yes.Name = "Btn_Yes"
        Me.Btn_Yes.Size = New System.Drawing.Size(91, 30)
        Me.Btn_Yes.TabIndex = 5
        Me.Btn_Yes.Text = "新增"
        Me.Btn_Yes.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label1.Location = New System.Drawing.Point(17, 82)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 27)
        Me.Label1.TabIndex = 25
        Me.Label1.Text = "場站"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label2.Location = New System.Drawing.Point(226, 82)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 27)
        Me.Label2.TabIndex = 26
        Me.Label2.Text = "聯絡人"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label3.Location = New System.Drawing.Point(17, 118)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 27)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "電話"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label4.Location = New System.Drawing.Point(226, 118)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 27)
        Me.Label4.TabIndex = 28
        Me.Label4.Text = "傳真"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label5.Location = New System.Drawing.Point(17, 154)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(65, 27)
        Me.Label5.TabIndex = 29
        Me.Label5.Text = "地址"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("微軟正黑體", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label14.Location = New System.Drawing.Point(14, 15)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(231, 36)
        Me.Label14.TabIndex = 37
        Me.Label14.Text = "車輛基本資料設定"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.Panel1.Controls.Add(Me.Label14)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(432, 70)
        Me.Panel1.TabIndex = 51
        '
        'Modify_Station
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.ClientSize = New System.Drawing.Size(432, 253)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Btn_No)
        Me.Controls.Add(Me.Btn_Yes)
        Me.Controls.Add(Me.Station_Name)
        Me.Controls.Add(Me.Station_Contact)
        Me.Controls.Add(Me.Station_Address)
        Me.Controls.Add(Me.Station_Fax)
        Me.Controls.Add(Me.Station_Phone)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(440, 280)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(440, 280)
        Me.Name = "Modify_Station"
        Me.Text = "Modify_Station"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Station_Name As System.Windows.Forms.TextBox
    Friend WithEvents Station_Contact As System.Windows.Forms.TextBox
    Friend WithEvents Station_Address As System.Windows.Forms.TextBox
    Friend WithEvents Station_Fax As System.Windows.Forms.TextBox
    Friend WithEvents Station_Phone As System.Windows.Forms.TextBox
    Friend WithEvents Btn_No As System.Windows.Forms.Button
    Friend WithEvents Btn_Yes As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
