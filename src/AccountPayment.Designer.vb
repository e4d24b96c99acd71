<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AccountPayment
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
        Me.Panel1 = New Insiders.Windows.Forms.Panel()
        Me.Button2 = New Insiders.Windows.Forms.Button()
        Me.Button1 = New Insiders.Windows.Forms.Button()
        Me.LabelClaimAmt = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.LabelChangeAmt = New System.Windows.Forms.Label()
        Me.LabelBalanceAmt = New System.Windows.Forms.Label()
        Me.LabelTotalPayAmt = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.ButtonPay99 = New Insiders.Windows.Forms.Button()
        Me.txtInput = New System.Windows.Forms.TextBox()
        Me.LabelPay = New System.Windows.Forms.Label()
        Me.ButtonPay06 = New Insiders.Windows.Forms.Button()
        Me.LabelPay06 = New System.Windows.Forms.Label()
        Me.ButtonPay05 = New Insiders.Windows.Forms.Button()
        Me.LabelPay05 = New System.Windows.Forms.Label()
        Me.ButtonPay04 = New Insiders.Windows.Forms.Button()
        Me.LabelPay04 = New System.Windows.Forms.Label()
        Me.ButtonPay03 = New Insiders.Windows.Forms.Button()
        Me.LabelPay03 = New System.Windows.Forms.Label()
        Me.ButtonPay02 = New Insiders.Windows.Forms.Button()
        Me.LabelPay02 = New System.Windows.Forms.Label()
        Me.ButtonPay01 = New Insiders.Windows.Forms.Button()
        Me.LabelPay01 = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Angle = 20
        Me.Panel1.Controls.Add(Me.Button2)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.LabelClaimAmt)
        Me.Panel1.Controls.Add(Me.Label14)
        Me.Panel1.Controls.Add(Me.LabelChangeAmt)
        Me.Panel1.Controls.Add(Me.LabelBalanceAmt)
        Me.Panel1.Controls.Add(Me.LabelTotalPayAmt)
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.Label11)
        Me.Panel1.Controls.Add(Me.Label12)
        Me.Panel1.Controls.Add(Me.ButtonPay99)
        Me.Panel1.Controls.Add(Me.txtInput)
        Me.Panel1.Controls.Add(Me.LabelPay)
        Me.Panel1.Controls.Add(Me.ButtonPay06)
        Me.Panel1.Controls.Add(Me.LabelPay06)
        Me.Panel1.Controls.Add(Me.ButtonPay05)
        Me.Panel1.Controls.Add(Me.LabelPay05)
        Me.Panel1.Controls.Add(Me.ButtonPay04)
        Me.Panel1.Controls.Add(Me.LabelPay04)
        Me.Panel1.Controls.Add(Me.ButtonPay03)
        Me.Panel1.Controls.Add(Me.LabelPay03)
        Me.Panel1.Controls.Add(Me.ButtonPay02)
        Me.Panel1.Controls.Add(Me.LabelPay02)
        Me.Panel1.Controls.Add(Me.ButtonPay01)
        Me.Panel1.Controls.Add(Me.LabelPay01)
        Me.Panel1.Location = New System.Drawing.Point(12, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(395, 555)
        Me.Panel1.TabIndex = 26
        '
        'Button2
        '
        Me.Button2.Angle = 20
        Me.Button2.Location = New System.Drawing.Point(291, 499)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(80, 30)
        Me.Button2.TabIndex = 93
        Me.Button2.Text = "戻る"
        '
        'Button1
        '
        Me.Button1.Angle = 20
        Me.Button1.Location = New System.Drawing.Point(27, 499)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(258, 30)
        Me.Button1.TabIndex = 92
        Me.Button1.Text = "支払い"
        '
        'LabelClaimAmt
        '
        Me.LabelClaimAmt.BackColor = System.Drawing.Color.Transparent
        Me.LabelClaimAmt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelClaimAmt.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Bold)
        Me.LabelClaimAmt.Location = New System.Drawing.Point(137, 16)
        Me.LabelClaimAmt.Name = "LabelClaimAmt"
        Me.LabelClaimAmt.Size = New System.Drawing.Size(150, 28)
        Me.LabelClaimAmt.TabIndex = 91
        Me.LabelClaimAmt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label14
        '
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.Label14.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label14.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label14.Location = New System.Drawing.Point(29, 16)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(110, 28)
        Me.Label14.TabIndex = 90
        Me.Label14.Text = "請求額"
        Me.Label14.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'LabelChangeAmt
        '
        Me.LabelChangeAmt.BackColor = System.Drawing.Color.Transparent
        Me.LabelChangeAmt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelChangeAmt.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Bold)
        Me.LabelChangeAmt.Location = New System.Drawing.Point(137, 366)
        Me.LabelChangeAmt.Name = "LabelChangeAmt"
        Me.LabelChangeAmt.Size = New System.Drawing.Size(150, 28)
        Me.LabelChangeAmt.TabIndex = 89
        Me.LabelChangeAmt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelBalanceAmt
        '
        Me.LabelBalanceAmt.BackColor = System.Drawing.Color.Transparent
        Me.LabelBalanceAmt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelBalanceAmt.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Bold)
        Me.LabelBalanceAmt.Location = New System.Drawing.Point(137, 339)
        Me.LabelBalanceAmt.Name = "LabelBalanceAmt"
        Me.LabelBalanceAmt.Size = New System.Drawing.Size(150, 28)
        Me.LabelBalanceAmt.TabIndex = 88
        Me.LabelBalanceAmt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'LabelTotalPayAmt
        '
        Me.LabelTotalPayAmt.BackColor = System.Drawing.Color.Transparent
        Me.LabelTotalPayAmt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelTotalPayAmt.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Bold)
        Me.LabelTotalPayAmt.Location = New System.Drawing.Point(137, 312)
        Me.LabelTotalPayAmt.Name = "LabelTotalPayAmt"
        Me.LabelTotalPayAmt.Size = New System.Drawing.Size(150, 28)
        Me.LabelTotalPayAmt.TabIndex = 87
        Me.LabelTotalPayAmt.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label10.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label10.Location = New System.Drawing.Point(29, 366)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(110, 28)
        Me.Label10.TabIndex = 86
        Me.Label10.Text = "釣　銭"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label11.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.Location = New System.Drawing.Point(29, 339)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(110, 28)
        Me.Label11.TabIndex = 85
        Me.Label11.Text = "残　金"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label12
        '
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label12.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label12.Location = New System.Drawing.Point(29, 312)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(110, 28)
        Me.Label12.TabIndex = 84
        Me.Label12.Text = "支払合計"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonPay99
        '
        Me.ButtonPay99.Angle = 20
        Me.ButtonPay99.Location = New System.Drawing.Point(291, 429)
        Me.ButtonPay99.Name = "ButtonPay99"
        Me.ButtonPay99.Size = New System.Drawing.Size(80, 30)
        Me.ButtonPay99.TabIndex = 83
        Me.ButtonPay99.Text = "確定"
        '
        'txtInput
        '
        Me.txtInput.Font = New System.Drawing.Font("Meiryo UI", 14.25!)
        Me.txtInput.Location = New System.Drawing.Point(135, 429)
        Me.txtInput.MaxLength = 0
        Me.txtInput.Name = "txtInput"
        Me.txtInput.Size = New System.Drawing.Size(150, 32)
        Me.txtInput.TabIndex = 82
        Me.txtInput.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtInput.WordWrap = False
        '
        'LabelPay
        '
        Me.LabelPay.BackColor = System.Drawing.Color.Transparent
        Me.LabelPay.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelPay.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelPay.Location = New System.Drawing.Point(25, 429)
        Me.LabelPay.Name = "LabelPay"
        Me.LabelPay.Size = New System.Drawing.Size(100, 28)
        Me.LabelPay.TabIndex = 78
        Me.LabelPay.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ButtonPay06
        '
        Me.ButtonPay06.Angle = 20
        Me.ButtonPay06.Location = New System.Drawing.Point(27, 262)
        Me.ButtonPay06.Name = "ButtonPay06"
        Me.ButtonPay06.Size = New System.Drawing.Size(100, 30)
        Me.ButtonPay06.TabIndex = 77
        Me.ButtonPay06.Text = "その他"
        '
        'LabelPay06
        '
        Me.LabelPay06.BackColor = System.Drawing.Color.Transparent
        Me.LabelPay06.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelPay06.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelPay06.Location = New System.Drawing.Point(137, 262)
        Me.LabelPay06.Name = "LabelPay06"
        Me.LabelPay06.Size = New System.Drawing.Size(150, 30)
        Me.LabelPay06.TabIndex = 76
        Me.LabelPay06.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ButtonPay05
        '
        Me.ButtonPay05.Angle = 20
        Me.ButtonPay05.Location = New System.Drawing.Point(27, 222)
        Me.ButtonPay05.Name = "ButtonPay05"
        Me.ButtonPay05.Size = New System.Drawing.Size(100, 30)
        Me.ButtonPay05.TabIndex = 75
        Me.ButtonPay05.Text = "未　収"
        '
        'LabelPay05
        '
        Me.LabelPay05.BackColor = System.Drawing.Color.Transparent
        Me.LabelPay05.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelPay05.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelPay05.Location = New System.Drawing.Point(137, 222)
        Me.LabelPay05.Name = "LabelPay05"
        Me.LabelPay05.Size = New System.Drawing.Size(150, 30)
        Me.LabelPay05.TabIndex = 74
        Me.LabelPay05.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ButtonPay04
        '
        Me.ButtonPay04.Angle = 20
        Me.ButtonPay04.Location = New System.Drawing.Point(27, 182)
        Me.ButtonPay04.Name = "ButtonPay04"
        Me.ButtonPay04.Size = New System.Drawing.Size(100, 30)
        Me.ButtonPay04.TabIndex = 73
        Me.ButtonPay04.Text = "ポイント"
        '
        'LabelPay04
        '
        Me.LabelPay04.BackColor = System.Drawing.Color.Transparent
        Me.LabelPay04.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelPay04.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelPay04.Location = New System.Drawing.Point(137, 182)
        Me.LabelPay04.Name = "LabelPay04"
        Me.LabelPay04.Size = New System.Drawing.Size(150, 30)
        Me.LabelPay04.TabIndex = 72
        Me.LabelPay04.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ButtonPay03
        '
        Me.ButtonPay03.Angle = 20
        Me.ButtonPay03.Location = New System.Drawing.Point(27, 142)
        Me.ButtonPay03.Name = "ButtonPay03"
        Me.ButtonPay03.Size = New System.Drawing.Size(100, 30)
        Me.ButtonPay03.TabIndex = 71
        Me.ButtonPay03.Text = "売　掛"
        '
        'LabelPay03
        '
        Me.LabelPay03.BackColor = System.Drawing.Color.Transparent
        Me.LabelPay03.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelPay03.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelPay03.Location = New System.Drawing.Point(137, 142)
        Me.LabelPay03.Name = "LabelPay03"
        Me.LabelPay03.Size = New System.Drawing.Size(150, 30)
        Me.LabelPay03.TabIndex = 70
        Me.LabelPay03.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ButtonPay02
        '
        Me.ButtonPay02.Angle = 20
        Me.ButtonPay02.Location = New System.Drawing.Point(27, 102)
        Me.ButtonPay02.Name = "ButtonPay02"
        Me.ButtonPay02.Size = New System.Drawing.Size(100, 30)
        Me.ButtonPay02.TabIndex = 69
        Me.ButtonPay02.Text = "カード"
        '
        'LabelPay02
        '
        Me.LabelPay02.BackColor = System.Drawing.Color.Transparent
        Me.LabelPay02.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelPay02.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelPay02.Location = New System.Drawing.Point(137, 102)
        Me.LabelPay02.Name = "LabelPay02"
        Me.LabelPay02.Size = New System.Drawing.Size(150, 30)
        Me.LabelPay02.TabIndex = 68
        Me.LabelPay02.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'ButtonPay01
        '
        Me.ButtonPay01.Angle = 20
        Me.ButtonPay01.Location = New System.Drawing.Point(27, 62)
        Me.ButtonPay01.Name = "ButtonPay01"
        Me.ButtonPay01.Size = New System.Drawing.Size(100, 30)
        Me.ButtonPay01.TabIndex = 67
        Me.ButtonPay01.Text = "現　金"
        '
        'LabelPay01
        '
        Me.LabelPay01.BackColor = System.Drawing.Color.Transparent
        Me.LabelPay01.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelPay01.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelPay01.Location = New System.Drawing.Point(137, 62)
        Me.LabelPay01.Name = "LabelPay01"
        Me.LabelPay01.Size = New System.Drawing.Size(150, 30)
        Me.LabelPay01.TabIndex = 44
        Me.LabelPay01.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'AccountPayment
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(419, 581)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "AccountPayment"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "　お支払い"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Insiders.Windows.Forms.Panel
    Friend WithEvents LabelPay01 As System.Windows.Forms.Label
    Friend WithEvents ButtonPay05 As Insiders.Windows.Forms.Button
    Friend WithEvents LabelPay05 As System.Windows.Forms.Label
    Friend WithEvents ButtonPay04 As Insiders.Windows.Forms.Button
    Friend WithEvents LabelPay04 As System.Windows.Forms.Label
    Friend WithEvents ButtonPay03 As Insiders.Windows.Forms.Button
    Friend WithEvents LabelPay03 As System.Windows.Forms.Label
    Friend WithEvents ButtonPay02 As Insiders.Windows.Forms.Button
    Friend WithEvents LabelPay02 As System.Windows.Forms.Label
    Friend WithEvents ButtonPay01 As Insiders.Windows.Forms.Button
    Friend WithEvents ButtonPay06 As Insiders.Windows.Forms.Button
    Friend WithEvents LabelPay06 As System.Windows.Forms.Label
    Friend WithEvents LabelPay As System.Windows.Forms.Label
    Friend WithEvents LabelClaimAmt As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents LabelChangeAmt As System.Windows.Forms.Label
    Friend WithEvents LabelBalanceAmt As System.Windows.Forms.Label
    Friend WithEvents LabelTotalPayAmt As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents ButtonPay99 As Insiders.Windows.Forms.Button
    Friend WithEvents txtInput As System.Windows.Forms.TextBox
    Friend WithEvents Button1 As Insiders.Windows.Forms.Button
    Friend WithEvents Button2 As Insiders.Windows.Forms.Button
End Class
