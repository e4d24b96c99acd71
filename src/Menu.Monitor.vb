' Reads the primary screen's pixel size into shared fields, along with its height-to-width and
' width-to-height ratios, and turns that height-to-width ratio into an aspect label.
' prc_Get_AspectRatio reads monitorWidth and monitorHeight, so prc_Get_MonitorResolution must run
' before it.
Partial Public Class Menu
    Inherits System.Windows.Forms.Form

    ' 2022/08/08 画面解像度対応 B
    ' 変数
    ' 2022/08/08 画面解像度対応 E

    ' 2022/08/08 画面解像度対応 B
    ' ------------------------------------------------------------------------------
    '   処理名　：モニター解像度取得
    '           　（メイン画面で一度のみ実行）
    '   機能　　：モニター解像度を取得し、変数に格納する
    ' ------------------------------------------------------------------------------
    Private Sub prc_Get_MonitorResolution()
        ' モニター横幅取得
        monitorWidth = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Width
        ' モニター縦幅取得
        monitorHeight = System.Windows.Forms.Screen.PrimaryScreen.Bounds.Height
        ' 横基準のアスペクト比を取得
        aspectWidthFirst = monitorHeight / monitorWidth
        ' 縦基準のアスペクト比を取得
        aspectHeightFirst = monitorWidth / monitorHeight
    End Sub

    ' ------------------------------------------------------------------------------
    '   処理名　：アスペクト比取得
    '           　（メイン画面で一度のみ実行）
    '   機能　　：アスペクト比を取得し、変数に格納する
    ' ------------------------------------------------------------------------------
    Private Sub prc_Get_AspectRatio()
        ' アスペクト比取得
        Dim intAspectRatio As Single
        ' The ratio is height over width, so 1920x1080 gives 0.5625.
        intAspectRatio = monitorHeight / monitorWidth

        ' アスペクト比を文字列型で設定
        Select Case intAspectRatio
            ' Each case compares exact Single values, and both sides are rounded to Single. So
            ' 1024x768 gives 0.75 and matches "4 : 3".
            Case CType(3 / 4, Single)
                aspectRatio = "4 : 3"
            Case CType(4 / 5, Single)
                aspectRatio = "5 : 4"
            Case CType(9 / 16, Single)
                aspectRatio = "16 : 9"
            Case CType(10 / 16, Single)
                aspectRatio = "16 : 10"
            Case Else
                ' Any other shape keeps its decimal text instead of a label, e.g. 1366x768 gives
                ' about 0.5622.
                aspectRatio = intAspectRatio.ToString
        End Select
    End Sub
    ' 2022/08/08 画面解像度対応 E

End Class
