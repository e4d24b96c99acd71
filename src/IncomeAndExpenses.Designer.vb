<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class IncomeAndExpenses
    Inherits System.Windows.Forms.Form

    'Form は Dispose をオーバーライドして、コンポーネントのリストをクリーンアップします。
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
        Me.Panel1 = New Insiders.Windows.Forms.Panel()
        Me.Button2 = New Insiders.Windows.Forms.Button()
        Me.Button1 = New Insiders.Windows.Forms.Button()
        Me.ButtonYM = New Insiders.Windows.Forms.Button()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Panel5 = New Insiders.Windows.Forms.Panel()
        Me.Button204 = New Insiders.Windows.Forms.Button()
        Me.DataGridView1Total = New System.Windows.Forms.DataGridView()
        Me.DataGridView2Total = New System.Windows.Forms.DataGridView()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.DataGridView3Total = New System.Windows.Forms.DataGridView()
        Me.DataGridView3 = New System.Windows.Forms.DataGridView()
        Me.DataGridView4Total = New System.Windows.Forms.DataGridView()
        Me.DataGridView4 = New System.Windows.Forms.DataGridView()
        Me.DataGridView5 = New System.Windows.Forms.DataGridView()
        Me.Panel1.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5.SuspendLayout()
        CType(Me.DataGridView1Total, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView2Total, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView3Total, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView4Total, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView5, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Angle = 10
        Me.Panel1.Controls.Add(Me.Button2)
        Me.Panel1.Controls.Add(Me.Button1)
        Me.Panel1.Controls.Add(Me.ButtonYM)
        Me.Panel1.Location = New System.Drawing.Point(12, 12)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(650, 71)
        Me.Panel1.TabIndex = 20
        '
        'Button2
        '
        Me.Button2.Angle = 20
        Me.Button2.Location = New System.Drawing.Point(256, 24)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(80, 30)
        Me.Button2.TabIndex = 278
        Me.Button2.Text = "明細表示"
        '
        'Button1
        '
        Me.Button1.Angle = 20
        Me.Button1.Location = New System.Drawing.Point(170, 24)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(80, 30)
        Me.Button1.TabIndex = 277
        Me.Button1.Text = "適用集計"
        '
        'ButtonYM
        '
        Me.ButtonYM.Angle = 20
        Me.ButtonYM.Location = New System.Drawing.Point(14, 14)
        Me.ButtonYM.Name = "ButtonYM"
        Me.ButtonYM.Size = New System.Drawing.Size(110, 40)
        Me.ButtonYM.TabIndex = 0
        Me.ButtonYM.Text = "2222/22/22"
        '
        'DataGridView1
        '
        Me.DataGridView1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(12, 89)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowTemplate.Height = 21
        Me.DataGridView1.Size = New System.Drawing.Size(322, 214)
        Me.DataGridView1.TabIndex = 49
        Me.DataGridView1.TabStop = False
        '
        'Panel5
        '
        Me.Panel5.Angle = 10
        Me.Panel5.Controls.Add(Me.Button204)
        Me.Panel5.Location = New System.Drawing.Point(12, 685)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(650, 60)
        Me.Panel5.TabIndex = 53
        '
        'Button204
        '
        Me.Button204.Angle = 20
        Me.Button204.Location = New System.Drawing.Point(14, 10)
        Me.Button204.Name = "Button204"
        Me.Button204.Size = New System.Drawing.Size(622, 40)
        Me.Button204.TabIndex = 8
        Me.Button204.Text = "戻る"
        '
        'DataGridView1Total
        '
        Me.DataGridView1Total.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridView1Total.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1Total.Location = New System.Drawing.Point(12, 303)
        Me.DataGridView1Total.Name = "DataGridView1Total"
        Me.DataGridView1Total.RowTemplate.Height = 21
        Me.DataGridView1Total.Size = New System.Drawing.Size(322, 30)
        Me.DataGridView1Total.TabIndex = 54
        Me.DataGridView1Total.TabStop = False
        '
        'DataGridView2Total
        '
        Me.DataGridView2Total.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridView2Total.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView2Total.Location = New System.Drawing.Point(12, 583)
        Me.DataGridView2Total.Name = "DataGridView2Total"
        Me.DataGridView2Total.RowTemplate.Height = 21
        Me.DataGridView2Total.Size = New System.Drawing.Size(322, 30)
        Me.DataGridView2Total.TabIndex = 56
        Me.DataGridView2Total.TabStop = False
        '
        'DataGridView2
        '
        Me.DataGridView2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView2.Location = New System.Drawing.Point(12, 339)
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.RowTemplate.Height = 21
        Me.DataGridView2.Size = New System.Drawing.Size(322, 244)
        Me.DataGridView2.TabIndex = 55
        Me.DataGridView2.TabStop = False
        '
        'DataGridView3Total
        '
        Me.DataGridView3Total.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridView3Total.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView3Total.Location = New System.Drawing.Point(339, 303)
        Me.DataGridView3Total.Name = "DataGridView3Total"
        Me.DataGridView3Total.RowTemplate.Height = 21
        Me.DataGridView3Total.Size = New System.Drawing.Size(322, 30)
        Me.DataGridView3Total.TabIndex = 58
        Me.DataGridView3Total.TabStop = False
        '
        'DataGridView3
        '
        Me.DataGridView3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridView3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView3.Location = New System.Drawing.Point(340, 89)
        Me.DataGridView3.Name = "DataGridView3"
        Me.DataGridView3.RowTemplate.Height = 21
        Me.DataGridView3.Size = New System.Drawing.Size(322, 214)
        Me.DataGridView3.TabIndex = 57
        Me.DataGridView3.TabStop = False
        '
        'DataGridView4Total
        '
        Me.DataGridView4Total.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridView4Total.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView4Total.Location = New System.Drawing.Point(339, 583)
        Me.DataGridView4Total.Name = "DataGridView4Total"
        Me.DataGridView4Total.RowTemplate.Height = 21
        Me.DataGridView4Total.Size = New System.Drawing.Size(323, 30)
        Me.DataGridView4Total.TabIndex = 60
        Me.DataGridView4Total.TabStop = False
        '
        'DataGridView4
        '
        Me.DataGridView4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridView4.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView4.Location = New System.Drawing.Point(338, 339)
        Me.DataGridView4.Name = "DataGridView4"
        Me.DataGridView4.RowTemplate.Height = 21
        Me.DataGridView4.Size = New System.Drawing.Size(323, 244)
        Me.DataGridView4.TabIndex = 59
        Me.DataGridView4.TabStop = False
        '
        'DataGridView5
        '
        Me.DataGridView5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridView5.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView5.Location = New System.Drawing.Point(12, 619)
        Me.DataGridView5.Name = "DataGridView5"
        Me.DataGridView5.RowTemplate.Height = 21
        Me.DataGridView5.Size = New System.Drawing.Size(650, 60)
        Me.DataGridView5.TabIndex = 61
        Me.DataGridView5.TabStop = False
        '
        'IncomeAndExpenses
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(676, 758)
        Me.Controls.Add(Me.DataGridView5)
        Me.Controls.Add(Me.DataGridView4Total)
        Me.Controls.Add(Me.DataGridView4)
        Me.Controls.Add(Me.DataGridView3Total)
        Me.Controls.Add(Me.DataGridView3)
        Me.Controls.Add(Me.DataGridView2Total)
        Me.Controls.Add(Me.DataGridView2)
        Me.Controls.Add(Me.DataGridView1Total)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.Panel1)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "IncomeAndExpenses"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "　収支表"
        Me.Panel1.ResumeLayout(False)
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        CType(Me.DataGridView1Total, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView2Total, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView3Total, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView4Total, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView5, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Panel1 As Insiders.Windows.Forms.Panel
    Friend WithEvents ButtonYM As Insiders.Windows.Forms.Button
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents Panel5 As Insiders.Windows.Forms.Panel
    Friend WithEvents Button204 As Insiders.Windows.Forms.Button
    Friend WithEvents DataGridView1Total As System.Windows.Forms.DataGridView
    Friend WithEvents Button2 As Insiders.Windows.Forms.Button
    Friend WithEvents Button1 As Insiders.Windows.Forms.Button
    Friend WithEvents DataGridView2Total As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridView2 As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridView3Total As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridView3 As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridView4Total As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridView4 As System.Windows.Forms.DataGridView
    Friend WithEvents DataGridView5 As System.Windows.Forms.DataGridView
End Class
