<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Modify_Driver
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
        Me.Driver_Work_Date = New System.Windows.Forms.DateTimePicker
        Me.Driver_Name = New System.Windows.Forms.TextBox
        Me.Station_ID = New System.Windows.Forms.ComboBox
        Me.Driver_Number = New System.Windows.Forms.TextBox
        Me.Driver_Address = New System.Windows.Forms.TextBox
        Me.Driver_Birthday = New System.Windows.Forms.DateTimePicker
        Me.Driver_Phone = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Btn_No = New System.Windows.Forms.Button
        Me.Btn_Yes = New System.Windows.Forms.Button
        Me.Label14 = New System.Windows.Forms.Label
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Driver_Work_Date
        '
        Me.Driver_Work_Date.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Driver_Work_Date.Location = New System.Drawing.Point(297, 82)
        Me.Driver_Work_Date.Name = "Driver_Work_Date"
        Me.Driver_Work_Date.Size = New System.Drawing.Size(116, 23)
        Me.Driver_Work_Date.TabIndex = 3
        Me.Driver_Work_Date.Value = New Date(2099, 9, 9, 10, 42, 0, 0)
        '
        'Driver_Name
        '
        Me.Driver_Name.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Driver_Name.Location = New System.Drawing.Point(88, 82)
        Me.Driver_Name.Name = "Driver_Name"
        Me.Driver_Name.Size = New System.Drawing.Size(116, 23)
        Me.Driver_Name.TabIndex = 0
        '
        'Station_ID
        '
        Me.Station_ID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Station_ID.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Station_ID.FormattingEnabled = True
        Me.Station_ID.Location = New System.Drawing.Point(88, 154)
        Me.Station_ID.Name = "Station_ID"
        Me.Station_ID.Size = New System.Drawing.Size(116, 24)
        Me.Station_ID.TabIndex = 2
        '
        'Driver_Number
        '
        Me.Driver_Number.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Driver_Number.Location = New System.Drawing.Point(88, 118)
        Me.Driver_Number.Name = "Driver_Number"
        Me.Driver_Number.Size = New System.Drawing.Size(116, 23)
        Me.Driver_Number.TabIndex = 1
        '
        'Driver_Address
        '
        Me.Driver_Address.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Driver_Address.Location = New System.Drawing.Point(88, 195)
        Me.Driver_Address.Name = "Driver_Address"
        Me.Driver_Address.Size = New System.Drawing.Size(325, 23)
        Me.Driver_Address.TabIndex = 6
        '
        'Driver_Birthday
        '
        Me.Driver_Birthday.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Driver_Birthday.Location = New System.Drawing.Point(297, 118)
        Me.Driver_Birthday.Name = "Driver_Birthday"
        Me.Driver_Birthday.Size = New System.Drawing.Size(116, 23)
        Me.Driver_Birthday.TabIndex = 4
        Me.Driver_Birthday.Value = New Date(2099, 9, 9, 10, 42, 0, 0)
        '
        'Driver_Phone
        '
        Me.Driver_Phone.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Driver_Phone.Location = New System.Drawing.Point(297, 154)
        Me.Driver_Phone.Name = "Driver_Phone"
        Me.Driver_Phone.Size = New System.Drawing.Size(116, 23)
        Me.Driver_Phone.TabIndex = 5
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label1.Location = New System.Drawing.Point(17, 82)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 27)
        Me.Label1.TabIndex = 27
        Me.Label1.Text = "駕駛員"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label2.Location = New System.Drawing.Point(17, 118)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 27)
        Me.Label2.TabIndex = 28
        Me.Label2.Text = "職員編號"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label3.Location = New System.Drawing.Point(226, 118)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 27)
        Me.Label3.TabIndex = 29
        Me.Label3.Text = "出生日期"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label4.Location = New System.Drawing.Point(226, 82)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 27)
        Me.Label4.TabIndex = 30
        Me.Label4.Text = "到職日期"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label5.Location = New System.Drawing.Point(226, 154)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(65, 27)
        Me.Label5.TabIndex = 31
        Me.Label5.Text = "電話"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label6.Location = New System.Drawing.Point(17, 154)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(65, 27)
        Me.Label6.TabIndex = 32
        Me.Label6.Text = "所屬場站"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label7.Location = New System.Drawing.Point(17, 195)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(65, 27)
        Me.Label7.TabIndex = 33
        Me.Label7.Text = "地址"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Btn_No
        '
        Me.Btn_No.BackColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.Btn_No.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Btn_No.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Btn_No.Location = New System.Drawing.Point(322, 241)
        Me.Btn_No.Name = "Btn_No"
        Me.Btn_No.Size = New System.Drawing.Size(91, 30)
        Me.Btn_No.TabIndex = 8
        Me.Btn_No.Text = "關閉"
        Me.Btn_No.UseVisualStyleBackColor = False
        '
        'Btn_Yes
        '
        Me.Btn_Yes.BackColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.Btn_Yes.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Btn_Yes.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Btn_Yes.Location = New System.Drawing.Point(195, 241)
        Me.Btn_Yes.Name = "Btn_Yes"
        Me.Btn_Yes.Size = New System.Drawing.Size(91, 30)
        Me.Btn_Yes.TabIndex = 7
        Me.Btn_Yes.Text = "新增"
        Me.Btn_Yes.UseVisualStyleBackColor = False
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("微軟正黑體", 20.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label14.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label14.Location = New System.Drawing.Point(14, 15)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(262, 36)
        Me.Label14.TabIndex = 37
        Me.Label14.Text = "駕駛員基本資料設定"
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
        'Modify_Driver
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.ClientSize = New System.Drawing.Size(432, 293)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Btn_No)
        Me.Controls.Add(Me.Btn_Yes)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Driver_Work_Date)
        Me.Controls.Add(Me.Driver_Name)
        Me.Controls.Add(Me.Station_ID)
        Me.Controls.Add(Me.Driver_Number)
        Me.Controls.Add(Me.Driver_Address)
        Me.Controls.Add(Me.Driver_Birthday)
        Me.Controls.Add(Me.Driver_Phone)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(440, 320)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(440, 320)
        Me.Name = "Modify_Driver"
        Me.Text = "Modify_Driver"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Driver_Work_Date As System.Windows.Forms.DateTimePicker
    Friend WithEvents Driver_Name As System.Windows.Forms.TextBox
    Friend WithEvents Station_ID As System.Windows.Forms.ComboBox
    Friend WithEvents Driver_Number As System.Windows.Forms.TextBox
    Friend WithEvents Driver_Address As System.Windows.Forms.TextBox
    Friend WithEvents Driver_Birthday As System.Windows.Forms.DateTimePicker
    Friend WithEvents Driver_Phone As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Btn_No As System.Windows.Forms.Button
    Friend WithEvents Btn_Yes As System.Windows.Forms.Button
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
