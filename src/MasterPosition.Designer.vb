<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MasterPosition
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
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
        Me.DataGridViewItem = New System.Windows.Forms.DataGridView()
        Me.txtCATEGORY_NAME = New System.Windows.Forms.TextBox()
        Me.txtITEM_NAME = New System.Windows.Forms.TextBox()
        Me.btnCATEGORY = New Insiders.Windows.Forms.Button()
        Me.btnITEM = New Insiders.Windows.Forms.Button()
        Me.Panel5 = New Insiders.Windows.Forms.Panel()
        Me.Button1 = New Insiders.Windows.Forms.Button()
        Me.Button204 = New Insiders.Windows.Forms.Button()
        Me.Button3 = New Insiders.Windows.Forms.Button()
        Me.ButtonSearch = New Insiders.Windows.Forms.Button()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.Button2 = New Insiders.Windows.Forms.Button()
        Me.Panel6.SuspendLayout()
        Me.Panel4.SuspendLayout()
        CType(Me.DataGridViewItem, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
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
        Me.Panel6.Location = New System.Drawing.Point(12, 12)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(544, 150)
        Me.Panel6.TabIndex = 25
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
        Me.Panel4.Location = New System.Drawing.Point(12, 242)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(544, 320)
        Me.Panel4.TabIndex = 24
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
        'DataGridViewItem
        '
        Me.DataGridViewItem.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridViewItem.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewItem.Location = New System.Drawing.Point(571, 86)
        Me.DataGridViewItem.Name = "DataGridViewItem"
        Me.DataGridViewItem.RowTemplate.Height = 21
        Me.DataGridViewItem.Size = New System.Drawing.Size(250, 476)
        Me.DataGridViewItem.TabIndex = 26
        Me.DataGridViewItem.TabStop = False
        '
        'txtCATEGORY_NAME
        '
        Me.txtCATEGORY_NAME.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtCATEGORY_NAME.Location = New System.Drawing.Point(128, 168)
        Me.txtCATEGORY_NAME.Multiline = True
        Me.txtCATEGORY_NAME.Name = "txtCATEGORY_NAME"
        Me.txtCATEGORY_NAME.Size = New System.Drawing.Size(106, 46)
        Me.txtCATEGORY_NAME.TabIndex = 46
        '
        'txtITEM_NAME
        '
        Me.txtITEM_NAME.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtITEM_NAME.Location = New System.Drawing.Point(128, 568)
        Me.txtITEM_NAME.Multiline = True
        Me.txtITEM_NAME.Name = "txtITEM_NAME"
        Me.txtITEM_NAME.Size = New System.Drawing.Size(106, 48)
        Me.txtITEM_NAME.TabIndex = 47
        '
        'btnCATEGORY
        '
        Me.btnCATEGORY.Angle = 20
        Me.btnCATEGORY.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCATEGORY.Location = New System.Drawing.Point(240, 168)
        Me.btnCATEGORY.Name = "btnCATEGORY"
        Me.btnCATEGORY.Size = New System.Drawing.Size(200, 46)
        Me.btnCATEGORY.TabIndex = 48
        Me.btnCATEGORY.Text = "設定"
        '
        'btnITEM
        '
        Me.btnITEM.Angle = 20
        Me.btnITEM.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnITEM.Location = New System.Drawing.Point(240, 568)
        Me.btnITEM.Name = "btnITEM"
        Me.btnITEM.Size = New System.Drawing.Size(200, 48)
        Me.btnITEM.TabIndex = 49
        Me.btnITEM.Text = "設定"
        '
        'Panel5
        '
        Me.Panel5.Angle = 10
        Me.Panel5.Controls.Add(Me.Button1)
        Me.Panel5.Controls.Add(Me.Button204)
        Me.Panel5.Location = New System.Drawing.Point(571, 565)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(249, 60)
        Me.Panel5.TabIndex = 56
        '
        'Button1
        '
        Me.Button1.Angle = 20
        Me.Button1.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Button1.Location = New System.Drawing.Point(10, 10)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(140, 40)
        Me.Button1.TabIndex = 51
        Me.Button1.Text = "登録"
        '
        'Button204
        '
        Me.Button204.Angle = 20
        Me.Button204.Location = New System.Drawing.Point(160, 10)
        Me.Button204.Name = "Button204"
        Me.Button204.Size = New System.Drawing.Size(80, 40)
        Me.Button204.TabIndex = 8
        Me.Button204.Text = "戻る"
        '
        'Button3
        '
        Me.Button3.Angle = 20
        Me.Button3.Location = New System.Drawing.Point(446, 576)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(100, 40)
        Me.Button3.TabIndex = 58
        Me.Button3.Text = "クリア"
        '
        'ButtonSearch
        '
        Me.ButtonSearch.Angle = 20
        Me.ButtonSearch.Location = New System.Drawing.Point(751, 14)
        Me.ButtonSearch.Name = "ButtonSearch"
        Me.ButtonSearch.Size = New System.Drawing.Size(70, 30)
        Me.ButtonSearch.TabIndex = 60
        Me.ButtonSearch.Text = "検索"
        '
        'txtSearch
        '
        Me.txtSearch.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSearch.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtSearch.Location = New System.Drawing.Point(571, 12)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(174, 32)
        Me.txtSearch.TabIndex = 59
        '
        'Button2
        '
        Me.Button2.Angle = 20
        Me.Button2.Location = New System.Drawing.Point(571, 50)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(249, 30)
        Me.Button2.TabIndex = 61
        Me.Button2.Text = "未設定分表示"
        '
        'MasterPosition
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(834, 627)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.ButtonSearch)
        Me.Controls.Add(Me.txtSearch)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.btnITEM)
        Me.Controls.Add(Me.btnCATEGORY)
        Me.Controls.Add(Me.txtITEM_NAME)
        Me.Controls.Add(Me.txtCATEGORY_NAME)
        Me.Controls.Add(Me.DataGridViewItem)
        Me.Controls.Add(Me.Panel6)
        Me.Controls.Add(Me.Panel4)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "MasterPosition"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "　メニューポジション設定"
        Me.Panel6.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        CType(Me.DataGridViewItem, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Panel6 As Insiders.Windows.Forms.Panel
    Friend WithEvents Button2000 As Insiders.Windows.Forms.Button
    Friend WithEvents Button1000 As Insiders.Windows.Forms.Button
    Friend WithEvents Button1010 As Insiders.Windows.Forms.Button
    Friend WithEvents Button1009 As Insiders.Windows.Forms.Button
    Friend WithEvents Button1008 As Insiders.Windows.Forms.Button
    Friend WithEvents Button1007 As Insiders.Windows.Forms.Button
    Friend WithEvents Button1006 As Insiders.Windows.Forms.Button
    Friend WithEvents Button1005 As Insiders.Windows.Forms.Button
    Friend WithEvents Button1004 As Insiders.Windows.Forms.Button
    Friend WithEvents Button1003 As Insiders.Windows.Forms.Button
    Friend WithEvents Button1002 As Insiders.Windows.Forms.Button
    Friend WithEvents Button1001 As Insiders.Windows.Forms.Button
    Friend WithEvents Panel4 As Insiders.Windows.Forms.Panel
    Friend WithEvents Button25 As Insiders.Windows.Forms.Button
    Friend WithEvents Button24 As Insiders.Windows.Forms.Button
    Friend WithEvents Button23 As Insiders.Windows.Forms.Button
    Friend WithEvents Button22 As Insiders.Windows.Forms.Button
    Friend WithEvents Button21 As Insiders.Windows.Forms.Button
    Friend WithEvents Button20 As Insiders.Windows.Forms.Button
    Friend WithEvents Button19 As Insiders.Windows.Forms.Button
    Friend WithEvents Button18 As Insiders.Windows.Forms.Button
    Friend WithEvents Button17 As Insiders.Windows.Forms.Button
    Friend WithEvents Button16 As Insiders.Windows.Forms.Button
    Friend WithEvents Button15 As Insiders.Windows.Forms.Button
    Friend WithEvents Button14 As Insiders.Windows.Forms.Button
    Friend WithEvents Button13 As Insiders.Windows.Forms.Button
    Friend WithEvents Button12 As Insiders.Windows.Forms.Button
    Friend WithEvents Button11 As Insiders.Windows.Forms.Button
    Friend WithEvents Button10 As Insiders.Windows.Forms.Button
    Friend WithEvents Button09 As Insiders.Windows.Forms.Button
    Friend WithEvents Button08 As Insiders.Windows.Forms.Button
    Friend WithEvents Button07 As Insiders.Windows.Forms.Button
    Friend WithEvents Button06 As Insiders.Windows.Forms.Button
    Friend WithEvents Button05 As Insiders.Windows.Forms.Button
    Friend WithEvents Button04 As Insiders.Windows.Forms.Button
    Friend WithEvents Button03 As Insiders.Windows.Forms.Button
    Friend WithEvents Button02 As Insiders.Windows.Forms.Button
    Friend WithEvents Button01 As Insiders.Windows.Forms.Button
    Friend WithEvents DataGridViewItem As System.Windows.Forms.DataGridView
    Friend WithEvents txtCATEGORY_NAME As System.Windows.Forms.TextBox
    Friend WithEvents txtITEM_NAME As System.Windows.Forms.TextBox
    Friend WithEvents btnCATEGORY As Insiders.Windows.Forms.Button
    Friend WithEvents btnITEM As Insiders.Windows.Forms.Button
    Friend WithEvents Panel5 As Insiders.Windows.Forms.Panel
    Friend WithEvents Button1 As Insiders.Windows.Forms.Button
    Friend WithEvents Button204 As Insiders.Windows.Forms.Button
    Friend WithEvents Button3 As Insiders.Windows.Forms.Button
    Friend WithEvents ButtonSearch As Insiders.Windows.Forms.Button
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents Button2 As Insiders.Windows.Forms.Button
End Class
