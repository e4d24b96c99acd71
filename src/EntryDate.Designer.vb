<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class EntryDate
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Panel1 = New Insiders.Windows.Forms.Panel()
        Me.Button1 = New Insiders.Windows.Forms.Button()
        Me.EntryDateTimePicker = New System.Windows.Forms.DateTimePicker()
        Me.ButtonEntry = New Insiders.Windows.Forms.Button()
        Me.LabelEntry = New System.Windows.Forms.Label()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Angle = 20
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.EntryDateTimePicker)
        Me.Panel1.Controls.Add(Me.ButtonEntry)
        Me.Panel1.Controls.Add(Me.LabelEntry)
        Me.Panel1.Location = New System.Drawing.Point(12, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(381, 106)
        Me.Panel1.TabIndex = 50
        '
        'Button1
        '
        Me.Button1.Angle = 20
        Me.Button1.Location = New System.Drawing.Point(276, 56)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(80, 30)
        Me.Button1.TabIndex = 85
        Me.Button1.Text = "クリア"
        '
        'EntryDateTimePicker
        '
        Me.EntryDateTimePicker.CustomFormat = "yyyy/MM/dd"
        Me.EntryDateTimePicker.Font = New System.Drawing.Font("Meiryo UI", 14.25!)
        Me.EntryDateTimePicker.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.EntryDateTimePicker.Location = New System.Drawing.Point(130, 18)
        Me.EntryDateTimePicker.Name = "EntryDateTimePicker"
        Me.EntryDateTimePicker.ShowUpDown = True
        Me.EntryDateTimePicker.Size = New System.Drawing.Size(140, 32)
        Me.EntryDateTimePicker.TabIndex = 84
        '
        'ButtonEntry
        '
        Me.ButtonEntry.Angle = 20
        Me.ButtonEntry.Location = New System.Drawing.Point(276, 18)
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
        'EntryDate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(409, 131)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "EntryDate"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "　"
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As Insiders.Windows.Forms.Panel
    Friend WithEvents ButtonEntry As Insiders.Windows.Forms.Button
    Friend WithEvents LabelEntry As System.Windows.Forms.Label
    Friend WithEvents EntryDateTimePicker As System.Windows.Forms.DateTimePicker
    Friend WithEvents Button1 As Insiders.Windows.Forms.Button
End Class
