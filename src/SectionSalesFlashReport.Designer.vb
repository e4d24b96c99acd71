<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SectionSalesFlashReport
    Inherits SectionInspection

    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。  
    'コード エディターを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.SuspendLayout()
        '
        'Button90
        '
        Me.Button90.Text = "速報印刷"
        '
        'SectionSalesFlashReport
        '
        Me.Name = "SectionSalesFlashReport"
        Me.Text = "　売上速報"
        Me.ResumeLayout(False)

    End Sub

End Class
