<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MemberPointMaintenance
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
    Friend WithEvents LabelName As System.Windows.Forms.Label
    Friend WithEvents LabelBalance As System.Windows.Forms.Label
    Friend WithEvents LabelPoint As System.Windows.Forms.Label
    Friend WithEvents TextBoxPoint As System.Windows.Forms.TextBox
    Friend WithEvents LabelMemo As System.Windows.Forms.Label
    Friend WithEvents TextBoxMemo As System.Windows.Forms.TextBox
    Friend WithEvents ButtonPlus As Insiders.Windows.Forms.Button
    Friend WithEvents ButtonMinus As Insiders.Windows.Forms.Button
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
        Me.LabelName = New System.Windows.Forms.Label()
        Me.LabelBalance = New System.Windows.Forms.Label()
        Me.LabelPoint = New System.Windows.Forms.Label()
        Me.TextBoxPoint = New System.Windows.Forms.TextBox()
        Me.LabelMemo = New System.Windows.Forms.Label()
        Me.TextBoxMemo = New System.Windows.Forms.TextBox()
        Me.ButtonPlus = New Insiders.Windows.Forms.Button()
        Me.ButtonMinus = New Insiders.Windows.Forms.Button()
        Me.Panel5 = New Insiders.Windows.Forms.Panel()
        Me.Button204 = New Insiders.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Angle = 10
        Me.Panel1.Controls.Add(Me.LabelName)
        Me.Panel1.Controls.Add(Me.LabelBalance)
        Me.Panel1.Controls.Add(Me.LabelPoint)
        Me.Panel1.Controls.Add(Me.TextBoxPoint)
        Me.Panel1.Controls.Add(Me.LabelMemo)
        Me.Panel1.Controls.Add(Me.TextBoxMemo)
        Me.Panel1.Controls.Add(Me.ButtonPlus)
        Me.Panel1.Controls.Add(Me.ButtonMinus)
        Me.Panel1.Location = New System.Drawing.Point(12, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(576, 300)
        Me.Panel1.TabIndex = 0
        '
        'LabelName
        '
        Me.LabelName.BackColor = System.Drawing.Color.Transparent
        Me.LabelName.Location = New System.Drawing.Point(10, 10)
        Me.LabelName.Name = "LabelName"
        Me.LabelName.Size = New System.Drawing.Size(556, 40)
        Me.LabelName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelBalance
        '
        Me.LabelBalance.BackColor = System.Drawing.Color.Transparent
        Me.LabelBalance.Location = New System.Drawing.Point(10, 56)
        Me.LabelBalance.Name = "LabelBalance"
        Me.LabelBalance.Size = New System.Drawing.Size(556, 40)
        Me.LabelBalance.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'LabelPoint
        '
        Me.LabelPoint.BackColor = System.Drawing.Color.Transparent
        Me.LabelPoint.Location = New System.Drawing.Point(10, 110)
        Me.LabelPoint.Name = "LabelPoint"
        Me.LabelPoint.Size = New System.Drawing.Size(110, 30)
        Me.LabelPoint.Text = "ポイント"
        Me.LabelPoint.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxPoint
        '
        Me.TextBoxPoint.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TextBoxPoint.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBoxPoint.Location = New System.Drawing.Point(120, 110)
        Me.TextBoxPoint.Name = "TextBoxPoint"
        Me.TextBoxPoint.Size = New System.Drawing.Size(150, 30)
        Me.TextBoxPoint.TabIndex = 4
        '
        'LabelMemo
        '
        Me.LabelMemo.BackColor = System.Drawing.Color.Transparent
        Me.LabelMemo.Location = New System.Drawing.Point(10, 154)
        Me.LabelMemo.Name = "LabelMemo"
        Me.LabelMemo.Size = New System.Drawing.Size(110, 30)
        Me.LabelMemo.Text = "メモ"
        Me.LabelMemo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxMemo
        '
        Me.TextBoxMemo.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TextBoxMemo.MaxLength = 100
        Me.TextBoxMemo.Location = New System.Drawing.Point(120, 154)
        Me.TextBoxMemo.Name = "TextBoxMemo"
        Me.TextBoxMemo.Size = New System.Drawing.Size(440, 30)
        Me.TextBoxMemo.TabIndex = 6
        '
        'ButtonPlus
        '
        Me.ButtonPlus.Angle = 20
        Me.ButtonPlus.Location = New System.Drawing.Point(10, 220)
        Me.ButtonPlus.Name = "ButtonPlus"
        Me.ButtonPlus.Size = New System.Drawing.Size(270, 60)
        Me.ButtonPlus.TabIndex = 7
        Me.ButtonPlus.Text = "加算"
        '
        'ButtonMinus
        '
        Me.ButtonMinus.Angle = 20
        Me.ButtonMinus.Location = New System.Drawing.Point(296, 220)
        Me.ButtonMinus.Name = "ButtonMinus"
        Me.ButtonMinus.Size = New System.Drawing.Size(270, 60)
        Me.ButtonMinus.TabIndex = 8
        Me.ButtonMinus.Text = "利用"
        '
        'Panel5
        '
        Me.Panel5.Angle = 10
        Me.Panel5.Controls.Add(Me.Button204)
        Me.Panel5.Location = New System.Drawing.Point(12, 324)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(576, 60)
        Me.Panel5.TabIndex = 9
        '
        'Button204
        '
        Me.Button204.Angle = 20
        Me.Button204.Location = New System.Drawing.Point(10, 10)
        Me.Button204.Name = "Button204"
        Me.Button204.Size = New System.Drawing.Size(556, 40)
        Me.Button204.TabIndex = 10
        Me.Button204.Text = "戻る"
        '
        'MemberPointMaintenance
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(600, 393)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "MemberPointMaintenance"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "　ポイント"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
