<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DailyLineEntry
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
        Me.LabelYM = New System.Windows.Forms.Label()
        Me.ButtonYM = New Insiders.Windows.Forms.Button()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Panel2 = New Insiders.Windows.Forms.Panel()
        Me.LabelFlag = New System.Windows.Forms.Label()
        Me.ComboBoxFlag = New System.Windows.Forms.ComboBox()
        Me.LabelDescription = New System.Windows.Forms.Label()
        Me.ComboBoxDescription = New System.Windows.Forms.ComboBox()
        Me.LabelAmount = New System.Windows.Forms.Label()
        Me.ButtonAmount = New Insiders.Windows.Forms.Button()
        Me.LabelMemo = New System.Windows.Forms.Label()
        Me.TextBoxMemo = New System.Windows.Forms.TextBox()
        Me.Panel5 = New Insiders.Windows.Forms.Panel()
        Me.Button201 = New Insiders.Windows.Forms.Button()
        Me.Button202 = New Insiders.Windows.Forms.Button()
        Me.Button203 = New Insiders.Windows.Forms.Button()
        Me.Button204 = New Insiders.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Angle = 10
        Me.Panel1.Controls.Add(Me.LabelYM)
        Me.Panel1.Controls.Add(Me.ButtonYM)
        Me.Panel1.Location = New System.Drawing.Point(12, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(832, 60)
        Me.Panel1.TabIndex = 20
        '
        'LabelYM
        '
        Me.LabelYM.BackColor = System.Drawing.Color.Transparent
        Me.LabelYM.Location = New System.Drawing.Point(10, 10)
        Me.LabelYM.Name = "LabelYM"
        Me.LabelYM.Size = New System.Drawing.Size(100, 40)
        Me.LabelYM.TabIndex = 0
        Me.LabelYM.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonYM
        '
        Me.ButtonYM.Angle = 20
        Me.ButtonYM.Location = New System.Drawing.Point(116, 10)
        Me.ButtonYM.Name = "ButtonYM"
        Me.ButtonYM.Size = New System.Drawing.Size(140, 40)
        Me.ButtonYM.TabIndex = 1
        '
        'DataGridView1
        '
        Me.DataGridView1.AllowUserToAddRows = False
        Me.DataGridView1.AllowUserToDeleteRows = False
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.ForeColor = System.Drawing.Color.Black
        Me.DataGridView1.Location = New System.Drawing.Point(12, 78)
        Me.DataGridView1.MultiSelect = False
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.ReadOnly = True
        Me.DataGridView1.RowHeadersVisible = False
        Me.DataGridView1.RowTemplate.Height = 26
        Me.DataGridView1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.DataGridView1.Size = New System.Drawing.Size(832, 400)
        Me.DataGridView1.TabIndex = 49
        Me.DataGridView1.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.Angle = 10
        Me.Panel2.Controls.Add(Me.LabelFlag)
        Me.Panel2.Controls.Add(Me.ComboBoxFlag)
        Me.Panel2.Controls.Add(Me.LabelDescription)
        Me.Panel2.Controls.Add(Me.ComboBoxDescription)
        Me.Panel2.Controls.Add(Me.LabelAmount)
        Me.Panel2.Controls.Add(Me.ButtonAmount)
        Me.Panel2.Controls.Add(Me.LabelMemo)
        Me.Panel2.Controls.Add(Me.TextBoxMemo)
        Me.Panel2.Location = New System.Drawing.Point(12, 484)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(832, 148)
        Me.Panel2.TabIndex = 51
        '
        'LabelFlag
        '
        Me.LabelFlag.BackColor = System.Drawing.Color.Transparent
        Me.LabelFlag.Location = New System.Drawing.Point(10, 14)
        Me.LabelFlag.Name = "LabelFlag"
        Me.LabelFlag.Size = New System.Drawing.Size(100, 40)
        Me.LabelFlag.TabIndex = 0
        Me.LabelFlag.Text = "区分"
        Me.LabelFlag.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.LabelFlag.Visible = False
        '
        'ComboBoxFlag
        '
        Me.ComboBoxFlag.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxFlag.Items.AddRange(New Object() {"入金", "出金"})
        Me.ComboBoxFlag.Location = New System.Drawing.Point(116, 20)
        Me.ComboBoxFlag.Name = "ComboBoxFlag"
        Me.ComboBoxFlag.Size = New System.Drawing.Size(140, 28)
        Me.ComboBoxFlag.TabIndex = 1
        Me.ComboBoxFlag.Visible = False
        '
        'LabelDescription
        '
        Me.LabelDescription.BackColor = System.Drawing.Color.Transparent
        Me.LabelDescription.Location = New System.Drawing.Point(270, 14)
        Me.LabelDescription.Name = "LabelDescription"
        Me.LabelDescription.Size = New System.Drawing.Size(100, 40)
        Me.LabelDescription.TabIndex = 2
        Me.LabelDescription.Text = "摘要"
        Me.LabelDescription.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ComboBoxDescription
        '
        Me.ComboBoxDescription.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxDescription.Location = New System.Drawing.Point(376, 20)
        Me.ComboBoxDescription.Name = "ComboBoxDescription"
        Me.ComboBoxDescription.Size = New System.Drawing.Size(300, 28)
        Me.ComboBoxDescription.TabIndex = 3
        '
        'LabelAmount
        '
        Me.LabelAmount.BackColor = System.Drawing.Color.Transparent
        Me.LabelAmount.Location = New System.Drawing.Point(10, 80)
        Me.LabelAmount.Name = "LabelAmount"
        Me.LabelAmount.Size = New System.Drawing.Size(100, 40)
        Me.LabelAmount.TabIndex = 4
        Me.LabelAmount.Text = "金額"
        Me.LabelAmount.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonAmount
        '
        Me.ButtonAmount.Angle = 20
        Me.ButtonAmount.Location = New System.Drawing.Point(116, 80)
        Me.ButtonAmount.Name = "ButtonAmount"
        Me.ButtonAmount.Size = New System.Drawing.Size(140, 40)
        Me.ButtonAmount.TabIndex = 5
        '
        'LabelMemo
        '
        Me.LabelMemo.BackColor = System.Drawing.Color.Transparent
        Me.LabelMemo.Location = New System.Drawing.Point(270, 80)
        Me.LabelMemo.Name = "LabelMemo"
        Me.LabelMemo.Size = New System.Drawing.Size(100, 40)
        Me.LabelMemo.TabIndex = 6
        Me.LabelMemo.Text = "メモ"
        Me.LabelMemo.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TextBoxMemo
        '
        Me.TextBoxMemo.Location = New System.Drawing.Point(376, 86)
        Me.TextBoxMemo.MaxLength = 400
        Me.TextBoxMemo.Name = "TextBoxMemo"
        Me.TextBoxMemo.Size = New System.Drawing.Size(440, 28)
        Me.TextBoxMemo.TabIndex = 7
        '
        'Panel5
        '
        Me.Panel5.Angle = 10
        Me.Panel5.Controls.Add(Me.Button201)
        Me.Panel5.Controls.Add(Me.Button202)
        Me.Panel5.Controls.Add(Me.Button203)
        Me.Panel5.Controls.Add(Me.Button204)
        Me.Panel5.Location = New System.Drawing.Point(12, 638)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(832, 60)
        Me.Panel5.TabIndex = 53
        '
        'Button201
        '
        Me.Button201.Angle = 20
        Me.Button201.Location = New System.Drawing.Point(10, 10)
        Me.Button201.Name = "Button201"
        Me.Button201.Size = New System.Drawing.Size(140, 40)
        Me.Button201.TabIndex = 1
        Me.Button201.Text = "追加"
        '
        'Button202
        '
        Me.Button202.Angle = 20
        Me.Button202.Location = New System.Drawing.Point(156, 10)
        Me.Button202.Name = "Button202"
        Me.Button202.Size = New System.Drawing.Size(140, 40)
        Me.Button202.TabIndex = 2
        Me.Button202.Text = "変更"
        '
        'Button203
        '
        Me.Button203.Angle = 20
        Me.Button203.Location = New System.Drawing.Point(302, 10)
        Me.Button203.Name = "Button203"
        Me.Button203.Size = New System.Drawing.Size(140, 40)
        Me.Button203.TabIndex = 3
        Me.Button203.Text = "削除"
        '
        'Button204
        '
        Me.Button204.Angle = 20
        Me.Button204.Location = New System.Drawing.Point(674, 10)
        Me.Button204.Name = "Button204"
        Me.Button204.Size = New System.Drawing.Size(140, 40)
        Me.Button204.TabIndex = 4
        Me.Button204.Text = "戻る"
        '
        'DailyLineEntry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(852, 707)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "DailyLineEntry"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Panel1.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As Insiders.Windows.Forms.Panel
    Friend WithEvents LabelYM As Label
    Friend WithEvents ButtonYM As Insiders.Windows.Forms.Button
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents Panel2 As Insiders.Windows.Forms.Panel
    Friend WithEvents LabelFlag As Label
    Friend WithEvents ComboBoxFlag As ComboBox
    Friend WithEvents LabelDescription As Label
    Friend WithEvents ComboBoxDescription As ComboBox
    Friend WithEvents LabelAmount As Label
    Friend WithEvents ButtonAmount As Insiders.Windows.Forms.Button
    Friend WithEvents LabelMemo As Label
    Friend WithEvents TextBoxMemo As TextBox
    Friend WithEvents Panel5 As Insiders.Windows.Forms.Panel
    Friend WithEvents Button201 As Insiders.Windows.Forms.Button
    Friend WithEvents Button202 As Insiders.Windows.Forms.Button
    Friend WithEvents Button203 As Insiders.Windows.Forms.Button
    Friend WithEvents Button204 As Insiders.Windows.Forms.Button
End Class
