' Shows a live camera preview, waits for a QR code, takes a user ID out of the decoded text and
' closes with DialogResult.OK. Load finds the first camera that opens, reads MasterLineChannel
' rows for the current user into ds, and starts BackgroundWorker1. The worker grabs frames into
' the shared QrReader_frame Mat and reports progress for each one. ProgressChanged runs on the UI
' thread: it wraps the Mat in a Bitmap, draws it onto PictureBox1 and passes it to the ZXing
' reader. Closing and Button202 stop the worker before disposing the Mat, capture and Graphics,
' and Button202 then rebuilds them and restarts the scan.
Imports OpenCvSharp.Extensions
Imports ZXing
Imports ZXing.QrCode
Imports Newtonsoft.Json
''' <summary>
''' Holds two kinds of state: layout values for proportional resizing, and capture objects shared by
''' the worker and the UI thread. LINE_UserID is the only result, set just before DialogResult
''' becomes OK.
''' </summary>
Public Class QrReaderForm
    '画面サイズ変更
    Dim originalSize As Size        '元のフォームサイズ 
    ''' <summary>
    ''' Taken from the first Paint event's horizontal DPI.
    ''' </summary>
    Dim graphicsDpi As Integer      'フォントサイズ DPI(96,120,144,192)
    ''' <summary>
    ''' Stays 0 when the DPI is none of 96, 120, 144 or 192, because the Select Case has no Case
    ''' Else.
    ''' </summary>
    Dim dpiPercent As Integer       'フォントサイズ 倍率(100,125,150,200)
    Dim monitorWidth As Integer     'モニター解像度 横幅
    Dim monitorHeight As Integer    'モニター解像度 縦幅
    ''' <summary>
    ''' Either a named ratio or, for any other shape, the height/width value as text.
    ''' </summary>
    Dim aspectRatio As String       '画面比
    ''' <summary>
    ''' Holds height divided by width; for 1920x1080 that is 0.5625, and aspectHeightFirst is about
    ''' 1.778.
    ''' </summary>
    Dim aspectWidthFirst As Single  '初回 縦横比 横幅
    Dim aspectHeightFirst As Single '初回 縦横比 縦幅
    ''' <summary>
    ''' Becomes True after the first Paint, so the DPI is read only once.
    ''' </summary>
    Dim isIgnoreEvent As Boolean = False

    'QR_Reader
    Public LINE_UserID As String                        'LINE ユーザーID

    ''' <summary>
    ''' Requested camera size, and also the fixed size of QrReader_frame and of the preview.
    ''' </summary>
    Dim QrReader_WIDTH As Integer = 640                 '横幅
    Dim QrReader_HEIGHT As Integer = 480                '縦幅
    ''' <summary>
    ''' Written by the worker thread on every Read and read by ProgressChanged on the UI thread.
    ''' </summary>
    Private QrReader_frame As OpenCvSharp.Mat           'キャプチャ画像用Matオブジェクト、使い回します
    Private QrReader_capture As OpenCvSharp.VideoCapture
    ''' <summary>
    ''' Rebuilt for each frame over the Mat's pixel data; the previous one is disposed first.
    ''' </summary>
    Private QrReader_bmp As Bitmap
    ''' <summary>
    ''' Created from PictureBox1 at each camera start, so frames are drawn straight onto the control
    ''' rather than through its Image property.
    ''' </summary>
    Private QrReader_graphic As Graphics
    'QRリーダー用のオブジェクトを宣言
    Dim QrReader_reader As ZXing.BarcodeReader
    ''' <summary>
    ''' Text of the last accepted code; an identical read is ignored until Button202 clears it.
    ''' </summary>
    Dim QrReader_prevData As String

    '初回 モニター解像度を取得
    Private Sub prc_Get_MonitorResolution()

        'モニターサイズとアスペクト比の取得
        monitorWidth = Screen.PrimaryScreen.Bounds.Width
        monitorHeight = Screen.PrimaryScreen.Bounds.Height
        aspectWidthFirst = monitorHeight / monitorWidth
        aspectHeightFirst = monitorWidth / monitorHeight

    End Sub

    '画面比
    Private Sub prc_Get_AspectRatio()

        ' The division is done in floating point and then narrowed to Single, so 1920x1080 gives
        ' exactly 0.5625 and 1280x1024 matches 0.8F.
        Dim ratio As Single = monitorHeight / monitorWidth

        ' Matching is exact equality, so a screen such as 1366x768 (about 0.5622) falls to Case
        ' Else and stores the number itself.
        Select Case ratio
            Case 0.75F
                aspectRatio = "4 : 3"
            Case 0.8F
                aspectRatio = "5 : 4"
            Case 0.5625F
                aspectRatio = "16 : 9"
            Case 0.625F
                aspectRatio = "16 : 10"
            Case Else
                aspectRatio = ratio.ToString()
        End Select

    End Sub

    '初回 フォームのロード
    Private Sub QrReaderForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        '初回 モニター解像度を取得
        prc_Get_MonitorResolution()
        '画面比
        prc_Get_AspectRatio()

        '初回 フォームサイズを記録
        originalSize = Me.ClientSize

        ' Any exception during setup is shown in a message box and leaves the form open with no
        ' worker running.
        Try


            'カメラの初期化
            'カメラ入力処理を行うためのオブジェクトを作成
            Dim deviceIndex As Integer = 0                                  'デバイス番号(複数カメラ刺さってたら切り替える)
            Const MAX_CHECK_NUM As Integer = 10                             'カメラの最大接続台数
            ' Releases a capture left over from earlier before opening a new one, because an open
            ' capture holds the device.
            If Not IsNothing(QrReader_capture) Then
                QrReader_capture.Dispose()
            End If
            ' Tries indexes 0 through 9 and stops at the first that opens. It also stops at once
            ' on Nothing, because without the OpenCV runtime no later index can succeed.
            While deviceIndex < MAX_CHECK_NUM
                '指定されたカメラデバイスをオープン
                'ひとたびVideoCaptureオブジェクトを作成すればリソースが開放されるまでカメラ占有します。
                'つまりこれ作成したままでほかのアプリからアクセスできません
                'プログラムが閉じられればリソースは開放されます
                QrReader_capture = CameraOpen(deviceIndex)
                '指定のカメラデバイスが取得できない場合は False が返ります
                If QrReader_capture Is Nothing OrElse QrReader_capture.IsOpened Then
                    Exit While
                End If
                deviceIndex += 1
            End While

            ' Both the missing-runtime case and ten failed indexes end here; Abort closes the form
            ' when it is shown modally.
            If QrReader_capture Is Nothing OrElse Not QrReader_capture.IsOpened Then
                'カメラが見つかりませんので画面を閉じます
                '----------------------------------------------------------------------------------
                'メッセージ
                '----------------------------------------------------------------------------------
                Dim MessageForm = New MessageFormBox With {.MessageText = "カメラが接続されていません", .MessageMode = 0}
                MessageForm.ShowDialog()
                MessageForm.Close()
                MessageForm.Dispose()
                '----------------------------------------------------------------------------------
                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
                Exit Sub
            End If

            ' Loads MasterLineChannel into ds for the logged-in user; its outcome is not checked
            ' here.
            InitProc()

            If Not IsNothing(QrReader_frame) Then
                QrReader_frame.Dispose()
            End If

            '取り込み画像サイズの設定
            ' A video file in place of the camera (QrCameraSource) keeps its own frame size.
            If QrReader_capture.CaptureType = OpenCvSharp.CaptureType.Camera Then
                ' Only a real camera is asked for 640x480; QrReader_frame is allocated at 640x480
                ' in either case.
                QrReader_capture.FrameWidth = QrReader_WIDTH
                QrReader_capture.FrameHeight = QrReader_HEIGHT
            End If

            '描画画像用フレームのMat作成
            QrReader_frame = New OpenCvSharp.Mat(QrReader_HEIGHT, QrReader_WIDTH, OpenCvSharp.MatType.CV_8UC3)

            'OpenCVの画像(Mat)をBitmapに変換する Mat(OpenCV) => Bitmap(Dotnet)
            QrReader_bmp = New Bitmap(QrReader_frame.Cols, QrReader_frame.Rows, QrReader_frame.Step, Imaging.PixelFormat.Format24bppRgb, QrReader_frame.Data)

            'ピクチャーボックスの大きさとMatの大きさを合わせる
            'ピクチャーボックスのサイズをMatサイズも合わせて再設定
            PictureBox1.Width = QrReader_frame.Cols
            ' PictureBox1 is sized to the frame so that DrawImage at 0,0 fills it one to one.
            PictureBox1.Height = QrReader_frame.Rows

            'GraphicsオブジェクトからImageを描画でUIへの反映
            QrReader_graphic = PictureBox1.CreateGraphics()

            ' Created last, just before the worker starts, because ProgressChanged uses the
            ' capture, Mat, Graphics and reader as soon as the first frame is reported.
            QrReader_reader = New ZXing.BarcodeReader()

            'Asyncコール
            BackgroundWorker1.RunWorkerAsync()

        Catch ex As Exception

            Dim MessageForm = New MessageFormBox With {.MessageText = ex.Message, .MessageMode = 0}
            MessageForm.ShowDialog()
            MessageForm.Close()
            MessageForm.Dispose()

        End Try
    End Sub

    ''' <summary>
    ''' Opens camera deviceIndex, or in its place the video file named by the setting QrCameraSource.
    ''' Nothing when the OpenCV runtime is missing (no build for arm64): no camera, as if none opened.
    ''' </summary>
    Private Function CameraOpen(ByVal deviceIndex As Integer) As OpenCvSharp.VideoCapture
        ' Catches only the two exceptions raised when the native OpenCV library cannot be loaded;
        ' other failures go to the caller's Catch.
        Try
            ' An empty setting means a camera by index. Otherwise deviceIndex is ignored, so every
            ' pass of the caller's loop opens the same file.
            If My.MySettings.Default.QrCameraSource = "" Then Return New OpenCvSharp.VideoCapture(deviceIndex)
            Return New OpenCvSharp.VideoCapture(My.MySettings.Default.QrCameraSource)
        Catch ex As TypeInitializationException
            Return Nothing
        Catch ex As DllNotFoundException
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds the query from the codes in the first row of ds's DataUser table, joined into the SQL
    ''' text without quotes, so those codes must be numeric.
    ''' </summary>
    Private Sub InitProc()

        Dim ifMulti As New InterfaceMulti
        Try
            'MasterLineChannel 読み込み
            Dim sqlStr As String
            sqlStr = "SELECT *"
            sqlStr &= " FROM MasterLineChannel"
            sqlStr &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            sqlStr &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            sqlStr &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            'データベース接続
            Dim cnt As Integer = ifMulti.DataBaseRead(sqlStr, ds, "MasterLineChannel", 1, False, 0)
            'エラー時
            If cnt = -1 Then
                Exit Sub
            End If

        Catch ex As Exception

        End Try

    End Sub

    '画面比を維持
    Private Sub QrReaderForm_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint

        If Not isIgnoreEvent Then

            '表示倍率を記録
            graphicsDpi = e.Graphics.DpiX
            '表示倍率の判断
            Select Case graphicsDpi
                ' DpiX is a Single converted to Integer, so only the exact standard scales match.
                Case 96 : dpiPercent = 100
                Case 120 : dpiPercent = 125
                Case 144 : dpiPercent = 150
                Case 192 : dpiPercent = 200
            End Select

            isIgnoreEvent = True

        End If

    End Sub
    '画面サイズ変更
    Private Sub QrReaderForm_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.SizeChanged
        ' Layout is suspended so all control changes apply in one pass. Minimizing is skipped,
        ' which keeps originalSize, so restoring does not scale against a zero-size client area.
        Me.SuspendLayout()
        '最小化以外の時は、フォームに配置されているすべてのコントロールの大きさと位置を口ーカル変数を使って計算し、それに変更する
        If Me.WindowState <> FormWindowState.Minimized Then
            '縮尺情報
            Dim newX As Single = Me.ClientSize.Width / originalSize.Width
            ' Factors are relative to the last recorded size, which is then replaced. Going from
            ' 800x600 to 1000x600 gives 1.25 and 1.0: controls widen while fonts keep their size,
            ' since fonts follow the height factor only.
            Dim newY As Single = Me.ClientSize.Height / originalSize.Height

            Dim resize As SizeF = New SizeF(newX, newY)
            ' Only the form's direct children are visited. Scale also resizes their own children,
            ' but new fonts are set only on these direct children.
            For Each ctl As Control In Me.Controls
                ' With IntegralHeight off, list and combo boxes take the exact scaled height
                ' instead of snapping to whole items.
                If TypeOf ctl Is ListBox Then
                    CType(ctl, ListBox).IntegralHeight = False
                End If
                If TypeOf ctl Is ComboBox Then
                    CType(ctl, ComboBox).IntegralHeight = False
                End If
                '他の未対応オブジェクト対応
                'フォント大きさ
                Dim fontSize = ctl.Font.Size * resize.Height     'フォントサイズ倍率
                'フォント更新
                ctl.Font = New Font(ctl.Font.FontFamily, fontSize, ctl.Font.Style, ctl.Font.Unit)
                'その後にオブジェクト
                ctl.Scale(resize)
            Next ctl
            '元サイズ更新
            originalSize = Me.ClientSize
        End If
        Me.ResumeLayout()
    End Sub

    '画面サイズ変更
    Private Sub QrReaderForm_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd

    End Sub
    '▲▲▲--------------------フォームサイズ変更-------------------▲▲▲


    Private Sub QrReaderForm_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' The worker is stopped before the frame, capture, bitmap and Graphics are disposed, so it
        ' never reads into a freed Mat.
        Try

            If BackgroundWorker1.IsBusy = True Then
                'キャンセル処理
                BackgroundWorker1.CancelAsync()
                'キャンセル完了待ち
                While BackgroundWorker1.IsBusy = True
                    ' DoEvents lets this thread handle the worker's completion. IsBusy turns False
                    ' only when that completion is processed on the UI thread, so a plain wait
                    ' would never end.
                    Application.DoEvents()
                End While
                BackgroundWorker1.Dispose()
            End If

            If Not IsNothing(QrReader_frame) Then
                QrReader_frame.Dispose()
            End If

            If Not IsNothing(QrReader_capture) Then
                QrReader_capture.Dispose()
            End If

            If Not IsNothing(QrReader_bmp) Then
                QrReader_bmp.Dispose()
            End If

            If Not IsNothing(QrReader_graphic) Then
                QrReader_graphic.Dispose()
            End If

            If Not IsNothing(QrReader_reader) Then
                ' The reader is dropped rather than disposed.
                QrReader_reader = Nothing
            End If

        Catch ex As Exception

            Dim MessageForm = New MessageFormBox With {.MessageText = ex.Message, .MessageMode = 0}
            MessageForm.ShowDialog()
            MessageForm.Close()
            MessageForm.Dispose()

        End Try

    End Sub

    ''' <summary>
    ''' Runs on a worker thread. Grab then Read fills the shared QrReader_frame with the newest
    ''' frame, and ReportProgress(0) hands each frame to ProgressChanged until CancelAsync sets
    ''' CancellationPending.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork

        Try

            Dim bw As System.ComponentModel.BackgroundWorker = CType(sender, System.ComponentModel.BackgroundWorker)
            bw.WorkerReportsProgress = True
            'キャンセル可能
            bw.WorkerSupportsCancellation = True

            While Not BackgroundWorker1.CancellationPending
                QrReader_capture.Grab()
                QrReader_capture.Read(QrReader_frame)

                ' Reports are not throttled; one is posted for each frame read.
                bw.ReportProgress(0)
            End While

        Catch ex As Exception

            ' An exception ends the loop, and with it the worker.
            Dim MessageForm = New MessageFormBox With {.MessageText = ex.Message, .MessageMode = 0}
            MessageForm.ShowDialog()
            MessageForm.Close()
            MessageForm.Dispose()

        End Try

    End Sub

    ''' <summary>
    ''' Runs on the UI thread for each reported frame.
    ''' </summary>
    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        Try

            'Bitmapを更新
            If Not IsNothing(QrReader_bmp) Then QrReader_bmp.Dispose()
            ' The Bitmap is rebuilt from the Mat's current Cols, Rows, Step and Data each time, so
            ' it follows the Mat even if Read gives it a new size or buffer.
            QrReader_bmp = New Bitmap(QrReader_frame.Cols, QrReader_frame.Rows, QrReader_frame.Step, Imaging.PixelFormat.Format24bppRgb, QrReader_frame.Data)
            QrReader_graphic.DrawImage(QrReader_bmp, 0, 0, QrReader_frame.Cols, QrReader_frame.Rows)

            'QrCode 読み込み
            Dim QrDataLINE As String = QrReader_scanQRcode()

            ' Visual Basic compares Nothing as equal to an empty string, so a frame with no code
            ' and a repeated code both skip the parsing.
            If Not (QrDataLINE = "") Then
                '-----------------------------------------
                'LINEユーザーID抽出
                '-----------------------------------------
                'ChannelID
                Dim tst_text As String = QrDataLINE.Substring(QrDataLINE.IndexOf("?ci="))
                ' Example, text ending '?ci=AAAA&uid=BBBB': tst_text starts at '?ci=', tst2_text
                ' is '?ci=AAAA', and Substring(4) leaves 'AAAA' to Base64-decode; Substring(5)
                ' likewise leaves 'BBBB'. '?ci=' must come before '&uid='.
                Dim tst2_text As String = tst_text.Substring(0, tst_text.IndexOf("&uid="))
                ' The channel ID is decoded but not kept, yet a bad channel value still fails the
                ' whole read.
                Dim LINE_ChannelID As String = System.Text.Encoding.UTF8.GetString(System.Convert.FromBase64String(tst2_text.Substring(4))) 'Base64でエンコードしているためデコードを実施
                'LINEユーザーID
                Dim hParam As String = QrDataLINE.Substring(QrDataLINE.IndexOf("&uid="))
                ' If either marker is absent, IndexOf returns -1 and Substring throws; invalid
                ' Base64 throws FormatException. Both go to the Catch below.
                Dim LINE_UserID As String = System.Text.Encoding.UTF8.GetString(System.Convert.FromBase64String(hParam.Substring(5))) 'Base64でエンコードしているためデコードを実施
                ' Me is needed because the local of the same name hides the field. Setting
                ' DialogResult to OK then closes a modally shown form.
                Me.LINE_UserID = LINE_UserID
                '-----------------------------------------
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If

        Catch ex As Exception

            Dim MessageForm = New MessageFormBox With {.MessageText = ex.Message, .MessageMode = 0}
            MessageForm.ShowDialog()
            MessageForm.Close()
            MessageForm.Dispose()

            ' The scan stopped the worker before the text was parsed, so it is started again.
            If Not BackgroundWorker1.IsBusy Then BackgroundWorker1.RunWorkerAsync()

        End Try

    End Sub

#Region "QR読み取り"
    ''' <summary>
    ''' Returns the decoded text only for a code that differs from the last accepted one, and only
    ''' then stops the worker. It returns Nothing in every other case, including errors.
    ''' </summary>
    Private Function QrReader_scanQRcode() As String
        Dim resultStr As String = Nothing
        Try

            'OpenCVの画像(Mat)をBitmapに変換する Mat(OpenCV) => Bitmap(Dotnet)
            If Not IsNothing(QrReader_bmp) Then QrReader_bmp.Dispose()
            QrReader_bmp = New Bitmap(QrReader_frame.Cols, QrReader_frame.Rows, QrReader_frame.Step, Imaging.PixelFormat.Format24bppRgb, QrReader_frame.Data)
            Dim result As ZXing.Result = QrReader_reader.Decode(QrReader_bmp)

            If Not result Is Nothing Then
                'QRコード読み取り成功

                '同じのを取得するとイベント多発するから
                If QrReader_prevData <> result.Text Then
                    resultStr = result.Text

                    '読み取り済データ
                    QrReader_prevData = resultStr

                    'キャンセル処理
                    BackgroundWorker1.CancelAsync()

                    'キャンセル完了待ち
                    While BackgroundWorker1.IsBusy = True
                        ' The wait ends only once the worker has finished, so no more frames
                        ' arrive while the caller parses the text or the form closes.
                        Application.DoEvents()
                    End While

                End If

            End If

        Catch ex As Exception

            Dim MessageForm = New MessageFormBox With {.MessageText = ex.Message, .MessageMode = 0}
            MessageForm.ShowDialog()
            MessageForm.Close()
            MessageForm.Dispose()

        End Try

        Return resultStr

    End Function
#End Region

    ''' <summary>
    ''' Abort closes a modally shown form, which runs Closing, and Closing stops the worker.
    ''' </summary>
    Private Sub Button204_Click(sender As Object, e As EventArgs) Handles Button204.Click
        Try
            Me.DialogResult = System.Windows.Forms.DialogResult.Abort
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Restarts scanning from scratch. It stops the worker, clears the last accepted text so the
    ''' same code can be read again, releases every capture object and repeats Load's camera search
    ''' and setup. It does not reload MasterLineChannel.
    ''' </summary>
    Private Sub Button202_Click(sender As Object, e As EventArgs) Handles Button202.Click
        ' Errors here are discarded without a message, which can leave the preview stopped.
        Try

            If BackgroundWorker1.IsBusy = True Then
                'キャンセル処理
                BackgroundWorker1.CancelAsync()
                'キャンセル完了待ち
                While BackgroundWorker1.IsBusy = True
                    Application.DoEvents()
                End While
            End If

            QrReader_prevData = ""

            If Not IsNothing(QrReader_capture) Then
                QrReader_capture.Dispose()
            End If

            If Not IsNothing(QrReader_frame) Then
                QrReader_frame.Dispose()
            End If

            If Not IsNothing(QrReader_bmp) Then
                QrReader_bmp.Dispose()
            End If

            If Not IsNothing(QrReader_graphic) Then
                QrReader_graphic.Dispose()
            End If

            If Not IsNothing(QrReader_reader) Then
                QrReader_reader = Nothing
            End If

            ' Frames were drawn through QrReader_graphic, so this only clears any Image set on the
            ' control.
            PictureBox1.Image = Nothing

            'カメラの初期化
            'カメラ入力処理を行うためのオブジェクトを作成
            Dim deviceIndex As Integer = 0                                  'デバイス番号(複数カメラ刺さってたら切り替える)
            Const MAX_CHECK_NUM As Integer = 10                             'カメラの最大接続台数
            ' Same search as in Load; the old capture was disposed above, so the same index can be
            ' opened again.
            While deviceIndex < MAX_CHECK_NUM
                '指定されたカメラデバイスをオープン
                'ひとたびVideoCaptureオブジェクトを作成すればリソースが開放されるまでカメラ占有します。
                'つまりこれ作成したままでほかのアプリからアクセスできません
                'プログラムが閉じられればリソースは開放されます
                QrReader_capture = CameraOpen(deviceIndex)
                '指定のカメラデバイスが取得できない場合は False が返ります
                If QrReader_capture Is Nothing OrElse QrReader_capture.IsOpened Then
                    Exit While
                End If
                deviceIndex += 1
            End While

            If QrReader_capture Is Nothing OrElse Not QrReader_capture.IsOpened Then
                'カメラが見つかりませんので画面を閉じます
                Dim MessageForm = New MessageFormBox With {.MessageText = "カメラが接続されていません", .MessageMode = 0}
                MessageForm.ShowDialog()
                MessageForm.Close()
                MessageForm.Dispose()

                Me.DialogResult = System.Windows.Forms.DialogResult.Abort
                Exit Sub
            End If

            '取り込み画像サイズの設定
            ' A video file in place of the camera (QrCameraSource) keeps its own frame size.
            If QrReader_capture.CaptureType = OpenCvSharp.CaptureType.Camera Then
                QrReader_capture.FrameWidth = QrReader_WIDTH
                QrReader_capture.FrameHeight = QrReader_HEIGHT
            End If

            '描画画像用フレームのMat作成
            QrReader_frame = New OpenCvSharp.Mat(QrReader_HEIGHT, QrReader_WIDTH, OpenCvSharp.MatType.CV_8UC3)

            'OpenCVの画像(Mat)をBitmapに変換する Mat(OpenCV) => Bitmap(Dotnet)
            QrReader_bmp = New Bitmap(QrReader_frame.Cols, QrReader_frame.Rows, QrReader_frame.Step, Imaging.PixelFormat.Format24bppRgb, QrReader_frame.Data)

            'ピクチャーボックスの大きさとMatの大きさを合わせる
            'ピクチャーボックスのサイズをMatサイズも合わせて再設定
            PictureBox1.Width = QrReader_frame.Cols
            PictureBox1.Height = QrReader_frame.Rows

            'GraphicsオブジェクトからImageを描画でUIへの反映
            QrReader_graphic = PictureBox1.CreateGraphics()

            QrReader_reader = New ZXing.BarcodeReader()

            '再起動
            BackgroundWorker1.RunWorkerAsync()

        Catch ex As Exception


        End Try
    End Sub

End Class
