Partial Class Menu
    Inherits System.Windows.Forms.Form

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Menu))
        Me.CategoryPanel = New Insiders.Windows.Forms.Panel()
        Me.CategoryButton18 = New Insiders.Windows.Forms.Button()
        Me.CategoryButton17 = New Insiders.Windows.Forms.Button()
        Me.CategoryButton16 = New Insiders.Windows.Forms.Button()
        Me.CategoryButton15 = New Insiders.Windows.Forms.Button()
        Me.CategoryButton14 = New Insiders.Windows.Forms.Button()
        Me.CategoryButton13 = New Insiders.Windows.Forms.Button()
        Me.CategoryButton12 = New Insiders.Windows.Forms.Button()
        Me.CategoryButton11 = New Insiders.Windows.Forms.Button()
        Me.CategoryButton10 = New Insiders.Windows.Forms.Button()
        Me.CategoryButton09 = New Insiders.Windows.Forms.Button()
        Me.CategoryButton08 = New Insiders.Windows.Forms.Button()
        Me.CategoryButton07 = New Insiders.Windows.Forms.Button()
        Me.CategoryButton06 = New Insiders.Windows.Forms.Button()
        Me.CategoryButton05 = New Insiders.Windows.Forms.Button()
        Me.CategoryButton04 = New Insiders.Windows.Forms.Button()
        Me.CategoryButton03 = New Insiders.Windows.Forms.Button()
        Me.CategoryButton02 = New Insiders.Windows.Forms.Button()
        Me.CategoryButton01 = New Insiders.Windows.Forms.Button()
        Me.EndPanel = New Insiders.Windows.Forms.Panel()
        Me.LabelVersion = New System.Windows.Forms.Label()
        Me.LabelSysMess3 = New System.Windows.Forms.Label()
        Me.LabelSysMess1 = New System.Windows.Forms.Label()
        Me.LabelSysMess2 = New System.Windows.Forms.Label()
        Me.ButtonEND = New Insiders.Windows.Forms.Button()
        Me.MenuPanel = New Insiders.Windows.Forms.Panel()
        Me.MenuButton36 = New Insiders.Windows.Forms.Button()
        Me.MenuButton35 = New Insiders.Windows.Forms.Button()
        Me.MenuButton34 = New Insiders.Windows.Forms.Button()
        Me.MenuButton33 = New Insiders.Windows.Forms.Button()
        Me.MenuButton32 = New Insiders.Windows.Forms.Button()
        Me.MenuButton31 = New Insiders.Windows.Forms.Button()
        Me.MenuButton30 = New Insiders.Windows.Forms.Button()
        Me.MenuButton29 = New Insiders.Windows.Forms.Button()
        Me.MenuButton28 = New Insiders.Windows.Forms.Button()
        Me.MenuButton27 = New Insiders.Windows.Forms.Button()
        Me.MenuButton26 = New Insiders.Windows.Forms.Button()
        Me.MenuButton25 = New Insiders.Windows.Forms.Button()
        Me.MenuButton24 = New Insiders.Windows.Forms.Button()
        Me.MenuButton23 = New Insiders.Windows.Forms.Button()
        Me.MenuButton22 = New Insiders.Windows.Forms.Button()
        Me.MenuButton21 = New Insiders.Windows.Forms.Button()
        Me.MenuButton20 = New Insiders.Windows.Forms.Button()
        Me.MenuButton19 = New Insiders.Windows.Forms.Button()
        Me.MenuButton18 = New Insiders.Windows.Forms.Button()
        Me.MenuButton17 = New Insiders.Windows.Forms.Button()
        Me.MenuButton16 = New Insiders.Windows.Forms.Button()
        Me.MenuButton15 = New Insiders.Windows.Forms.Button()
        Me.MenuButton14 = New Insiders.Windows.Forms.Button()
        Me.MenuButton13 = New Insiders.Windows.Forms.Button()
        Me.MenuButton12 = New Insiders.Windows.Forms.Button()
        Me.MenuButton11 = New Insiders.Windows.Forms.Button()
        Me.MenuButton10 = New Insiders.Windows.Forms.Button()
        Me.MenuButton09 = New Insiders.Windows.Forms.Button()
        Me.MenuButton08 = New Insiders.Windows.Forms.Button()
        Me.MenuButton07 = New Insiders.Windows.Forms.Button()
        Me.MenuButton06 = New Insiders.Windows.Forms.Button()
        Me.MenuButton05 = New Insiders.Windows.Forms.Button()
        Me.MenuButton04 = New Insiders.Windows.Forms.Button()
        Me.MenuButton03 = New Insiders.Windows.Forms.Button()
        Me.MenuButton02 = New Insiders.Windows.Forms.Button()
        Me.MenuButton01 = New Insiders.Windows.Forms.Button()
        Me.TextBoxRun2 = New System.Windows.Forms.TextBox()
        Me.TextBoxRun = New System.Windows.Forms.TextBox()
        Me.CategoryPanel.SuspendLayout()
        Me.EndPanel.SuspendLayout()
        Me.MenuPanel.SuspendLayout()
        Me.SuspendLayout()
        '
        'CategoryPanel
        '
        Me.CategoryPanel.Angle = 10
        Me.CategoryPanel.Controls.Add(Me.CategoryButton18)
        Me.CategoryPanel.Controls.Add(Me.CategoryButton17)
        Me.CategoryPanel.Controls.Add(Me.CategoryButton16)
        Me.CategoryPanel.Controls.Add(Me.CategoryButton15)
        Me.CategoryPanel.Controls.Add(Me.CategoryButton14)
        Me.CategoryPanel.Controls.Add(Me.CategoryButton13)
        Me.CategoryPanel.Controls.Add(Me.CategoryButton12)
        Me.CategoryPanel.Controls.Add(Me.CategoryButton11)
        Me.CategoryPanel.Controls.Add(Me.CategoryButton10)
        Me.CategoryPanel.Controls.Add(Me.CategoryButton09)
        Me.CategoryPanel.Controls.Add(Me.CategoryButton08)
        Me.CategoryPanel.Controls.Add(Me.CategoryButton07)
        Me.CategoryPanel.Controls.Add(Me.CategoryButton06)
        Me.CategoryPanel.Controls.Add(Me.CategoryButton05)
        Me.CategoryPanel.Controls.Add(Me.CategoryButton04)
        Me.CategoryPanel.Controls.Add(Me.CategoryButton03)
        Me.CategoryPanel.Controls.Add(Me.CategoryButton02)
        Me.CategoryPanel.Controls.Add(Me.CategoryButton01)
        Me.CategoryPanel.Location = New System.Drawing.Point(12, 12)
        Me.CategoryPanel.Name = "CategoryPanel"
        Me.CategoryPanel.Size = New System.Drawing.Size(1480, 220)
        Me.CategoryPanel.TabIndex = 23
        '
        'CategoryButton18
        '
        Me.CategoryButton18.Angle = 20
        Me.CategoryButton18.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CategoryButton18.Location = New System.Drawing.Point(1225, 150)
        Me.CategoryButton18.Name = "CategoryButton18"
        Me.CategoryButton18.Size = New System.Drawing.Size(235, 60)
        Me.CategoryButton18.TabIndex = 35
        Me.CategoryButton18.Text = "管理"
        '
        'CategoryButton17
        '
        Me.CategoryButton17.Angle = 20
        Me.CategoryButton17.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CategoryButton17.Location = New System.Drawing.Point(984, 150)
        Me.CategoryButton17.Name = "CategoryButton17"
        Me.CategoryButton17.Size = New System.Drawing.Size(235, 60)
        Me.CategoryButton17.TabIndex = 34
        '
        'CategoryButton16
        '
        Me.CategoryButton16.Angle = 20
        Me.CategoryButton16.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CategoryButton16.Location = New System.Drawing.Point(743, 150)
        Me.CategoryButton16.Name = "CategoryButton16"
        Me.CategoryButton16.Size = New System.Drawing.Size(235, 60)
        Me.CategoryButton16.TabIndex = 33
        Me.CategoryButton16.Text = "会員管理"
        '
        'CategoryButton15
        '
        Me.CategoryButton15.Angle = 20
        Me.CategoryButton15.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CategoryButton15.Location = New System.Drawing.Point(502, 150)
        Me.CategoryButton15.Name = "CategoryButton15"
        Me.CategoryButton15.Size = New System.Drawing.Size(235, 60)
        Me.CategoryButton15.TabIndex = 32
        Me.CategoryButton15.Text = "報酬・給与"
        '
        'CategoryButton14
        '
        Me.CategoryButton14.Angle = 20
        Me.CategoryButton14.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CategoryButton14.Location = New System.Drawing.Point(261, 150)
        Me.CategoryButton14.Name = "CategoryButton14"
        Me.CategoryButton14.Size = New System.Drawing.Size(235, 60)
        Me.CategoryButton14.TabIndex = 31
        Me.CategoryButton14.Text = "予約"
        '
        'CategoryButton13
        '
        Me.CategoryButton13.Angle = 20
        Me.CategoryButton13.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CategoryButton13.Location = New System.Drawing.Point(20, 150)
        Me.CategoryButton13.Name = "CategoryButton13"
        Me.CategoryButton13.Size = New System.Drawing.Size(235, 60)
        Me.CategoryButton13.TabIndex = 30
        Me.CategoryButton13.Text = "ボトル"
        '
        'CategoryButton12
        '
        Me.CategoryButton12.Angle = 20
        Me.CategoryButton12.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CategoryButton12.Location = New System.Drawing.Point(1225, 80)
        Me.CategoryButton12.Name = "CategoryButton12"
        Me.CategoryButton12.Size = New System.Drawing.Size(235, 60)
        Me.CategoryButton12.TabIndex = 29
        Me.CategoryButton12.Text = "本部"
        '
        'CategoryButton11
        '
        Me.CategoryButton11.Angle = 20
        Me.CategoryButton11.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CategoryButton11.Location = New System.Drawing.Point(984, 80)
        Me.CategoryButton11.Name = "CategoryButton11"
        Me.CategoryButton11.Size = New System.Drawing.Size(235, 60)
        Me.CategoryButton11.TabIndex = 28
        '
        'CategoryButton10
        '
        Me.CategoryButton10.Angle = 20
        Me.CategoryButton10.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CategoryButton10.Location = New System.Drawing.Point(743, 80)
        Me.CategoryButton10.Name = "CategoryButton10"
        Me.CategoryButton10.Size = New System.Drawing.Size(235, 60)
        Me.CategoryButton10.TabIndex = 27
        '
        'CategoryButton09
        '
        Me.CategoryButton09.Angle = 20
        Me.CategoryButton09.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CategoryButton09.Location = New System.Drawing.Point(502, 80)
        Me.CategoryButton09.Name = "CategoryButton09"
        Me.CategoryButton09.Size = New System.Drawing.Size(235, 60)
        Me.CategoryButton09.TabIndex = 26
        '
        'CategoryButton08
        '
        Me.CategoryButton08.Angle = 20
        Me.CategoryButton08.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CategoryButton08.Location = New System.Drawing.Point(261, 80)
        Me.CategoryButton08.Name = "CategoryButton08"
        Me.CategoryButton08.Size = New System.Drawing.Size(235, 60)
        Me.CategoryButton08.TabIndex = 25
        '
        'CategoryButton07
        '
        Me.CategoryButton07.Angle = 20
        Me.CategoryButton07.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CategoryButton07.Location = New System.Drawing.Point(20, 80)
        Me.CategoryButton07.Name = "CategoryButton07"
        Me.CategoryButton07.Size = New System.Drawing.Size(235, 60)
        Me.CategoryButton07.TabIndex = 24
        '
        'CategoryButton06
        '
        Me.CategoryButton06.Angle = 20
        Me.CategoryButton06.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CategoryButton06.Location = New System.Drawing.Point(1225, 10)
        Me.CategoryButton06.Name = "CategoryButton06"
        Me.CategoryButton06.Size = New System.Drawing.Size(235, 60)
        Me.CategoryButton06.TabIndex = 23
        Me.CategoryButton06.Text = "設定"
        '
        'CategoryButton05
        '
        Me.CategoryButton05.Angle = 20
        Me.CategoryButton05.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CategoryButton05.Location = New System.Drawing.Point(984, 10)
        Me.CategoryButton05.Name = "CategoryButton05"
        Me.CategoryButton05.Size = New System.Drawing.Size(235, 60)
        Me.CategoryButton05.TabIndex = 22
        '
        'CategoryButton04
        '
        Me.CategoryButton04.Angle = 20
        Me.CategoryButton04.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CategoryButton04.Location = New System.Drawing.Point(743, 10)
        Me.CategoryButton04.Name = "CategoryButton04"
        Me.CategoryButton04.Size = New System.Drawing.Size(235, 60)
        Me.CategoryButton04.TabIndex = 21
        '
        'CategoryButton03
        '
        Me.CategoryButton03.Angle = 20
        Me.CategoryButton03.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CategoryButton03.Location = New System.Drawing.Point(502, 10)
        Me.CategoryButton03.Name = "CategoryButton03"
        Me.CategoryButton03.Size = New System.Drawing.Size(235, 60)
        Me.CategoryButton03.TabIndex = 20
        Me.CategoryButton03.Text = "勤怠"
        '
        'CategoryButton02
        '
        Me.CategoryButton02.Angle = 20
        Me.CategoryButton02.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CategoryButton02.Location = New System.Drawing.Point(261, 10)
        Me.CategoryButton02.Name = "CategoryButton02"
        Me.CategoryButton02.Size = New System.Drawing.Size(235, 60)
        Me.CategoryButton02.TabIndex = 19
        Me.CategoryButton02.Text = "月次"
        '
        'CategoryButton01
        '
        Me.CategoryButton01.Angle = 20
        Me.CategoryButton01.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CategoryButton01.Location = New System.Drawing.Point(20, 10)
        Me.CategoryButton01.Name = "CategoryButton01"
        Me.CategoryButton01.Size = New System.Drawing.Size(235, 60)
        Me.CategoryButton01.TabIndex = 0
        Me.CategoryButton01.Text = "日次"
        '
        'EndPanel
        '
        Me.EndPanel.Angle = 10
        Me.EndPanel.Controls.Add(Me.LabelVersion)
        Me.EndPanel.Controls.Add(Me.LabelSysMess3)
        Me.EndPanel.Controls.Add(Me.LabelSysMess1)
        Me.EndPanel.Controls.Add(Me.LabelSysMess2)
        Me.EndPanel.Controls.Add(Me.ButtonEND)
        Me.EndPanel.Location = New System.Drawing.Point(12, 694)
        Me.EndPanel.Name = "EndPanel"
        Me.EndPanel.Size = New System.Drawing.Size(1480, 110)
        Me.EndPanel.TabIndex = 22
        '
        'LabelVersion
        '
        Me.LabelVersion.BackColor = System.Drawing.Color.Transparent
        Me.LabelVersion.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelVersion.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelVersion.Location = New System.Drawing.Point(1335, 81)
        Me.LabelVersion.Name = "LabelVersion"
        Me.LabelVersion.Size = New System.Drawing.Size(125, 19)
        Me.LabelVersion.TabIndex = 245
        Me.LabelVersion.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelSysMess3
        '
        Me.LabelSysMess3.BackColor = System.Drawing.Color.Transparent
        Me.LabelSysMess3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSysMess3.Font = New System.Drawing.Font("Meiryo UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelSysMess3.Location = New System.Drawing.Point(1020, 10)
        Me.LabelSysMess3.Name = "LabelSysMess3"
        Me.LabelSysMess3.Size = New System.Drawing.Size(300, 90)
        Me.LabelSysMess3.TabIndex = 244
        '
        'LabelSysMess1
        '
        Me.LabelSysMess1.BackColor = System.Drawing.Color.Transparent
        Me.LabelSysMess1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSysMess1.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.LabelSysMess1.Location = New System.Drawing.Point(10, 10)
        Me.LabelSysMess1.Name = "LabelSysMess1"
        Me.LabelSysMess1.Size = New System.Drawing.Size(500, 90)
        Me.LabelSysMess1.TabIndex = 243
        '
        'LabelSysMess2
        '
        Me.LabelSysMess2.BackColor = System.Drawing.Color.Transparent
        Me.LabelSysMess2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.LabelSysMess2.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.LabelSysMess2.Location = New System.Drawing.Point(515, 10)
        Me.LabelSysMess2.Name = "LabelSysMess2"
        Me.LabelSysMess2.Size = New System.Drawing.Size(500, 90)
        Me.LabelSysMess2.TabIndex = 242
        '
        'ButtonEND
        '
        Me.ButtonEND.Angle = 20
        Me.ButtonEND.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ButtonEND.Location = New System.Drawing.Point(1335, 10)
        Me.ButtonEND.Name = "ButtonEND"
        Me.ButtonEND.Size = New System.Drawing.Size(125, 68)
        Me.ButtonEND.TabIndex = 8
        Me.ButtonEND.Text = "終了"
        '
        'MenuPanel
        '
        Me.MenuPanel.Angle = 10
        Me.MenuPanel.Controls.Add(Me.MenuButton36)
        Me.MenuPanel.Controls.Add(Me.MenuButton35)
        Me.MenuPanel.Controls.Add(Me.MenuButton34)
        Me.MenuPanel.Controls.Add(Me.MenuButton33)
        Me.MenuPanel.Controls.Add(Me.MenuButton32)
        Me.MenuPanel.Controls.Add(Me.MenuButton31)
        Me.MenuPanel.Controls.Add(Me.MenuButton30)
        Me.MenuPanel.Controls.Add(Me.MenuButton29)
        Me.MenuPanel.Controls.Add(Me.MenuButton28)
        Me.MenuPanel.Controls.Add(Me.MenuButton27)
        Me.MenuPanel.Controls.Add(Me.MenuButton26)
        Me.MenuPanel.Controls.Add(Me.MenuButton25)
        Me.MenuPanel.Controls.Add(Me.MenuButton24)
        Me.MenuPanel.Controls.Add(Me.MenuButton23)
        Me.MenuPanel.Controls.Add(Me.MenuButton22)
        Me.MenuPanel.Controls.Add(Me.MenuButton21)
        Me.MenuPanel.Controls.Add(Me.MenuButton20)
        Me.MenuPanel.Controls.Add(Me.MenuButton19)
        Me.MenuPanel.Controls.Add(Me.MenuButton18)
        Me.MenuPanel.Controls.Add(Me.MenuButton17)
        Me.MenuPanel.Controls.Add(Me.MenuButton16)
        Me.MenuPanel.Controls.Add(Me.MenuButton15)
        Me.MenuPanel.Controls.Add(Me.MenuButton14)
        Me.MenuPanel.Controls.Add(Me.MenuButton13)
        Me.MenuPanel.Controls.Add(Me.MenuButton12)
        Me.MenuPanel.Controls.Add(Me.MenuButton11)
        Me.MenuPanel.Controls.Add(Me.MenuButton10)
        Me.MenuPanel.Controls.Add(Me.MenuButton09)
        Me.MenuPanel.Controls.Add(Me.MenuButton08)
        Me.MenuPanel.Controls.Add(Me.MenuButton07)
        Me.MenuPanel.Controls.Add(Me.MenuButton06)
        Me.MenuPanel.Controls.Add(Me.MenuButton05)
        Me.MenuPanel.Controls.Add(Me.MenuButton04)
        Me.MenuPanel.Controls.Add(Me.MenuButton03)
        Me.MenuPanel.Controls.Add(Me.MenuButton02)
        Me.MenuPanel.Controls.Add(Me.MenuButton01)
        Me.MenuPanel.Location = New System.Drawing.Point(12, 238)
        Me.MenuPanel.Name = "MenuPanel"
        Me.MenuPanel.Size = New System.Drawing.Size(1480, 450)
        Me.MenuPanel.TabIndex = 21
        '
        'MenuButton36
        '
        Me.MenuButton36.Angle = 20
        Me.MenuButton36.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuButton36.Location = New System.Drawing.Point(1225, 370)
        Me.MenuButton36.Name = "MenuButton36"
        Me.MenuButton36.Size = New System.Drawing.Size(235, 60)
        Me.MenuButton36.TabIndex = 59
        '
        'MenuButton35
        '
        Me.MenuButton35.Angle = 20
        Me.MenuButton35.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuButton35.Location = New System.Drawing.Point(984, 370)
        Me.MenuButton35.Name = "MenuButton35"
        Me.MenuButton35.Size = New System.Drawing.Size(235, 60)
        Me.MenuButton35.TabIndex = 58
        '
        'MenuButton34
        '
        Me.MenuButton34.Angle = 20
        Me.MenuButton34.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuButton34.Location = New System.Drawing.Point(743, 370)
        Me.MenuButton34.Name = "MenuButton34"
        Me.MenuButton34.Size = New System.Drawing.Size(235, 60)
        Me.MenuButton34.TabIndex = 57
        '
        'MenuButton33
        '
        Me.MenuButton33.Angle = 20
        Me.MenuButton33.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuButton33.Location = New System.Drawing.Point(502, 370)
        Me.MenuButton33.Name = "MenuButton33"
        Me.MenuButton33.Size = New System.Drawing.Size(235, 60)
        Me.MenuButton33.TabIndex = 56
        '
        'MenuButton32
        '
        Me.MenuButton32.Angle = 20
        Me.MenuButton32.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuButton32.Location = New System.Drawing.Point(261, 370)
        Me.MenuButton32.Name = "MenuButton32"
        Me.MenuButton32.Size = New System.Drawing.Size(235, 60)
        Me.MenuButton32.TabIndex = 55
        '
        'MenuButton31
        '
        Me.MenuButton31.Angle = 20
        Me.MenuButton31.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuButton31.Location = New System.Drawing.Point(20, 370)
        Me.MenuButton31.Name = "MenuButton31"
        Me.MenuButton31.Size = New System.Drawing.Size(235, 60)
        Me.MenuButton31.TabIndex = 54
        '
        'MenuButton30
        '
        Me.MenuButton30.Angle = 20
        Me.MenuButton30.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuButton30.Location = New System.Drawing.Point(1225, 300)
        Me.MenuButton30.Name = "MenuButton30"
        Me.MenuButton30.Size = New System.Drawing.Size(235, 60)
        Me.MenuButton30.TabIndex = 53
        '
        'MenuButton29
        '
        Me.MenuButton29.Angle = 20
        Me.MenuButton29.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuButton29.Location = New System.Drawing.Point(984, 300)
        Me.MenuButton29.Name = "MenuButton29"
        Me.MenuButton29.Size = New System.Drawing.Size(235, 60)
        Me.MenuButton29.TabIndex = 52
        '
        'MenuButton28
        '
        Me.MenuButton28.Angle = 20
        Me.MenuButton28.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuButton28.Location = New System.Drawing.Point(743, 300)
        Me.MenuButton28.Name = "MenuButton28"
        Me.MenuButton28.Size = New System.Drawing.Size(235, 60)
        Me.MenuButton28.TabIndex = 51
        '
        'MenuButton27
        '
        Me.MenuButton27.Angle = 20
        Me.MenuButton27.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuButton27.Location = New System.Drawing.Point(502, 300)
        Me.MenuButton27.Name = "MenuButton27"
        Me.MenuButton27.Size = New System.Drawing.Size(235, 60)
        Me.MenuButton27.TabIndex = 50
        '
        'MenuButton26
        '
        Me.MenuButton26.Angle = 20
        Me.MenuButton26.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuButton26.Location = New System.Drawing.Point(261, 300)
        Me.MenuButton26.Name = "MenuButton26"
        Me.MenuButton26.Size = New System.Drawing.Size(235, 60)
        Me.MenuButton26.TabIndex = 49
        '
        'MenuButton25
        '
        Me.MenuButton25.Angle = 20
        Me.MenuButton25.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuButton25.Location = New System.Drawing.Point(20, 300)
        Me.MenuButton25.Name = "MenuButton25"
        Me.MenuButton25.Size = New System.Drawing.Size(235, 60)
        Me.MenuButton25.TabIndex = 48
        '
        'MenuButton24
        '
        Me.MenuButton24.Angle = 20
        Me.MenuButton24.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuButton24.Location = New System.Drawing.Point(1225, 230)
        Me.MenuButton24.Name = "MenuButton24"
        Me.MenuButton24.Size = New System.Drawing.Size(235, 60)
        Me.MenuButton24.TabIndex = 47
        '
        'MenuButton23
        '
        Me.MenuButton23.Angle = 20
        Me.MenuButton23.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuButton23.Location = New System.Drawing.Point(984, 230)
        Me.MenuButton23.Name = "MenuButton23"
        Me.MenuButton23.Size = New System.Drawing.Size(235, 60)
        Me.MenuButton23.TabIndex = 46
        '
        'MenuButton22
        '
        Me.MenuButton22.Angle = 20
        Me.MenuButton22.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuButton22.Location = New System.Drawing.Point(743, 230)
        Me.MenuButton22.Name = "MenuButton22"
        Me.MenuButton22.Size = New System.Drawing.Size(235, 60)
        Me.MenuButton22.TabIndex = 45
        '
        'MenuButton21
        '
        Me.MenuButton21.Angle = 20
        Me.MenuButton21.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuButton21.Location = New System.Drawing.Point(502, 230)
        Me.MenuButton21.Name = "MenuButton21"
        Me.MenuButton21.Size = New System.Drawing.Size(235, 60)
        Me.MenuButton21.TabIndex = 44
        '
        'MenuButton20
        '
        Me.MenuButton20.Angle = 20
        Me.MenuButton20.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuButton20.Location = New System.Drawing.Point(261, 230)
        Me.MenuButton20.Name = "MenuButton20"
        Me.MenuButton20.Size = New System.Drawing.Size(235, 60)
        Me.MenuButton20.TabIndex = 43
        '
        'MenuButton19
        '
        Me.MenuButton19.Angle = 20
        Me.MenuButton19.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuButton19.Location = New System.Drawing.Point(20, 230)
        Me.MenuButton19.Name = "MenuButton19"
        Me.MenuButton19.Size = New System.Drawing.Size(235, 60)
        Me.MenuButton19.TabIndex = 42
        '
        'MenuButton18
        '
        Me.MenuButton18.Angle = 20
        Me.MenuButton18.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuButton18.Location = New System.Drawing.Point(1225, 160)
        Me.MenuButton18.Name = "MenuButton18"
        Me.MenuButton18.Size = New System.Drawing.Size(235, 60)
        Me.MenuButton18.TabIndex = 41
        '
        'MenuButton17
        '
        Me.MenuButton17.Angle = 20
        Me.MenuButton17.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuButton17.Location = New System.Drawing.Point(984, 160)
        Me.MenuButton17.Name = "MenuButton17"
        Me.MenuButton17.Size = New System.Drawing.Size(235, 60)
        Me.MenuButton17.TabIndex = 40
        '
        'MenuButton16
        '
        Me.MenuButton16.Angle = 20
        Me.MenuButton16.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuButton16.Location = New System.Drawing.Point(743, 160)
        Me.MenuButton16.Name = "MenuButton16"
        Me.MenuButton16.Size = New System.Drawing.Size(235, 60)
        Me.MenuButton16.TabIndex = 39
        '
        'MenuButton15
        '
        Me.MenuButton15.Angle = 20
        Me.MenuButton15.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuButton15.Location = New System.Drawing.Point(502, 160)
        Me.MenuButton15.Name = "MenuButton15"
        Me.MenuButton15.Size = New System.Drawing.Size(235, 60)
        Me.MenuButton15.TabIndex = 38
        '
        'MenuButton14
        '
        Me.MenuButton14.Angle = 20
        Me.MenuButton14.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuButton14.Location = New System.Drawing.Point(261, 160)
        Me.MenuButton14.Name = "MenuButton14"
        Me.MenuButton14.Size = New System.Drawing.Size(235, 60)
        Me.MenuButton14.TabIndex = 37
        '
        'MenuButton13
        '
        Me.MenuButton13.Angle = 20
        Me.MenuButton13.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuButton13.Location = New System.Drawing.Point(20, 160)
        Me.MenuButton13.Name = "MenuButton13"
        Me.MenuButton13.Size = New System.Drawing.Size(235, 60)
        Me.MenuButton13.TabIndex = 36
        '
        'MenuButton12
        '
        Me.MenuButton12.Angle = 20
        Me.MenuButton12.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuButton12.Location = New System.Drawing.Point(1225, 90)
        Me.MenuButton12.Name = "MenuButton12"
        Me.MenuButton12.Size = New System.Drawing.Size(235, 60)
        Me.MenuButton12.TabIndex = 35
        '
        'MenuButton11
        '
        Me.MenuButton11.Angle = 20
        Me.MenuButton11.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuButton11.Location = New System.Drawing.Point(984, 90)
        Me.MenuButton11.Name = "MenuButton11"
        Me.MenuButton11.Size = New System.Drawing.Size(235, 60)
        Me.MenuButton11.TabIndex = 34
        '
        'MenuButton10
        '
        Me.MenuButton10.Angle = 20
        Me.MenuButton10.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuButton10.Location = New System.Drawing.Point(743, 90)
        Me.MenuButton10.Name = "MenuButton10"
        Me.MenuButton10.Size = New System.Drawing.Size(235, 60)
        Me.MenuButton10.TabIndex = 33
        '
        'MenuButton09
        '
        Me.MenuButton09.Angle = 20
        Me.MenuButton09.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuButton09.Location = New System.Drawing.Point(502, 90)
        Me.MenuButton09.Name = "MenuButton09"
        Me.MenuButton09.Size = New System.Drawing.Size(235, 60)
        Me.MenuButton09.TabIndex = 32
        '
        'MenuButton08
        '
        Me.MenuButton08.Angle = 20
        Me.MenuButton08.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuButton08.Location = New System.Drawing.Point(261, 90)
        Me.MenuButton08.Name = "MenuButton08"
        Me.MenuButton08.Size = New System.Drawing.Size(235, 60)
        Me.MenuButton08.TabIndex = 31
        '
        'MenuButton07
        '
        Me.MenuButton07.Angle = 20
        Me.MenuButton07.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuButton07.Location = New System.Drawing.Point(20, 90)
        Me.MenuButton07.Name = "MenuButton07"
        Me.MenuButton07.Size = New System.Drawing.Size(235, 60)
        Me.MenuButton07.TabIndex = 30
        '
        'MenuButton06
        '
        Me.MenuButton06.Angle = 20
        Me.MenuButton06.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuButton06.Location = New System.Drawing.Point(1225, 20)
        Me.MenuButton06.Name = "MenuButton06"
        Me.MenuButton06.Size = New System.Drawing.Size(235, 60)
        Me.MenuButton06.TabIndex = 29
        '
        'MenuButton05
        '
        Me.MenuButton05.Angle = 20
        Me.MenuButton05.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuButton05.Location = New System.Drawing.Point(984, 20)
        Me.MenuButton05.Name = "MenuButton05"
        Me.MenuButton05.Size = New System.Drawing.Size(235, 60)
        Me.MenuButton05.TabIndex = 28
        '
        'MenuButton04
        '
        Me.MenuButton04.Angle = 20
        Me.MenuButton04.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuButton04.Location = New System.Drawing.Point(743, 20)
        Me.MenuButton04.Name = "MenuButton04"
        Me.MenuButton04.Size = New System.Drawing.Size(235, 60)
        Me.MenuButton04.TabIndex = 27
        '
        'MenuButton03
        '
        Me.MenuButton03.Angle = 20
        Me.MenuButton03.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuButton03.Location = New System.Drawing.Point(502, 20)
        Me.MenuButton03.Name = "MenuButton03"
        Me.MenuButton03.Size = New System.Drawing.Size(235, 60)
        Me.MenuButton03.TabIndex = 26
        '
        'MenuButton02
        '
        Me.MenuButton02.Angle = 20
        Me.MenuButton02.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuButton02.Location = New System.Drawing.Point(261, 20)
        Me.MenuButton02.Name = "MenuButton02"
        Me.MenuButton02.Size = New System.Drawing.Size(235, 60)
        Me.MenuButton02.TabIndex = 25
        '
        'MenuButton01
        '
        Me.MenuButton01.Angle = 20
        Me.MenuButton01.Font = New System.Drawing.Font("Meiryo UI", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.MenuButton01.Location = New System.Drawing.Point(20, 20)
        Me.MenuButton01.Name = "MenuButton01"
        Me.MenuButton01.Size = New System.Drawing.Size(235, 60)
        Me.MenuButton01.TabIndex = 24
        '
        'TextBoxRun2
        '
        Me.TextBoxRun2.BackColor = System.Drawing.Color.Blue
        Me.TextBoxRun2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxRun2.Font = New System.Drawing.Font("Meiryo UI", 72.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBoxRun2.ForeColor = System.Drawing.Color.White
        Me.TextBoxRun2.Location = New System.Drawing.Point(510, 411)
        Me.TextBoxRun2.Multiline = True
        Me.TextBoxRun2.Name = "TextBoxRun2"
        Me.TextBoxRun2.ReadOnly = True
        Me.TextBoxRun2.Size = New System.Drawing.Size(500, 80)
        Me.TextBoxRun2.TabIndex = 192
        Me.TextBoxRun2.TabStop = False
        Me.TextBoxRun2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TextBoxRun2.Visible = False
        Me.TextBoxRun2.WordWrap = False
        '
        'TextBoxRun
        '
        Me.TextBoxRun.BackColor = System.Drawing.Color.Blue
        Me.TextBoxRun.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxRun.Font = New System.Drawing.Font("Meiryo UI", 72.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBoxRun.ForeColor = System.Drawing.Color.White
        Me.TextBoxRun.Location = New System.Drawing.Point(495, 326)
        Me.TextBoxRun.Multiline = True
        Me.TextBoxRun.Name = "TextBoxRun"
        Me.TextBoxRun.ReadOnly = True
        Me.TextBoxRun.Size = New System.Drawing.Size(500, 80)
        Me.TextBoxRun.TabIndex = 191
        Me.TextBoxRun.TabStop = False
        Me.TextBoxRun.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TextBoxRun.Visible = False
        Me.TextBoxRun.WordWrap = False
        '
        'Menu
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(1504, 816)
        Me.Controls.Add(Me.TextBoxRun2)
        Me.Controls.Add(Me.TextBoxRun)
        Me.Controls.Add(Me.CategoryPanel)
        Me.Controls.Add(Me.EndPanel)
        Me.Controls.Add(Me.MenuPanel)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MinimumSize = New System.Drawing.Size(1344, 756)
        Me.Name = "Menu"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "  "
        Me.CategoryPanel.ResumeLayout(False)
        Me.EndPanel.ResumeLayout(False)
        Me.MenuPanel.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
