<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DandWEntry
    Inherits DailyLineEntry

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'LabelYM
        '
        Me.LabelYM.Text = "営業日"
        '
        'ButtonYM
        '
        Me.ButtonYM.Enabled = False
        '
        'LabelFlag
        '
        Me.LabelFlag.Visible = True
        '
        'ComboBoxFlag
        '
        Me.ComboBoxFlag.Visible = True
        '
        'Button203
        '
        Me.Button203.Text = "取消"
        '
        'DandWEntry
        '
        Me.Name = "DandWEntry"
        Me.Text = "　入出金"
        Me.ResumeLayout(False)

    End Sub

End Class
