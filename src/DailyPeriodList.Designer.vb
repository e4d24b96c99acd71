<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DailyPeriodList
    Inherits DailyForm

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
        Me.Panel1 = New Insiders.Windows.Forms.Panel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ButtonPeriod0 = New Insiders.Windows.Forms.Button()
        Me.ButtonPeriod1 = New Insiders.Windows.Forms.Button()
        Me.ButtonPeriod3 = New Insiders.Windows.Forms.Button()
        Me.ButtonPeriod2 = New Insiders.Windows.Forms.Button()
        Me.ButtonTo = New Insiders.Windows.Forms.Button()
        Me.ButtonFrom = New Insiders.Windows.Forms.Button()
        Me.DataGridViewDaily = New System.Windows.Forms.DataGridView()
        Me.Panel5 = New Insiders.Windows.Forms.Panel()
        Me.Button200 = New Insiders.Windows.Forms.Button()
        Me.Button204 = New Insiders.Windows.Forms.Button()
        Me.DataGridViewTotal = New System.Windows.Forms.DataGridView()
        Me.Panel1.SuspendLayout()
        CType(Me.DataGridViewDaily, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridViewTotal, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.Panel1.Size = New System.Drawing.Size(832, 134)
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
        Me.DataGridViewDaily.Size = New System.Drawing.Size(832, 400)
        Me.DataGridViewDaily.TabIndex = 49
        Me.DataGridViewDaily.TabStop = False
        Me.DataGridViewDaily.AllowUserToAddRows = False
        Me.DataGridViewDaily.AllowUserToDeleteRows = False
        Me.DataGridViewDaily.ReadOnly = True
        Me.DataGridViewDaily.RowHeadersVisible = False
        Me.DataGridViewDaily.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridViewDaily.ForeColor = System.Drawing.Color.Black
        '
        'DataGridViewTotal
        '
        Me.DataGridViewTotal.AllowUserToAddRows = False
        Me.DataGridViewTotal.AllowUserToDeleteRows = False
        Me.DataGridViewTotal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridViewTotal.ForeColor = System.Drawing.Color.Black
        Me.DataGridViewTotal.Location = New System.Drawing.Point(12, 558)
        Me.DataGridViewTotal.Name = "DataGridViewTotal"
        Me.DataGridViewTotal.ReadOnly = True
        Me.DataGridViewTotal.RowHeadersVisible = False
        Me.DataGridViewTotal.RowTemplate.Height = 21
        Me.DataGridViewTotal.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.DataGridViewTotal.Size = New System.Drawing.Size(832, 74)
        Me.DataGridViewTotal.TabIndex = 50
        Me.DataGridViewTotal.TabStop = False
        '
        'Panel5
        '
        Me.Panel5.Angle = 10
        Me.Panel5.Controls.Add(Me.Button200)
        Me.Panel5.Controls.Add(Me.Button204)
        Me.Panel5.Location = New System.Drawing.Point(12, 638)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(832, 60)
        Me.Panel5.TabIndex = 53
        '
        'Button200
        '
        Me.Button200.Angle = 20
        Me.Button200.Location = New System.Drawing.Point(528, 10)
        Me.Button200.Name = "Button200"
        Me.Button200.Size = New System.Drawing.Size(140, 40)
        Me.Button200.TabIndex = 9
        Me.Button200.Text = "Excel出力"
        '
        'Button204
        '
        Me.Button204.Angle = 20
        Me.Button204.Location = New System.Drawing.Point(674, 10)
        Me.Button204.Name = "Button204"
        Me.Button204.Size = New System.Drawing.Size(140, 40)
        Me.Button204.TabIndex = 8
        Me.Button204.Text = "戻る"
        '
        'DailyPeriodList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(852, 707)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.DataGridViewTotal)
        Me.Controls.Add(Me.DataGridViewDaily)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "DailyPeriodList"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "　営業日報"
        Me.Panel1.ResumeLayout(False)
        CType(Me.DataGridViewDaily, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridViewTotal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As Insiders.Windows.Forms.Panel
    Friend WithEvents ButtonPeriod0 As Insiders.Windows.Forms.Button
    Friend WithEvents ButtonPeriod1 As Insiders.Windows.Forms.Button
    Friend WithEvents ButtonPeriod3 As Insiders.Windows.Forms.Button
    Friend WithEvents ButtonPeriod2 As Insiders.Windows.Forms.Button
    Friend WithEvents ButtonTo As Insiders.Windows.Forms.Button
    Friend WithEvents ButtonFrom As Insiders.Windows.Forms.Button
    Friend WithEvents Label8 As Label
    Friend WithEvents DataGridViewDaily As DataGridView
    Friend WithEvents DataGridViewTotal As DataGridView
    Friend WithEvents Panel5 As Insiders.Windows.Forms.Panel
    Friend WithEvents Button204 As Insiders.Windows.Forms.Button
    Friend WithEvents Button200 As Insiders.Windows.Forms.Button
End Class
