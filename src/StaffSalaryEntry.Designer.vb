<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class StaffSalaryEntry
    Inherits System.Windows.Forms.Form

    'Form はコンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(StaffSalaryEntry))
        Me.DataGridViewList = New System.Windows.Forms.DataGridView()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.ButtonSearch = New Insiders.Windows.Forms.Button()
        Me.Panel5 = New Insiders.Windows.Forms.Panel()
        Me.Button202 = New Insiders.Windows.Forms.Button()
        Me.Button204 = New Insiders.Windows.Forms.Button()
        Me.Panel3 = New Insiders.Windows.Forms.Panel()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Button15 = New Insiders.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Button10 = New Insiders.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel1 = New Insiders.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ButtonPeriod0 = New Insiders.Windows.Forms.Button()
        Me.ButtonPeriod1 = New Insiders.Windows.Forms.Button()
        Me.ButtonPeriod3 = New Insiders.Windows.Forms.Button()
        Me.ButtonPeriod2 = New Insiders.Windows.Forms.Button()
        Me.ButtonTo = New Insiders.Windows.Forms.Button()
        Me.ButtonFrom = New Insiders.Windows.Forms.Button()
        Me.Panel2 = New Insiders.Windows.Forms.Panel()
        Me.Button1 = New Insiders.Windows.Forms.Button()
        Me.Button2 = New Insiders.Windows.Forms.Button()
        Me.Panel4 = New Insiders.Windows.Forms.Panel()
        Me.Button3 = New Insiders.Windows.Forms.Button()
        Me.Button4 = New Insiders.Windows.Forms.Button()
        CType(Me.DataGridViewList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGridViewList
        '
        Me.DataGridViewList.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridViewList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewList.Location = New System.Drawing.Point(12, 196)
        Me.DataGridViewList.Name = "DataGridViewList"
        Me.DataGridViewList.RowTemplate.Height = 21
        Me.DataGridViewList.Size = New System.Drawing.Size(320, 424)
        Me.DataGridViewList.TabIndex = 27
        Me.DataGridViewList.TabStop = False
        '
        'txtSearch
        '
        Me.txtSearch.Font = New System.Drawing.Font("Meiryo UI", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSearch.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtSearch.Location = New System.Drawing.Point(12, 152)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(214, 38)
        Me.txtSearch.TabIndex = 0
        '
        'ButtonSearch
        '
        Me.ButtonSearch.Angle = 20
        Me.ButtonSearch.Location = New System.Drawing.Point(232, 152)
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
        Me.Panel5.Size = New System.Drawing.Size(337, 60)
        Me.Panel5.TabIndex = 55
        '
        'Button202
        '
        Me.Button202.Angle = 20
        Me.Button202.Location = New System.Drawing.Point(134, 10)
        Me.Button202.Name = "Button202"
        Me.Button202.Size = New System.Drawing.Size(82, 40)
        Me.Button202.TabIndex = 9
        Me.Button202.Text = "変更"
        '
        'Button204
        '
        Me.Button204.Angle = 20
        Me.Button204.Location = New System.Drawing.Point(222, 10)
        Me.Button204.Name = "Button204"
        Me.Button204.Size = New System.Drawing.Size(100, 40)
        Me.Button204.TabIndex = 8
        Me.Button204.Text = "戻る"
        '
        'Panel3
        '
        Me.Panel3.Angle = 10
        Me.Panel3.Controls.Add(Me.Label18)
        Me.Panel3.Controls.Add(Me.Button15)
        Me.Panel3.Controls.Add(Me.Label14)
        Me.Panel3.Controls.Add(Me.Button10)
        Me.Panel3.Controls.Add(Me.Label4)
        Me.Panel3.Controls.Add(Me.Label1)
        Me.Panel3.Location = New System.Drawing.Point(338, 196)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(337, 358)
        Me.Panel3.TabIndex = 56
        '
        'Label18
        '
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label18.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label18.Location = New System.Drawing.Point(122, 86)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(120, 30)
        Me.Label18.TabIndex = 304
        Me.Label18.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button15
        '
        Me.Button15.Angle = 20
        Me.Button15.Location = New System.Drawing.Point(16, 86)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(100, 30)
        Me.Button15.TabIndex = 303
        Me.Button15.Text = "課税通勤費"
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label14.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.Location = New System.Drawing.Point(122, 52)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(120, 30)
        Me.Label14.TabIndex = 300
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Button10
        '
        Me.Button10.Angle = 20
        Me.Button10.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Button10.Location = New System.Drawing.Point(16, 52)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(100, 30)
        Me.Button10.TabIndex = 299
        Me.Button10.Text = "通勤費"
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
        Me.Panel1.Size = New System.Drawing.Size(333, 134)
        Me.Panel1.TabIndex = 57
        '
        'Label8
        '
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label8.Location = New System.Drawing.Point(152, 18)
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
        Me.ButtonPeriod0.Visible = False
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
        Me.ButtonTo.Location = New System.Drawing.Point(188, 18)
        Me.ButtonTo.Name = "ButtonTo"
        Me.ButtonTo.Size = New System.Drawing.Size(110, 40)
        Me.ButtonTo.TabIndex = 1
        Me.ButtonTo.Text = "3333/33/33"
        '
        'ButtonFrom
        '
        Me.ButtonFrom.Angle = 20
        Me.ButtonFrom.Location = New System.Drawing.Point(36, 18)
        Me.ButtonFrom.Name = "ButtonFrom"
        Me.ButtonFrom.Size = New System.Drawing.Size(110, 40)
        Me.ButtonFrom.TabIndex = 0
        Me.ButtonFrom.Text = "2222/22/22"
        '
        'Panel2
        '
        Me.Panel2.Angle = 10
        Me.Panel2.Controls.Add(Me.Button1)
        Me.Panel2.Controls.Add(Me.Button2)
        Me.Panel2.Location = New System.Drawing.Point(351, 12)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(324, 134)
        Me.Panel2.TabIndex = 58
        '
        'Button1
        '
        Me.Button1.Angle = 20
        Me.Button1.Location = New System.Drawing.Point(12, 18)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(297, 40)
        Me.Button1.TabIndex = 9
        Me.Button1.Text = "集計計算"
        '
        'Button2
        '
        Me.Button2.Angle = 20
        Me.Button2.Location = New System.Drawing.Point(12, 74)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(297, 40)
        Me.Button2.TabIndex = 8
        Me.Button2.Text = "再計算"
        '
        'Panel4
        '
        Me.Panel4.Angle = 10
        Me.Panel4.Controls.Add(Me.Button3)
        Me.Panel4.Controls.Add(Me.Button4)
        Me.Panel4.Location = New System.Drawing.Point(338, 152)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(337, 40)
        Me.Panel4.TabIndex = 59
        '
        'Button3
        '
        Me.Button3.Angle = 20
        Me.Button3.Location = New System.Drawing.Point(16, 5)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(140, 30)
        Me.Button3.TabIndex = 9
        Me.Button3.Text = "明細書出力"
        '
        'Button4
        '
        Me.Button4.Angle = 20
        Me.Button4.Location = New System.Drawing.Point(182, 5)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(140, 30)
        Me.Button4.TabIndex = 8
        Me.Button4.Text = "明細一覧"
        '
        'StaffSalaryEntry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(685, 633)
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.ButtonSearch)
        Me.Controls.Add(Me.txtSearch)
        Me.Controls.Add(Me.DataGridViewList)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "StaffSalaryEntry"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "　スタッフ給与計算"
        CType(Me.DataGridViewList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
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
    Friend WithEvents Label14 As Label
    Friend WithEvents Button10 As Insiders.Windows.Forms.Button
    Friend WithEvents Label18 As Label
    Friend WithEvents Button15 As Insiders.Windows.Forms.Button
    Friend WithEvents Panel1 As Insiders.Windows.Forms.Panel
    Friend WithEvents Label8 As Label
    Friend WithEvents ButtonPeriod1 As Insiders.Windows.Forms.Button
    Friend WithEvents ButtonPeriod3 As Insiders.Windows.Forms.Button
    Friend WithEvents ButtonPeriod2 As Insiders.Windows.Forms.Button
    Friend WithEvents ButtonTo As Insiders.Windows.Forms.Button
    Friend WithEvents ButtonFrom As Insiders.Windows.Forms.Button
    Friend WithEvents Panel2 As Insiders.Windows.Forms.Panel
    Friend WithEvents Button1 As Insiders.Windows.Forms.Button
    Friend WithEvents Button2 As Insiders.Windows.Forms.Button
    Friend WithEvents ButtonPeriod0 As Insiders.Windows.Forms.Button
    Friend WithEvents Panel4 As Insiders.Windows.Forms.Panel
    Friend WithEvents Button3 As Insiders.Windows.Forms.Button
    Friend WithEvents Button4 As Insiders.Windows.Forms.Button
End Class
