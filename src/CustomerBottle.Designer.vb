<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustomerBottle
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
    Friend WithEvents DataGridViewCustomer As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridViewBottle As System.Windows.Forms.DataGridView
    Friend WithEvents Panel1 As Insiders.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TextBoxNeck As System.Windows.Forms.TextBox
    Friend WithEvents ComboBoxItem As System.Windows.Forms.ComboBox
    Friend WithEvents TextBoxQty As System.Windows.Forms.TextBox
    Friend WithEvents DateTimePicker1 As System.Windows.Forms.DateTimePicker
    Friend WithEvents ButtonAdd As Insiders.Windows.Forms.Button
    Friend WithEvents ButtonChange As Insiders.Windows.Forms.Button
    Friend WithEvents ButtonDelete As Insiders.Windows.Forms.Button
    Friend WithEvents Panel5 As Insiders.Windows.Forms.Panel
    Friend WithEvents Button204 As Insiders.Windows.Forms.Button

    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.DataGridViewCustomer = New System.Windows.Forms.DataGridView()
        Me.DataGridViewBottle = New System.Windows.Forms.DataGridView()
        Me.Panel1 = New Insiders.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBoxNeck = New System.Windows.Forms.TextBox()
        Me.ComboBoxItem = New System.Windows.Forms.ComboBox()
        Me.TextBoxQty = New System.Windows.Forms.TextBox()
        Me.DateTimePicker1 = New System.Windows.Forms.DateTimePicker()
        Me.ButtonAdd = New Insiders.Windows.Forms.Button()
        Me.ButtonChange = New Insiders.Windows.Forms.Button()
        Me.ButtonDelete = New Insiders.Windows.Forms.Button()
        Me.Panel5 = New Insiders.Windows.Forms.Panel()
        Me.Button204 = New Insiders.Windows.Forms.Button()
        CType(Me.DataGridViewCustomer, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridViewBottle, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGridViewCustomer
        '
        Me.DataGridViewCustomer.Location = New System.Drawing.Point(12, 12)
        Me.DataGridViewCustomer.Name = "DataGridViewCustomer"
        Me.DataGridViewCustomer.Size = New System.Drawing.Size(400, 620)
        Me.DataGridViewCustomer.TabIndex = 0
        '
        'DataGridViewBottle
        '
        Me.DataGridViewBottle.Location = New System.Drawing.Point(424, 12)
        Me.DataGridViewBottle.Name = "DataGridViewBottle"
        Me.DataGridViewBottle.Size = New System.Drawing.Size(664, 400)
        Me.DataGridViewBottle.TabIndex = 1
        '
        'Panel1
        '
        Me.Panel1.Angle = 10
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.TextBoxNeck)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.ComboBoxItem)
        Me.Panel1.Controls.Add(Me.Label3)
        Me.Panel1.Controls.Add(Me.TextBoxQty)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.DateTimePicker1)
        Me.Panel1.Controls.Add(Me.ButtonAdd)
        Me.Panel1.Controls.Add(Me.ButtonChange)
        Me.Panel1.Controls.Add(Me.ButtonDelete)
        Me.Panel1.Location = New System.Drawing.Point(424, 418)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(664, 214)
        Me.Panel1.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(10, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(110, 30)
        Me.Label1.Text = "ネック名"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxNeck
        '
        Me.TextBoxNeck.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.TextBoxNeck.Location = New System.Drawing.Point(120, 12)
        Me.TextBoxNeck.MaxLength = 100
        Me.TextBoxNeck.Name = "TextBoxNeck"
        Me.TextBoxNeck.Size = New System.Drawing.Size(300, 30)
        Me.TextBoxNeck.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(10, 52)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(110, 30)
        Me.Label2.Text = "ボトル名"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ComboBoxItem
        '
        Me.ComboBoxItem.Location = New System.Drawing.Point(120, 52)
        Me.ComboBoxItem.Name = "ComboBoxItem"
        Me.ComboBoxItem.Size = New System.Drawing.Size(300, 30)
        Me.ComboBoxItem.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Location = New System.Drawing.Point(10, 92)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(110, 30)
        Me.Label3.Text = "残量(%)"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TextBoxQty
        '
        Me.TextBoxQty.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.TextBoxQty.Location = New System.Drawing.Point(120, 92)
        Me.TextBoxQty.Name = "TextBoxQty"
        Me.TextBoxQty.Size = New System.Drawing.Size(100, 30)
        Me.TextBoxQty.TabIndex = 2
        Me.TextBoxQty.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label4
        '
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Location = New System.Drawing.Point(10, 132)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(110, 30)
        Me.Label4.Text = "登録日"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.DateTimePicker1.Location = New System.Drawing.Point(120, 132)
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.Size = New System.Drawing.Size(200, 30)
        Me.DateTimePicker1.TabIndex = 3
        '
        'ButtonAdd
        '
        Me.ButtonAdd.Angle = 20
        Me.ButtonAdd.Location = New System.Drawing.Point(444, 12)
        Me.ButtonAdd.Name = "ButtonAdd"
        Me.ButtonAdd.Size = New System.Drawing.Size(200, 50)
        Me.ButtonAdd.TabIndex = 4
        Me.ButtonAdd.Text = "追加"
        '
        'ButtonChange
        '
        Me.ButtonChange.Angle = 20
        Me.ButtonChange.Location = New System.Drawing.Point(444, 78)
        Me.ButtonChange.Name = "ButtonChange"
        Me.ButtonChange.Size = New System.Drawing.Size(200, 50)
        Me.ButtonChange.TabIndex = 5
        Me.ButtonChange.Text = "変更"
        '
        'ButtonDelete
        '
        Me.ButtonDelete.Angle = 20
        Me.ButtonDelete.Location = New System.Drawing.Point(444, 144)
        Me.ButtonDelete.Name = "ButtonDelete"
        Me.ButtonDelete.Size = New System.Drawing.Size(200, 50)
        Me.ButtonDelete.TabIndex = 6
        Me.ButtonDelete.Text = "削除"
        '
        'Panel5
        '
        Me.Panel5.Angle = 10
        Me.Panel5.Controls.Add(Me.Button204)
        Me.Panel5.Location = New System.Drawing.Point(12, 638)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(1076, 60)
        Me.Panel5.TabIndex = 3
        '
        'Button204
        '
        Me.Button204.Angle = 20
        Me.Button204.Location = New System.Drawing.Point(10, 10)
        Me.Button204.Name = "Button204"
        Me.Button204.Size = New System.Drawing.Size(1056, 40)
        Me.Button204.TabIndex = 8
        Me.Button204.Text = "戻る"
        '
        'CustomerBottle
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(1100, 707)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.DataGridViewBottle)
        Me.Controls.Add(Me.DataGridViewCustomer)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "CustomerBottle"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "　顧客ボトル"
        CType(Me.DataGridViewCustomer, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridViewBottle, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
