<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MemberMaintenance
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
    Friend WithEvents DataGridViewMember As System.Windows.Forms.DataGridView
    Friend WithEvents Panel1 As Insiders.Windows.Forms.Panel
    Friend WithEvents LabelName As System.Windows.Forms.Label
    Friend WithEvents TextBoxName As System.Windows.Forms.TextBox
    Friend WithEvents LabelPhone As System.Windows.Forms.Label
    Friend WithEvents TextBoxPhone As System.Windows.Forms.TextBox
    Friend WithEvents LabelMail As System.Windows.Forms.Label
    Friend WithEvents TextBoxMail As System.Windows.Forms.TextBox
    Friend WithEvents LabelBirthday As System.Windows.Forms.Label
    Friend WithEvents TextBoxBirthday As System.Windows.Forms.TextBox
    Friend WithEvents LabelMemo As System.Windows.Forms.Label
    Friend WithEvents TextBoxMemo As System.Windows.Forms.TextBox
    Friend WithEvents LabelCustomer As System.Windows.Forms.Label
    Friend WithEvents ComboBoxCustomer As System.Windows.Forms.ComboBox
    Friend WithEvents ButtonSave As Insiders.Windows.Forms.Button
    Friend WithEvents ButtonRefresh As Insiders.Windows.Forms.Button
    Friend WithEvents Panel5 As Insiders.Windows.Forms.Panel
    Friend WithEvents Button204 As Insiders.Windows.Forms.Button

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.DataGridViewMember = New System.Windows.Forms.DataGridView()
        Me.Panel1 = New Insiders.Windows.Forms.Panel()
        Me.LabelName = New System.Windows.Forms.Label()
        Me.TextBoxName = New System.Windows.Forms.TextBox()
        Me.LabelPhone = New System.Windows.Forms.Label()
        Me.TextBoxPhone = New System.Windows.Forms.TextBox()
        Me.LabelMail = New System.Windows.Forms.Label()
        Me.TextBoxMail = New System.Windows.Forms.TextBox()
        Me.LabelBirthday = New System.Windows.Forms.Label()
        Me.TextBoxBirthday = New System.Windows.Forms.TextBox()
        Me.LabelMemo = New System.Windows.Forms.Label()
        Me.TextBoxMemo = New System.Windows.Forms.TextBox()
        Me.LabelCustomer = New System.Windows.Forms.Label()
        Me.ComboBoxCustomer = New System.Windows.Forms.ComboBox()
        Me.ButtonSave = New Insiders.Windows.Forms.Button()
        Me.ButtonRefresh = New Insiders.Windows.Forms.Button()
        Me.Panel5 = New Insiders.Windows.Forms.Panel()
        Me.Button204 = New Insiders.Windows.Forms.Button()
        CType(Me.DataGridViewMember, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGridViewMember
        '
        Me.DataGridViewMember.Location = New System.Drawing.Point(12, 12)
        Me.DataGridViewMember.Name = "DataGridViewMember"
        Me.DataGridViewMember.Size = New System.Drawing.Size(640, 620)
        Me.DataGridViewMember.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Angle = 10
        Me.Panel1.Controls.Add(Me.LabelName)
        Me.Panel1.Controls.Add(Me.TextBoxName)
        Me.Panel1.Controls.Add(Me.LabelPhone)
        Me.Panel1.Controls.Add(Me.TextBoxPhone)
        Me.Panel1.Controls.Add(Me.LabelMail)
        Me.Panel1.Controls.Add(Me.TextBoxMail)
        Me.Panel1.Controls.Add(Me.LabelBirthday)
        Me.Panel1.Controls.Add(Me.TextBoxBirthday)
        Me.Panel1.Controls.Add(Me.LabelMemo)
        Me.Panel1.Controls.Add(Me.TextBoxMemo)
        Me.Panel1.Controls.Add(Me.LabelCustomer)
        Me.Panel1.Controls.Add(Me.ComboBoxCustomer)
        Me.Panel1.Controls.Add(Me.ButtonSave)
        Me.Panel1.Controls.Add(Me.ButtonRefresh)
        Me.Panel1.Location = New System.Drawing.Point(664, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(424, 620)
        Me.Panel1.TabIndex = 1
        '
        'LabelName
        '
        Me.LabelName.BackColor = System.Drawing.Color.Transparent
        Me.LabelName.Location = New System.Drawing.Point(10, 12)
        Me.LabelName.Name = "LabelName"
        Me.LabelName.Size = New System.Drawing.Size(110, 30)
        Me.LabelName.Text = "氏名"
        Me.LabelName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxName
        '
        Me.TextBoxName.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TextBoxName.MaxLength = 50
        Me.TextBoxName.Location = New System.Drawing.Point(120, 12)
        Me.TextBoxName.Name = "TextBoxName"
        Me.TextBoxName.Size = New System.Drawing.Size(290, 30)
        Me.TextBoxName.TabIndex = 3
        '
        'LabelPhone
        '
        Me.LabelPhone.BackColor = System.Drawing.Color.Transparent
        Me.LabelPhone.Location = New System.Drawing.Point(10, 56)
        Me.LabelPhone.Name = "LabelPhone"
        Me.LabelPhone.Size = New System.Drawing.Size(110, 30)
        Me.LabelPhone.Text = "電話番号"
        Me.LabelPhone.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxPhone
        '
        Me.TextBoxPhone.MaxLength = 50
        Me.TextBoxPhone.Location = New System.Drawing.Point(120, 56)
        Me.TextBoxPhone.Name = "TextBoxPhone"
        Me.TextBoxPhone.Size = New System.Drawing.Size(290, 30)
        Me.TextBoxPhone.TabIndex = 5
        '
        'LabelMail
        '
        Me.LabelMail.BackColor = System.Drawing.Color.Transparent
        Me.LabelMail.Location = New System.Drawing.Point(10, 100)
        Me.LabelMail.Name = "LabelMail"
        Me.LabelMail.Size = New System.Drawing.Size(110, 30)
        Me.LabelMail.Text = "E-Mail"
        Me.LabelMail.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxMail
        '
        Me.TextBoxMail.MaxLength = 50
        Me.TextBoxMail.Location = New System.Drawing.Point(120, 100)
        Me.TextBoxMail.Name = "TextBoxMail"
        Me.TextBoxMail.Size = New System.Drawing.Size(290, 30)
        Me.TextBoxMail.TabIndex = 7
        '
        'LabelBirthday
        '
        Me.LabelBirthday.BackColor = System.Drawing.Color.Transparent
        Me.LabelBirthday.Location = New System.Drawing.Point(10, 144)
        Me.LabelBirthday.Name = "LabelBirthday"
        Me.LabelBirthday.Size = New System.Drawing.Size(110, 30)
        Me.LabelBirthday.Text = "誕生日"
        Me.LabelBirthday.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxBirthday
        '
        Me.TextBoxBirthday.MaxLength = 50
        Me.TextBoxBirthday.Location = New System.Drawing.Point(120, 144)
        Me.TextBoxBirthday.Name = "TextBoxBirthday"
        Me.TextBoxBirthday.Size = New System.Drawing.Size(290, 30)
        Me.TextBoxBirthday.TabIndex = 9
        '
        'LabelMemo
        '
        Me.LabelMemo.BackColor = System.Drawing.Color.Transparent
        Me.LabelMemo.Location = New System.Drawing.Point(10, 188)
        Me.LabelMemo.Name = "LabelMemo"
        Me.LabelMemo.Size = New System.Drawing.Size(110, 30)
        Me.LabelMemo.Text = "メモ"
        Me.LabelMemo.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxMemo
        '
        Me.TextBoxMemo.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TextBoxMemo.MaxLength = 100
        Me.TextBoxMemo.Location = New System.Drawing.Point(120, 188)
        Me.TextBoxMemo.Name = "TextBoxMemo"
        Me.TextBoxMemo.Size = New System.Drawing.Size(290, 30)
        Me.TextBoxMemo.TabIndex = 11
        '
        'LabelCustomer
        '
        Me.LabelCustomer.BackColor = System.Drawing.Color.Transparent
        Me.LabelCustomer.Location = New System.Drawing.Point(10, 232)
        Me.LabelCustomer.Name = "LabelCustomer"
        Me.LabelCustomer.Size = New System.Drawing.Size(110, 30)
        Me.LabelCustomer.Text = "顧客"
        Me.LabelCustomer.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBoxCustomer
        '
        Me.ComboBoxCustomer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxCustomer.Location = New System.Drawing.Point(120, 232)
        Me.ComboBoxCustomer.Name = "ComboBoxCustomer"
        Me.ComboBoxCustomer.Size = New System.Drawing.Size(290, 30)
        Me.ComboBoxCustomer.TabIndex = 13
        '
        'ButtonSave
        '
        Me.ButtonSave.Angle = 20
        Me.ButtonSave.Location = New System.Drawing.Point(10, 480)
        Me.ButtonSave.Name = "ButtonSave"
        Me.ButtonSave.Size = New System.Drawing.Size(404, 55)
        Me.ButtonSave.TabIndex = 14
        Me.ButtonSave.Text = "登録"
        '
        'ButtonRefresh
        '
        Me.ButtonRefresh.Angle = 20
        Me.ButtonRefresh.Location = New System.Drawing.Point(10, 550)
        Me.ButtonRefresh.Name = "ButtonRefresh"
        Me.ButtonRefresh.Size = New System.Drawing.Size(404, 55)
        Me.ButtonRefresh.TabIndex = 15
        Me.ButtonRefresh.Text = "友だち取得"
        '
        'Panel5
        '
        Me.Panel5.Angle = 10
        Me.Panel5.Controls.Add(Me.Button204)
        Me.Panel5.Location = New System.Drawing.Point(12, 638)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(1076, 60)
        Me.Panel5.TabIndex = 16
        '
        'Button204
        '
        Me.Button204.Angle = 20
        Me.Button204.Location = New System.Drawing.Point(10, 10)
        Me.Button204.Name = "Button204"
        Me.Button204.Size = New System.Drawing.Size(1056, 40)
        Me.Button204.TabIndex = 17
        Me.Button204.Text = "戻る"
        '
        'MemberMaintenance
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(1100, 707)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.DataGridViewMember)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "MemberMaintenance"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "　会員情報"
        CType(Me.DataGridViewMember, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
