<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class StaffSalaryMaster
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StaffSalaryMaster))
        Me.DataGridViewList = New System.Windows.Forms.DataGridView()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.ButtonSearch = New Insiders.Windows.Forms.Button()
        Me.Panel5 = New Insiders.Windows.Forms.Panel()
        Me.Button202 = New Insiders.Windows.Forms.Button()
        Me.Button204 = New Insiders.Windows.Forms.Button()
        Me.Panel3 = New Insiders.Windows.Forms.Panel()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.ComboBox4 = New System.Windows.Forms.ComboBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Button29 = New Insiders.Windows.Forms.Button()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Button28 = New Insiders.Windows.Forms.Button()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Button27 = New Insiders.Windows.Forms.Button()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Button26 = New Insiders.Windows.Forms.Button()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Button25 = New Insiders.Windows.Forms.Button()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Button24 = New Insiders.Windows.Forms.Button()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Button23 = New Insiders.Windows.Forms.Button()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Button15 = New Insiders.Windows.Forms.Button()
        Me.Button11 = New Insiders.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Button10 = New Insiders.Windows.Forms.Button()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Button21 = New Insiders.Windows.Forms.Button()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Button20 = New Insiders.Windows.Forms.Button()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Button19 = New Insiders.Windows.Forms.Button()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Button18 = New Insiders.Windows.Forms.Button()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Button17 = New Insiders.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Button16 = New Insiders.Windows.Forms.Button()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Button14 = New Insiders.Windows.Forms.Button()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Button13 = New Insiders.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Button12 = New Insiders.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Button9 = New Insiders.Windows.Forms.Button()
        Me.Button8 = New Insiders.Windows.Forms.Button()
        Me.Button7 = New Insiders.Windows.Forms.Button()
        Me.Button6 = New Insiders.Windows.Forms.Button()
        Me.Button1 = New Insiders.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Button5 = New Insiders.Windows.Forms.Button()
        Me.Button4 = New Insiders.Windows.Forms.Button()
        Me.Button3 = New Insiders.Windows.Forms.Button()
        Me.Button2 = New Insiders.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.DataGridViewList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGridViewList
        '
        Me.DataGridViewList.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridViewList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewList.Location = New System.Drawing.Point(12, 58)
        Me.DataGridViewList.Name = "DataGridViewList"
        Me.DataGridViewList.RowTemplate.Height = 21
        Me.DataGridViewList.Size = New System.Drawing.Size(320, 562)
        Me.DataGridViewList.TabIndex = 27
        Me.DataGridViewList.TabStop = False
        '
        'txtSearch
        '
        Me.txtSearch.Font = New System.Drawing.Font("Meiryo UI", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSearch.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtSearch.Location = New System.Drawing.Point(12, 12)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(214, 38)
        Me.txtSearch.TabIndex = 0
        '
        'ButtonSearch
        '
        Me.ButtonSearch.Angle = 20
        Me.ButtonSearch.Location = New System.Drawing.Point(232, 12)
        Me.ButtonSearch.Name = "ButtonSearch"
        Me.ButtonSearch.Size = New System.Drawing.Size(100, 40)
        Me.ButtonSearch.TabIndex = 48
        Me.ButtonSearch.Text = "検索"
        '
        'Panel5
        '
        Me.Panel5.Angle = 10
        Me.Panel5.Controls.Add(Me.Button202)
        Me.Panel5.Controls.Add(Me.Button204)
        Me.Panel5.Location = New System.Drawing.Point(338, 560)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(1023, 60)
        Me.Panel5.TabIndex = 55
        '
        'Button202
        '
        Me.Button202.Angle = 20
        Me.Button202.Location = New System.Drawing.Point(796, 10)
        Me.Button202.Name = "Button202"
        Me.Button202.Size = New System.Drawing.Size(100, 40)
        Me.Button202.TabIndex = 9
        Me.Button202.Text = "変更"
        '
        'Button204
        '
        Me.Button204.Angle = 20
        Me.Button204.Location = New System.Drawing.Point(902, 10)
        Me.Button204.Name = "Button204"
        Me.Button204.Size = New System.Drawing.Size(100, 40)
        Me.Button204.TabIndex = 8
        Me.Button204.Text = "戻る"
        '
        'Panel3
        '
        Me.Panel3.Angle = 10
        Me.Panel3.Controls.Add(Me.Label26)
        Me.Panel3.Controls.Add(Me.Label25)
        Me.Panel3.Controls.Add(Me.ComboBox4)
        Me.Panel3.Controls.Add(Me.Label34)
        Me.Panel3.Controls.Add(Me.Button29)
        Me.Panel3.Controls.Add(Me.Label33)
        Me.Panel3.Controls.Add(Me.ComboBox3)
        Me.Panel3.Controls.Add(Me.Label32)
        Me.Panel3.Controls.Add(Me.Button28)
        Me.Panel3.Controls.Add(Me.Label31)
        Me.Panel3.Controls.Add(Me.Button27)
        Me.Panel3.Controls.Add(Me.Label30)
        Me.Panel3.Controls.Add(Me.Button26)
        Me.Panel3.Controls.Add(Me.Label29)
        Me.Panel3.Controls.Add(Me.Button25)
        Me.Panel3.Controls.Add(Me.Label28)
        Me.Panel3.Controls.Add(Me.Button24)
        Me.Panel3.Controls.Add(Me.Label27)
        Me.Panel3.Controls.Add(Me.Button23)
        Me.Panel3.Controls.Add(Me.Label18)
        Me.Panel3.Controls.Add(Me.Button15)
        Me.Panel3.Controls.Add(Me.Button11)
        Me.Panel3.Controls.Add(Me.Label14)
        Me.Panel3.Controls.Add(Me.Button10)
        Me.Panel3.Controls.Add(Me.Label24)
        Me.Panel3.Controls.Add(Me.Button21)
        Me.Panel3.Controls.Add(Me.Label23)
        Me.Panel3.Controls.Add(Me.Button20)
        Me.Panel3.Controls.Add(Me.Label22)
        Me.Panel3.Controls.Add(Me.Button19)
        Me.Panel3.Controls.Add(Me.Label21)
        Me.Panel3.Controls.Add(Me.Button18)
        Me.Panel3.Controls.Add(Me.Label20)
        Me.Panel3.Controls.Add(Me.Button17)
        Me.Panel3.Controls.Add(Me.Label19)
        Me.Panel3.Controls.Add(Me.Button16)
        Me.Panel3.Controls.Add(Me.Label17)
        Me.Panel3.Controls.Add(Me.Button14)
        Me.Panel3.Controls.Add(Me.Label16)
        Me.Panel3.Controls.Add(Me.Button13)
        Me.Panel3.Controls.Add(Me.Label15)
        Me.Panel3.Controls.Add(Me.Button12)
        Me.Panel3.Controls.Add(Me.Label13)
        Me.Panel3.Controls.Add(Me.Label12)
        Me.Panel3.Controls.Add(Me.Label11)
        Me.Panel3.Controls.Add(Me.Label10)
        Me.Panel3.Controls.Add(Me.Label9)
        Me.Panel3.Controls.Add(Me.Button9)
        Me.Panel3.Controls.Add(Me.Button8)
        Me.Panel3.Controls.Add(Me.Button7)
        Me.Panel3.Controls.Add(Me.Button6)
        Me.Panel3.Controls.Add(Me.Button1)
        Me.Panel3.Controls.Add(Me.Label6)
        Me.Panel3.Controls.Add(Me.Label3)
        Me.Panel3.Controls.Add(Me.ComboBox2)
        Me.Panel3.Controls.Add(Me.ComboBox1)
        Me.Panel3.Controls.Add(Me.Label8)
        Me.Panel3.Controls.Add(Me.Label7)
        Me.Panel3.Controls.Add(Me.Label5)
        Me.Panel3.Controls.Add(Me.Label2)
        Me.Panel3.Controls.Add(Me.Button5)
        Me.Panel3.Controls.Add(Me.Button4)
        Me.Panel3.Controls.Add(Me.Button3)
        Me.Panel3.Controls.Add(Me.Button2)
        Me.Panel3.Controls.Add(Me.Label4)
        Me.Panel3.Controls.Add(Me.Label1)
        Me.Panel3.Location = New System.Drawing.Point(338, 58)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(1023, 496)
        Me.Panel3.TabIndex = 56
        '
        'Label26
        '
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label26.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label26.Location = New System.Drawing.Point(212, 233)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(30, 30)
        Me.Label26.TabIndex = 325
        Me.Label26.Text = "分"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label25
        '
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label25.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.Label25.Location = New System.Drawing.Point(212, 196)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(30, 30)
        Me.Label25.TabIndex = 324
        Me.Label25.Text = "分"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ComboBox4
        '
        Me.ComboBox4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox4.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ComboBox4.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.ComboBox4.FormattingEnabled = True
        Me.ComboBox4.Location = New System.Drawing.Point(862, 126)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(140, 28)
        Me.ComboBox4.TabIndex = 323
        Me.ComboBox4.TabStop = False
        '
        'Label34
        '
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        Me.Label34.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label34.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label34.Location = New System.Drawing.Point(616, 448)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(120, 30)
        Me.Label34.TabIndex = 322
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button29
        '
        Me.Button29.Angle = 20
        Me.Button29.Location = New System.Drawing.Point(510, 448)
        Me.Button29.Name = "Button29"
        Me.Button29.Size = New System.Drawing.Size(100, 30)
        Me.Button29.TabIndex = 321
        Me.Button29.Text = "その他控除"
        '
        'Label33
        '
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        Me.Label33.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label33.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Label33.Location = New System.Drawing.Point(756, 232)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(100, 30)
        Me.Label33.TabIndex = 320
        Me.Label33.Text = "所得税徴収"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ComboBox3
        '
        Me.ComboBox3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox3.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ComboBox3.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Location = New System.Drawing.Point(862, 233)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(140, 28)
        Me.ComboBox3.TabIndex = 319
        Me.ComboBox3.TabStop = False
        '
        'Label32
        '
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        Me.Label32.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label32.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label32.Location = New System.Drawing.Point(862, 160)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(120, 30)
        Me.Label32.TabIndex = 318
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button28
        '
        Me.Button28.Angle = 20
        Me.Button28.Location = New System.Drawing.Point(756, 160)
        Me.Button28.Name = "Button28"
        Me.Button28.Size = New System.Drawing.Size(100, 30)
        Me.Button28.TabIndex = 317
        Me.Button28.Text = "扶養人数"
        '
        'Label31
        '
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label31.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label31.Location = New System.Drawing.Point(616, 412)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(120, 30)
        Me.Label31.TabIndex = 316
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button27
        '
        Me.Button27.Angle = 20
        Me.Button27.Location = New System.Drawing.Point(510, 412)
        Me.Button27.Name = "Button27"
        Me.Button27.Size = New System.Drawing.Size(100, 30)
        Me.Button27.TabIndex = 315
        Me.Button27.Text = "住民税"
        '
        'Label30
        '
        Me.Label30.BackColor = System.Drawing.Color.Transparent
        Me.Label30.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label30.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label30.Location = New System.Drawing.Point(616, 376)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(120, 30)
        Me.Label30.TabIndex = 314
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button26
        '
        Me.Button26.Angle = 20
        Me.Button26.Location = New System.Drawing.Point(510, 376)
        Me.Button26.Name = "Button26"
        Me.Button26.Size = New System.Drawing.Size(100, 30)
        Me.Button26.TabIndex = 313
        Me.Button26.Text = "介護保険"
        '
        'Label29
        '
        Me.Label29.BackColor = System.Drawing.Color.Transparent
        Me.Label29.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label29.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label29.Location = New System.Drawing.Point(616, 340)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(120, 30)
        Me.Label29.TabIndex = 312
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button25
        '
        Me.Button25.Angle = 20
        Me.Button25.Location = New System.Drawing.Point(510, 340)
        Me.Button25.Name = "Button25"
        Me.Button25.Size = New System.Drawing.Size(100, 30)
        Me.Button25.TabIndex = 311
        Me.Button25.Text = "雇用保険"
        '
        'Label28
        '
        Me.Label28.BackColor = System.Drawing.Color.Transparent
        Me.Label28.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label28.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label28.Location = New System.Drawing.Point(616, 304)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(120, 30)
        Me.Label28.TabIndex = 310
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button24
        '
        Me.Button24.Angle = 20
        Me.Button24.Location = New System.Drawing.Point(510, 304)
        Me.Button24.Name = "Button24"
        Me.Button24.Size = New System.Drawing.Size(100, 30)
        Me.Button24.TabIndex = 309
        Me.Button24.Text = "厚生年金"
        '
        'Label27
        '
        Me.Label27.BackColor = System.Drawing.Color.Transparent
        Me.Label27.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label27.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label27.Location = New System.Drawing.Point(616, 268)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(120, 30)
        Me.Label27.TabIndex = 308
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button23
        '
        Me.Button23.Angle = 20
        Me.Button23.Location = New System.Drawing.Point(510, 268)
        Me.Button23.Name = "Button23"
        Me.Button23.Size = New System.Drawing.Size(100, 30)
        Me.Button23.TabIndex = 307
        Me.Button23.Text = "健康保険"
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label18.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label18.Location = New System.Drawing.Point(616, 160)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(120, 30)
        Me.Label18.TabIndex = 304
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button15
        '
        Me.Button15.Angle = 20
        Me.Button15.Location = New System.Drawing.Point(510, 160)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(100, 30)
        Me.Button15.TabIndex = 303
        Me.Button15.Text = "課税通勤費"
        '
        'Button11
        '
        Me.Button11.Angle = 20
        Me.Button11.Location = New System.Drawing.Point(756, 124)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(100, 30)
        Me.Button11.TabIndex = 301
        Me.Button11.Text = "配偶者"
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label14.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.Location = New System.Drawing.Point(616, 124)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(120, 30)
        Me.Label14.TabIndex = 300
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button10
        '
        Me.Button10.Angle = 20
        Me.Button10.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button10.Location = New System.Drawing.Point(510, 124)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(100, 30)
        Me.Button10.TabIndex = 299
        Me.Button10.Text = "通勤費"
        '
        'Label24
        '
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label24.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label24.Location = New System.Drawing.Point(369, 448)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(120, 30)
        Me.Label24.TabIndex = 298
        Me.Label24.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button21
        '
        Me.Button21.Angle = 20
        Me.Button21.Location = New System.Drawing.Point(263, 448)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(100, 30)
        Me.Button21.TabIndex = 297
        Me.Button21.Text = "その他手当"
        '
        'Label23
        '
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label23.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label23.Location = New System.Drawing.Point(369, 412)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(120, 30)
        Me.Label23.TabIndex = 296
        Me.Label23.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button20
        '
        Me.Button20.Angle = 20
        Me.Button20.Location = New System.Drawing.Point(263, 412)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(100, 30)
        Me.Button20.TabIndex = 295
        Me.Button20.Text = "特別手当"
        '
        'Label22
        '
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label22.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label22.Location = New System.Drawing.Point(369, 376)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(120, 30)
        Me.Label22.TabIndex = 294
        Me.Label22.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button19
        '
        Me.Button19.Angle = 20
        Me.Button19.Location = New System.Drawing.Point(263, 376)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(100, 30)
        Me.Button19.TabIndex = 293
        Me.Button19.Text = "家族手当"
        '
        'Label21
        '
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label21.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label21.Location = New System.Drawing.Point(369, 340)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(120, 30)
        Me.Label21.TabIndex = 292
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button18
        '
        Me.Button18.Angle = 20
        Me.Button18.Location = New System.Drawing.Point(263, 340)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(100, 30)
        Me.Button18.TabIndex = 291
        Me.Button18.Text = "住宅手当"
        '
        'Label20
        '
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label20.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label20.Location = New System.Drawing.Point(369, 304)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(120, 30)
        Me.Label20.TabIndex = 290
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button17
        '
        Me.Button17.Angle = 20
        Me.Button17.Location = New System.Drawing.Point(263, 304)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(100, 30)
        Me.Button17.TabIndex = 289
        Me.Button17.Text = "皆勤手当"
        '
        'Label19
        '
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label19.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label19.Location = New System.Drawing.Point(369, 268)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(120, 30)
        Me.Label19.TabIndex = 288
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button16
        '
        Me.Button16.Angle = 20
        Me.Button16.Location = New System.Drawing.Point(263, 268)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(100, 30)
        Me.Button16.TabIndex = 287
        Me.Button16.Text = "役職手当"
        '
        'Label17
        '
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label17.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label17.Location = New System.Drawing.Point(369, 196)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(120, 30)
        Me.Label17.TabIndex = 284
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button14
        '
        Me.Button14.Angle = 20
        Me.Button14.Location = New System.Drawing.Point(263, 196)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(100, 30)
        Me.Button14.TabIndex = 283
        Me.Button14.Text = "基本給"
        '
        'Label16
        '
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label16.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label16.Location = New System.Drawing.Point(369, 160)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(120, 30)
        Me.Label16.TabIndex = 282
        Me.Label16.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button13
        '
        Me.Button13.Angle = 20
        Me.Button13.Location = New System.Drawing.Point(263, 160)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(100, 30)
        Me.Button13.TabIndex = 281
        Me.Button13.Text = "日給単価"
        '
        'Label15
        '
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label15.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label15.Location = New System.Drawing.Point(369, 124)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(120, 30)
        Me.Label15.TabIndex = 280
        Me.Label15.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button12
        '
        Me.Button12.Angle = 20
        Me.Button12.Location = New System.Drawing.Point(263, 124)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(100, 30)
        Me.Button12.TabIndex = 279
        Me.Button12.Text = "時給単価"
        '
        'Label13
        '
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label13.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label13.Location = New System.Drawing.Point(122, 412)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(120, 30)
        Me.Label13.TabIndex = 275
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label12.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.Location = New System.Drawing.Point(122, 376)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(120, 30)
        Me.Label12.TabIndex = 274
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label11.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.Location = New System.Drawing.Point(122, 340)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(120, 30)
        Me.Label11.TabIndex = 273
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label10.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.Location = New System.Drawing.Point(122, 304)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(120, 30)
        Me.Label10.TabIndex = 272
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label9.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label9.Location = New System.Drawing.Point(122, 268)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(120, 30)
        Me.Label9.TabIndex = 271
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button9
        '
        Me.Button9.Angle = 20
        Me.Button9.Location = New System.Drawing.Point(16, 412)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(100, 30)
        Me.Button9.TabIndex = 270
        Me.Button9.Text = "休深夜率"
        '
        'Button8
        '
        Me.Button8.Angle = 20
        Me.Button8.Location = New System.Drawing.Point(16, 376)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(100, 30)
        Me.Button8.TabIndex = 269
        Me.Button8.Text = "休出勤率"
        '
        'Button7
        '
        Me.Button7.Angle = 20
        Me.Button7.Location = New System.Drawing.Point(16, 340)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(100, 30)
        Me.Button7.TabIndex = 268
        Me.Button7.Text = "深夜率"
        '
        'Button6
        '
        Me.Button6.Angle = 20
        Me.Button6.Location = New System.Drawing.Point(16, 304)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(100, 30)
        Me.Button6.TabIndex = 267
        Me.Button6.Text = "時間外率"
        '
        'Button1
        '
        Me.Button1.Angle = 20
        Me.Button1.Location = New System.Drawing.Point(16, 268)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(100, 30)
        Me.Button1.TabIndex = 266
        Me.Button1.Text = "深夜開始"
        '
        'Label6
        '
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label6.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Label6.Location = New System.Drawing.Point(16, 88)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(100, 30)
        Me.Label6.TabIndex = 265
        Me.Label6.Text = "就業種別"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label3.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Label3.Location = New System.Drawing.Point(16, 52)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(100, 30)
        Me.Label3.TabIndex = 264
        Me.Label3.Text = "支給サイクル"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ComboBox2
        '
        Me.ComboBox2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox2.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ComboBox2.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(122, 88)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(140, 28)
        Me.ComboBox2.TabIndex = 263
        Me.ComboBox2.TabStop = False
        '
        'ComboBox1
        '
        Me.ComboBox1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBox1.FlatStyle = System.Windows.Forms.FlatStyle.Popup
        Me.ComboBox1.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(122, 52)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(140, 28)
        Me.ComboBox1.TabIndex = 262
        Me.ComboBox1.TabStop = False
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label8.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(122, 232)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(84, 30)
        Me.Label8.TabIndex = 261
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label7
        '
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label7.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label7.Location = New System.Drawing.Point(122, 196)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(84, 30)
        Me.Label7.TabIndex = 260
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label5.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label5.Location = New System.Drawing.Point(122, 160)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(120, 30)
        Me.Label5.TabIndex = 259
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label2.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label2.Location = New System.Drawing.Point(122, 124)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(120, 30)
        Me.Label2.TabIndex = 258
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Button5
        '
        Me.Button5.Angle = 20
        Me.Button5.Location = New System.Drawing.Point(16, 232)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(100, 30)
        Me.Button5.TabIndex = 257
        Me.Button5.Text = "休憩時間"
        '
        'Button4
        '
        Me.Button4.Angle = 20
        Me.Button4.Location = New System.Drawing.Point(16, 196)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(100, 30)
        Me.Button4.TabIndex = 256
        Me.Button4.Text = "就業時間"
        '
        'Button3
        '
        Me.Button3.Angle = 20
        Me.Button3.Location = New System.Drawing.Point(16, 160)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(100, 30)
        Me.Button3.TabIndex = 255
        Me.Button3.Text = "終業時間"
        '
        'Button2
        '
        Me.Button2.Angle = 20
        Me.Button2.Location = New System.Drawing.Point(16, 124)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(100, 30)
        Me.Button2.TabIndex = 254
        Me.Button2.Text = "始業時間"
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label4.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label4.Location = New System.Drawing.Point(122, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(200, 30)
        Me.Label4.TabIndex = 247
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label1.Font = New System.Drawing.Font("Meiryo UI", 12.0!)
        Me.Label1.Location = New System.Drawing.Point(16, 16)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 30)
        Me.Label1.TabIndex = 228
        Me.Label1.Text = "名前"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'StaffSalaryMaster
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(1371, 633)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.ButtonSearch)
        Me.Controls.Add(Me.txtSearch)
        Me.Controls.Add(Me.DataGridViewList)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "StaffSalaryMaster"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "　スタッフ給与マスタ"
        CType(Me.DataGridViewList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents DataGridViewList As DataGridView
    Friend WithEvents txtSearch As TextBox
    Friend WithEvents ButtonSearch As Insiders.Windows.Forms.Button
    Friend WithEvents Panel5 As Insiders.Windows.Forms.Panel
    Friend WithEvents Button202 As Insiders.Windows.Forms.Button
    Friend WithEvents Button204 As Insiders.Windows.Forms.Button
    Friend WithEvents Panel3 As Insiders.Windows.Forms.Panel
    Friend WithEvents Label1 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Button5 As Insiders.Windows.Forms.Button
    Friend WithEvents Button4 As Insiders.Windows.Forms.Button
    Friend WithEvents Button3 As Insiders.Windows.Forms.Button
    Friend WithEvents Button2 As Insiders.Windows.Forms.Button
    Friend WithEvents Label13 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents Label11 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Button9 As Insiders.Windows.Forms.Button
    Friend WithEvents Button8 As Insiders.Windows.Forms.Button
    Friend WithEvents Button7 As Insiders.Windows.Forms.Button
    Friend WithEvents Button6 As Insiders.Windows.Forms.Button
    Friend WithEvents Button1 As Insiders.Windows.Forms.Button
    Friend WithEvents Label6 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents ComboBox2 As ComboBox
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents Label24 As Label
    Friend WithEvents Button21 As Insiders.Windows.Forms.Button
    Friend WithEvents Label23 As Label
    Friend WithEvents Button20 As Insiders.Windows.Forms.Button
    Friend WithEvents Label22 As Label
    Friend WithEvents Button19 As Insiders.Windows.Forms.Button
    Friend WithEvents Label21 As Label
    Friend WithEvents Button18 As Insiders.Windows.Forms.Button
    Friend WithEvents Label20 As Label
    Friend WithEvents Button17 As Insiders.Windows.Forms.Button
    Friend WithEvents Label19 As Label
    Friend WithEvents Button16 As Insiders.Windows.Forms.Button
    Friend WithEvents Label17 As Label
    Friend WithEvents Button14 As Insiders.Windows.Forms.Button
    Friend WithEvents Label16 As Label
    Friend WithEvents Button13 As Insiders.Windows.Forms.Button
    Friend WithEvents Label15 As Label
    Friend WithEvents Button12 As Insiders.Windows.Forms.Button
    Friend WithEvents Button11 As Insiders.Windows.Forms.Button
    Friend WithEvents Label14 As Label
    Friend WithEvents Button10 As Insiders.Windows.Forms.Button
    Friend WithEvents ComboBox4 As ComboBox
    Friend WithEvents Label34 As Label
    Friend WithEvents Button29 As Insiders.Windows.Forms.Button
    Friend WithEvents Label33 As Label
    Friend WithEvents ComboBox3 As ComboBox
    Friend WithEvents Label32 As Label
    Friend WithEvents Button28 As Insiders.Windows.Forms.Button
    Friend WithEvents Label31 As Label
    Friend WithEvents Button27 As Insiders.Windows.Forms.Button
    Friend WithEvents Label30 As Label
    Friend WithEvents Button26 As Insiders.Windows.Forms.Button
    Friend WithEvents Label29 As Label
    Friend WithEvents Button25 As Insiders.Windows.Forms.Button
    Friend WithEvents Label28 As Label
    Friend WithEvents Button24 As Insiders.Windows.Forms.Button
    Friend WithEvents Label27 As Label
    Friend WithEvents Button23 As Insiders.Windows.Forms.Button
    Friend WithEvents Label18 As Label
    Friend WithEvents Button15 As Insiders.Windows.Forms.Button
    Friend WithEvents Label26 As Label
    Friend WithEvents Label25 As Label
End Class
