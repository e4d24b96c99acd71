<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EntryDateYM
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

    'Windows フォーム デザイナーで必要です
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New Insiders.Windows.Forms.Panel()
        Me.Button1 = New Insiders.Windows.Forms.Button()
        Me.EntryDateYMTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.ButtonEntry = New Insiders.Windows.Forms.Button()
        Me.LabelEntry = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Angle = 20
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.EntryDateYMTimePicker)
        Me.Panel1.Controls.Add(Me.ButtonEntry)
        Me.Panel1.Controls.Add(Me.LabelEntry)
        Me.Panel1.Location = New System.Drawing.Point(12, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(353, 106)
        Me.Panel1.TabIndex = 50
        '
        'Button1
        '
        Me.Button1.Angle = 20
        Me.Button1.Location = New System.Drawing.Point(247, 58)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(80, 30)
        Me.Button1.TabIndex = 85
        Me.Button1.Text = "クリア"
        '
        'EntryDateYMTimePicker
        '
        Me.EntryDateYMTimePicker.CustomFormat = "yyyy/MM"
        Me.EntryDateYMTimePicker.Font = New System.Drawing.Font("Meiryo UI", 14.25!)
        Me.EntryDateYMTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.EntryDateYMTimePicker.Location = New System.Drawing.Point(130, 18)
        Me.EntryDateYMTimePicker.Name = "EntryDateYMTimePicker"
        Me.EntryDateYMTimePicker.ShowUpDown = True
        Me.EntryDateYMTimePicker.Size = New System.Drawing.Size(111, 32)
        Me.EntryDateYMTimePicker.TabIndex = 84
        '
        'ButtonEntry
        '
        Me.ButtonEntry.Angle = 20
        Me.ButtonEntry.Location = New System.Drawing.Point(247, 20)
        Me.ButtonEntry.Name = "ButtonEntry"
        Me.ButtonEntry.Size = New System.Drawing.Size(80, 30)
        Me.ButtonEntry.TabIndex = 83
        Me.ButtonEntry.Text = "確定"
        '
        'LabelEntry
        '
        Me.LabelEntry.BackColor = System.Drawing.Color.Transparent
        Me.LabelEntry.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelEntry.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelEntry.Location = New System.Drawing.Point(24, 20)
        Me.LabelEntry.Name = "LabelEntry"
        Me.LabelEntry.Size = New System.Drawing.Size(100, 28)
        Me.LabelEntry.TabIndex = 78
        Me.LabelEntry.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'EntryDateYM
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(379, 131)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "EntryDateYM"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "　"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Insiders.Windows.Forms.Panel
    Friend WithEvents ButtonEntry As Insiders.Windows.Forms.Button
    Friend WithEvents LabelEntry As Label
    Friend WithEvents EntryDateYMTimePicker As DateTimePicker
    Friend WithEvents Button1 As Insiders.Windows.Forms.Button
End Class
