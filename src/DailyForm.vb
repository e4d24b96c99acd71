''' <summary>
''' What the daily screens' bases (DailyPeriodList, DailyLineEntry) share: the scaling of the
''' controls with the form (through ModuleScreen).
''' </summary>
Public Class DailyForm
    Inherits System.Windows.Forms.Form

    Private originalSize As Size

    '　画面の Load より先に走る（基底クラスのハンドラ）：拡大縮小の基準の大きさ
    Private Sub DailyForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        originalSize = Me.ClientSize
    End Sub

    Private Sub DailyForm_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        ScaleControls(Me, originalSize)
    End Sub

End Class
