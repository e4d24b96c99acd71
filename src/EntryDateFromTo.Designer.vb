<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EntryDateFromTo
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
        Me.Label1 = New System.Windows.Forms.Label()
        Me.EntryDateToTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.Button1 = New Insiders.Windows.Forms.Button()
        Me.EntryDateFromTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.ButtonEntry = New Insiders.Windows.Forms.Button()
        Me.LabelEntry = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout
        '
        'Panel1
        '
        Me.Panel1.Angle = 20
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.EntryDateToTimePicker)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.EntryDateFromTimePicker)
        Me.Panel1.Controls.Add(Me.ButtonEntry)
        Me.Panel1.Controls.Add(Me.LabelEntry)
        Me.Panel1.Location = New System.Drawing.Point(12, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(582, 101)
        Me.Panel1.TabIndex = 50
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label1.Location = New System.Drawing.Point(276, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 28)
        Me.Label1.TabIndex = 87
        Me.Label1.Text = "～"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'EntryDateToTimePicker
        '
        Me.EntryDateToTimePicker.CustomFormat = "yyyy/MM/dd"
        Me.EntryDateToTimePicker.Font = New System.Drawing.Font("Meiryo UI", 14.25!)
        Me.EntryDateToTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.EntryDateToTimePicker.Location = New System.Drawing.Point(311, 18)
        Me.EntryDateToTimePicker.Name = "EntryDateToTimePicker"
        Me.EntryDateToTimePicker.ShowUpDown = true
        Me.EntryDateToTimePicker.Size = New System.Drawing.Size(140, 32)
        Me.EntryDateToTimePicker.TabIndex = 86
        '
        'Button1
        '
        Me.Button1.Angle = 20
        Me.Button1.Location = New System.Drawing.Point(480, 54)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(80, 30)
        Me.Button1.TabIndex = 85
        Me.Button1.Text = "クリア"
        '
        'EntryDateFromTimePicker
        '
        Me.EntryDateFromTimePicker.CustomFormat = "yyyy/MM/dd"
        Me.EntryDateFromTimePicker.Font = New System.Drawing.Font("Meiryo UI", 14.25!)
        Me.EntryDateFromTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.EntryDateFromTimePicker.Location = New System.Drawing.Point(130, 18)
        Me.EntryDateFromTimePicker.Name = "EntryDateFromTimePicker"
        Me.EntryDateFromTimePicker.ShowUpDown = true
        Me.EntryDateFromTimePicker.Size = New System.Drawing.Size(140, 32)
        Me.EntryDateFromTimePicker.TabIndex = 84
        '
        'ButtonEntry
        '
        Me.ButtonEntry.Angle = 20
        Me.ButtonEntry.Location = New System.Drawing.Point(480, 18)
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
        'EntryDateFromTo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10!, 20!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(607, 124)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "EntryDateFromTo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "　"
        Me.Panel1.ResumeLayout(false)
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents Panel1 As Insiders.Windows.Forms.Panel
    Friend WithEvents ButtonEntry As Insiders.Windows.Forms.Button
    Friend WithEvents LabelEntry As Label
    Friend WithEvents EntryDateFromTimePicker As DateTimePicker
    Friend WithEvents Button1 As Insiders.Windows.Forms.Button
    Friend WithEvents Label1 As Label
    Friend WithEvents EntryDateToTimePicker As DateTimePicker
End Class
