<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class MessageFormBox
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
        Me.Panel3 = New Insiders.Windows.Forms.Panel()
        Me.Button303 = New Insiders.Windows.Forms.Button()
        Me.Button302 = New Insiders.Windows.Forms.Button()
        Me.Button301 = New Insiders.Windows.Forms.Button()
        Me.Panel0 = New Insiders.Windows.Forms.Panel()
        Me.LabelMessage = New System.Windows.Forms.Label()
        Me.Panel1 = New Insiders.Windows.Forms.Panel()
        Me.Button101 = New Insiders.Windows.Forms.Button()
        Me.Panel2 = New Insiders.Windows.Forms.Panel()
        Me.Button202 = New Insiders.Windows.Forms.Button()
        Me.Button201 = New Insiders.Windows.Forms.Button()
        Me.Panel3.SuspendLayout()
        Me.Panel0.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel3
        '
        Me.Panel3.Angle = 10
        Me.Panel3.Controls.Add(Me.Button303)
        Me.Panel3.Controls.Add(Me.Button302)
        Me.Panel3.Controls.Add(Me.Button301)
        Me.Panel3.Location = New System.Drawing.Point(12, 161)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(411, 59)
        Me.Panel3.TabIndex = 23
        Me.Panel3.Visible = False
        '
        'Button303
        '
        Me.Button303.Angle = 20
        Me.Button303.Location = New System.Drawing.Point(272, 10)
        Me.Button303.Name = "Button303"
        Me.Button303.Size = New System.Drawing.Size(125, 40)
        Me.Button303.TabIndex = 10
        Me.Button303.Text = "キャンセル"
        '
        'Button302
        '
        Me.Button302.Angle = 20
        Me.Button302.Location = New System.Drawing.Point(141, 10)
        Me.Button302.Name = "Button302"
        Me.Button302.Size = New System.Drawing.Size(125, 40)
        Me.Button302.TabIndex = 9
        Me.Button302.Text = "いいえ"
        '
        'Button301
        '
        Me.Button301.Angle = 20
        Me.Button301.Location = New System.Drawing.Point(10, 10)
        Me.Button301.Name = "Button301"
        Me.Button301.Size = New System.Drawing.Size(125, 40)
        Me.Button301.TabIndex = 0
        Me.Button301.Text = "はい"
        '
        'Panel0
        '
        Me.Panel0.Angle = 10
        Me.Panel0.Controls.Add(Me.LabelMessage)
        Me.Panel0.Location = New System.Drawing.Point(12, 14)
        Me.Panel0.Name = "Panel0"
        Me.Panel0.Size = New System.Drawing.Size(411, 141)
        Me.Panel0.TabIndex = 25
        '
        'LabelMessage
        '
        Me.LabelMessage.BackColor = System.Drawing.Color.Transparent
        Me.LabelMessage.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelMessage.Location = New System.Drawing.Point(10, 10)
        Me.LabelMessage.Name = "LabelMessage"
        Me.LabelMessage.Size = New System.Drawing.Size(387, 120)
        Me.LabelMessage.TabIndex = 25
        Me.LabelMessage.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel1
        '
        Me.Panel1.Angle = 10
        Me.Panel1.Controls.Add(Me.Button101)
        Me.Panel1.Location = New System.Drawing.Point(12, 161)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(411, 59)
        Me.Panel1.TabIndex = 28
        Me.Panel1.Visible = False
        '
        'Button101
        '
        Me.Button101.Angle = 20
        Me.Button101.Location = New System.Drawing.Point(141, 10)
        Me.Button101.Name = "Button101"
        Me.Button101.Size = New System.Drawing.Size(125, 40)
        Me.Button101.TabIndex = 0
        Me.Button101.Text = "確認"
        '
        'Panel2
        '
        Me.Panel2.Angle = 10
        Me.Panel2.Controls.Add(Me.Button202)
        Me.Panel2.Controls.Add(Me.Button201)
        Me.Panel2.Location = New System.Drawing.Point(12, 161)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(411, 59)
        Me.Panel2.TabIndex = 29
        Me.Panel2.Visible = False
        '
        'Button202
        '
        Me.Button202.Angle = 20
        Me.Button202.Location = New System.Drawing.Point(227, 10)
        Me.Button202.Name = "Button202"
        Me.Button202.Size = New System.Drawing.Size(170, 40)
        Me.Button202.TabIndex = 10
        Me.Button202.Text = "いいえ"
        '
        'Button201
        '
        Me.Button201.Angle = 20
        Me.Button201.Location = New System.Drawing.Point(10, 10)
        Me.Button201.Name = "Button201"
        Me.Button201.Size = New System.Drawing.Size(170, 40)
        Me.Button201.TabIndex = 0
        Me.Button201.Text = "はい"
        '
        'MessageFormBox
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(436, 233)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel0)
        Me.Controls.Add(Me.Panel3)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "MessageFormBox"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "　MessageBox"
        Me.Panel3.ResumeLayout(False)
        Me.Panel0.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel3 As Insiders.Windows.Forms.Panel
    Friend WithEvents Button303 As Insiders.Windows.Forms.Button
    Friend WithEvents Button302 As Insiders.Windows.Forms.Button
    Friend WithEvents Button301 As Insiders.Windows.Forms.Button
    Friend WithEvents Panel0 As Insiders.Windows.Forms.Panel
    Friend WithEvents LabelMessage As Label
    Friend WithEvents Panel1 As Insiders.Windows.Forms.Panel
    Friend WithEvents Button101 As Insiders.Windows.Forms.Button
    Friend WithEvents Panel2 As Insiders.Windows.Forms.Panel
    Friend WithEvents Button202 As Insiders.Windows.Forms.Button
    Friend WithEvents Button201 As Insiders.Windows.Forms.Button
End Class
