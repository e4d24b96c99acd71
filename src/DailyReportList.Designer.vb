<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DailyReportList
    Inherits DailyPeriodList

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'DailyReportList
        '
        Me.Name = "DailyReportList"
        Me.Text = "　営業日報"
        Me.ResumeLayout(False)

    End Sub

End Class
