<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class DataConvertDateFromTo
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
        Me.Panel1 = New Insiders.Windows.Forms.Panel()
        Me.Button3 = New Insiders.Windows.Forms.Button()
        Me.Button2 = New Insiders.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.EntryDateToTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.Button1 = New Insiders.Windows.Forms.Button()
        Me.EntryDateFromTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.LabelEntry = New System.Windows.Forms.Label()
        Me.TextBoxRun2 = New System.Windows.Forms.TextBox()
        Me.TextBoxRun = New System.Windows.Forms.TextBox()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Angle = 20
        Me.Panel1.Controls.Add(Me.Button3)
        Me.Panel1.Controls.Add(Me.Button2)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.EntryDateToTimePicker)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.EntryDateFromTimePicker)
        Me.Panel1.Controls.Add(Me.LabelEntry)
        Me.Panel1.Location = New System.Drawing.Point(12, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(474, 255)
        Me.Panel1.TabIndex = 50
        '
        'Button3
        '
        Me.Button3.Angle = 20
        Me.Button3.Location = New System.Drawing.Point(24, 135)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(427, 30)
        Me.Button3.TabIndex = 89
        Me.Button3.Text = "アップロード"
        '
        'Button2
        '
        Me.Button2.Angle = 20
        Me.Button2.Location = New System.Drawing.Point(24, 88)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(427, 30)
        Me.Button2.TabIndex = 88
        Me.Button2.Text = "ダウンロード"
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
        Me.EntryDateToTimePicker.ShowUpDown = True
        Me.EntryDateToTimePicker.Size = New System.Drawing.Size(140, 32)
        Me.EntryDateToTimePicker.TabIndex = 86
        Me.EntryDateToTimePicker.TabStop = False
        '
        'Button1
        '
        Me.Button1.Angle = 20
        Me.Button1.Location = New System.Drawing.Point(24, 204)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(427, 30)
        Me.Button1.TabIndex = 1
        Me.Button1.Text = "終了"
        '
        'EntryDateFromTimePicker
        '
        Me.EntryDateFromTimePicker.CustomFormat = "yyyy/MM/dd"
        Me.EntryDateFromTimePicker.Font = New System.Drawing.Font("Meiryo UI", 14.25!)
        Me.EntryDateFromTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.EntryDateFromTimePicker.Location = New System.Drawing.Point(130, 18)
        Me.EntryDateFromTimePicker.Name = "EntryDateFromTimePicker"
        Me.EntryDateFromTimePicker.ShowUpDown = True
        Me.EntryDateFromTimePicker.Size = New System.Drawing.Size(140, 32)
        Me.EntryDateFromTimePicker.TabIndex = 84
        Me.EntryDateFromTimePicker.TabStop = False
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
        Me.LabelEntry.Text = "対象期間"
        Me.LabelEntry.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TextBoxRun2
        '
        Me.TextBoxRun2.BackColor = System.Drawing.Color.Blue
        Me.TextBoxRun2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxRun2.Font = New System.Drawing.Font("Meiryo UI", 72.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBoxRun2.ForeColor = System.Drawing.Color.White
        Me.TextBoxRun2.Location = New System.Drawing.Point(129, 154)
        Me.TextBoxRun2.Multiline = True
        Me.TextBoxRun2.Name = "TextBoxRun2"
        Me.TextBoxRun2.ReadOnly = True
        Me.TextBoxRun2.Size = New System.Drawing.Size(250, 40)
        Me.TextBoxRun2.TabIndex = 194
        Me.TextBoxRun2.TabStop = False
        Me.TextBoxRun2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TextBoxRun2.Visible = False
        Me.TextBoxRun2.WordWrap = False
        '
        'TextBoxRun
        '
        Me.TextBoxRun.BackColor = System.Drawing.Color.Blue
        Me.TextBoxRun.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TextBoxRun.Font = New System.Drawing.Font("Meiryo UI", 72.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.TextBoxRun.ForeColor = System.Drawing.Color.White
        Me.TextBoxRun.Location = New System.Drawing.Point(119, 88)
        Me.TextBoxRun.Multiline = True
        Me.TextBoxRun.Name = "TextBoxRun"
        Me.TextBoxRun.ReadOnly = True
        Me.TextBoxRun.Size = New System.Drawing.Size(250, 60)
        Me.TextBoxRun.TabIndex = 193
        Me.TextBoxRun.TabStop = False
        Me.TextBoxRun.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.TextBoxRun.Visible = False
        Me.TextBoxRun.WordWrap = False
        '
        'DataConvertDateFromTo
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(499, 282)
        Me.Controls.Add(Me.TextBoxRun2)
        Me.Controls.Add(Me.TextBoxRun)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "DataConvertDateFromTo"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "　データコンバート"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Panel1 As Insiders.Windows.Forms.Panel
    Friend WithEvents LabelEntry As Label
    Friend WithEvents EntryDateFromTimePicker As DateTimePicker
    Friend WithEvents Button1 As Insiders.Windows.Forms.Button
    Friend WithEvents Label1 As Label
    Friend WithEvents EntryDateToTimePicker As DateTimePicker
    Friend WithEvents Button3 As Insiders.Windows.Forms.Button
    Friend WithEvents Button2 As Insiders.Windows.Forms.Button
    Friend WithEvents TextBoxRun2 As TextBox
    Friend WithEvents TextBoxRun As TextBox
End Class
