<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class StaffSalaryList
    Inherits HostessRewardList

    '　期間ボタン・一覧・明細書出力・戻るは HostessRewardList の画面をそのまま使う
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'StaffSalaryList
        '
        Me.Name = "StaffSalaryList"
        Me.Text = "　スタッフ給与一覧"
        Me.ResumeLayout(False)

    End Sub
End Class
