Partial Class ReservationEntry
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New Insiders.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ButtonPeriod0 = New Insiders.Windows.Forms.Button()
        Me.ButtonPeriod1 = New Insiders.Windows.Forms.Button()
        Me.ButtonPeriod3 = New Insiders.Windows.Forms.Button()
        Me.ButtonPeriod2 = New Insiders.Windows.Forms.Button()
        Me.ButtonTo = New Insiders.Windows.Forms.Button()
        Me.ButtonFrom = New Insiders.Windows.Forms.Button()
        Me.DataGridViewDaily = New System.Windows.Forms.DataGridView()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Panel2 = New Insiders.Windows.Forms.Panel()
        Me.Button1 = New Insiders.Windows.Forms.Button()
        Me.Label12 = New System.windows.forms.Label()
        Me.Label11 = New System.windows.forms.Label()
        Me.Label10 = New System.windows.forms.Label()
        Me.Label9 = New System.windows.forms.Label()
        Me.Label7 = New System.windows.forms.Label()
        Me.Label1 = New System.windows.forms.Label()
        Me.TextBox6 = New System.windows.forms.TextBox()
        Me.TextBox5 = New System.windows.forms.TextBox()
        Me.TextBox4 = New System.windows.forms.TextBox()
        Me.TextBox3 = New System.windows.forms.TextBox()
        Me.TextBox1 = New System.windows.forms.TextBox()
        Me.TextBox2 = New System.windows.forms.TextBox()
        Me.Label2 = New System.windows.forms.Label()
        Me.Button2 = New Insiders.Windows.Forms.Button()
        Me.Label4 = New System.windows.forms.Label()
        Me.Button4 = New Insiders.Windows.Forms.Button()
        Me.Label5 = New System.windows.forms.Label()
        Me.Button5 = New Insiders.Windows.Forms.Button()
        Me.Label6 = New System.windows.forms.Label()
        Me.Button6 = New Insiders.Windows.Forms.Button()
        Me.Label34 = New System.windows.forms.Label()
        Me.Button29 = New Insiders.Windows.Forms.Button()
        Me.Label31 = New System.windows.forms.Label()
        Me.Button27 = New Insiders.Windows.Forms.Button()
        Me.Label30 = New System.windows.forms.Label()
        Me.Button26 = New Insiders.Windows.Forms.Button()
        Me.Label29 = New System.windows.forms.Label()
        Me.Button25 = New Insiders.Windows.Forms.Button()
        Me.Label28 = New System.windows.forms.Label()
        Me.Button24 = New Insiders.Windows.Forms.Button()
        Me.Label27 = New System.windows.forms.Label()
        Me.Panel5 = New Insiders.Windows.Forms.Panel()
        Me.Button206 = New Insiders.Windows.Forms.Button()
        Me.Button205 = New Insiders.Windows.Forms.Button()
        Me.Button203 = New Insiders.Windows.Forms.Button()
        Me.Button202 = New Insiders.Windows.Forms.Button()
        Me.Button204 = New Insiders.Windows.Forms.Button()
        Me.Button201 = New Insiders.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        CType(Me.DataGridViewDaily, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.Panel5.SuspendLayout()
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
        Me.Panel1.Size = New System.Drawing.Size(722, 134)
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
        'DataGridViewDaily
        '
        Me.DataGridViewDaily.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridViewDaily.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewDaily.Location = New System.Drawing.Point(12, 152)
        Me.DataGridViewDaily.Name = "DataGridViewDaily"
        Me.DataGridViewDaily.RowTemplate.Height = 21
        Me.DataGridViewDaily.Size = New System.Drawing.Size(722, 534)
        Me.DataGridViewDaily.TabIndex = 49
        Me.DataGridViewDaily.TabStop = False
        '
        'DataGridView1
        '
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(740, 12)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowTemplate.Height = 21
        Me.DataGridView1.Size = New System.Drawing.Size(432, 674)
        Me.DataGridView1.TabIndex = 54
        Me.DataGridView1.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.Angle = 10
        Me.Panel2.Controls.Add(Me.Button1)
        Me.Panel2.Controls.Add(Me.Label12)
        Me.Panel2.Controls.Add(Me.Label11)
        Me.Panel2.Controls.Add(Me.Label10)
        Me.Panel2.Controls.Add(Me.Label9)
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.TextBox6)
        Me.Panel2.Controls.Add(Me.TextBox5)
        Me.Panel2.Controls.Add(Me.TextBox4)
        Me.Panel2.Controls.Add(Me.TextBox3)
        Me.Panel2.Controls.Add(Me.TextBox1)
        Me.Panel2.Controls.Add(Me.TextBox2)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.Button2)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.Button4)
        Me.Panel2.Controls.Add(Me.Label5)
        Me.Panel2.Controls.Add(Me.Button5)
        Me.Panel2.Controls.Add(Me.Label6)
        Me.Panel2.Controls.Add(Me.Button6)
        Me.Panel2.Controls.Add(Me.Label34)
        Me.Panel2.Controls.Add(Me.Button29)
        Me.Panel2.Controls.Add(Me.Label31)
        Me.Panel2.Controls.Add(Me.Button27)
        Me.Panel2.Controls.Add(Me.Label30)
        Me.Panel2.Controls.Add(Me.Button26)
        Me.Panel2.Controls.Add(Me.Label29)
        Me.Panel2.Controls.Add(Me.Button25)
        Me.Panel2.Controls.Add(Me.Label28)
        Me.Panel2.Controls.Add(Me.Button24)
        Me.Panel2.Controls.Add(Me.Label27)
        Me.Panel2.Location = New System.Drawing.Point(1178, 12)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(314, 674)
        Me.Panel2.TabIndex = 55
        '
        'Button1
        '
        Me.Button1.Angle = 20
        Me.Button1.Location = New System.Drawing.Point(12, 414)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(100, 30)
        Me.Button1.TabIndex = 370
        Me.Button1.Text = "予約名"
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label12.font = New System.Drawing.Font("Meiryo UI", 12!)
        Me.Label12.Location = New System.Drawing.Point(12, 18)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(100, 30)
        Me.Label12.TabIndex = 369
        Me.Label12.Text = "予約番号"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label11.font = New System.Drawing.Font("Meiryo UI", 12!)
        Me.Label11.Location = New System.Drawing.Point(12, 594)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(100, 30)
        Me.Label11.TabIndex = 368
        Me.Label11.Text = "メモ"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label10.font = New System.Drawing.Font("Meiryo UI", 12!)
        Me.Label10.Location = New System.Drawing.Point(12, 558)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(100, 30)
        Me.Label10.TabIndex = 367
        Me.Label10.Text = "E_MAIL"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label9.font = New System.Drawing.Font("Meiryo UI", 12!)
        Me.Label9.Location = New System.Drawing.Point(12, 522)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(100, 30)
        Me.Label9.TabIndex = 366
        Me.Label9.Text = "電話番号"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.font = New System.Drawing.Font("Meiryo UI", 12!)
        Me.Label7.Location = New System.Drawing.Point(12, 486)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(100, 30)
        Me.Label7.TabIndex = 365
        Me.Label7.Text = "住所"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.font = New System.Drawing.Font("Meiryo UI", 12!)
        Me.Label1.Location = New System.Drawing.Point(12, 450)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 30)
        Me.Label1.TabIndex = 364
        Me.Label1.Text = "郵便番号"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TextBox6
        '
        Me.TextBox6.AcceptsReturn = True
        Me.TextBox6.font = New System.Drawing.Font("Meiryo UI", 14.25!)
        Me.TextBox6.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TextBox6.Location = New System.Drawing.Point(118, 594)
        Me.TextBox6.MaxLength = 0
        Me.TextBox6.Multiline = True
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox6.Size = New System.Drawing.Size(183, 73)
        Me.TextBox6.TabIndex = 363
        '
        'TextBox5
        '
        Me.TextBox5.font = New System.Drawing.Font("Meiryo UI", 14.25!)
        Me.TextBox5.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TextBox5.Location = New System.Drawing.Point(118, 558)
        Me.TextBox5.MaxLength = 0
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(183, 32)
        Me.TextBox5.TabIndex = 362
        Me.TextBox5.WordWrap = False
        '
        'TextBox4
        '
        Me.TextBox4.font = New System.Drawing.Font("Meiryo UI", 14.25!)
        Me.TextBox4.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TextBox4.Location = New System.Drawing.Point(118, 522)
        Me.TextBox4.MaxLength = 0
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(183, 32)
        Me.TextBox4.TabIndex = 361
        Me.TextBox4.WordWrap = False
        '
        'TextBox3
        '
        Me.TextBox3.font = New System.Drawing.Font("Meiryo UI", 14.25!)
        Me.TextBox3.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TextBox3.Location = New System.Drawing.Point(118, 486)
        Me.TextBox3.MaxLength = 0
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(183, 32)
        Me.TextBox3.TabIndex = 360
        Me.TextBox3.WordWrap = False
        '
        'TextBox1
        '
        Me.TextBox1.font = New System.Drawing.Font("Meiryo UI", 14.25!)
        Me.TextBox1.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TextBox1.Location = New System.Drawing.Point(118, 450)
        Me.TextBox1.MaxLength = 0
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(183, 32)
        Me.TextBox1.TabIndex = 359
        Me.TextBox1.WordWrap = False
        '
        'TextBox2
        '
        Me.TextBox2.font = New System.Drawing.Font("Meiryo UI", 14.25!)
        Me.TextBox2.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TextBox2.Location = New System.Drawing.Point(118, 414)
        Me.TextBox2.MaxLength = 0
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(183, 32)
        Me.TextBox2.TabIndex = 357
        Me.TextBox2.WordWrap = False
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(118, 378)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(183, 30)
        Me.Label2.TabIndex = 344
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button2
        '
        Me.Button2.Angle = 20
        Me.Button2.Location = New System.Drawing.Point(12, 378)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(100, 30)
        Me.Button2.TabIndex = 343
        Me.Button2.Text = "メニュー"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(118, 306)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(183, 30)
        Me.Label4.TabIndex = 340
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button4
        '
        Me.Button4.Angle = 20
        Me.Button4.Location = New System.Drawing.Point(12, 306)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(100, 30)
        Me.Button4.TabIndex = 339
        Me.Button4.Text = "予算"
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5.font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(118, 270)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(183, 30)
        Me.Label5.TabIndex = 338
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button5
        '
        Me.Button5.Angle = 20
        Me.Button5.Location = New System.Drawing.Point(12, 270)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(100, 30)
        Me.Button5.TabIndex = 337
        Me.Button5.Text = "終了時間"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label6.font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(118, 234)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(183, 30)
        Me.Label6.TabIndex = 336
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button6
        '
        Me.Button6.Angle = 20
        Me.Button6.Location = New System.Drawing.Point(12, 234)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(100, 30)
        Me.Button6.TabIndex = 335
        Me.Button6.Text = "開始時間"
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        Me.Label34.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label34.font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label34.Location = New System.Drawing.Point(118, 198)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(183, 30)
        Me.Label34.TabIndex = 334
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button29
        '
        Me.Button29.Angle = 20
        Me.Button29.Location = New System.Drawing.Point(12, 198)
        Me.Button29.Name = "Button29"
        Me.Button29.Size = New System.Drawing.Size(100, 30)
        Me.Button29.TabIndex = 333
        Me.Button29.Text = "子供人数"
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label31.font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label31.Location = New System.Drawing.Point(118, 162)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(183, 30)
        Me.Label31.TabIndex = 332
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button27
        '
        Me.Button27.Angle = 20
        Me.Button27.Location = New System.Drawing.Point(12, 162)
        Me.Button27.Name = "Button27"
        Me.Button27.Size = New System.Drawing.Size(100, 30)
        Me.Button27.TabIndex = 331
        Me.Button27.Text = "予約人数"
        '
        'Label30
        '
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.Label30.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label30.font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label30.Location = New System.Drawing.Point(118, 126)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(183, 30)
        Me.Label30.TabIndex = 330
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button26
        '
        Me.Button26.Angle = 20
        Me.Button26.Location = New System.Drawing.Point(12, 126)
        Me.Button26.Name = "Button26"
        Me.Button26.Size = New System.Drawing.Size(100, 30)
        Me.Button26.TabIndex = 329
        Me.Button26.Text = "予約ﾃｰﾌﾞﾙ"
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label29.font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label29.Location = New System.Drawing.Point(118, 90)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(183, 30)
        Me.Label29.TabIndex = 328
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button25
        '
        Me.Button25.Angle = 20
        Me.Button25.Location = New System.Drawing.Point(12, 90)
        Me.Button25.Name = "Button25"
        Me.Button25.Size = New System.Drawing.Size(100, 30)
        Me.Button25.TabIndex = 327
        Me.Button25.Text = "予約日"
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label28.font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label28.Location = New System.Drawing.Point(118, 54)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(183, 30)
        Me.Label28.TabIndex = 326
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button24
        '
        Me.Button24.Angle = 20
        Me.Button24.Location = New System.Drawing.Point(12, 54)
        Me.Button24.Name = "Button24"
        Me.Button24.Size = New System.Drawing.Size(100, 30)
        Me.Button24.TabIndex = 325
        Me.Button24.Text = "連絡日"
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label27.font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label27.Location = New System.Drawing.Point(118, 18)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(183, 30)
        Me.Label27.TabIndex = 324
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel5
        '
        Me.Panel5.Angle = 10
        Me.Panel5.Controls.Add(Me.Button206)
        Me.Panel5.Controls.Add(Me.Button205)
        Me.Panel5.Controls.Add(Me.Button203)
        Me.Panel5.Controls.Add(Me.Button202)
        Me.Panel5.Controls.Add(Me.Button204)
        Me.Panel5.Controls.Add(Me.Button201)
        Me.Panel5.Location = New System.Drawing.Point(12, 692)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(1480, 60)
        Me.Panel5.TabIndex = 56
        '
        'Button206
        '
        Me.Button206.Angle = 20
        Me.Button206.Location = New System.Drawing.Point(728, 10)
        Me.Button206.Name = "Button206"
        Me.Button206.Size = New System.Drawing.Size(100, 40)
        Me.Button206.TabIndex = 12
        Me.Button206.Text = "来店"
        '
        'Button205
        '
        Me.Button205.Angle = 20
        Me.Button205.Location = New System.Drawing.Point(1260, 10)
        Me.Button205.Name = "Button205"
        Me.Button205.Size = New System.Drawing.Size(100, 40)
        Me.Button205.TabIndex = 11
        Me.Button205.Text = "キャンセル"
        '
        'Button203
        '
        Me.Button203.Angle = 20
        Me.Button203.Location = New System.Drawing.Point(1154, 10)
        Me.Button203.Name = "Button203"
        Me.Button203.Size = New System.Drawing.Size(100, 40)
        Me.Button203.TabIndex = 10
        Me.Button203.Text = "削除"
        '
        'Button202
        '
        Me.Button202.Angle = 20
        Me.Button202.Location = New System.Drawing.Point(1048, 10)
        Me.Button202.Name = "Button202"
        Me.Button202.Size = New System.Drawing.Size(100, 40)
        Me.Button202.TabIndex = 9
        Me.Button202.Text = "変更"
        '
        'Button204
        '
        Me.Button204.Angle = 20
        Me.Button204.Location = New System.Drawing.Point(1366, 10)
        Me.Button204.Name = "Button204"
        Me.Button204.Size = New System.Drawing.Size(100, 40)
        Me.Button204.TabIndex = 8
        Me.Button204.Text = "戻る"
        '
        'Button201
        '
        Me.Button201.Angle = 20
        Me.Button201.Location = New System.Drawing.Point(942, 10)
        Me.Button201.Name = "Button201"
        Me.Button201.Size = New System.Drawing.Size(100, 40)
        Me.Button201.TabIndex = 0
        Me.Button201.Text = "追加"
        '
        'ReservationEntry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(1504, 759)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.DataGridViewDaily)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "ReservationEntry"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "　予約登録"
        Me.Panel1.ResumeLayout(false)
        CType(Me.DataGridViewDaily,System.ComponentModel.ISupportInitialize).EndInit
        CType(Me.DataGridView1,System.ComponentModel.ISupportInitialize).EndInit
        Me.Panel2.ResumeLayout(false)
        Me.Panel2.PerformLayout
        Me.Panel5.ResumeLayout(false)
        Me.ResumeLayout(false)

End Sub
End Class
