<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Analysis_Line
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
        Me.DataGridView1 = New System.Windows.Forms.DataGridView
        Me.ID = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Distance = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Start_Time = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.End_Time = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.Line_ID = New System.Windows.Forms.DataGridViewComboBoxColumn
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.CheckBox1 = New System.Windows.Forms.CheckBox
        Me.Btn_Yes = New System.Windows.Forms.Button
        Me.Btn_No = New System.Windows.Forms.Button
        Me.Label2 = New System.Windows.Forms.Label
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ID, Me.Distance, Me.Start_Time, Me.End_Time, Me.Line_ID})
        Me.DataGridView1.Location = New System.Drawing.Point(3, 7)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowTemplate.Height = 24
        Me.DataGridView1.Size = New System.Drawing.Size(587, 201)
        Me.DataGridView1.TabIndex = 10
        '
        'ID
        '
        Me.ID.HeaderText = "項次"
        Me.ID.Name = "ID"
        '
        'Distance
        '
        Me.Distance.HeaderText = "趟次里程"
        Me.Distance.Name = "Distance"
        '
        'Start_Time
        '
        Me.Start_Time.HeaderText = "開始時間"
        Me.Start_Time.Name = "Start_Time"
        '
        'End_Time
        '
        Me.End_Time.HeaderText = "結束時間"
        Me.End_Time.Name = "End_Time"
        '
        'Line_ID
        '
        Me.Line_ID.HeaderText = "路線"
        Me.Line_ID.Name = "Line_ID"
        '
        'ComboBox1
        '
        Me.ComboBox1.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(86, 248)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(121, 20)
        Me.ComboBox1.TabIndex = 14
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(44, 225)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox1.TabIndex = 13
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Btn_Yes
        '
        Me.Btn_Yes.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Btn_Yes.BackColor = System.Drawing.Color.Transparent
        Me.Btn_Yes.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        ' No DialogResult: under Mono setting it closes the dialog before Btn_Yes_Click has run.
        Me.Btn_Yes.DialogResult = System.Windows.Forms.DialogResult.None
        Me.Btn_Yes.FlatAppearance.BorderSize = 0
        Me.Btn_Yes.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.Btn_Yes.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Btn_Yes.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Btn_Yes.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Btn_Yes.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Btn_Yes.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Btn_Yes.Location = New System.Drawing.Point(252, 222)
        Me.Btn_Yes.Name = "Btn_Yes"
        Me.Btn_Yes.Size = New System.Drawing.Size(150, 39)
        Me.Btn_Yes.TabIndex = 12
        Me.Btn_Yes.Text = "修改"
        Me.Btn_Yes.UseVisualStyleBackColor = False
        '
        'Btn_No
        '
        Me.Btn_No.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Btn_No.BackColor = System.Drawing.Color.Transparent
        Me.Btn_No.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Center
        Me.Btn_No.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Btn_No.FlatAppearance.BorderSize = 0
        Me.Btn_No.FlatAppearance.CheckedBackColor = System.Drawing.Color.Transparent
        Me.Btn_No.FlatAppearance.MouseDownBackColor = System.Drawing.Color.Transparent
        Me.Btn_No.FlatAppearance.MouseOverBackColor = System.Drawing.Color.Transparent
        Me.Btn_No.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.Btn_No.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Btn_No.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Btn_No.Location = New System.Drawing.Point(419, 222)
        Me.Btn_No.Name = "Btn_No"
        Me.Btn_No.Size = New System.Drawing.Size(150, 39)
        Me.Btn_No.TabIndex = 11
        Me.Btn_No.Text = "關閉"
        Me.Btn_No.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("微軟正黑體", 10.0!)
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlLightLight
        Me.Label2.Location = New System.Drawing.Point(65, 222)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(142, 23)
        Me.Label2.TabIndex = 68
        Me.Label2.Text = "統一路線設定"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Analysis_Line
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.ButtonShadow
        Me.ClientSize = New System.Drawing.Size(594, 278)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.ComboBox1)
        Me.Controls.Add(Me.CheckBox1)
        Me.Controls.Add(Me.Btn_Yes)
        Me.Controls.Add(Me.Btn_No)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(600, 300)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(600, 300)
        Me.Name = "Analysis_Line"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents ID As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Distance As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Start_Time As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents End_Time As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Line_ID As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents Btn_Yes As System.Windows.Forms.Button
    Friend WithEvents Btn_No As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
