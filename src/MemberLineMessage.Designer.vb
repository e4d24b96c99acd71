<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MemberLineMessage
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
    Friend WithEvents Panel1 As Insiders.Windows.Forms.Panel
    Friend WithEvents LabelPeriod As System.Windows.Forms.Label
    Friend WithEvents DataGridViewMessage As System.Windows.Forms.DataGridView
    Friend WithEvents Panel2 As Insiders.Windows.Forms.Panel
    Friend WithEvents TextBoxMessage As System.Windows.Forms.TextBox
    Friend WithEvents ButtonSend As Insiders.Windows.Forms.Button
    Friend WithEvents Panel5 As Insiders.Windows.Forms.Panel
    Friend WithEvents Button204 As Insiders.Windows.Forms.Button

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New Insiders.Windows.Forms.Panel()
        Me.LabelPeriod = New System.Windows.Forms.Label()
        Me.DataGridViewMessage = New System.Windows.Forms.DataGridView()
        Me.Panel2 = New Insiders.Windows.Forms.Panel()
        Me.TextBoxMessage = New System.Windows.Forms.TextBox()
        Me.ButtonSend = New Insiders.Windows.Forms.Button()
        Me.Panel5 = New Insiders.Windows.Forms.Panel()
        Me.Button204 = New Insiders.Windows.Forms.Button()
        CType(Me.DataGridViewMessage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Angle = 10
        Me.Panel1.Controls.Add(Me.LabelPeriod)
        Me.Panel1.Location = New System.Drawing.Point(12, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1076, 60)
        Me.Panel1.TabIndex = 0
        '
        'LabelPeriod
        '
        Me.LabelPeriod.BackColor = System.Drawing.Color.Transparent
        Me.LabelPeriod.Location = New System.Drawing.Point(10, 10)
        Me.LabelPeriod.Name = "LabelPeriod"
        Me.LabelPeriod.Size = New System.Drawing.Size(400, 40)
        Me.LabelPeriod.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DataGridViewMessage
        '
        Me.DataGridViewMessage.Location = New System.Drawing.Point(12, 84)
        Me.DataGridViewMessage.Name = "DataGridViewMessage"
        Me.DataGridViewMessage.Size = New System.Drawing.Size(1076, 380)
        Me.DataGridViewMessage.TabIndex = 2
        '
        'Panel2
        '
        Me.Panel2.Angle = 10
        Me.Panel2.Controls.Add(Me.TextBoxMessage)
        Me.Panel2.Controls.Add(Me.ButtonSend)
        Me.Panel2.Location = New System.Drawing.Point(12, 476)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1076, 156)
        Me.Panel2.TabIndex = 3
        '
        'TextBoxMessage
        '
        Me.TextBoxMessage.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TextBoxMessage.MaxLength = 3200
        Me.TextBoxMessage.Multiline = True
        Me.TextBoxMessage.Location = New System.Drawing.Point(10, 10)
        Me.TextBoxMessage.Name = "TextBoxMessage"
        Me.TextBoxMessage.Size = New System.Drawing.Size(840, 136)
        Me.TextBoxMessage.TabIndex = 4
        '
        'ButtonSend
        '
        Me.ButtonSend.Angle = 20
        Me.ButtonSend.Location = New System.Drawing.Point(862, 10)
        Me.ButtonSend.Name = "ButtonSend"
        Me.ButtonSend.Size = New System.Drawing.Size(204, 136)
        Me.ButtonSend.TabIndex = 5
        Me.ButtonSend.Text = "送信"
        '
        'Panel5
        '
        Me.Panel5.Angle = 10
        Me.Panel5.Controls.Add(Me.Button204)
        Me.Panel5.Location = New System.Drawing.Point(12, 638)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(1076, 60)
        Me.Panel5.TabIndex = 6
        '
        'Button204
        '
        Me.Button204.Angle = 20
        Me.Button204.Location = New System.Drawing.Point(10, 10)
        Me.Button204.Name = "Button204"
        Me.Button204.Size = New System.Drawing.Size(1056, 40)
        Me.Button204.TabIndex = 7
        Me.Button204.Text = "戻る"
        '
        'MemberLineMessage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(1100, 707)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.DataGridViewMessage)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "MemberLineMessage"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "　LINE投稿"
        CType(Me.DataGridViewMessage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
