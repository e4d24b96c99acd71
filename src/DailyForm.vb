''' <summary>
''' The skeleton every screen of the program carries, shared by the daily screens' bases
''' (DailyPeriodList, DailyLineEntry): the monitor and DPI readings, the scaling of the controls
''' with the form (through ModuleScreen).
''' </summary>
Public Class DailyForm
    Inherits System.Windows.Forms.Form

    Private originalSize As Size
    Private graphicsDpi As Integer
    Private dpiPercent As Integer
    Private monitorWidth As Integer
    Private monitorHeight As Integer
    Private aspectRatio As String
    Private aspectWidthFirst As Single
    Private aspectHeightFirst As Single
    Private isIgnoreEvent As Boolean = False

    Private Sub prc_Get_MonitorResolution()        '画面サイズ取得
        monitorWidth = Screen.PrimaryScreen.Bounds.Width
        monitorHeight = Screen.PrimaryScreen.Bounds.Height
        aspectWidthFirst = monitorHeight / monitorWidth
        aspectHeightFirst = monitorWidth / monitorHeight
    End Sub

    Private Sub prc_Get_AspectRatio()        'アスペクト比
        Dim aspectHeight As Single = monitorHeight / monitorWidth
        Select Case aspectHeight
            Case 0.75F : aspectRatio = "4 : 3"
            Case 0.8F : aspectRatio = "5 : 4"
            Case 0.5625F : aspectRatio = "16 : 9"
            Case 0.625F : aspectRatio = "16 : 10"
            Case Else : aspectRatio = aspectHeight.ToString()
        End Select
    End Sub

    '　画面の Load より先に走る（基底クラスのハンドラ）
    Private Sub DailyForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        prc_Get_MonitorResolution()
        prc_Get_AspectRatio()
        originalSize = Me.ClientSize
    End Sub

    Private Sub DailyForm_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        FirstPaintDpi(e.Graphics, graphicsDpi, dpiPercent, isIgnoreEvent)
    End Sub

    Private Sub DailyForm_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        ScaleControls(Me, originalSize)
    End Sub

End Class
