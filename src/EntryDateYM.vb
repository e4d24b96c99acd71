''' <summary>
''' Dialog that shows a caller-supplied label with a single date picker and returns the picked date
''' in ENTRY_DATE. Load copies the public fields into the controls and records the screen size and
''' the starting client size. Each later size change rescales all child controls and their fonts by
''' the ratio to the previous size, then stores the new size. The entry button writes the picker
''' value back and returns OK; the other button returns Abort.
''' </summary>
Public Class EntryDateYM

#Region "User Define"
    ''' <summary>
    ''' Baseline for the next resize ratio. It is set in Load and replaced after every rescale.
    ''' </summary>
    Private originalSize As Drawing.Size
    Private graphicsDpi As Integer
    Private dpiPercent As Integer
    Private monitorWidth As Integer
    Private monitorHeight As Integer
    Private aspectRatio As String
    Private aspectWidthFirst As Single
    Private aspectHeightFirst As Single
    Private isIgnoreEvent As Boolean = False
#End Region

#Region "Var Define"
    ''' <summary>
    ''' Must be assigned before the form loads, because they are copied into the label and picker
    ''' only in Load.
    ''' </summary>
    Public ENTRY_LABEL As String
    Public ENTRY_DATE As Date
#End Region

#Region "Proc Set_MonitorResolution"
    Private Sub prc_Get_MonitorResolution()
        monitorWidth = Screen.PrimaryScreen.Bounds.Width
        monitorHeight = Screen.PrimaryScreen.Bounds.Height
        aspectWidthFirst = monitorHeight / monitorWidth
        aspectHeightFirst = monitorWidth / monitorHeight
    End Sub
#End Region

#Region "Proc Set_AspectRatio"
    Private Sub prc_Get_AspectRatio()
        Dim aspectRawRatio As Single
        ' モニタの解像度から、アスペクト比を求めた値を作成
        aspectRawRatio = monitorHeight / monitorWidth
        Dim aspectFlowRatio As Single = aspectRawRatio
        ' アスペクト比を求める
        Select Case aspectFlowRatio
            ' For example, a 1280x1024 screen gives 1024/1280 = 0.8, which equals 4/5 and yields
            ' "5 : 4". Unmatched screens store the raw ratio text.
            Case CSng(3 / 4)
                aspectRatio = "4 : 3"
            Case CSng(4 / 5)
                aspectRatio = "5 : 4"
            Case CSng(9 / 16)
                aspectRatio = "16 : 9"
            Case CSng(10 / 16)
                aspectRatio = "16 : 10"
            Case Else
                aspectRatio = aspectRawRatio.ToString
        End Select
    End Sub
#End Region

#Region "EntryDateYM_Load"
    Private Sub EntryDateYM_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' モニタ解像度を取得する
        prc_Get_MonitorResolution()
        ' アスペクト比を取得する
        prc_Get_AspectRatio()
        ' フォームの初期サイズを取得
        originalSize = Me.ClientSize
        LabelEntry.Text = ENTRY_LABEL
        EntryDateYMTimePicker.Value = ENTRY_DATE
    End Sub
#End Region

#Region "DPI・リサイズ対応"
    Private Sub TemplateForm_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        ' The flag makes the DPI lookup run only on the first paint of this form.
        If isIgnoreEvent = False Then
            graphicsDpi = CInt(e.Graphics.DpiX)
            Select Case graphicsDpi
                Case 96
                    dpiPercent = 100
                Case 96 * 1.25
                    dpiPercent = 125
                Case 96 * 1.5
                    dpiPercent = 150
                Case 96 * 2.0
                    dpiPercent = 200
            End Select
            isIgnoreEvent = True
        End If
    End Sub

    Private Sub TemplateForm_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        Me.SuspendLayout()
        ' A minimized window is skipped so its collapsed client area is never used as a scale
        ' ratio.
        If (Me.WindowState <> FormWindowState.Minimized) Then
            Dim widthRatioFirst As Single = CSng(Me.ClientSize.Width / originalSize.Width)
            Dim heightRatioFirst As Single = CSng(Me.ClientSize.Height / originalSize.Height)
            ' Width and height ratios apply separately to control bounds. For example, 400x300 to
            ' 500x300 widens controls by 1.25 and leaves heights unchanged.
            Dim magnitudeFirst = New SizeF(widthRatioFirst, heightRatioFirst)
            For Each item As Control In Me.Controls
                If TypeOf item Is ListBox Then
                    CType(item, ListBox).IntegralHeight = False
                End If
                If TypeOf item Is ComboBox Then
                    CType(item, ComboBox).IntegralHeight = False
                End If
                ' Fonts track the height ratio alone, so a widen-only resize keeps font sizes
                ' unchanged.
                Dim newSize As Single = item.Font.Size * magnitudeFirst.Height
                Dim oldFont As Font = item.Font
                item.Font = New Font(oldFont.FontFamily, newSize, oldFont.Style, oldFont.Unit)
                ' A font inherited from the form is the form's own object, so only fonts set on
                ' the control itself are disposed.
                If oldFont IsNot Me.Font Then
                    oldFont.Dispose()
                End If
                item.Scale(magnitudeFirst)
            Next
            originalSize = Me.ClientSize
        End If
        Me.ResumeLayout()
    End Sub

    Private Sub TemplateForm_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd

    End Sub

    Private Sub ButtonEntry_Click(sender As Object, e As EventArgs) Handles ButtonEntry.Click
        ' The picker value is saved before DialogResult closes the modal dialog.
        ENTRY_DATE = EntryDateYMTimePicker.Value
        Me.DialogResult = DialogResult.OK
    End Sub
#End Region

#Region "Button Clear Click"
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' ENTRY_DATE is left as the caller set it.
        Me.DialogResult = DialogResult.Abort
    End Sub

#End Region
End Class
