Partial Class Account
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Account))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.DataGridViewMenu = New System.Windows.Forms.DataGridView()
        Me.Panel8 = New Insiders.Windows.Forms.Panel()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Button10001 = New Insiders.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label3900 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Label5400 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.LabelPayAmt3 = New System.Windows.Forms.Label()
        Me.LabelPayAmt2 = New System.Windows.Forms.Label()
        Me.LabelPayAmt1 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.LabelPayName3 = New System.Windows.Forms.Label()
        Me.LabelPayName2 = New System.Windows.Forms.Label()
        Me.LabelPayName1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Panel7 = New Insiders.Windows.Forms.Panel()
        Me.Button115 = New Insiders.Windows.Forms.Button()
        Me.Button114 = New Insiders.Windows.Forms.Button()
        Me.Button113 = New Insiders.Windows.Forms.Button()
        Me.Button112 = New Insiders.Windows.Forms.Button()
        Me.Button111 = New Insiders.Windows.Forms.Button()
        Me.Panel6 = New Insiders.Windows.Forms.Panel()
        Me.Button2000 = New Insiders.Windows.Forms.Button()
        Me.Button1000 = New Insiders.Windows.Forms.Button()
        Me.Button1010 = New Insiders.Windows.Forms.Button()
        Me.Button1009 = New Insiders.Windows.Forms.Button()
        Me.Button1008 = New Insiders.Windows.Forms.Button()
        Me.Button1007 = New Insiders.Windows.Forms.Button()
        Me.Button1006 = New Insiders.Windows.Forms.Button()
        Me.Button1005 = New Insiders.Windows.Forms.Button()
        Me.Button1004 = New Insiders.Windows.Forms.Button()
        Me.Button1003 = New Insiders.Windows.Forms.Button()
        Me.Button1002 = New Insiders.Windows.Forms.Button()
        Me.Button1001 = New Insiders.Windows.Forms.Button()
        Me.Panel5 = New Insiders.Windows.Forms.Panel()
        Me.Button203 = New Insiders.Windows.Forms.Button()
        Me.Button202 = New Insiders.Windows.Forms.Button()
        Me.Button204 = New Insiders.Windows.Forms.Button()
        Me.Button201 = New Insiders.Windows.Forms.Button()
        Me.Panel4 = New Insiders.Windows.Forms.Panel()
        Me.Button25 = New Insiders.Windows.Forms.Button()
        Me.Button24 = New Insiders.Windows.Forms.Button()
        Me.Button23 = New Insiders.Windows.Forms.Button()
        Me.Button22 = New Insiders.Windows.Forms.Button()
        Me.Button21 = New Insiders.Windows.Forms.Button()
        Me.Button20 = New Insiders.Windows.Forms.Button()
        Me.Button19 = New Insiders.Windows.Forms.Button()
        Me.Button18 = New Insiders.Windows.Forms.Button()
        Me.Button17 = New Insiders.Windows.Forms.Button()
        Me.Button16 = New Insiders.Windows.Forms.Button()
        Me.Button15 = New Insiders.Windows.Forms.Button()
        Me.Button14 = New Insiders.Windows.Forms.Button()
        Me.Button13 = New Insiders.Windows.Forms.Button()
        Me.Button12 = New Insiders.Windows.Forms.Button()
        Me.Button11 = New Insiders.Windows.Forms.Button()
        Me.Button10 = New Insiders.Windows.Forms.Button()
        Me.Button09 = New Insiders.Windows.Forms.Button()
        Me.Button08 = New Insiders.Windows.Forms.Button()
        Me.Button07 = New Insiders.Windows.Forms.Button()
        Me.Button06 = New Insiders.Windows.Forms.Button()
        Me.Button05 = New Insiders.Windows.Forms.Button()
        Me.Button04 = New Insiders.Windows.Forms.Button()
        Me.Button03 = New Insiders.Windows.Forms.Button()
        Me.Button02 = New Insiders.Windows.Forms.Button()
        Me.Button01 = New Insiders.Windows.Forms.Button()
        Me.Panel3 = New Insiders.Windows.Forms.Panel()
        Me.Button110 = New Insiders.Windows.Forms.Button()
        Me.Button109 = New Insiders.Windows.Forms.Button()
        Me.Button108 = New Insiders.Windows.Forms.Button()
        Me.Button107 = New Insiders.Windows.Forms.Button()
        Me.Button106 = New Insiders.Windows.Forms.Button()
        Me.Panel1 = New Insiders.Windows.Forms.Panel()
        Me.Button105 = New Insiders.Windows.Forms.Button()
        Me.Button104 = New Insiders.Windows.Forms.Button()
        Me.Button103 = New Insiders.Windows.Forms.Button()
        Me.Button102 = New Insiders.Windows.Forms.Button()
        Me.Button101 = New Insiders.Windows.Forms.Button()
        Me.ButtonTable = New Insiders.Windows.Forms.Button()
        Me.ButtonStaff = New Insiders.Windows.Forms.Button()
        CType(Me.DataGridViewMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel8.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(126, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(150, 35)
        Me.Label1.TabIndex = 4
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(406, 20)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(150, 35)
        Me.Label2.TabIndex = 6
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DataGridViewMenu
        '
        Me.DataGridViewMenu.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridViewMenu.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewMenu.Location = New System.Drawing.Point(562, 244)
        Me.DataGridViewMenu.Name = "DataGridViewMenu"
        Me.DataGridViewMenu.RowTemplate.Height = 21
        Me.DataGridViewMenu.Size = New System.Drawing.Size(930, 561)
        Me.DataGridViewMenu.TabIndex = 18
        Me.DataGridViewMenu.TabStop = False
        '
        'Panel8
        '
        Me.Panel8.Angle = 20
        Me.Panel8.Controls.Add(Me.Label39)
        Me.Panel8.Controls.Add(Me.Label54)
        Me.Panel8.Controls.Add(Me.Label7)
        Me.Panel8.Controls.Add(Me.Label10)
        Me.Panel8.Controls.Add(Me.Button10001)
        Me.Panel8.Controls.Add(Me.Label3)
        Me.Panel8.Controls.Add(Me.Label5)
        Me.Panel8.Controls.Add(Me.Label6)
        Me.Panel8.Controls.Add(Me.Label8)
        Me.Panel8.Controls.Add(Me.Label9)
        Me.Panel8.Controls.Add(Me.Label3900)
        Me.Panel8.Controls.Add(Me.Label40)
        Me.Panel8.Controls.Add(Me.Label41)
        Me.Panel8.Controls.Add(Me.Label43)
        Me.Panel8.Controls.Add(Me.Label44)
        Me.Panel8.Controls.Add(Me.Label45)
        Me.Panel8.Controls.Add(Me.Label46)
        Me.Panel8.Controls.Add(Me.Label47)
        Me.Panel8.Controls.Add(Me.Label48)
        Me.Panel8.Controls.Add(Me.Label49)
        Me.Panel8.Controls.Add(Me.Label50)
        Me.Panel8.Controls.Add(Me.Label51)
        Me.Panel8.Controls.Add(Me.Label52)
        Me.Panel8.Controls.Add(Me.Label5400)
        Me.Panel8.Controls.Add(Me.Label29)
        Me.Panel8.Controls.Add(Me.Label30)
        Me.Panel8.Controls.Add(Me.LabelPayAmt3)
        Me.Panel8.Controls.Add(Me.LabelPayAmt2)
        Me.Panel8.Controls.Add(Me.LabelPayAmt1)
        Me.Panel8.Controls.Add(Me.Label34)
        Me.Panel8.Controls.Add(Me.Label35)
        Me.Panel8.Controls.Add(Me.LabelPayName3)
        Me.Panel8.Controls.Add(Me.LabelPayName2)
        Me.Panel8.Controls.Add(Me.LabelPayName1)
        Me.Panel8.Controls.Add(Me.Label4)
        Me.Panel8.Location = New System.Drawing.Point(562, 10)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(930, 228)
        Me.Panel8.TabIndex = 25
        '
        'Label39
        '
        Me.Label39.BackColor = System.Drawing.Color.Transparent
        Me.Label39.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label39.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label39.Location = New System.Drawing.Point(500, 25)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(150, 28)
        Me.Label39.TabIndex = 98
        Me.Label39.Text = "11,000,000"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label54
        '
        Me.Label54.BackColor = System.Drawing.Color.Transparent
        Me.Label54.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label54.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label54.Location = New System.Drawing.Point(392, 25)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(110, 28)
        Me.Label54.TabIndex = 99
        Me.Label54.Text = "小　計"
        Me.Label54.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(500, 52)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(150, 28)
        Me.Label7.TabIndex = 96
        Me.Label7.Text = "11,000,000"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label10.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.Location = New System.Drawing.Point(392, 52)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(110, 28)
        Me.Label10.TabIndex = 97
        Me.Label10.Text = "値割引"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button10001
        '
        Me.Button10001.Angle = 20
        Me.Button10001.Location = New System.Drawing.Point(74, 54)
        Me.Button10001.Name = "Button10001"
        Me.Button10001.Size = New System.Drawing.Size(106, 24)
        Me.Button10001.TabIndex = 94
        Me.Button10001.Text = "入店時間"
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3.Location = New System.Drawing.Point(181, 52)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(130, 28)
        Me.Label3.TabIndex = 60
        Me.Label3.Text = "22時30分"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(181, 106)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(130, 28)
        Me.Label5.TabIndex = 66
        Me.Label5.Text = "3人"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label6.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label6.Location = New System.Drawing.Point(181, 79)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(130, 28)
        Me.Label6.TabIndex = 65
        Me.Label6.Text = "1時間30分"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label8.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(73, 106)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(110, 28)
        Me.Label8.TabIndex = 63
        Me.Label8.Text = "人数"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label9.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(73, 79)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(110, 28)
        Me.Label9.TabIndex = 62
        Me.Label9.Text = "滞在時間"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label3900
        '
        Me.Label3900.BackColor = System.Drawing.Color.Transparent
        Me.Label3900.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3900.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label3900.Location = New System.Drawing.Point(500, 79)
        Me.Label3900.Name = "Label3900"
        Me.Label3900.Size = New System.Drawing.Size(150, 28)
        Me.Label3900.TabIndex = 44
        Me.Label3900.Text = "11,000,000"
        Me.Label3900.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label40
        '
        Me.Label40.BackColor = System.Drawing.Color.Transparent
        Me.Label40.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label40.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label40.Location = New System.Drawing.Point(500, 133)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(150, 28)
        Me.Label40.TabIndex = 55
        Me.Label40.Text = "0"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label41
        '
        Me.Label41.BackColor = System.Drawing.Color.Transparent
        Me.Label41.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label41.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label41.Location = New System.Drawing.Point(500, 106)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(150, 28)
        Me.Label41.TabIndex = 54
        Me.Label41.Text = "0"
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label43
        '
        Me.Label43.BackColor = System.Drawing.Color.Transparent
        Me.Label43.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label43.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label43.ForeColor = System.Drawing.Color.OrangeRed
        Me.Label43.Location = New System.Drawing.Point(764, 42)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(150, 28)
        Me.Label43.TabIndex = 59
        Me.Label43.Text = "11,000,000"
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label44
        '
        Me.Label44.BackColor = System.Drawing.Color.Transparent
        Me.Label44.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label44.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label44.Location = New System.Drawing.Point(764, 15)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(150, 28)
        Me.Label44.TabIndex = 58
        Me.Label44.Text = "0"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label45
        '
        Me.Label45.BackColor = System.Drawing.Color.Transparent
        Me.Label45.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label45.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label45.Location = New System.Drawing.Point(500, 187)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(150, 28)
        Me.Label45.TabIndex = 57
        Me.Label45.Text = "0"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label46
        '
        Me.Label46.BackColor = System.Drawing.Color.Transparent
        Me.Label46.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label46.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label46.Location = New System.Drawing.Point(500, 160)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(150, 28)
        Me.Label46.TabIndex = 56
        Me.Label46.Text = "0"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label47
        '
        Me.Label47.BackColor = System.Drawing.Color.Transparent
        Me.Label47.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label47.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label47.ForeColor = System.Drawing.Color.OrangeRed
        Me.Label47.Location = New System.Drawing.Point(656, 42)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(110, 28)
        Me.Label47.TabIndex = 52
        Me.Label47.Text = "差引合計"
        Me.Label47.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label48
        '
        Me.Label48.BackColor = System.Drawing.Color.Transparent
        Me.Label48.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label48.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label48.Location = New System.Drawing.Point(656, 15)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(110, 28)
        Me.Label48.TabIndex = 51
        Me.Label48.Text = "金額調整"
        Me.Label48.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label49
        '
        Me.Label49.BackColor = System.Drawing.Color.Transparent
        Me.Label49.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label49.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label49.Location = New System.Drawing.Point(392, 187)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(110, 28)
        Me.Label49.TabIndex = 50
        Me.Label49.Text = "8%内消費税"
        Me.Label49.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label50
        '
        Me.Label50.BackColor = System.Drawing.Color.Transparent
        Me.Label50.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label50.Font = New System.Drawing.Font("Meiryo UI", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label50.Location = New System.Drawing.Point(392, 160)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(110, 28)
        Me.Label50.TabIndex = 49
        Me.Label50.Text = "10%内消費税"
        Me.Label50.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label51
        '
        Me.Label51.BackColor = System.Drawing.Color.Transparent
        Me.Label51.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label51.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label51.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Label51.Location = New System.Drawing.Point(392, 133)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(110, 28)
        Me.Label51.TabIndex = 48
        Me.Label51.Text = "総 合 計"
        Me.Label51.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label52
        '
        Me.Label52.BackColor = System.Drawing.Color.Transparent
        Me.Label52.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label52.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label52.Location = New System.Drawing.Point(392, 106)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(110, 28)
        Me.Label52.TabIndex = 47
        Me.Label52.Text = "サービス料"
        Me.Label52.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label5400
        '
        Me.Label5400.BackColor = System.Drawing.Color.Transparent
        Me.Label5400.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5400.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5400.Location = New System.Drawing.Point(392, 79)
        Me.Label5400.Name = "Label5400"
        Me.Label5400.Size = New System.Drawing.Size(110, 28)
        Me.Label5400.TabIndex = 45
        Me.Label5400.Text = "合　計"
        Me.Label5400.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label29.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Bold)
        Me.Label29.Location = New System.Drawing.Point(764, 187)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(150, 28)
        Me.Label29.TabIndex = 43
        Me.Label29.Text = "0"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label30
        '
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.Label30.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label30.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label30.Location = New System.Drawing.Point(764, 160)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(150, 28)
        Me.Label30.TabIndex = 42
        Me.Label30.Text = "0"
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelPayAmt3
        '
        Me.LabelPayAmt3.BackColor = System.Drawing.Color.Transparent
        Me.LabelPayAmt3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelPayAmt3.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelPayAmt3.Location = New System.Drawing.Point(764, 133)
        Me.LabelPayAmt3.Name = "LabelPayAmt3"
        Me.LabelPayAmt3.Size = New System.Drawing.Size(150, 28)
        Me.LabelPayAmt3.TabIndex = 41
        Me.LabelPayAmt3.Text = "0"
        Me.LabelPayAmt3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelPayAmt2
        '
        Me.LabelPayAmt2.BackColor = System.Drawing.Color.Transparent
        Me.LabelPayAmt2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelPayAmt2.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelPayAmt2.Location = New System.Drawing.Point(764, 106)
        Me.LabelPayAmt2.Name = "LabelPayAmt2"
        Me.LabelPayAmt2.Size = New System.Drawing.Size(150, 28)
        Me.LabelPayAmt2.TabIndex = 40
        Me.LabelPayAmt2.Text = "0"
        Me.LabelPayAmt2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelPayAmt1
        '
        Me.LabelPayAmt1.BackColor = System.Drawing.Color.Transparent
        Me.LabelPayAmt1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelPayAmt1.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelPayAmt1.Location = New System.Drawing.Point(764, 79)
        Me.LabelPayAmt1.Name = "LabelPayAmt1"
        Me.LabelPayAmt1.Size = New System.Drawing.Size(150, 28)
        Me.LabelPayAmt1.TabIndex = 39
        Me.LabelPayAmt1.Text = "0"
        Me.LabelPayAmt1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        Me.Label34.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label34.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label34.Location = New System.Drawing.Point(656, 187)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(110, 28)
        Me.Label34.TabIndex = 38
        Me.Label34.Text = "釣　銭"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label35
        '
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        Me.Label35.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label35.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label35.Location = New System.Drawing.Point(656, 160)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(110, 28)
        Me.Label35.TabIndex = 37
        Me.Label35.Text = "預り金"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelPayName3
        '
        Me.LabelPayName3.BackColor = System.Drawing.Color.Transparent
        Me.LabelPayName3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelPayName3.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelPayName3.Location = New System.Drawing.Point(656, 133)
        Me.LabelPayName3.Name = "LabelPayName3"
        Me.LabelPayName3.Size = New System.Drawing.Size(110, 28)
        Me.LabelPayName3.TabIndex = 36
        Me.LabelPayName3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelPayName2
        '
        Me.LabelPayName2.BackColor = System.Drawing.Color.Transparent
        Me.LabelPayName2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelPayName2.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelPayName2.Location = New System.Drawing.Point(656, 106)
        Me.LabelPayName2.Name = "LabelPayName2"
        Me.LabelPayName2.Size = New System.Drawing.Size(110, 28)
        Me.LabelPayName2.TabIndex = 35
        Me.LabelPayName2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelPayName1
        '
        Me.LabelPayName1.BackColor = System.Drawing.Color.Transparent
        Me.LabelPayName1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelPayName1.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelPayName1.Location = New System.Drawing.Point(656, 79)
        Me.LabelPayName1.Name = "LabelPayName1"
        Me.LabelPayName1.Size = New System.Drawing.Size(110, 28)
        Me.LabelPayName1.TabIndex = 34
        Me.LabelPayName1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(73, 52)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(110, 28)
        Me.Label4.TabIndex = 95
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel7
        '
        Me.Panel7.Angle = 10
        Me.Panel7.Controls.Add(Me.Button115)
        Me.Panel7.Controls.Add(Me.Button114)
        Me.Panel7.Controls.Add(Me.Button113)
        Me.Panel7.Controls.Add(Me.Button112)
        Me.Panel7.Controls.Add(Me.Button111)
        Me.Panel7.Location = New System.Drawing.Point(12, 197)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(544, 60)
        Me.Panel7.TabIndex = 24
        '
        'Button115
        '
        Me.Button115.Angle = 20
        Me.Button115.Location = New System.Drawing.Point(434, 10)
        Me.Button115.Name = "Button115"
        Me.Button115.Size = New System.Drawing.Size(100, 40)
        Me.Button115.TabIndex = 8
        '
        'Button114
        '
        Me.Button114.Angle = 20
        Me.Button114.Location = New System.Drawing.Point(328, 10)
        Me.Button114.Name = "Button114"
        Me.Button114.Size = New System.Drawing.Size(100, 40)
        Me.Button114.TabIndex = 3
        '
        'Button113
        '
        Me.Button113.Angle = 20
        Me.Button113.Location = New System.Drawing.Point(222, 10)
        Me.Button113.Name = "Button113"
        Me.Button113.Size = New System.Drawing.Size(100, 40)
        Me.Button113.TabIndex = 2
        '
        'Button112
        '
        Me.Button112.Angle = 20
        Me.Button112.Location = New System.Drawing.Point(116, 10)
        Me.Button112.Name = "Button112"
        Me.Button112.Size = New System.Drawing.Size(100, 40)
        Me.Button112.TabIndex = 1
        Me.Button112.Text = "顧客情報"
        '
        'Button111
        '
        Me.Button111.Angle = 20
        Me.Button111.Location = New System.Drawing.Point(10, 10)
        Me.Button111.Name = "Button111"
        Me.Button111.Size = New System.Drawing.Size(100, 40)
        Me.Button111.TabIndex = 0
        Me.Button111.Text = "人数入力"
        '
        'Panel6
        '
        Me.Panel6.Angle = 10
        Me.Panel6.Controls.Add(Me.Button2000)
        Me.Panel6.Controls.Add(Me.Button1000)
        Me.Panel6.Controls.Add(Me.Button1010)
        Me.Panel6.Controls.Add(Me.Button1009)
        Me.Panel6.Controls.Add(Me.Button1008)
        Me.Panel6.Controls.Add(Me.Button1007)
        Me.Panel6.Controls.Add(Me.Button1006)
        Me.Panel6.Controls.Add(Me.Button1005)
        Me.Panel6.Controls.Add(Me.Button1004)
        Me.Panel6.Controls.Add(Me.Button1003)
        Me.Panel6.Controls.Add(Me.Button1002)
        Me.Panel6.Controls.Add(Me.Button1001)
        Me.Panel6.Location = New System.Drawing.Point(12, 271)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(544, 150)
        Me.Panel6.TabIndex = 23
        '
        'Button2000
        '
        Me.Button2000.Angle = 20
        Me.Button2000.Font = New System.Drawing.Font("Meiryo UI", 27.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button2000.Location = New System.Drawing.Point(434, 102)
        Me.Button2000.Name = "Button2000"
        Me.Button2000.Size = New System.Drawing.Size(100, 40)
        Me.Button2000.TabIndex = 18
        Me.Button2000.Text = "→"
        '
        'Button1000
        '
        Me.Button1000.Angle = 20
        Me.Button1000.Font = New System.Drawing.Font("Meiryo UI", 27.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button1000.Location = New System.Drawing.Point(10, 102)
        Me.Button1000.Name = "Button1000"
        Me.Button1000.Size = New System.Drawing.Size(100, 40)
        Me.Button1000.TabIndex = 14
        Me.Button1000.Text = "←"
        '
        'Button1010
        '
        Me.Button1010.Angle = 20
        Me.Button1010.Location = New System.Drawing.Point(434, 56)
        Me.Button1010.Name = "Button1010"
        Me.Button1010.Size = New System.Drawing.Size(100, 40)
        Me.Button1010.TabIndex = 13
        '
        'Button1009
        '
        Me.Button1009.Angle = 20
        Me.Button1009.Location = New System.Drawing.Point(328, 56)
        Me.Button1009.Name = "Button1009"
        Me.Button1009.Size = New System.Drawing.Size(100, 40)
        Me.Button1009.TabIndex = 12
        '
        'Button1008
        '
        Me.Button1008.Angle = 20
        Me.Button1008.Location = New System.Drawing.Point(222, 56)
        Me.Button1008.Name = "Button1008"
        Me.Button1008.Size = New System.Drawing.Size(100, 40)
        Me.Button1008.TabIndex = 11
        '
        'Button1007
        '
        Me.Button1007.Angle = 20
        Me.Button1007.Location = New System.Drawing.Point(116, 56)
        Me.Button1007.Name = "Button1007"
        Me.Button1007.Size = New System.Drawing.Size(100, 40)
        Me.Button1007.TabIndex = 10
        '
        'Button1006
        '
        Me.Button1006.Angle = 20
        Me.Button1006.Location = New System.Drawing.Point(10, 56)
        Me.Button1006.Name = "Button1006"
        Me.Button1006.Size = New System.Drawing.Size(100, 40)
        Me.Button1006.TabIndex = 9
        '
        'Button1005
        '
        Me.Button1005.Angle = 20
        Me.Button1005.Location = New System.Drawing.Point(434, 10)
        Me.Button1005.Name = "Button1005"
        Me.Button1005.Size = New System.Drawing.Size(100, 40)
        Me.Button1005.TabIndex = 8
        '
        'Button1004
        '
        Me.Button1004.Angle = 20
        Me.Button1004.Location = New System.Drawing.Point(328, 10)
        Me.Button1004.Name = "Button1004"
        Me.Button1004.Size = New System.Drawing.Size(100, 40)
        Me.Button1004.TabIndex = 3
        '
        'Button1003
        '
        Me.Button1003.Angle = 20
        Me.Button1003.Location = New System.Drawing.Point(222, 10)
        Me.Button1003.Name = "Button1003"
        Me.Button1003.Size = New System.Drawing.Size(100, 40)
        Me.Button1003.TabIndex = 2
        '
        'Button1002
        '
        Me.Button1002.Angle = 20
        Me.Button1002.Location = New System.Drawing.Point(116, 10)
        Me.Button1002.Name = "Button1002"
        Me.Button1002.Size = New System.Drawing.Size(100, 40)
        Me.Button1002.TabIndex = 1
        '
        'Button1001
        '
        Me.Button1001.Angle = 20
        Me.Button1001.Location = New System.Drawing.Point(10, 10)
        Me.Button1001.Name = "Button1001"
        Me.Button1001.Size = New System.Drawing.Size(100, 40)
        Me.Button1001.TabIndex = 0
        '
        'Panel5
        '
        Me.Panel5.Angle = 10
        Me.Panel5.Controls.Add(Me.Button203)
        Me.Panel5.Controls.Add(Me.Button202)
        Me.Panel5.Controls.Add(Me.Button204)
        Me.Panel5.Controls.Add(Me.Button201)
        Me.Panel5.Location = New System.Drawing.Point(12, 744)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(544, 60)
        Me.Panel5.TabIndex = 22
        '
        'Button203
        '
        Me.Button203.Angle = 20
        Me.Button203.Location = New System.Drawing.Point(272, 10)
        Me.Button203.Name = "Button203"
        Me.Button203.Size = New System.Drawing.Size(125, 40)
        Me.Button203.TabIndex = 10
        Me.Button203.Text = "会計"
        '
        'Button202
        '
        Me.Button202.Angle = 20
        Me.Button202.Location = New System.Drawing.Point(141, 10)
        Me.Button202.Name = "Button202"
        Me.Button202.Size = New System.Drawing.Size(125, 40)
        Me.Button202.TabIndex = 9
        Me.Button202.Text = "請求印字"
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
        Me.Button201.Text = "テーブル登録"
        '
        'Panel4
        '
        Me.Panel4.Angle = 10
        Me.Panel4.Controls.Add(Me.Button25)
        Me.Panel4.Controls.Add(Me.Button24)
        Me.Panel4.Controls.Add(Me.Button23)
        Me.Panel4.Controls.Add(Me.Button22)
        Me.Panel4.Controls.Add(Me.Button21)
        Me.Panel4.Controls.Add(Me.Button20)
        Me.Panel4.Controls.Add(Me.Button19)
        Me.Panel4.Controls.Add(Me.Button18)
        Me.Panel4.Controls.Add(Me.Button17)
        Me.Panel4.Controls.Add(Me.Button16)
        Me.Panel4.Controls.Add(Me.Button15)
        Me.Panel4.Controls.Add(Me.Button14)
        Me.Panel4.Controls.Add(Me.Button13)
        Me.Panel4.Controls.Add(Me.Button12)
        Me.Panel4.Controls.Add(Me.Button11)
        Me.Panel4.Controls.Add(Me.Button10)
        Me.Panel4.Controls.Add(Me.Button09)
        Me.Panel4.Controls.Add(Me.Button08)
        Me.Panel4.Controls.Add(Me.Button07)
        Me.Panel4.Controls.Add(Me.Button06)
        Me.Panel4.Controls.Add(Me.Button05)
        Me.Panel4.Controls.Add(Me.Button04)
        Me.Panel4.Controls.Add(Me.Button03)
        Me.Panel4.Controls.Add(Me.Button02)
        Me.Panel4.Controls.Add(Me.Button01)
        Me.Panel4.Location = New System.Drawing.Point(12, 420)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(544, 320)
        Me.Panel4.TabIndex = 21
        '
        'Button25
        '
        Me.Button25.Angle = 20
        Me.Button25.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button25.Location = New System.Drawing.Point(434, 254)
        Me.Button25.Name = "Button25"
        Me.Button25.Size = New System.Drawing.Size(100, 55)
        Me.Button25.TabIndex = 28
        '
        'Button24
        '
        Me.Button24.Angle = 20
        Me.Button24.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button24.Location = New System.Drawing.Point(328, 254)
        Me.Button24.Name = "Button24"
        Me.Button24.Size = New System.Drawing.Size(100, 55)
        Me.Button24.TabIndex = 27
        '
        'Button23
        '
        Me.Button23.Angle = 20
        Me.Button23.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button23.Location = New System.Drawing.Point(222, 254)
        Me.Button23.Name = "Button23"
        Me.Button23.Size = New System.Drawing.Size(100, 55)
        Me.Button23.TabIndex = 26
        '
        'Button22
        '
        Me.Button22.Angle = 20
        Me.Button22.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button22.Location = New System.Drawing.Point(116, 254)
        Me.Button22.Name = "Button22"
        Me.Button22.Size = New System.Drawing.Size(100, 55)
        Me.Button22.TabIndex = 25
        '
        'Button21
        '
        Me.Button21.Angle = 20
        Me.Button21.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button21.Location = New System.Drawing.Point(10, 254)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(100, 55)
        Me.Button21.TabIndex = 24
        '
        'Button20
        '
        Me.Button20.Angle = 20
        Me.Button20.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button20.Location = New System.Drawing.Point(434, 193)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(100, 55)
        Me.Button20.TabIndex = 23
        '
        'Button19
        '
        Me.Button19.Angle = 20
        Me.Button19.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button19.Location = New System.Drawing.Point(328, 193)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(100, 55)
        Me.Button19.TabIndex = 22
        '
        'Button18
        '
        Me.Button18.Angle = 20
        Me.Button18.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button18.Location = New System.Drawing.Point(222, 193)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(100, 55)
        Me.Button18.TabIndex = 21
        '
        'Button17
        '
        Me.Button17.Angle = 20
        Me.Button17.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button17.Location = New System.Drawing.Point(116, 193)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(100, 55)
        Me.Button17.TabIndex = 20
        '
        'Button16
        '
        Me.Button16.Angle = 20
        Me.Button16.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button16.Location = New System.Drawing.Point(10, 193)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(100, 55)
        Me.Button16.TabIndex = 19
        '
        'Button15
        '
        Me.Button15.Angle = 20
        Me.Button15.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button15.Location = New System.Drawing.Point(434, 132)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(100, 55)
        Me.Button15.TabIndex = 18
        '
        'Button14
        '
        Me.Button14.Angle = 20
        Me.Button14.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button14.Location = New System.Drawing.Point(328, 132)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(100, 55)
        Me.Button14.TabIndex = 17
        '
        'Button13
        '
        Me.Button13.Angle = 20
        Me.Button13.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button13.Location = New System.Drawing.Point(222, 132)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(100, 55)
        Me.Button13.TabIndex = 16
        '
        'Button12
        '
        Me.Button12.Angle = 20
        Me.Button12.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button12.Location = New System.Drawing.Point(116, 132)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(100, 55)
        Me.Button12.TabIndex = 15
        '
        'Button11
        '
        Me.Button11.Angle = 20
        Me.Button11.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button11.Location = New System.Drawing.Point(10, 132)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(100, 55)
        Me.Button11.TabIndex = 14
        '
        'Button10
        '
        Me.Button10.Angle = 20
        Me.Button10.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button10.Location = New System.Drawing.Point(434, 71)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(100, 55)
        Me.Button10.TabIndex = 13
        '
        'Button09
        '
        Me.Button09.Angle = 20
        Me.Button09.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button09.Location = New System.Drawing.Point(328, 71)
        Me.Button09.Name = "Button09"
        Me.Button09.Size = New System.Drawing.Size(100, 55)
        Me.Button09.TabIndex = 12
        '
        'Button08
        '
        Me.Button08.Angle = 20
        Me.Button08.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button08.Location = New System.Drawing.Point(222, 71)
        Me.Button08.Name = "Button08"
        Me.Button08.Size = New System.Drawing.Size(100, 55)
        Me.Button08.TabIndex = 11
        '
        'Button07
        '
        Me.Button07.Angle = 20
        Me.Button07.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button07.Location = New System.Drawing.Point(116, 71)
        Me.Button07.Name = "Button07"
        Me.Button07.Size = New System.Drawing.Size(100, 55)
        Me.Button07.TabIndex = 10
        '
        'Button06
        '
        Me.Button06.Angle = 20
        Me.Button06.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button06.Location = New System.Drawing.Point(10, 71)
        Me.Button06.Name = "Button06"
        Me.Button06.Size = New System.Drawing.Size(100, 55)
        Me.Button06.TabIndex = 9
        '
        'Button05
        '
        Me.Button05.Angle = 20
        Me.Button05.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button05.Location = New System.Drawing.Point(434, 10)
        Me.Button05.Name = "Button05"
        Me.Button05.Size = New System.Drawing.Size(100, 55)
        Me.Button05.TabIndex = 8
        '
        'Button04
        '
        Me.Button04.Angle = 20
        Me.Button04.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button04.Location = New System.Drawing.Point(328, 10)
        Me.Button04.Name = "Button04"
        Me.Button04.Size = New System.Drawing.Size(100, 55)
        Me.Button04.TabIndex = 3
        '
        'Button03
        '
        Me.Button03.Angle = 20
        Me.Button03.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button03.Location = New System.Drawing.Point(222, 10)
        Me.Button03.Name = "Button03"
        Me.Button03.Size = New System.Drawing.Size(100, 55)
        Me.Button03.TabIndex = 2
        '
        'Button02
        '
        Me.Button02.Angle = 20
        Me.Button02.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button02.Location = New System.Drawing.Point(116, 10)
        Me.Button02.Name = "Button02"
        Me.Button02.Size = New System.Drawing.Size(100, 55)
        Me.Button02.TabIndex = 1
        '
        'Button01
        '
        Me.Button01.Angle = 20
        Me.Button01.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button01.Location = New System.Drawing.Point(10, 10)
        Me.Button01.Name = "Button01"
        Me.Button01.Size = New System.Drawing.Size(100, 55)
        Me.Button01.TabIndex = 0
        '
        'Panel3
        '
        Me.Panel3.Angle = 10
        Me.Panel3.Controls.Add(Me.Button110)
        Me.Panel3.Controls.Add(Me.Button109)
        Me.Panel3.Controls.Add(Me.Button108)
        Me.Panel3.Controls.Add(Me.Button107)
        Me.Panel3.Controls.Add(Me.Button106)
        Me.Panel3.Location = New System.Drawing.Point(12, 131)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(544, 60)
        Me.Panel3.TabIndex = 20
        '
        'Button110
        '
        Me.Button110.Angle = 20
        Me.Button110.Location = New System.Drawing.Point(434, 10)
        Me.Button110.Name = "Button110"
        Me.Button110.Size = New System.Drawing.Size(100, 40)
        Me.Button110.TabIndex = 8
        Me.Button110.Text = "預り金"
        '
        'Button109
        '
        Me.Button109.Angle = 20
        Me.Button109.Location = New System.Drawing.Point(328, 10)
        Me.Button109.Name = "Button109"
        Me.Button109.Size = New System.Drawing.Size(100, 40)
        Me.Button109.TabIndex = 3
        Me.Button109.Text = "サ料率変更"
        '
        'Button108
        '
        Me.Button108.Angle = 20
        Me.Button108.Location = New System.Drawing.Point(222, 10)
        Me.Button108.Name = "Button108"
        Me.Button108.Size = New System.Drawing.Size(100, 40)
        Me.Button108.TabIndex = 2
        '
        'Button107
        '
        Me.Button107.Angle = 20
        Me.Button107.Location = New System.Drawing.Point(116, 10)
        Me.Button107.Name = "Button107"
        Me.Button107.Size = New System.Drawing.Size(100, 40)
        Me.Button107.TabIndex = 1
        Me.Button107.Text = "値割引"
        '
        'Button106
        '
        Me.Button106.Angle = 20
        Me.Button106.Location = New System.Drawing.Point(10, 10)
        Me.Button106.Name = "Button106"
        Me.Button106.Size = New System.Drawing.Size(100, 40)
        Me.Button106.TabIndex = 0
        Me.Button106.Text = "金額調整"
        '
        'Panel1
        '
        Me.Panel1.Angle = 10
        Me.Panel1.Controls.Add(Me.Button105)
        Me.Panel1.Controls.Add(Me.Button104)
        Me.Panel1.Controls.Add(Me.Button103)
        Me.Panel1.Controls.Add(Me.Button102)
        Me.Panel1.Controls.Add(Me.Button101)
        Me.Panel1.Location = New System.Drawing.Point(12, 65)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(544, 60)
        Me.Panel1.TabIndex = 19
        '
        'Button105
        '
        Me.Button105.Angle = 20
        Me.Button105.Location = New System.Drawing.Point(434, 10)
        Me.Button105.Name = "Button105"
        Me.Button105.Size = New System.Drawing.Size(100, 40)
        Me.Button105.TabIndex = 8
        Me.Button105.Text = "卓移動"
        '
        'Button104
        '
        Me.Button104.Angle = 20
        Me.Button104.Location = New System.Drawing.Point(328, 10)
        Me.Button104.Name = "Button104"
        Me.Button104.Size = New System.Drawing.Size(100, 40)
        Me.Button104.TabIndex = 3
        Me.Button104.Text = "自動延長"
        '
        'Button103
        '
        Me.Button103.Angle = 20
        Me.Button103.Location = New System.Drawing.Point(222, 10)
        Me.Button103.Name = "Button103"
        Me.Button103.Size = New System.Drawing.Size(100, 40)
        Me.Button103.TabIndex = 2
        '
        'Button102
        '
        Me.Button102.Angle = 20
        Me.Button102.Location = New System.Drawing.Point(116, 10)
        Me.Button102.Name = "Button102"
        Me.Button102.Size = New System.Drawing.Size(100, 40)
        Me.Button102.TabIndex = 1
        Me.Button102.Text = "半延長"
        '
        'Button101
        '
        Me.Button101.Angle = 20
        Me.Button101.Location = New System.Drawing.Point(10, 10)
        Me.Button101.Name = "Button101"
        Me.Button101.Size = New System.Drawing.Size(100, 40)
        Me.Button101.TabIndex = 0
        Me.Button101.Text = "延長"
        '
        'ButtonTable
        '
        Me.ButtonTable.Angle = 20
        Me.ButtonTable.Location = New System.Drawing.Point(300, 20)
        Me.ButtonTable.Name = "ButtonTable"
        Me.ButtonTable.Size = New System.Drawing.Size(100, 35)
        Me.ButtonTable.TabIndex = 3
        Me.ButtonTable.Text = "テーブル"
        '
        'ButtonStaff
        '
        Me.ButtonStaff.Angle = 20
        Me.ButtonStaff.Location = New System.Drawing.Point(20, 20)
        Me.ButtonStaff.Name = "ButtonStaff"
        Me.ButtonStaff.Size = New System.Drawing.Size(100, 35)
        Me.ButtonStaff.TabIndex = 1
        Me.ButtonStaff.Text = "担当者"
        '
        'Account
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(1504, 816)
        Me.Controls.Add(Me.Panel8)
        Me.Controls.Add(Me.Panel7)
        Me.Controls.Add(Me.Panel6)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.DataGridViewMenu)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.ButtonTable)
        Me.Controls.Add(Me.ButtonStaff)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MinimumSize = New System.Drawing.Size(1344, 756)
        Me.Name = "Account"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "  オーダー・会計"
        CType(Me.DataGridViewMenu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel8.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
