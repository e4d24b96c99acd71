Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports System.Drawing.Image
Imports Insiders.Windows.Forms

Partial Public Class ReservationEntry
    Inherits System.Windows.Forms.Form

    Private Sub prc_Get_MonitorResolution()
        ' Bounds is the whole primary screen in pixels, taskbar included, not the working area.
        monitorWidth = Screen.PrimaryScreen.Bounds.Width
        monitorHeight = Screen.PrimaryScreen.Bounds.Height
        ' Calculation of current aspect ratio
        aspectWidthFirst = monitorHeight / monitorWidth
        ' "/" on two Integers is floating-point division, so a zero dimension yields Infinity or
        ' NaN here instead of throwing.
        aspectHeightFirst = monitorWidth / monitorHeight
    End Sub

    ' Map the current aspect ratio to its label, or to its plain value if none matches
    Private Sub prc_Get_AspectRatio()
        ' If prc_Get_MonitorResolution has not run, both fields are still 0, this gives NaN and
        ' the label becomes "NaN".
        Dim aspectWidth As Single : aspectWidth = monitorHeight / monitorWidth
        Dim aspectRatioValue As Single : aspectRatioValue = CSng(aspectWidth)
        ' Cases match only on exact Single equality: 1024 x 768 gives 0.75 and matches, but 1366 x
        ' 768 gives about 0.5622 and falls through.
        Select Case aspectRatioValue
            Case 0.75F : aspectRatio = "4 : 3"
            Case 0.8F : aspectRatio = "5 : 4"
            Case 0.5625F : aspectRatio = "16 : 9"
            Case 0.625F : aspectRatio = "16 : 10"
            Case Else
                ' Single.ToString uses the current culture, so the decimal separator may be a
                ' comma.
                aspectRatio = aspectWidth.ToString
        End Select
    End Sub
End Class
