''' <summary>
''' The skeleton every screen of the program carries, shared by the daily screens' bases
''' (DailyPeriodList, DailyLineEntry): the monitor and DPI readings, the scaling of the controls
''' with the form, and the MessageFormBox they show.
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
        If isIgnoreEvent = True Then Return
        graphicsDpi = e.Graphics.DpiX
        Select Case graphicsDpi
            Case 96 : dpiPercent = 100
            Case 120 : dpiPercent = 125
            Case 144 : dpiPercent = 150
            Case 192 : dpiPercent = 200
        End Select
        isIgnoreEvent = True
    End Sub

    Private Sub DailyForm_SizeChanged(sender As Object, e As EventArgs) Handles MyBase.SizeChanged
        Me.SuspendLayout()
        If Not Me.WindowState = FormWindowState.Minimized AndAlso originalSize.Width > 0 Then
            Dim scale As New SizeF(CSng(Me.ClientSize.Width / originalSize.Width), CSng(Me.ClientSize.Height / originalSize.Height))
            For Each c As Control In Me.Controls
                ' フォント名、スタイルは変更せず、サイズだけ変えます。
                c.Font = New Font(c.Font.FontFamily, c.Font.Size * scale.Height, c.Font.Style, c.Font.Unit)
                c.Scale(scale)
            Next
            originalSize = Me.ClientSize
        End If
        Me.ResumeLayout()
    End Sub

    '　MessageFormBox を出す（MessageMode 0/1：確認のみ）
    Friend Shared Sub ShowMessage(ByVal Text As String, ByVal Mode As Integer)
        Dim MSG As New MessageFormBox
        MSG.MessageText = Text
        MSG.MessageMode = Mode
        MSG.ShowDialog()
        MSG.Close()
        MSG.Dispose()
    End Sub

End Class
