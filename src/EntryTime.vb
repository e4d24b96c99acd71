''' <summary>
''' A date-entry dialog. The caller sets ENTRY_LABEL and ENTRY_DATE before showing it. Load copies
''' them into the label and the date picker. The entry button writes the picked date back to
''' ENTRY_DATE and closes with OK, and the other button closes with Abort. Each resize scales every
''' top-level control and its font by the change in client size since the previous resize. The form
''' also records the primary monitor's resolution and aspect label, and the DPI seen on its first
''' paint.
''' </summary>
Public Class EntryTime
    ''' <summary>
    ''' Client size at the last scaling pass, used as the baseline for the next resize ratio.
    ''' </summary>
    Private originalSize As Size
    Private graphicsDpi As Integer
    Private dpiPercent As Integer
    Private monitorWidth As Integer
    Private monitorHeight As Integer
    Private aspectRatio As String
    Private aspectWidthFirst As Single
    Private aspectHeightFirst As Single
    ''' <summary>
    ''' Set after the first handled Paint so the DPI lookup runs only once.
    ''' </summary>
    Private isIgnoreEvent As Boolean = False

    ''' <summary>
    ''' Public fields pass data in and out of the dialog; ENTRY_DATE is overwritten only when the
    ''' entry button is clicked.
    ''' </summary>
    Public ENTRY_LABEL As String
    Public ENTRY_DATE As Date

    Private Sub prc_Get_MonitorResolution()
        monitorWidth = Screen.PrimaryScreen.Bounds.Width
        monitorHeight = Screen.PrimaryScreen.Bounds.Height
        aspectWidthFirst = monitorHeight / monitorWidth
        aspectHeightFirst = monitorWidth / monitorHeight
    End Sub

    Private Sub prc_Get_AspectRatio()
        Dim ratio As Single = monitorHeight / monitorWidth

        ' Exact Single comparison, e.g. 1920x1080 gives 1080/1920 = 0.5625 and the label "16 : 9";
        ' 1366x768 gives about 0.5622, falls to Case Else and is stored as the number's text.
        Select Case ratio
            Case 0.75
                aspectRatio = "4 : 3"
            Case 0.8F
                aspectRatio = "5 : 4"
            Case 0.5625
                aspectRatio = "16 : 9"
            Case 0.625
                aspectRatio = "16 : 10"
            Case Else
                aspectRatio = ratio.ToString
        End Select
    End Sub

    Private Sub EntryTime_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        prc_Get_MonitorResolution()
        prc_Get_AspectRatio()
        originalSize = Me.ClientSize

        LabelEntry.Text = ENTRY_LABEL
        EntryDateTimePicker.Value = ENTRY_DATE
    End Sub

    Private Sub TemplateForm_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        If isIgnoreEvent = False Then
            graphicsDpi = CInt(e.Graphics.DpiX)
            ' 96 DPI maps to 100%; a DPI not listed leaves dpiPercent at its previous value, which
            ' is 0 before any match.
            Select Case graphicsDpi
                Case 96
                    dpiPercent = 100
                Case 120
                    dpiPercent = 125
                Case 144
                    dpiPercent = 150
                Case 192
                    dpiPercent = 200
            End Select
            isIgnoreEvent = True
        End If
    End Sub

    Private Sub TemplateForm_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        Me.SuspendLayout()
        ' A minimized window has a zero client size, which would give zero factors and collapse
        ' every control; skipping also keeps originalSize for the restore.
        If Me.WindowState <> FormWindowState.Minimized Then
            ' Ratios are relative to the previous size, e.g. a width change from 800 to 1000 gives
            ' 1.25.
            Dim nextWidth As Single = Me.ClientSize.Width / originalSize.Width
            Dim nextHeight As Single = Me.ClientSize.Height / originalSize.Height
            Dim nextSize As New SizeF(nextWidth, nextHeight)
            For Each cl As Control In Me.Controls
                ' Turning off IntegralHeight lets list and combo boxes take the exact scaled
                ' height instead of snapping to whole item rows.
                If TypeOf cl Is ListBox Then
                    DirectCast(cl, ListBox).IntegralHeight = False
                End If
                If TypeOf cl Is ComboBox Then
                    DirectCast(cl, ComboBox).IntegralHeight = False
                End If

                ' Font follows the height factor only, e.g. 9 pt with height 600 to 900 becomes
                ' 13.5 pt.
                Dim FontSize As Single = cl.Font.Size * nextSize.Height
                cl.Font = New Font(cl.Font.FontFamily,
                                   FontSize,
                                   cl.Font.Style,
                                   cl.Font.Unit)
                cl.Scale(nextSize)
            Next
            ' Rebase so the next resize scales from the size just reached.
            originalSize = Me.ClientSize
        End If
        Me.ResumeLayout()
    End Sub

    Private Sub TemplateForm_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
    End Sub

    Private Sub ButtonEntry_Click(sender As Object, e As EventArgs) Handles ButtonEntry.Click
        ENTRY_DATE = EntryDateTimePicker.Value
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Me.DialogResult = DialogResult.Abort

    End Sub
End Class
