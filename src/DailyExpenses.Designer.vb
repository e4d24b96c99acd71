<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DailyExpenses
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
        Me.LabelYM.Text = "対象年月"
        '
        'DailyExpenses
        '
        Me.Name = "DailyExpenses"
        Me.Text = "　経費入力"
        Me.ResumeLayout(False)

    End Sub

End Class
