<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class DailyWorkRecordReportList
    Inherits DailyPeriodList

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'DailyWorkRecordReportList
        '
        Me.Name = "DailyWorkRecordReportList"
        Me.Text = "　勤務実績"
        Me.ResumeLayout(False)

    End Sub

End Class
