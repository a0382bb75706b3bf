<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Modify_Car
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
        Me.CO_ID = New System.Windows.Forms.ComboBox()
        Me.Line_ID = New System.Windows.Forms.ComboBox()
        Me.Power_ID = New System.Windows.Forms.ComboBox()
        Me.Car_Engine = New System.Windows.Forms.TextBox()
        Me.Fuel_Kind = New System.Windows.Forms.ComboBox()
        Me.Station_ID = New System.Windows.Forms.ComboBox()
        Me.Car_Examine = New System.Windows.Forms.DateTimePicker()
        Me.Car_ID = New System.Windows.Forms.TextBox()
        Me.Speed_Limit = New System.Windows.Forms.TextBox()
        Me.Manager = New System.Windows.Forms.ComboBox()
        Me.Car_Made_Date = New System.Windows.Forms.DateTimePicker()
        Me.RPM_Limit = New System.Windows.Forms.TextBox()
        Me.Fuel_Cost = New System.Windows.Forms.TextBox()
        Me.Btn_No = New System.Windows.Forms.Button()
        Me.Btn_Yes = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'CO_ID
        '
        Me.CO_ID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CO_ID.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.CO_ID.FormattingEnabled = True
        Me.CO_ID.Location = New System.Drawing.Point(297, 232)
        Me.CO_ID.Name = "CO_ID"
        Me.CO_ID.Size = New System.Drawing.Size(116, 24)
        Me.CO_ID.TabIndex = 11
        '
        'Line_ID
        '
        Me.Line_ID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Line_ID.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Line_ID.FormattingEnabled = True
        Me.Line_ID.Location = New System.Drawing.Point(297, 193)
        Me.Line_ID.Name = "Line_ID"
        Me.Line_ID.Size = New System.Drawing.Size(116, 24)
        Me.Line_ID.TabIndex = 10
        '
        'Power_ID
        '
        Me.Power_ID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Power_ID.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Power_ID.FormattingEnabled = True
        Me.Power_ID.Items.AddRange(New Object() {"燃油車", "油電車", "電動車"})
        Me.Power_ID.Location = New System.Drawing.Point(88, 193)
        Me.Power_ID.Name = "Power_ID"
        Me.Power_ID.Size = New System.Drawing.Size(116, 24)
        Me.Power_ID.TabIndex = 3
        '
        'Car_Engine
        '
        Me.Car_Engine.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.Car_Engine.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Car_Engine.Location = New System.Drawing.Point(88, 82)
        Me.Car_Engine.Name = "Car_Engine"
        Me.Car_Engine.Size = New System.Drawing.Size(116, 23)
        Me.Car_Engine.TabIndex = 0
        '
        'Fuel_Kind
        '
        Me.Fuel_Kind.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Fuel_Kind.FormattingEnabled = True
        Me.Fuel_Kind.Items.AddRange(New Object() {"92無鉛", "95無鉛", "98無鉛", "柴油"})
        Me.Fuel_Kind.Location = New System.Drawing.Point(88, 232)
        Me.Fuel_Kind.Name = "Fuel_Kind"
        Me.Fuel_Kind.Size = New System.Drawing.Size(116, 24)
        Me.Fuel_Kind.TabIndex = 4
        '
        'Station_ID
        '
        Me.Station_ID.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Station_ID.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Station_ID.FormattingEnabled = True
        Me.Station_ID.Location = New System.Drawing.Point(297, 118)
        Me.Station_ID.Name = "Station_ID"
        Me.Station_ID.Size = New System.Drawing.Size(116, 24)
        Me.Station_ID.TabIndex = 8
        '
        'Car_Examine
        '
        Me.Car_Examine.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Car_Examine.Location = New System.Drawing.Point(317, 28)
        Me.Car_Examine.Name = "Car_Examine"
        Me.Car_Examine.Size = New System.Drawing.Size(116, 23)
        Me.Car_Examine.TabIndex = 20
        Me.Car_Examine.Value = New Date(2099, 9, 9, 12, 19, 0, 0)
        '
        'Car_ID
        '
        Me.Car_ID.CharacterCasing = System.Windows.Forms.CharacterCasing.Upper
        Me.Car_ID.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Car_ID.Location = New System.Drawing.Point(88, 118)
        Me.Car_ID.Name = "Car_ID"
        Me.Car_ID.Size = New System.Drawing.Size(116, 23)
        Me.Car_ID.TabIndex = 1
        '
        'Speed_Limit
        '
        Me.Speed_Limit.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Speed_Limit.Location = New System.Drawing.Point(143, 271)
        Me.Speed_Limit.Name = "Speed_Limit"
        Me.Speed_Limit.Size = New System.Drawing.Size(61, 23)
        Me.Speed_Limit.TabIndex = 5
        '
        'Manager
        '
        Me.Manager.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Manager.FormattingEnabled = True
        Me.Manager.Location = New System.Drawing.Point(297, 154)
        Me.Manager.Name = "Manager"
        Me.Manager.Size = New System.Drawing.Size(116, 24)
        Me.Manager.TabIndex = 9
        '
        'Car_Made_Date
        '
        Me.Car_Made_Date.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Car_Made_Date.Location = New System.Drawing.Point(88, 154)
        Me.Car_Made_Date.Name = "Car_Made_Date"
        Me.Car_Made_Date.Size = New System.Drawing.Size(116, 23)
        Me.Car_Made_Date.TabIndex = 2
        Me.Car_Made_Date.Value = New Date(2099, 9, 9, 12, 19, 0, 0)
        '
        'RPM_Limit
        '
        Me.RPM_Limit.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.RPM_Limit.Location = New System.Drawing.Point(143, 309)
        Me.RPM_Limit.Name = "RPM_Limit"
        Me.RPM_Limit.Size = New System.Drawing.Size(61, 23)
        Me.RPM_Limit.TabIndex = 6
        '
        'Fuel_Cost
        '
        Me.Fuel_Cost.Font = New System.Drawing.Font("微軟正黑體", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Fuel_Cost.Location = New System.Drawing.Point(143, 347)
        Me.Fuel_Cost.Name = "Fuel_Cost"
        Me.Fuel_Cost.Size = New System.Drawing.Size(61, 23)
        Me.Fuel_Cost.TabIndex = 7
        Me.Fuel_Cost.Visible = False
        '
        'Btn_No
        '
        Me.Btn_No.BackColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.Btn_No.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Btn_No.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Btn_No.Location = New System.Drawing.Point(317, 395)
        Me.Btn_No.Name = "Btn_No"
        Me.Btn_No.Size = New System.Drawing.Size(91, 30)
        Me.Btn_No.TabIndex = 13
        Me.Btn_No.Text = "關閉"
        Me.Btn_No.UseVisualStyleBackColor = False
        '
        'Btn_Yes
        '
        Me.Btn_Yes.BackColor = System.Drawing.Color.FromArgb(CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer), CType(CType(110, Byte), Integer))
        Me.Btn_Yes.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Btn_Yes.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Btn_Yes.Location = New System.Drawing.Point(205, 395)
        Me.Btn_Yes.Name = "Btn_Yes"
        Me.Btn_Yes.Size = New System.Drawing.Size(91, 30)
        Me.Btn_Yes.TabIndex = 12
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
        Me.Label1.TabIndex = 36
        Me.Label1.Text = "引擎號碼"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label9.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label9.Location = New System.Drawing.Point(226, 118)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(65, 27)
        Me.Label9.TabIndex = 39
        Me.Label9.Text = "所屬場站"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label3.Location = New System.Drawing.Point(17, 118)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 27)
        Me.Label3.TabIndex = 40
        Me.Label3.Text = "車號"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label4.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label4.Location = New System.Drawing.Point(17, 195)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 27)
        Me.Label4.TabIndex = 41
        Me.Label4.Text = "動力類型"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label5.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label5.Location = New System.Drawing.Point(226, 193)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(65, 27)
        Me.Label5.TabIndex = 42
        Me.Label5.Text = "路線"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label6.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label6.Location = New System.Drawing.Point(226, 234)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(65, 27)
        Me.Label6.TabIndex = 43
        Me.Label6.Text = "主管機關"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label7.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label7.Location = New System.Drawing.Point(17, 154)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(65, 27)
        Me.Label7.TabIndex = 44
        Me.Label7.Text = "出廠日期"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label8.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label8.Location = New System.Drawing.Point(246, 30)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(65, 27)
        Me.Label8.TabIndex = 45
        Me.Label8.Text = "驗車日期"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label2.Location = New System.Drawing.Point(226, 154)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 27)
        Me.Label2.TabIndex = 46
        Me.Label2.Text = "駕駛員"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label10.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label10.Location = New System.Drawing.Point(17, 232)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(65, 27)
        Me.Label10.TabIndex = 47
        Me.Label10.Text = "燃油種類"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label11.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label11.Location = New System.Drawing.Point(9, 347)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(128, 27)
        Me.Label11.TabIndex = 47
        Me.Label11.Text = "自訂耗油量(L/Km)"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label11.Visible = False
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label12.Location = New System.Drawing.Point(9, 309)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(98, 27)
        Me.Label12.TabIndex = 48
        Me.Label12.Text = "自訂安全轉速"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label13.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label13.Location = New System.Drawing.Point(10, 271)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(98, 27)
        Me.Label13.TabIndex = 49
        Me.Label13.Text = "自訂行車速限"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer), CType(CType(90, Byte), Integer))
        Me.Panel1.Controls.Add(Me.Label14)
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(432, 70)
        Me.Panel1.TabIndex = 50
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
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("微軟正黑體", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(136, Byte))
        Me.Label15.ForeColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.Label15.Location = New System.Drawing.Point(256, 78)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(172, 36)
        Me.Label15.TabIndex = 38
        Me.Label15.Text = "下列資料請分別設定後方可選擇"
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Modify_Car
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.ClientSize = New System.Drawing.Size(432, 443)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Btn_No)
        Me.Controls.Add(Me.Btn_Yes)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CO_ID)
        Me.Controls.Add(Me.Line_ID)
        Me.Controls.Add(Me.Power_ID)
        Me.Controls.Add(Me.Car_Engine)
        Me.Controls.Add(Me.Fuel_Kind)
        Me.Controls.Add(Me.Station_ID)
        Me.Controls.Add(Me.Car_Examine)
        Me.Controls.Add(Me.Car_ID)
        Me.Controls.Add(Me.Speed_Limit)
        Me.Controls.Add(Me.Manager)
        Me.Controls.Add(Me.Car_Made_Date)
        Me.Controls.Add(Me.RPM_Limit)
        Me.Controls.Add(Me.Fuel_Cost)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(440, 470)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(440, 470)
        Me.Name = "Modify_Car"
        Me.Text = "Modify_Car"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CO_ID As System.Windows.Forms.ComboBox
    Friend WithEvents Line_ID As System.Windows.Forms.ComboBox
    Friend WithEvents Power_ID As System.Windows.Forms.ComboBox
    Friend WithEvents Car_Engine As System.Windows.Forms.TextBox
    Friend WithEvents Fuel_Kind As System.Windows.Forms.ComboBox
    Friend WithEvents Station_ID As System.Windows.Forms.ComboBox
    Friend WithEvents Car_Examine As System.Windows.Forms.DateTimePicker
    Friend WithEvents Car_ID As System.Windows.Forms.TextBox
    Friend WithEvents Speed_Limit As System.Windows.Forms.TextBox
    Friend WithEvents Manager As System.Windows.Forms.ComboBox
    Friend WithEvents Car_Made_Date As System.Windows.Forms.DateTimePicker
    Friend WithEvents RPM_Limit As System.Windows.Forms.TextBox
    Friend WithEvents Fuel_Cost As System.Windows.Forms.TextBox
    Friend WithEvents Btn_No As System.Windows.Forms.Button
    Friend WithEvents Btn_Yes As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
End Class
