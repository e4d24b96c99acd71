<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustomerHistoryList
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CustomerHistoryList))
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.Panel5 = New Insiders.Windows.Forms.Panel()
        Me.Button204 = New Insiders.Windows.Forms.Button()
        Me.ButtonSearch = New Insiders.Windows.Forms.Button()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'DataGridView2
        '
        Me.DataGridView2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView2.Location = New System.Drawing.Point(12, 56)
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.RowTemplate.Height = 21
        Me.DataGridView2.Size = New System.Drawing.Size(400, 500)
        Me.DataGridView2.TabIndex = 3
        Me.DataGridView2.TabStop = False
        '
        'Panel5
        '
        Me.Panel5.Angle = 10
        Me.Panel5.Controls.Add(Me.Button204)
        Me.Panel5.Location = New System.Drawing.Point(12, 562)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(399, 60)
        Me.Panel5.TabIndex = 60
        '
        'Button204
        '
        Me.Button204.Angle = 20
        Me.Button204.Location = New System.Drawing.Point(10, 10)
        Me.Button204.Name = "Button204"
        Me.Button204.Size = New System.Drawing.Size(374, 40)
        Me.Button204.TabIndex = 8
        Me.Button204.Text = "戻る"
        '
        'ButtonSearch
        '
        Me.ButtonSearch.Angle = 20
        Me.ButtonSearch.Location = New System.Drawing.Point(311, 12)
        Me.ButtonSearch.Name = "ButtonSearch"
        Me.ButtonSearch.Size = New System.Drawing.Size(100, 40)
        Me.ButtonSearch.TabIndex = 62
        Me.ButtonSearch.Text = "検索"
        '
        'txtSearch
        '
        Me.txtSearch.Font = New System.Drawing.Font("Meiryo UI", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.txtSearch.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtSearch.Location = New System.Drawing.Point(12, 12)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(293, 38)
        Me.txtSearch.TabIndex = 0
        '
        'CustomerHistoryList
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(10.0!, 20.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Black
        Me.ClientSize = New System.Drawing.Size(423, 640)
        Me.Controls.Add(Me.ButtonSearch)
        Me.Controls.Add(Me.txtSearch)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.DataGridView2)
        Me.Font = New System.Drawing.Font("Meiryo UI", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.ForeColor = System.Drawing.Color.WhiteSmoke
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.Name = "CustomerHistoryList"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "　顧客履歴"
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel5.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents DataGridView2 As DataGridView
    Friend WithEvents Panel5 As Insiders.Windows.Forms.Panel
    Friend WithEvents Button204 As Insiders.Windows.Forms.Button
    Friend WithEvents ButtonSearch As Insiders.Windows.Forms.Button
    Friend WithEvents txtSearch As TextBox
End Class
