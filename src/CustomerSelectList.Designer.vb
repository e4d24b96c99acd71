<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustomerSelectList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CustomerSelectList))
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.DataGridView3 = New System.Windows.Forms.DataGridView()
        Me.Panel1 = New Insiders.Windows.Forms.Panel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtGuestNum = New System.Windows.Forms.TextBox()
        Me.Button1 = New Insiders.Windows.Forms.Button()
        Me.ButtonSearch = New Insiders.Windows.Forms.Button()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.ButtonSearch2 = New Insiders.Windows.Forms.Button()
        Me.txtSearch2 = New System.Windows.Forms.TextBox()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGridView1
        '
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(12, 60)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowTemplate.Height = 21
        Me.DataGridView1.Size = New System.Drawing.Size(170, 452)
        Me.DataGridView1.TabIndex = 0
        Me.DataGridView1.TabStop = False
        '
        'DataGridView2
        '
        Me.DataGridView2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView2.Location = New System.Drawing.Point(188, 60)
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.RowTemplate.Height = 21
        Me.DataGridView2.Size = New System.Drawing.Size(360, 452)
        Me.DataGridView2.TabIndex = 3
        Me.DataGridView2.TabStop = False
        '
        'DataGridView3
        '
        Me.DataGridView3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridView3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView3.Location = New System.Drawing.Point(554, 14)
        Me.DataGridView3.Name = "DataGridView3"
        Me.DataGridView3.RowTemplate.Height = 21
        Me.DataGridView3.Size = New System.Drawing.Size(430, 498)
        Me.DataGridView3.TabIndex = 48
        Me.DataGridView3.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Angle = 20
        Me.Panel1.Controls.Add(Me.Label11)
        Me.Panel1.Controls.Add(Me.txtGuestNum)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Location = New System.Drawing.Point(160, 518)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(627, 78)
        Me.Panel1.TabIndex = 51
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label11.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.Label11.Location = New System.Drawing.Point(16, 25)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(80, 30)
        Me.Label11.TabIndex = 86
        Me.Label11.Text = "人数"
        Me.Label11.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtGuestNum
        '
        Me.txtGuestNum.Font = New System.Drawing.Font("Meiryo UI", 14.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtGuestNum.Location = New System.Drawing.Point(102, 25)
        Me.txtGuestNum.Name = "txtGuestNum"
        Me.txtGuestNum.Size = New System.Drawing.Size(101, 32)
        Me.txtGuestNum.TabIndex = 0
        Me.txtGuestNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Button1
        '
        Me.Button1.Angle = 20
        Me.Button1.Location = New System.Drawing.Point(222, 13)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(394, 54)
        Me.Button1.TabIndex = 48
        Me.Button1.TabStop = False
        Me.Button1.Text = "登録"
        '
        'ButtonSearch
        '
        Me.ButtonSearch.Angle = 20
        Me.ButtonSearch.Location = New System.Drawing.Point(112, 12)
        Me.ButtonSearch.Name = "ButtonSearch"
        Me.ButtonSearch.Size = New System.Drawing.Size(70, 40)
        Me.ButtonSearch.TabIndex = 64
        Me.ButtonSearch.Text = "検索"
        '
        'txtSearch
        '
        Me.txtSearch.Font = New System.Drawing.Font("Meiryo UI", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSearch.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtSearch.Location = New System.Drawing.Point(12, 12)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(94, 38)
        Me.txtSearch.TabIndex = 1
        Me.txtSearch.TabStop = False
        '
        'ButtonSearch2
        '
        Me.ButtonSearch2.Angle = 20
        Me.ButtonSearch2.Location = New System.Drawing.Point(388, 14)
        Me.ButtonSearch2.Name = "ButtonSearch2"
        Me.ButtonSearch2.Size = New System.Drawing.Size(100, 40)
        Me.ButtonSearch2.TabIndex = 66
        Me.ButtonSearch2.Text = "検索"
        '
        'txtSearch2
        '
        Me.txtSearch2.Font = New System.Drawing.Font("Meiryo UI", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSearch2.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtSearch2.Location = New System.Drawing.Point(188, 14)
        Me.txtSearch2.Name = "txtSearch2"
        Me.txtSearch2.Size = New System.Drawing.Size(194, 38)
        Me.txtSearch2.TabIndex = 2
        Me.txtSearch2.TabStop = False
        '
        'CustomerSelectList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(995, 604)
        Me.Controls.Add(Me.ButtonSearch2)
        Me.Controls.Add(Me.txtSearch2)
        Me.Controls.Add(Me.ButtonSearch)
        Me.Controls.Add(Me.txtSearch)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.DataGridView3)
        Me.Controls.Add(Me.DataGridView2)
        Me.Controls.Add(Me.DataGridView1)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "CustomerSelectList"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "　セット選択＋顧客＋ボトル情報"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents DataGridView1 As Windows.Forms.DataGridView
    Friend WithEvents DataGridView2 As Windows.Forms.DataGridView
    Friend WithEvents DataGridView3 As Windows.Forms.DataGridView
    Friend WithEvents Panel1 As Insiders.Windows.Forms.Panel
    Friend WithEvents txtGuestNum As Windows.Forms.TextBox
    Friend WithEvents Button1 As Insiders.Windows.Forms.Button
    Friend WithEvents Label11 As Windows.Forms.Label
    Friend WithEvents ButtonSearch As Insiders.Windows.Forms.Button
    Friend WithEvents txtSearch As Windows.Forms.TextBox
    Friend WithEvents ButtonSearch2 As Insiders.Windows.Forms.Button
    Friend WithEvents txtSearch2 As Windows.Forms.TextBox
End Class
