<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TableInfoEntry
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
        Me.LabelEntry = New System.Windows.Forms.Label()
        Me.txtInput = New System.Windows.Forms.TextBox()
        Me.LabelSub = New System.Windows.Forms.Label()
        Me.txtService = New System.Windows.Forms.TextBox()
        Me.LabelPercent = New System.Windows.Forms.Label()
        Me.ButtonSize1 = New Insiders.Windows.Forms.Button()
        Me.ButtonSize2 = New Insiders.Windows.Forms.Button()
        Me.ButtonSize3 = New Insiders.Windows.Forms.Button()
        Me.ButtonEntry = New Insiders.Windows.Forms.Button()
        Me.ButtonCancel = New Insiders.Windows.Forms.Button()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Angle = 20
        Me.Panel1.Controls.Add(Me.ButtonCancel)
        Me.Panel1.Controls.Add(Me.ButtonEntry)
        Me.Panel1.Controls.Add(Me.ButtonSize3)
        Me.Panel1.Controls.Add(Me.ButtonSize2)
        Me.Panel1.Controls.Add(Me.ButtonSize1)
        Me.Panel1.Controls.Add(Me.LabelPercent)
        Me.Panel1.Controls.Add(Me.txtService)
        Me.Panel1.Controls.Add(Me.LabelSub)
        Me.Panel1.Controls.Add(Me.txtInput)
        Me.Panel1.Controls.Add(Me.LabelEntry)
        Me.Panel1.Location = New System.Drawing.Point(12, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(560, 170)
        Me.Panel1.TabIndex = 50
        '
        'LabelEntry
        '
        Me.LabelEntry.BackColor = System.Drawing.Color.Transparent
        Me.LabelEntry.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelEntry.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelEntry.Location = New System.Drawing.Point(24, 20)
        Me.LabelEntry.Name = "LabelEntry"
        Me.LabelEntry.Size = New System.Drawing.Size(150, 28)
        Me.LabelEntry.TabIndex = 78
        Me.LabelEntry.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtInput
        '
        Me.txtInput.Font = New System.Drawing.Font("Meiryo UI", 14.25!)
        Me.txtInput.Location = New System.Drawing.Point(184, 19)
        Me.txtInput.MaxLength = 50
        Me.txtInput.Name = "txtInput"
        Me.txtInput.Size = New System.Drawing.Size(350, 32)
        Me.txtInput.TabIndex = 1
        Me.txtInput.WordWrap = False
        '
        'LabelSub
        '
        Me.LabelSub.BackColor = System.Drawing.Color.Transparent
        Me.LabelSub.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LabelSub.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelSub.Location = New System.Drawing.Point(24, 66)
        Me.LabelSub.Name = "LabelSub"
        Me.LabelSub.Size = New System.Drawing.Size(150, 28)
        Me.LabelSub.TabIndex = 79
        Me.LabelSub.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtService
        '
        Me.txtService.Font = New System.Drawing.Font("Meiryo UI", 14.25!)
        Me.txtService.Location = New System.Drawing.Point(184, 65)
        Me.txtService.MaxLength = 3
        Me.txtService.Name = "txtService"
        Me.txtService.Size = New System.Drawing.Size(100, 32)
        Me.txtService.TabIndex = 2
        Me.txtService.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtService.WordWrap = False
        '
        'LabelPercent
        '
        Me.LabelPercent.BackColor = System.Drawing.Color.Transparent
        Me.LabelPercent.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.LabelPercent.Location = New System.Drawing.Point(290, 66)
        Me.LabelPercent.Name = "LabelPercent"
        Me.LabelPercent.Size = New System.Drawing.Size(40, 28)
        Me.LabelPercent.TabIndex = 80
        Me.LabelPercent.Text = "%"
        Me.LabelPercent.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ButtonSize1
        '
        Me.ButtonSize1.Angle = 20
        Me.ButtonSize1.Location = New System.Drawing.Point(184, 62)
        Me.ButtonSize1.Name = "ButtonSize1"
        Me.ButtonSize1.Size = New System.Drawing.Size(80, 36)
        Me.ButtonSize1.TabIndex = 3
        Me.ButtonSize1.Text = "大"
        '
        'ButtonSize2
        '
        Me.ButtonSize2.Angle = 20
        Me.ButtonSize2.Location = New System.Drawing.Point(274, 62)
        Me.ButtonSize2.Name = "ButtonSize2"
        Me.ButtonSize2.Size = New System.Drawing.Size(80, 36)
        Me.ButtonSize2.TabIndex = 4
        Me.ButtonSize2.Text = "中"
        '
        'ButtonSize3
        '
        Me.ButtonSize3.Angle = 20
        Me.ButtonSize3.Location = New System.Drawing.Point(364, 62)
        Me.ButtonSize3.Name = "ButtonSize3"
        Me.ButtonSize3.Size = New System.Drawing.Size(80, 36)
        Me.ButtonSize3.TabIndex = 5
        Me.ButtonSize3.Text = "小"
        '
        'ButtonEntry
        '
        Me.ButtonEntry.Angle = 20
        Me.ButtonEntry.Location = New System.Drawing.Point(344, 118)
        Me.ButtonEntry.Name = "ButtonEntry"
        Me.ButtonEntry.Size = New System.Drawing.Size(90, 36)
        Me.ButtonEntry.TabIndex = 6
        Me.ButtonEntry.Text = "確定"
        '
        'ButtonCancel
        '
        Me.ButtonCancel.Angle = 20
        Me.ButtonCancel.Location = New System.Drawing.Point(444, 118)
        Me.ButtonCancel.Name = "ButtonCancel"
        Me.ButtonCancel.Size = New System.Drawing.Size(90, 36)
        Me.ButtonCancel.TabIndex = 7
        Me.ButtonCancel.Text = "キャンセル"
        '
        'TableInfoEntry
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(584, 194)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TableInfoEntry"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "　"
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As Insiders.Windows.Forms.Panel
    Friend WithEvents LabelEntry As System.Windows.Forms.Label
    Friend WithEvents txtInput As System.Windows.Forms.TextBox
    Friend WithEvents LabelSub As System.Windows.Forms.Label
    Friend WithEvents txtService As System.Windows.Forms.TextBox
    Friend WithEvents LabelPercent As System.Windows.Forms.Label
    Friend WithEvents ButtonSize1 As Insiders.Windows.Forms.Button
    Friend WithEvents ButtonSize2 As Insiders.Windows.Forms.Button
    Friend WithEvents ButtonSize3 As Insiders.Windows.Forms.Button
    Friend WithEvents ButtonEntry As Insiders.Windows.Forms.Button
    Friend WithEvents ButtonCancel As Insiders.Windows.Forms.Button
End Class
