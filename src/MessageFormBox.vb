''' <summary>
''' A modal message dialog: the caller sets MessageText and MessageMode before showing it, and Shown
''' copies the text into the label and reveals one of three button panels. Each button sets
''' DialogResult, which closes the dialog when it was opened with ShowDialog. Load records the
''' primary screen's resolution, aspect ratio and the starting client size. SizeChanged then
''' rescales every direct child and its font by the ratio of new to previous client size, and Paint
''' reads the DPI scale once.
''' </summary>
Public Class MessageFormBox
    Private originalSize As Size        'フォームの元のサイズ
    Private graphicsDpi As Integer      'グラフィックDpi
    Private dpiPercent As Integer       'Dpiスケール
    Private monitorWidth As Integer     '解像度:幅
    Private monitorHeight As Integer    '解像度:高さ
    Private aspectRatio As String       '画面比率
    Private aspectWidthFirst As Single     '画面比率:幅
    Private aspectHeightFirst As Single    '画面比率:高さ

    ''' <summary>
    ''' Set True after the first Paint, so the DPI is read only once.
    ''' </summary>
    Private isIgnoreEvent As Boolean = False

    Public MessageText As String
    ''' <summary>
    ''' 1, 2 and 3 pick Panel1, Panel2 or Panel3; any other value falls back to Panel1.
    ''' </summary>
    Public MessageMode As Integer

    '　MessageMode の値（1:確認のみ 2:はい／いいえ 3:はい／いいえ／キャンセル）
    Public Enum ModeType
        Err = 1
    End Enum

    Public Enum MessageBoxMode
        OK = 1
        ''' <summary>
        ''' Shares the value 1 with OK, so both compare equal.
        ''' </summary>
        OKCaption = 1
    End Enum
    ''' <summary>
    ''' 解像度 取得
    ''' </summary>
    Private Sub prc_Get_MonitorResolution()


        '解像度：幅
        monitorWidth = Screen.PrimaryScreen.Bounds.Width
        '解像度：高さ
        monitorHeight = Screen.PrimaryScreen.Bounds.Height
        '解像度比率
        aspectWidthFirst = CSng(monitorHeight / monitorWidth)
        ' aspectWidthFirst receives height/width and aspectHeightFirst receives width/height;
        ' 1920x1080 gives 0.5625 and about 1.7778.
        aspectHeightFirst = CSng(monitorWidth / monitorHeight)
    End Sub
    ''' <summary>
    ''' 画面比率 取得
    ''' </summary>
    Private Sub prc_Get_AspectRatio()

        Dim tmpAspectRatio As Single

        ' Exact Single comparison: 1080/1920 = 0.5625 matches 16 : 9, but 768/1366 ≈ 0.5622 falls
        ' to Case Else and is stored as that number's text.
        tmpAspectRatio = CSng(monitorHeight / monitorWidth)
        Select Case tmpAspectRatio
            Case 0.75F
                aspectRatio = "4 : 3"
            Case 0.8F
                aspectRatio = "5 : 4"
            Case 0.5625F
                aspectRatio = "16 : 9"
            Case 0.625F
                aspectRatio = "16 : 10"
            Case Else
                aspectRatio = tmpAspectRatio.ToString()
        End Select
    End Sub

    ''' <summary>
    ''' The client size stored here is the baseline that the first SizeChanged divides by.
    ''' </summary>
    Private Sub MessageFormBox_Load(sender As Object, e As EventArgs) Handles Me.Load

        'モニター解像度を取得
        prc_Get_MonitorResolution()
        'モニター画面比率を取得
        prc_Get_AspectRatio()

        'フォームの元のサイズを格納
        originalSize = Me.ClientSize
    End Sub

    Private Sub MessageFormBox_Paint(sender As Object, e As PaintEventArgs) Handles Me.Paint
        If isIgnoreEvent = False Then
            'グラフィックDPIを取得
            graphicsDpi = CInt(e.Graphics.DpiX)
            ' Any other DPI leaves dpiPercent at its previous value, which starts at 0.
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


    Private Sub MessageFormBox_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        ' Suspends layout so that all the per-control changes are applied together.
        Me.SuspendLayout()

        ' Minimizing shrinks the client area, so scaling is skipped and originalSize is kept for
        ' the restore.
        If Me.WindowState <> FormWindowState.Minimized Then
            '幅のスケール比を算出
            Dim scaleWidth As Single = CSng(Me.ClientSize.Width / originalSize.Width)
            '高さのスケール比を算出
            Dim scaleHeight As Single = CSng(Me.ClientSize.Height / originalSize.Height)

            ' The ratio is relative to the last size, because originalSize is updated afterwards;
            ' widening 400 to 600 gives 1.5, and then shrinking to 300 gives 0.5.
            Dim sizeF As New SizeF(scaleWidth, scaleHeight)

            'フォームに配置されている全てのコントロールのフォントを再設定
            '（フォームに直接貼り付けられているコントロールのみが対象）
            For Each c As Control In Me.Controls
                'ListBoxの時の有効なItemHeight(IntegralHeightプロパティの対応)                
                If TypeOf c Is ListBox Then
                    ' Lets the list take the exact scaled height instead of snapping to whole
                    ' items.
                    DirectCast(c, ListBox).IntegralHeight = False
                End If
                'ComboBoxの時の有効なItemHeight(IntegralHeightプロパティの対応)                
                If TypeOf c Is ComboBox Then
                    DirectCast(c, ComboBox).IntegralHeight = False
                End If

                'コントロールの位置を拡大・縮小する
                '拡大された後のフォント
                Dim allSize As Single = c.Font.Size * sizeF.Height
                ' Only the height ratio drives the font: a 9-point font with the height going from
                ' 200 to 300 becomes 13.5 points.
                c.Font = New Font(c.Font.FontFamily, allSize, c.Font.Style, c.Font.Unit)
                ' Scales the control's location and size by both ratios.
                c.Scale(sizeF)
            Next

            'フォームのサイズ変更後のサイズを格納
            originalSize = Me.ClientSize
        End If

        Me.ResumeLayout()


    End Sub



    Private Sub MessageFormBox_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd

    End Sub

    Private Sub Button101_Click(sender As Object, e As EventArgs) Handles Button101.Click
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub Button201_Click(sender As Object, e As EventArgs) Handles Button201.Click
        Me.DialogResult = DialogResult.Yes
    End Sub
    Private Sub Button202_Click(sender As Object, e As EventArgs) Handles Button202.Click
        Me.DialogResult = DialogResult.No
    End Sub

    Private Sub Button301_Click(sender As Object, e As EventArgs) Handles Button301.Click
        Me.DialogResult = DialogResult.Yes
    End Sub

    Private Sub Button302_Click(sender As Object, e As EventArgs) Handles Button302.Click
        Me.DialogResult = DialogResult.No
    End Sub

    Private Sub Button303_Click(sender As Object, e As EventArgs) Handles Button303.Click
        ' This handler reports Abort, not Cancel.
        Me.DialogResult = DialogResult.Abort
    End Sub

    ''' <summary>
    ''' Runs after Load, so MessageText and MessageMode must be set before the form is shown; any
    ''' exception here is swallowed.
    ''' </summary>
    Private Sub MessageFormBox_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try

            Me.LabelMessage.Text = Me.MessageText

            Select Case Me.MessageMode
                Case 1
                    Me.Panel1.Visible = True
                Case 2
                    Me.Panel2.Visible = True
                Case 3
                    Me.Panel3.Visible = True
                Case Else
                    Me.Panel1.Visible = True
            End Select
        Catch ex As Exception

        End Try


    End Sub
End Class
