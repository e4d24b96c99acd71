<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MasterMaintenance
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
        Me.DataGridViewList = New System.Windows.Forms.DataGridView()
        Me.Panel3 = New Insiders.Windows.Forms.Panel()
        Me.Panel5 = New Insiders.Windows.Forms.Panel()
        Me.Button201 = New Insiders.Windows.Forms.Button()
        Me.Button202 = New Insiders.Windows.Forms.Button()
        Me.Button203 = New Insiders.Windows.Forms.Button()
        Me.Button204 = New Insiders.Windows.Forms.Button()
        CType(Me.DataGridViewList, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGridViewList
        '
        Me.DataGridViewList.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridViewList.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridViewList.Location = New System.Drawing.Point(12, 12)
        Me.DataGridViewList.Name = "DataGridViewList"
        Me.DataGridViewList.RowTemplate.Height = 21
        Me.DataGridViewList.Size = New System.Drawing.Size(400, 536)
        Me.DataGridViewList.TabIndex = 27
        Me.DataGridViewList.TabStop = False
        '
        'Panel3
        '
        Me.Panel3.Angle = 10
        Me.Panel3.AutoScroll = True
        Me.Panel3.Location = New System.Drawing.Point(418, 12)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(690, 470)
        Me.Panel3.TabIndex = 56
        '
        'Panel5
        '
        Me.Panel5.Angle = 10
        Me.Panel5.Controls.Add(Me.Button201)
        Me.Panel5.Controls.Add(Me.Button202)
        Me.Panel5.Controls.Add(Me.Button203)
        Me.Panel5.Controls.Add(Me.Button204)
        Me.Panel5.Location = New System.Drawing.Point(418, 488)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(690, 60)
        Me.Panel5.TabIndex = 55
        '
        'Button201
        '
        Me.Button201.Angle = 20
        Me.Button201.Location = New System.Drawing.Point(264, 10)
        Me.Button201.Name = "Button201"
        Me.Button201.Size = New System.Drawing.Size(100, 40)
        Me.Button201.TabIndex = 10
        Me.Button201.Text = "追加"
        '
        'Button202
        '
        Me.Button202.Angle = 20
        Me.Button202.Location = New System.Drawing.Point(370, 10)
        Me.Button202.Name = "Button202"
        Me.Button202.Size = New System.Drawing.Size(100, 40)
        Me.Button202.TabIndex = 9
        Me.Button202.Text = "変更"
        '
        'Button203
        '
        Me.Button203.Angle = 20
        Me.Button203.Location = New System.Drawing.Point(476, 10)
        Me.Button203.Name = "Button203"
        Me.Button203.Size = New System.Drawing.Size(100, 40)
        Me.Button203.TabIndex = 11
        Me.Button203.Text = "削除"
        '
        'Button204
        '
        Me.Button204.Angle = 20
        Me.Button204.Location = New System.Drawing.Point(582, 10)
        Me.Button204.Name = "Button204"
        Me.Button204.Size = New System.Drawing.Size(100, 40)
        Me.Button204.TabIndex = 8
        Me.Button204.Text = "戻る"
        '
        'MasterMaintenance
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(1120, 560)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.DataGridViewList)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "MasterMaintenance"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        CType(Me.DataGridViewList, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DataGridViewList As DataGridView
    Friend WithEvents Panel3 As Insiders.Windows.Forms.Panel
    Friend WithEvents Panel5 As Insiders.Windows.Forms.Panel
    Friend WithEvents Button201 As Insiders.Windows.Forms.Button
    Friend WithEvents Button202 As Insiders.Windows.Forms.Button
    Friend WithEvents Button203 As Insiders.Windows.Forms.Button
    Friend WithEvents Button204 As Insiders.Windows.Forms.Button
End Class
