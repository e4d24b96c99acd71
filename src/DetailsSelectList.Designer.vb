<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DetailsSelectList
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

    'Windows フォーム デザイナーで必要です。
    Private components As System.ComponentModel.IContainer

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DetailsSelectList))
        Me.DataGridViewMenu = New System.Windows.Forms.DataGridView()
        Me.Panel5 = New Insiders.Windows.Forms.Panel()
        Me.Button204 = New Insiders.Windows.Forms.Button()
        CType(Me.DataGridViewMenu, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGridViewMenu
        '
        Me.DataGridViewMenu.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridViewMenu.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewMenu.Location = New System.Drawing.Point(12, 12)
        Me.DataGridViewMenu.Name = "DataGridViewMenu"
        Me.DataGridViewMenu.RowTemplate.Height = 21
        Me.DataGridViewMenu.Size = New System.Drawing.Size(975, 561)
        Me.DataGridViewMenu.TabIndex = 48
        Me.DataGridViewMenu.TabStop = False
        '
        'Panel5
        '
        Me.Panel5.Angle = 10
        Me.Panel5.Controls.Add(Me.Button204)
        Me.Panel5.Location = New System.Drawing.Point(12, 579)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(975, 60)
        Me.Panel5.TabIndex = 49
        '
        'Button204
        '
        Me.Button204.Angle = 20
        Me.Button204.Location = New System.Drawing.Point(835, 10)
        Me.Button204.Name = "Button204"
        Me.Button204.Size = New System.Drawing.Size(125, 40)
        Me.Button204.TabIndex = 8
        Me.Button204.Text = "戻る"
        '
        'DetailsSelectList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(1000, 649)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.DataGridViewMenu)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "DetailsSelectList"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "　詳細操作"
        CType(Me.DataGridViewMenu, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents DataGridViewMenu As DataGridView
    Friend WithEvents Panel5 As Insiders.Windows.Forms.Panel
    Friend WithEvents Button204 As Insiders.Windows.Forms.Button
End Class
