<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SystemAgree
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
        Me.WebBrowser1 = New System.Windows.Forms.WebBrowser()
        Me.Panel5 = New Insiders.Windows.Forms.Panel()
        Me.Button1 = New Insiders.Windows.Forms.Button()
        Me.Button200 = New Insiders.Windows.Forms.Button()
        Me.Button209 = New Insiders.Windows.Forms.Button()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'WebBrowser1
        '
        Me.WebBrowser1.Location = New System.Drawing.Point(12, 12)
        Me.WebBrowser1.MinimumSize = New System.Drawing.Size(20, 20)
        Me.WebBrowser1.Name = "WebBrowser1"
        Me.WebBrowser1.Size = New System.Drawing.Size(600, 600)
        Me.WebBrowser1.TabIndex = 0
        '
        'Panel5
        '
        Me.Panel5.Angle = 10
        Me.Panel5.Controls.Add(Me.Button1)
        Me.Panel5.Controls.Add(Me.Button200)
        Me.Panel5.Controls.Add(Me.Button209)
        Me.Panel5.Location = New System.Drawing.Point(12, 618)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(600, 60)
        Me.Panel5.TabIndex = 56
        '
        'Button1
        '
        Me.Button1.Angle = 20
        Me.Button1.Location = New System.Drawing.Point(14, 10)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(183, 40)
        Me.Button1.TabIndex = 10
        Me.Button1.Text = "表示されない場合はこちら"
        '
        'Button200
        '
        Me.Button200.Angle = 20
        Me.Button200.Location = New System.Drawing.Point(203, 10)
        Me.Button200.Name = "Button200"
        Me.Button200.Size = New System.Drawing.Size(277, 40)
        Me.Button200.TabIndex = 9
        Me.Button200.Text = "サービス利用規約に同意"
        '
        'Button209
        '
        Me.Button209.Angle = 20
        Me.Button209.Location = New System.Drawing.Point(486, 10)
        Me.Button209.Name = "Button209"
        Me.Button209.Size = New System.Drawing.Size(100, 40)
        Me.Button209.TabIndex = 8
        Me.Button209.Text = "同意しない"
        '
        'SystemAgree
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(625, 687)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.WebBrowser1)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "SystemAgree"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "　サービス利用規約"
        Me.Panel5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents WebBrowser1 As System.Windows.Forms.WebBrowser
    Friend WithEvents Panel5 As Insiders.Windows.Forms.Panel
    Friend WithEvents Button200 As Insiders.Windows.Forms.Button
    Friend WithEvents Button209 As Insiders.Windows.Forms.Button
    Friend WithEvents Button1 As Insiders.Windows.Forms.Button
End Class
