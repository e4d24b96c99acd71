Partial Class TableIndicator
    Inherits System.Windows.Forms.Form

    '　フロア（DISPLAY_MODE 0）とレイアウト編集（DISPLAY_MODE 1）の画面部品
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.PanelIndicator = New Insiders.Windows.Forms.Panel()
        Me.PanelTable = New Insiders.Windows.Forms.Panel()
        Me.PanelMente = New Insiders.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.ComboBox0 = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Button12 = New Insiders.Windows.Forms.Button()
        Me.Button15 = New Insiders.Windows.Forms.Button()
        Me.NoneButton1 = New Insiders.Windows.Forms.Button()
        Me.Button20 = New Insiders.Windows.Forms.Button()
        Me.Button14 = New Insiders.Windows.Forms.Button()
        Me.NoneButton2 = New Insiders.Windows.Forms.Button()
        Me.Button17 = New Insiders.Windows.Forms.Button()
        Me.Button16 = New Insiders.Windows.Forms.Button()
        Me.Button13 = New Insiders.Windows.Forms.Button()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Button6 = New Insiders.Windows.Forms.Button()
        Me.Button11 = New Insiders.Windows.Forms.Button()
        Me.Button4 = New Insiders.Windows.Forms.Button()
        Me.Button3 = New Insiders.Windows.Forms.Button()
        Me.Button2 = New Insiders.Windows.Forms.Button()
        Me.Button5 = New Insiders.Windows.Forms.Button()
        Me.Button1 = New Insiders.Windows.Forms.Button()
        Me.Button8 = New Insiders.Windows.Forms.Button()
        Me.Button9 = New Insiders.Windows.Forms.Button()
        Me.Button7 = New Insiders.Windows.Forms.Button()
        Me.Button10 = New Insiders.Windows.Forms.Button()
        Me.TextBoxRun = New System.Windows.Forms.TextBox()
        Me.TimerInfoInternal = New System.Windows.Forms.Timer(Me.components)
        Me.PanelTable.SuspendLayout()
        Me.PanelMente.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelIndicator
        '
        Me.PanelIndicator.Angle = 0
        Me.PanelIndicator.BackColor = System.Drawing.Color.Gainsboro
        Me.PanelIndicator.Location = New System.Drawing.Point(12, 12)
        Me.PanelIndicator.Name = "PanelIndicator"
        Me.PanelIndicator.Size = New System.Drawing.Size(1110, 792)
        Me.PanelIndicator.TabIndex = 0
        '
        'PanelTable
        '
        Me.PanelTable.Angle = 10
        Me.PanelTable.Controls.Add(Me.Button13)
        Me.PanelTable.Controls.Add(Me.Button16)
        Me.PanelTable.Controls.Add(Me.Button17)
        Me.PanelTable.Controls.Add(Me.NoneButton2)
        Me.PanelTable.Controls.Add(Me.Button14)
        Me.PanelTable.Controls.Add(Me.Button20)
        Me.PanelTable.Controls.Add(Me.NoneButton1)
        Me.PanelTable.Controls.Add(Me.Button15)
        Me.PanelTable.Controls.Add(Me.Button12)
        Me.PanelTable.Controls.Add(Me.Label25)
        Me.PanelTable.Controls.Add(Me.Label26)
        Me.PanelTable.Controls.Add(Me.Label23)
        Me.PanelTable.Controls.Add(Me.Label24)
        Me.PanelTable.Controls.Add(Me.Label21)
        Me.PanelTable.Controls.Add(Me.Label35)
        Me.PanelTable.Controls.Add(Me.Label36)
        Me.PanelTable.Controls.Add(Me.Label9)
        Me.PanelTable.Controls.Add(Me.Label10)
        Me.PanelTable.Controls.Add(Me.Label20)
        Me.PanelTable.Controls.Add(Me.Label34)
        Me.PanelTable.Controls.Add(Me.Label13)
        Me.PanelTable.Controls.Add(Me.Label14)
        Me.PanelTable.Controls.Add(Me.Label11)
        Me.PanelTable.Controls.Add(Me.Label12)
        Me.PanelTable.Controls.Add(Me.Label33)
        Me.PanelTable.Controls.Add(Me.Label17)
        Me.PanelTable.Controls.Add(Me.Label18)
        Me.PanelTable.Controls.Add(Me.Label15)
        Me.PanelTable.Controls.Add(Me.Label16)
        Me.PanelTable.Controls.Add(Me.Label32)
        Me.PanelTable.Controls.Add(Me.Label7)
        Me.PanelTable.Controls.Add(Me.Label8)
        Me.PanelTable.Controls.Add(Me.Label31)
        Me.PanelTable.Controls.Add(Me.Label5)
        Me.PanelTable.Controls.Add(Me.Label6)
        Me.PanelTable.Controls.Add(Me.Label19)
        Me.PanelTable.Controls.Add(Me.ComboBox0)
        Me.PanelTable.Controls.Add(Me.Label22)
        Me.PanelTable.Controls.Add(Me.Label4)
        Me.PanelTable.Controls.Add(Me.Label3)
        Me.PanelTable.Controls.Add(Me.Label2)
        Me.PanelTable.Controls.Add(Me.Label1)
        Me.PanelTable.Location = New System.Drawing.Point(1130, 12)
        Me.PanelTable.Name = "PanelTable"
        Me.PanelTable.Size = New System.Drawing.Size(368, 792)
        Me.PanelTable.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(80, 35)
        Me.Label1.Text = "営業日"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label1.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(96, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(90, 35)
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label2.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(196, 12)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 35)
        Me.Label3.Text = "時刻"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label3.TabIndex = 3
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(270, 12)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(86, 35)
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label4.TabIndex = 4
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label22.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label22.Location = New System.Drawing.Point(12, 56)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(150, 35)
        Me.Label22.Text = "フロア"
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label22.TabIndex = 5
        '
        'ComboBox0
        '
        Me.ComboBox0.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox0.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ComboBox0.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboBox0.FormattingEnabled = True
        Me.ComboBox0.Location = New System.Drawing.Point(166, 58)
        Me.ComboBox0.Name = "ComboBox0"
        Me.ComboBox0.Size = New System.Drawing.Size(150, 32)
        Me.ComboBox0.TabStop = False
        Me.ComboBox0.TabIndex = 6
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Orange
        Me.Label19.Location = New System.Drawing.Point(12, 100)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(344, 30)
        Me.Label19.Text = "売上"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label19.TabIndex = 7
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label6.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(12, 134)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(150, 35)
        Me.Label6.Text = "予算"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label6.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(166, 134)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(150, 35)
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label5.TabIndex = 9
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label31.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label31.Location = New System.Drawing.Point(320, 134)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(36, 35)
        Me.Label31.Text = "円"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label31.TabIndex = 10
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label8.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(12, 174)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(150, 35)
        Me.Label8.Text = "売上実績"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label8.TabIndex = 11
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(166, 174)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(150, 35)
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label7.TabIndex = 12
        '
        'Label32
        '
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        Me.Label32.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label32.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label32.Location = New System.Drawing.Point(320, 174)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(36, 35)
        Me.Label32.Text = "円"
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label32.TabIndex = 13
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label16.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label16.Location = New System.Drawing.Point(12, 214)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(150, 35)
        Me.Label16.Text = "伝票数"
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label16.TabIndex = 14
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label15.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label15.Location = New System.Drawing.Point(166, 214)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(150, 35)
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label15.TabIndex = 15
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label18.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label18.Location = New System.Drawing.Point(12, 254)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(150, 35)
        Me.Label18.Text = "客単価"
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label18.TabIndex = 16
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label17.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label17.Location = New System.Drawing.Point(166, 254)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(150, 35)
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label17.TabIndex = 17
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        Me.Label33.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label33.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label33.Location = New System.Drawing.Point(320, 254)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(36, 35)
        Me.Label33.Text = "円"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label33.TabIndex = 18
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label12.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.Location = New System.Drawing.Point(12, 294)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(150, 35)
        Me.Label12.Text = "客数"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label12.TabIndex = 19
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label11.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.Location = New System.Drawing.Point(166, 294)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(150, 35)
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label11.TabIndex = 20
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label14.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.Location = New System.Drawing.Point(12, 334)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(150, 35)
        Me.Label14.Text = "平均予算"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label14.TabIndex = 21
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label13.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.Location = New System.Drawing.Point(166, 334)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(150, 35)
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label13.TabIndex = 22
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        Me.Label34.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label34.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label34.Location = New System.Drawing.Point(320, 334)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(36, 35)
        Me.Label34.Text = "円"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label34.TabIndex = 23
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.Orange
        Me.Label20.Location = New System.Drawing.Point(12, 374)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(344, 30)
        Me.Label20.Text = "出勤"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label20.TabIndex = 24
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label10.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.Location = New System.Drawing.Point(12, 408)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(150, 35)
        Me.Label10.Text = "出勤予定"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label10.TabIndex = 25
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label9.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(166, 408)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(150, 35)
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label9.TabIndex = 26
        '
        'Label36
        '
        Me.Label36.BackColor = System.Drawing.Color.Transparent
        Me.Label36.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label36.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label36.Location = New System.Drawing.Point(12, 448)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(150, 35)
        Me.Label36.Text = "出勤中"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label36.TabIndex = 27
        '
        'Label35
        '
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        Me.Label35.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label35.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label35.Location = New System.Drawing.Point(166, 448)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(150, 35)
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label35.TabIndex = 28
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Orange
        Me.Label21.Location = New System.Drawing.Point(12, 488)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(344, 30)
        Me.Label21.Text = "店内"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.Label21.TabIndex = 29
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label24.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label24.Location = New System.Drawing.Point(12, 522)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(150, 35)
        Me.Label24.Text = "利用組数"
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label24.TabIndex = 30
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label23.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label23.Location = New System.Drawing.Point(166, 522)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(150, 35)
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label23.TabIndex = 31
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label26.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label26.Location = New System.Drawing.Point(12, 562)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(150, 35)
        Me.Label26.Text = "人数計"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label26.TabIndex = 32
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label25.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label25.Location = New System.Drawing.Point(166, 562)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(150, 35)
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label25.TabIndex = 33
        '
        'Button12
        '
        Me.Button12.Angle = 20
        Me.Button12.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button12.Location = New System.Drawing.Point(12, 628)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(110, 46)
        Me.Button12.Text = "シフト入力"
        Me.Button12.TabIndex = 34
        '
        'Button15
        '
        Me.Button15.Angle = 20
        Me.Button15.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button15.Location = New System.Drawing.Point(129, 628)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(110, 46)
        Me.Button15.Text = "速報"
        Me.Button15.TabIndex = 35
        '
        'NoneButton1
        '
        Me.NoneButton1.Angle = 20
        Me.NoneButton1.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NoneButton1.Location = New System.Drawing.Point(246, 628)
        Me.NoneButton1.Name = "NoneButton1"
        Me.NoneButton1.Size = New System.Drawing.Size(110, 46)
        Me.NoneButton1.Text = "顧客履歴"
        Me.NoneButton1.TabIndex = 36
        '
        'Button20
        '
        Me.Button20.Angle = 20
        Me.Button20.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button20.Location = New System.Drawing.Point(12, 682)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(110, 46)
        Me.Button20.Text = "付箋追加"
        Me.Button20.TabIndex = 37
        '
        'Button14
        '
        Me.Button14.Angle = 20
        Me.Button14.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button14.Location = New System.Drawing.Point(129, 682)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(110, 46)
        Me.Button14.Text = "付箋削除"
        Me.Button14.TabIndex = 38
        '
        'NoneButton2
        '
        Me.NoneButton2.Angle = 20
        Me.NoneButton2.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.NoneButton2.Location = New System.Drawing.Point(246, 682)
        Me.NoneButton2.Name = "NoneButton2"
        Me.NoneButton2.Size = New System.Drawing.Size(110, 46)
        Me.NoneButton2.Text = "顧客ボトル"
        Me.NoneButton2.TabIndex = 39
        '
        'Button17
        '
        Me.Button17.Angle = 20
        Me.Button17.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button17.Location = New System.Drawing.Point(12, 736)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(168, 46)
        Me.Button17.Text = "レイアウト編集"
        Me.Button17.TabIndex = 40
        '
        'Button16
        '
        Me.Button16.Angle = 20
        Me.Button16.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button16.Location = New System.Drawing.Point(129, 736)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(110, 46)
        Me.Button16.Text = ""
        Me.Button16.Visible = False
        Me.Button16.TabIndex = 41
        '
        'Button13
        '
        Me.Button13.Angle = 20
        Me.Button13.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button13.Location = New System.Drawing.Point(188, 736)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(168, 46)
        Me.Button13.Text = "戻る"
        Me.Button13.TabIndex = 42
        '
        'PanelMente
        '
        Me.PanelMente.Angle = 10
        Me.PanelMente.Controls.Add(Me.Button10)
        Me.PanelMente.Controls.Add(Me.Button7)
        Me.PanelMente.Controls.Add(Me.Button9)
        Me.PanelMente.Controls.Add(Me.Button8)
        Me.PanelMente.Controls.Add(Me.Button1)
        Me.PanelMente.Controls.Add(Me.Button5)
        Me.PanelMente.Controls.Add(Me.Button2)
        Me.PanelMente.Controls.Add(Me.Button3)
        Me.PanelMente.Controls.Add(Me.Button4)
        Me.PanelMente.Controls.Add(Me.Button11)
        Me.PanelMente.Controls.Add(Me.Button6)
        Me.PanelMente.Controls.Add(Me.ComboBox1)
        Me.PanelMente.Location = New System.Drawing.Point(1130, 12)
        Me.PanelMente.Name = "PanelMente"
        Me.PanelMente.Size = New System.Drawing.Size(368, 792)
        Me.PanelMente.TabIndex = 2
        Me.PanelMente.Visible = False
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ComboBox1.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(12, 16)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(344, 32)
        Me.ComboBox1.TabStop = False
        Me.ComboBox1.TabIndex = 1
        '
        'Button6
        '
        Me.Button6.Angle = 20
        Me.Button6.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button6.Location = New System.Drawing.Point(12, 70)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(168, 50)
        Me.Button6.Text = "テーブル追加"
        Me.Button6.TabIndex = 2
        '
        'Button11
        '
        Me.Button11.Angle = 20
        Me.Button11.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button11.Location = New System.Drawing.Point(188, 70)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(168, 50)
        Me.Button11.Text = "テーブル削除"
        Me.Button11.TabIndex = 3
        '
        'Button4
        '
        Me.Button4.Angle = 20
        Me.Button4.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button4.Location = New System.Drawing.Point(12, 130)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(168, 50)
        Me.Button4.Text = "正方形"
        Me.Button4.TabIndex = 4
        '
        'Button3
        '
        Me.Button3.Angle = 20
        Me.Button3.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button3.Location = New System.Drawing.Point(188, 130)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(168, 50)
        Me.Button3.Text = "長方形"
        Me.Button3.TabIndex = 5
        '
        'Button2
        '
        Me.Button2.Angle = 20
        Me.Button2.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button2.Location = New System.Drawing.Point(12, 190)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(168, 50)
        Me.Button2.Text = "丸"
        Me.Button2.TabIndex = 6
        '
        'Button5
        '
        Me.Button5.Angle = 20
        Me.Button5.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button5.Location = New System.Drawing.Point(188, 190)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(168, 50)
        Me.Button5.Text = "楕円"
        Me.Button5.TabIndex = 7
        '
        'Button1
        '
        Me.Button1.Angle = 20
        Me.Button1.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button1.Location = New System.Drawing.Point(12, 250)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(168, 50)
        Me.Button1.Text = "菱形"
        Me.Button1.TabIndex = 8
        '
        'Button8
        '
        Me.Button8.Angle = 20
        Me.Button8.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button8.Location = New System.Drawing.Point(12, 310)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(168, 50)
        Me.Button8.Text = "拡大"
        Me.Button8.TabIndex = 9
        '
        'Button9
        '
        Me.Button9.Angle = 20
        Me.Button9.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button9.Location = New System.Drawing.Point(188, 310)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(168, 50)
        Me.Button9.Text = "縮小"
        Me.Button9.TabIndex = 10
        '
        'Button7
        '
        Me.Button7.Angle = 20
        Me.Button7.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button7.Location = New System.Drawing.Point(12, 730)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(168, 50)
        Me.Button7.Text = "保存"
        Me.Button7.TabIndex = 11
        '
        'Button10
        '
        Me.Button10.Angle = 20
        Me.Button10.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button10.Location = New System.Drawing.Point(188, 730)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(168, 50)
        Me.Button10.Text = "戻る"
        Me.Button10.TabIndex = 12
        '
        'TextBoxRun
        '
        Me.TextBoxRun.BackColor = System.Drawing.Color.Blue
        Me.TextBoxRun.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxRun.Font = New System.Drawing.Font("Meiryo UI", 72.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBoxRun.ForeColor = System.Drawing.Color.White
        Me.TextBoxRun.Location = New System.Drawing.Point(317, 356)
        Me.TextBoxRun.Multiline = True
        Me.TextBoxRun.Name = "TextBoxRun"
        Me.TextBoxRun.ReadOnly = True
        Me.TextBoxRun.Size = New System.Drawing.Size(500, 80)
        Me.TextBoxRun.TabIndex = 3
        Me.TextBoxRun.TabStop = False
        Me.TextBoxRun.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TextBoxRun.Visible = False
        Me.TextBoxRun.WordWrap = False
        '
        'TimerInfoInternal
        '
        Me.TimerInfoInternal.Interval = 20000
        '
        'TableIndicator
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(1510, 816)
        Me.Controls.Add(Me.TextBoxRun)
        Me.Controls.Add(Me.PanelMente)
        Me.Controls.Add(Me.PanelTable)
        Me.Controls.Add(Me.PanelIndicator)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "TableIndicator"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "　フロア"
        Me.PanelTable.ResumeLayout(False)
        Me.PanelMente.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents TimerInfoInternal As System.Windows.Forms.Timer
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ComboBox0 As System.Windows.Forms.ComboBox
    Friend WithEvents Button1 As Insiders.Windows.Forms.Button
    Friend WithEvents Button2 As Insiders.Windows.Forms.Button
    Friend WithEvents Button3 As Insiders.Windows.Forms.Button
    Friend WithEvents Button5 As Insiders.Windows.Forms.Button
    Friend WithEvents Button4 As Insiders.Windows.Forms.Button
    Friend WithEvents Button6 As Insiders.Windows.Forms.Button
    Friend WithEvents Button7 As Insiders.Windows.Forms.Button
    Friend WithEvents Button9 As Insiders.Windows.Forms.Button
    Friend WithEvents Button8 As Insiders.Windows.Forms.Button
    Friend WithEvents Button10 As Insiders.Windows.Forms.Button
    Friend WithEvents Button11 As Insiders.Windows.Forms.Button
    Friend WithEvents Button13 As Insiders.Windows.Forms.Button
    Friend WithEvents Button14 As Insiders.Windows.Forms.Button
    Friend WithEvents Button20 As Insiders.Windows.Forms.Button
    Friend WithEvents Button12 As Insiders.Windows.Forms.Button
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Button15 As Insiders.Windows.Forms.Button
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Button17 As Insiders.Windows.Forms.Button
    Friend WithEvents Button16 As Insiders.Windows.Forms.Button
    Friend WithEvents TextBoxRun As System.Windows.Forms.TextBox
    Friend WithEvents NoneButton1 As Insiders.Windows.Forms.Button
    Friend WithEvents NoneButton2 As Insiders.Windows.Forms.Button
    Friend WithEvents PanelMente As Insiders.Windows.Forms.Panel
    Friend WithEvents PanelTable As Insiders.Windows.Forms.Panel
End Class
