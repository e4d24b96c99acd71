Partial Class AttendanceEntry
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Panel1 = New Insiders.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ButtonPeriod0 = New Insiders.Windows.Forms.Button()
        Me.ButtonPeriod1 = New Insiders.Windows.Forms.Button()
        Me.ButtonPeriod3 = New Insiders.Windows.Forms.Button()
        Me.ButtonPeriod2 = New Insiders.Windows.Forms.Button()
        Me.ButtonTo = New Insiders.Windows.Forms.Button()
        Me.ButtonFrom = New Insiders.Windows.Forms.Button()
        Me.DataGridViewAttendance = New System.Windows.Forms.DataGridView()
        Me.Panel2 = New Insiders.Windows.Forms.Panel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ComboBox01 = New System.Windows.Forms.ComboBox()
        Me.Button8 = New Insiders.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Button6 = New Insiders.Windows.Forms.Button()
        Me.Button7 = New Insiders.Windows.Forms.Button()
        Me.Button5 = New Insiders.Windows.Forms.Button()
        Me.LabelPay = New System.Windows.Forms.Label()
        Me.Button4 = New Insiders.Windows.Forms.Button()
        Me.Panel3 = New Insiders.Windows.Forms.Panel()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Button12 = New Insiders.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Button9 = New Insiders.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Button10 = New Insiders.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Button3 = New Insiders.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Button2 = New Insiders.Windows.Forms.Button()
        Me.Panel4 = New Insiders.Windows.Forms.Panel()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Button20 = New Insiders.Windows.Forms.Button()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Button21 = New Insiders.Windows.Forms.Button()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Button22 = New Insiders.Windows.Forms.Button()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Button23 = New Insiders.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Button1 = New Insiders.Windows.Forms.Button()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Button17 = New Insiders.Windows.Forms.Button()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Button18 = New Insiders.Windows.Forms.Button()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Button19 = New Insiders.Windows.Forms.Button()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Button11 = New Insiders.Windows.Forms.Button()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Button14 = New Insiders.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Button15 = New Insiders.Windows.Forms.Button()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Button16 = New Insiders.Windows.Forms.Button()
        Me.Panel5 = New Insiders.Windows.Forms.Panel()
        Me.Button202 = New Insiders.Windows.Forms.Button()
        Me.Button204 = New Insiders.Windows.Forms.Button()
        Me.Button201 = New Insiders.Windows.Forms.Button()
        Me.Panel6 = New Insiders.Windows.Forms.Panel()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Button27 = New Insiders.Windows.Forms.Button()
        Me.Button29 = New Insiders.Windows.Forms.Button()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.TextBoxRun = New System.Windows.Forms.TextBox()
        Me.TextBoxRun2 = New System.Windows.Forms.TextBox()
        Me.Panel1.SuspendLayout()
        CType(Me.DataGridViewAttendance, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Angle = 10
        Me.Panel1.Controls.Add(Me.Label8)
        Me.Panel1.Controls.Add(Me.ButtonPeriod0)
        Me.Panel1.Controls.Add(Me.ButtonPeriod1)
        Me.Panel1.Controls.Add(Me.ButtonPeriod3)
        Me.Panel1.Controls.Add(Me.ButtonPeriod2)
        Me.Panel1.Controls.Add(Me.ButtonTo)
        Me.Panel1.Controls.Add(Me.ButtonFrom)
        Me.Panel1.Location = New System.Drawing.Point(12, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(449, 134)
        Me.Panel1.TabIndex = 20
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(203, 18)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(30, 40)
        Me.Label8.TabIndex = 64
        Me.Label8.Text = "―"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonPeriod0
        '
        Me.ButtonPeriod0.Angle = 20
        Me.ButtonPeriod0.Location = New System.Drawing.Point(328, 74)
        Me.ButtonPeriod0.Name = "ButtonPeriod0"
        Me.ButtonPeriod0.Size = New System.Drawing.Size(100, 40)
        Me.ButtonPeriod0.TabIndex = 9
        Me.ButtonPeriod0.Text = "今日"
        '
        'ButtonPeriod1
        '
        Me.ButtonPeriod1.Angle = 20
        Me.ButtonPeriod1.Location = New System.Drawing.Point(222, 74)
        Me.ButtonPeriod1.Name = "ButtonPeriod1"
        Me.ButtonPeriod1.Size = New System.Drawing.Size(100, 40)
        Me.ButtonPeriod1.TabIndex = 8
        Me.ButtonPeriod1.Text = "全期"
        '
        'ButtonPeriod3
        '
        Me.ButtonPeriod3.Angle = 20
        Me.ButtonPeriod3.Location = New System.Drawing.Point(116, 74)
        Me.ButtonPeriod3.Name = "ButtonPeriod3"
        Me.ButtonPeriod3.Size = New System.Drawing.Size(100, 40)
        Me.ButtonPeriod3.TabIndex = 3
        Me.ButtonPeriod3.Text = "後期"
        '
        'ButtonPeriod2
        '
        Me.ButtonPeriod2.Angle = 20
        Me.ButtonPeriod2.Location = New System.Drawing.Point(10, 74)
        Me.ButtonPeriod2.Name = "ButtonPeriod2"
        Me.ButtonPeriod2.Size = New System.Drawing.Size(100, 40)
        Me.ButtonPeriod2.TabIndex = 2
        Me.ButtonPeriod2.Text = "前期"
        '
        'ButtonTo
        '
        Me.ButtonTo.Angle = 20
        Me.ButtonTo.Location = New System.Drawing.Point(239, 18)
        Me.ButtonTo.Name = "ButtonTo"
        Me.ButtonTo.Size = New System.Drawing.Size(110, 40)
        Me.ButtonTo.TabIndex = 1
        Me.ButtonTo.Text = "3333/33/33"
        '
        'ButtonFrom
        '
        Me.ButtonFrom.Angle = 20
        Me.ButtonFrom.Location = New System.Drawing.Point(87, 18)
        Me.ButtonFrom.Name = "ButtonFrom"
        Me.ButtonFrom.Size = New System.Drawing.Size(110, 40)
        Me.ButtonFrom.TabIndex = 0
        Me.ButtonFrom.Text = "2222/22/22"
        '
        'DataGridViewAttendance
        '
        Me.DataGridViewAttendance.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridViewAttendance.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewAttendance.Location = New System.Drawing.Point(12, 152)
        Me.DataGridViewAttendance.Name = "DataGridViewAttendance"
        Me.DataGridViewAttendance.RowTemplate.Height = 21
        Me.DataGridViewAttendance.Size = New System.Drawing.Size(922, 652)
        Me.DataGridViewAttendance.TabIndex = 49
        Me.DataGridViewAttendance.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.Angle = 10
        Me.Panel2.Controls.Add(Me.Label9)
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.ComboBox01)
        Me.Panel2.Controls.Add(Me.Button8)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.Button6)
        Me.Panel2.Controls.Add(Me.Button7)
        Me.Panel2.Controls.Add(Me.Button5)
        Me.Panel2.Controls.Add(Me.LabelPay)
        Me.Panel2.Controls.Add(Me.Button4)
        Me.Panel2.Location = New System.Drawing.Point(940, 51)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(552, 187)
        Me.Panel2.TabIndex = 50
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label9.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(393, 139)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(140, 30)
        Me.Label9.TabIndex = 189
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(393, 103)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(140, 30)
        Me.Label7.TabIndex = 188
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label6.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(393, 67)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(140, 30)
        Me.Label6.TabIndex = 187
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(122, 103)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(140, 30)
        Me.Label4.TabIndex = 186
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(122, 67)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(140, 30)
        Me.Label3.TabIndex = 185
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(16, 16)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 30)
        Me.Label2.TabIndex = 184
        Me.Label2.Text = "勤務状況"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ComboBox01
        '
        Me.ComboBox01.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox01.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ComboBox01.Font = New System.Drawing.Font("Meiryo UI", 14.25!)
        Me.ComboBox01.FormattingEnabled = True
        Me.ComboBox01.Location = New System.Drawing.Point(122, 14)
        Me.ComboBox01.Name = "ComboBox01"
        Me.ComboBox01.Size = New System.Drawing.Size(140, 32)
        Me.ComboBox01.TabIndex = 183
        Me.ComboBox01.TabStop = False
        '
        'Button8
        '
        Me.Button8.Angle = 20
        Me.Button8.Location = New System.Drawing.Point(287, 139)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(100, 30)
        Me.Button8.TabIndex = 92
        Me.Button8.Text = "休憩(分)"
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(122, 139)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(140, 30)
        Me.Label1.TabIndex = 91
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button6
        '
        Me.Button6.Angle = 20
        Me.Button6.Location = New System.Drawing.Point(287, 103)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(100, 30)
        Me.Button6.TabIndex = 89
        Me.Button6.Text = "退勤実績"
        '
        'Button7
        '
        Me.Button7.Angle = 20
        Me.Button7.Location = New System.Drawing.Point(287, 67)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(100, 30)
        Me.Button7.TabIndex = 87
        Me.Button7.Text = "退勤予定"
        '
        'Button5
        '
        Me.Button5.Angle = 20
        Me.Button5.Location = New System.Drawing.Point(16, 103)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(100, 30)
        Me.Button5.TabIndex = 85
        Me.Button5.Text = "出勤実績"
        '
        'LabelPay
        '
        Me.LabelPay.BackColor = System.Drawing.Color.Transparent
        Me.LabelPay.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelPay.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelPay.Location = New System.Drawing.Point(16, 139)
        Me.LabelPay.Name = "LabelPay"
        Me.LabelPay.Size = New System.Drawing.Size(100, 30)
        Me.LabelPay.TabIndex = 83
        Me.LabelPay.Text = "勤務時間"
        Me.LabelPay.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button4
        '
        Me.Button4.Angle = 20
        Me.Button4.Location = New System.Drawing.Point(16, 67)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(100, 30)
        Me.Button4.TabIndex = 2
        Me.Button4.Text = "出勤予定"
        '
        'Panel3
        '
        Me.Panel3.Angle = 10
        Me.Panel3.Controls.Add(Me.Label13)
        Me.Panel3.Controls.Add(Me.TextBox2)
        Me.Panel3.Controls.Add(Me.Label14)
        Me.Panel3.Controls.Add(Me.Button12)
        Me.Panel3.Controls.Add(Me.Label11)
        Me.Panel3.Controls.Add(Me.Button9)
        Me.Panel3.Controls.Add(Me.Label12)
        Me.Panel3.Controls.Add(Me.Button10)
        Me.Panel3.Controls.Add(Me.Label10)
        Me.Panel3.Controls.Add(Me.Button3)
        Me.Panel3.Controls.Add(Me.Label5)
        Me.Panel3.Controls.Add(Me.Button2)
        Me.Panel3.Location = New System.Drawing.Point(940, 244)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(552, 197)
        Me.Panel3.TabIndex = 51
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label13.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.Location = New System.Drawing.Point(16, 124)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(100, 30)
        Me.Label13.TabIndex = 198
        Me.Label13.Text = "備考"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TextBox2
        '
        Me.TextBox2.AcceptsReturn = True
        Me.TextBox2.Font = New System.Drawing.Font("Meiryo UI", 14.25!)
        Me.TextBox2.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TextBox2.Location = New System.Drawing.Point(122, 124)
        Me.TextBox2.MaxLength = 0
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox2.Size = New System.Drawing.Size(411, 60)
        Me.TextBox2.TabIndex = 197
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label14.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.Location = New System.Drawing.Point(122, 88)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(140, 30)
        Me.Label14.TabIndex = 195
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button12
        '
        Me.Button12.Angle = 20
        Me.Button12.Location = New System.Drawing.Point(16, 88)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(100, 30)
        Me.Button12.TabIndex = 194
        Me.Button12.Text = "手当"
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label11.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.Location = New System.Drawing.Point(393, 52)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(140, 30)
        Me.Label11.TabIndex = 193
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button9
        '
        Me.Button9.Angle = 20
        Me.Button9.Location = New System.Drawing.Point(287, 52)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(100, 30)
        Me.Button9.TabIndex = 192
        Me.Button9.Text = "罰金"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label12.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.Location = New System.Drawing.Point(122, 52)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(140, 30)
        Me.Label12.TabIndex = 191
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button10
        '
        Me.Button10.Angle = 20
        Me.Button10.Location = New System.Drawing.Point(16, 52)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(100, 30)
        Me.Button10.TabIndex = 190
        Me.Button10.Text = "店舗使用料"
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label10.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.Location = New System.Drawing.Point(393, 16)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(140, 30)
        Me.Label10.TabIndex = 189
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button3
        '
        Me.Button3.Angle = 20
        Me.Button3.Location = New System.Drawing.Point(287, 16)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(100, 30)
        Me.Button3.TabIndex = 188
        Me.Button3.Text = "全日払"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(122, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(140, 30)
        Me.Label5.TabIndex = 187
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button2
        '
        Me.Button2.Angle = 20
        Me.Button2.Location = New System.Drawing.Point(16, 16)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(100, 30)
        Me.Button2.TabIndex = 186
        Me.Button2.Text = "日払"
        '
        'Panel4
        '
        Me.Panel4.Angle = 10
        Me.Panel4.Controls.Add(Me.ComboBox1)
        Me.Panel4.Controls.Add(Me.Label23)
        Me.Panel4.Controls.Add(Me.Button20)
        Me.Panel4.Controls.Add(Me.Label24)
        Me.Panel4.Controls.Add(Me.Button21)
        Me.Panel4.Controls.Add(Me.Label25)
        Me.Panel4.Controls.Add(Me.Button22)
        Me.Panel4.Controls.Add(Me.Label26)
        Me.Panel4.Controls.Add(Me.Button23)
        Me.Panel4.Controls.Add(Me.Label15)
        Me.Panel4.Controls.Add(Me.Button1)
        Me.Panel4.Controls.Add(Me.Label16)
        Me.Panel4.Controls.Add(Me.Button17)
        Me.Panel4.Controls.Add(Me.Label21)
        Me.Panel4.Controls.Add(Me.Button18)
        Me.Panel4.Controls.Add(Me.Label22)
        Me.Panel4.Controls.Add(Me.Button19)
        Me.Panel4.Controls.Add(Me.Label17)
        Me.Panel4.Controls.Add(Me.Button11)
        Me.Panel4.Controls.Add(Me.Label18)
        Me.Panel4.Controls.Add(Me.Button14)
        Me.Panel4.Controls.Add(Me.Label19)
        Me.Panel4.Controls.Add(Me.Button15)
        Me.Panel4.Controls.Add(Me.Label20)
        Me.Panel4.Controls.Add(Me.Button16)
        Me.Panel4.Location = New System.Drawing.Point(940, 447)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(552, 291)
        Me.Panel4.TabIndex = 52
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ComboBox1.Font = New System.Drawing.Font("Meiryo UI", 14.25!)
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(16, 13)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(246, 32)
        Me.ComboBox1.TabIndex = 210
        Me.ComboBox1.TabStop = False
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label23.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label23.Location = New System.Drawing.Point(393, 241)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(140, 30)
        Me.Label23.TabIndex = 209
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button20
        '
        Me.Button20.Angle = 20
        Me.Button20.Location = New System.Drawing.Point(287, 241)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(100, 30)
        Me.Button20.TabIndex = 208
        Me.Button20.Text = "ドリンク数"
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label24.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label24.Location = New System.Drawing.Point(122, 241)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(140, 30)
        Me.Label24.TabIndex = 207
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button21
        '
        Me.Button21.Angle = 20
        Me.Button21.Location = New System.Drawing.Point(16, 241)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(100, 30)
        Me.Button21.TabIndex = 206
        Me.Button21.Text = "オーダーバック"
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label25.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label25.Location = New System.Drawing.Point(393, 205)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(140, 30)
        Me.Label25.TabIndex = 205
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button22
        '
        Me.Button22.Angle = 20
        Me.Button22.Location = New System.Drawing.Point(287, 205)
        Me.Button22.Name = "Button22"
        Me.Button22.Size = New System.Drawing.Size(100, 30)
        Me.Button22.TabIndex = 204
        Me.Button22.Text = "ポイント"
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label26.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label26.Location = New System.Drawing.Point(122, 205)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(140, 30)
        Me.Label26.TabIndex = 203
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button23
        '
        Me.Button23.Angle = 20
        Me.Button23.Location = New System.Drawing.Point(16, 205)
        Me.Button23.Name = "Button23"
        Me.Button23.Size = New System.Drawing.Size(100, 30)
        Me.Button23.TabIndex = 202
        Me.Button23.Text = "ボトルバック"
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label15.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label15.Location = New System.Drawing.Point(393, 169)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(140, 30)
        Me.Label15.TabIndex = 201
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button1
        '
        Me.Button1.Angle = 20
        Me.Button1.Location = New System.Drawing.Point(287, 169)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(100, 30)
        Me.Button1.TabIndex = 200
        Me.Button1.Text = "売上高"
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label16.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label16.Location = New System.Drawing.Point(122, 169)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(140, 30)
        Me.Label16.TabIndex = 199
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button17
        '
        Me.Button17.Angle = 20
        Me.Button17.Location = New System.Drawing.Point(16, 169)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(100, 30)
        Me.Button17.TabIndex = 198
        Me.Button17.Text = "ドリンクバック"
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label21.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label21.Location = New System.Drawing.Point(393, 133)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(140, 30)
        Me.Label21.TabIndex = 197
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button18
        '
        Me.Button18.Angle = 20
        Me.Button18.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button18.Location = New System.Drawing.Point(287, 133)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(100, 30)
        Me.Button18.TabIndex = 196
        Me.Button18.Text = "場内指名バック"
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label22.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label22.Location = New System.Drawing.Point(122, 133)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(140, 30)
        Me.Label22.TabIndex = 195
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button19
        '
        Me.Button19.Angle = 20
        Me.Button19.Location = New System.Drawing.Point(16, 133)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(100, 30)
        Me.Button19.TabIndex = 194
        Me.Button19.Text = "場内指名"
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label17.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label17.Location = New System.Drawing.Point(393, 97)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(140, 30)
        Me.Label17.TabIndex = 193
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button11
        '
        Me.Button11.Angle = 20
        Me.Button11.Location = New System.Drawing.Point(287, 97)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(100, 30)
        Me.Button11.TabIndex = 192
        Me.Button11.Text = "本指名バック"
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label18.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label18.Location = New System.Drawing.Point(122, 97)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(140, 30)
        Me.Label18.TabIndex = 191
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button14
        '
        Me.Button14.Angle = 20
        Me.Button14.Location = New System.Drawing.Point(16, 97)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(100, 30)
        Me.Button14.TabIndex = 190
        Me.Button14.Text = "本指名"
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label19.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label19.Location = New System.Drawing.Point(393, 61)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(140, 30)
        Me.Label19.TabIndex = 189
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button15
        '
        Me.Button15.Angle = 20
        Me.Button15.Location = New System.Drawing.Point(287, 61)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(100, 30)
        Me.Button15.TabIndex = 188
        Me.Button15.Text = "同伴バック"
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label20.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label20.Location = New System.Drawing.Point(122, 61)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(140, 30)
        Me.Label20.TabIndex = 187
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button16
        '
        Me.Button16.Angle = 20
        Me.Button16.Location = New System.Drawing.Point(16, 61)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(100, 30)
        Me.Button16.TabIndex = 186
        Me.Button16.Text = "同伴"
        '
        'Panel5
        '
        Me.Panel5.Angle = 10
        Me.Panel5.Controls.Add(Me.Button202)
        Me.Panel5.Controls.Add(Me.Button204)
        Me.Panel5.Controls.Add(Me.Button201)
        Me.Panel5.Location = New System.Drawing.Point(940, 744)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(552, 60)
        Me.Panel5.TabIndex = 53
        '
        'Button202
        '
        Me.Button202.Angle = 20
        Me.Button202.Location = New System.Drawing.Point(141, 10)
        Me.Button202.Name = "Button202"
        Me.Button202.Size = New System.Drawing.Size(125, 40)
        Me.Button202.TabIndex = 9
        Me.Button202.Text = "実績送信"
        '
        'Button204
        '
        Me.Button204.Angle = 20
        Me.Button204.Location = New System.Drawing.Point(409, 10)
        Me.Button204.Name = "Button204"
        Me.Button204.Size = New System.Drawing.Size(125, 40)
        Me.Button204.TabIndex = 8
        Me.Button204.Text = "戻る"
        '
        'Button201
        '
        Me.Button201.Angle = 20
        Me.Button201.Location = New System.Drawing.Point(10, 10)
        Me.Button201.Name = "Button201"
        Me.Button201.Size = New System.Drawing.Size(125, 40)
        Me.Button201.TabIndex = 0
        Me.Button201.Text = "登録"
        '
        'Panel6
        '
        Me.Panel6.Angle = 10
        Me.Panel6.Controls.Add(Me.ComboBox2)
        Me.Panel6.Controls.Add(Me.Button27)
        Me.Panel6.Controls.Add(Me.Button29)
        Me.Panel6.Location = New System.Drawing.Point(485, 12)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(449, 134)
        Me.Panel6.TabIndex = 54
        '
        'ComboBox2
        '
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ComboBox2.Font = New System.Drawing.Font("Meiryo UI", 14.25!)
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(222, 78)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(206, 32)
        Me.ComboBox2.TabIndex = 184
        Me.ComboBox2.TabStop = False
        '
        'Button27
        '
        Me.Button27.Angle = 20
        Me.Button27.Location = New System.Drawing.Point(10, 78)
        Me.Button27.Name = "Button27"
        Me.Button27.Size = New System.Drawing.Size(206, 30)
        Me.Button27.TabIndex = 2
        Me.Button27.Text = "従業員選択解除"
        '
        'Button29
        '
        Me.Button29.Angle = 20
        Me.Button29.Location = New System.Drawing.Point(87, 18)
        Me.Button29.Name = "Button29"
        Me.Button29.Size = New System.Drawing.Size(262, 40)
        Me.Button29.TabIndex = 0
        Me.Button29.Text = "予定作成"
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label27.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label27.Location = New System.Drawing.Point(940, 12)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(552, 30)
        Me.Label27.TabIndex = 188
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TextBoxRun
        '
        Me.TextBoxRun.BackColor = System.Drawing.Color.Blue
        Me.TextBoxRun.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxRun.Font = New System.Drawing.Font("Meiryo UI", 72.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBoxRun.ForeColor = System.Drawing.Color.White
        Me.TextBoxRun.Location = New System.Drawing.Point(500, 340)
        Me.TextBoxRun.Multiline = True
        Me.TextBoxRun.Name = "TextBoxRun"
        Me.TextBoxRun.ReadOnly = True
        Me.TextBoxRun.Size = New System.Drawing.Size(500, 80)
        Me.TextBoxRun.TabIndex = 189
        Me.TextBoxRun.TabStop = False
        Me.TextBoxRun.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TextBoxRun.Visible = False
        Me.TextBoxRun.WordWrap = False
        '
        'TextBoxRun2
        '
        Me.TextBoxRun2.BackColor = System.Drawing.Color.Blue
        Me.TextBoxRun2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxRun2.Font = New System.Drawing.Font("Meiryo UI", 72.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBoxRun2.ForeColor = System.Drawing.Color.White
        Me.TextBoxRun2.Location = New System.Drawing.Point(515, 425)
        Me.TextBoxRun2.Multiline = True
        Me.TextBoxRun2.Name = "TextBoxRun2"
        Me.TextBoxRun2.ReadOnly = True
        Me.TextBoxRun2.Size = New System.Drawing.Size(500, 80)
        Me.TextBoxRun2.TabIndex = 190
        Me.TextBoxRun2.TabStop = False
        Me.TextBoxRun2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TextBoxRun2.Visible = False
        Me.TextBoxRun2.WordWrap = False
        '
        'AttendanceEntry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(1504, 816)
        Me.Controls.Add(Me.TextBoxRun2)
        Me.Controls.Add(Me.TextBoxRun)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.Panel6)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.DataGridViewAttendance)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MinimumSize = New System.Drawing.Size(1344, 756)
        Me.Name = "AttendanceEntry"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "　シフト入力"
        Me.Panel1.ResumeLayout(False)
        CType(Me.DataGridViewAttendance, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
