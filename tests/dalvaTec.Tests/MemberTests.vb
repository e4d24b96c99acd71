Imports dalvaTec

Public Class MemberTests

    '　本部の呼び出し（ServerUp、チャネルの読込み）はこの機械の空いたポートへ
    Public Sub New()
        dalvaTec.My.MySettings.Default("dalvaTec_com_dalvatec_www_WebService") = "http://127.0.0.1:18731/WebServiceRW/WebService.asmx"
    End Sub

    '　会員の QR コード（?ci=チャネル&uid=ユーザー、Base64）を映した動画を作る（カメラの代わり）
    Private Shared Function QrVideo(ByVal userId As String) As String
        Dim b64 As Func(Of String, String) = Function(s) Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(s))
        Dim writer As New ZXing.BarcodeWriter With {.Format = ZXing.BarcodeFormat.QR_CODE,
            .Options = New ZXing.Common.EncodingOptions With {.Width = 480, .Height = 480}}
        Dim picture As String = IO.Path.Combine(IO.Path.GetTempPath(), "dalvaTec-qr.png")
        Using frame As New Bitmap(640, 480), code As Bitmap = writer.Write("https://line.example/?ci=" & b64("C1") & "&uid=" & b64(userId))
            Using g As Graphics = Graphics.FromImage(frame)
                g.Clear(Color.White)
                g.DrawImage(code, 80, 0)
            End Using
            frame.Save(picture, Imaging.ImageFormat.Png)
        End Using
        Dim video As String = IO.Path.ChangeExtension(picture, ".avi")
        ' The form grabs frames as fast as the file gives them: enough frames for the first scan.
        Using image As OpenCvSharp.Mat = OpenCvSharp.Cv2.ImRead(picture),
              output As New OpenCvSharp.VideoWriter(video, OpenCvSharp.FourCC.MJPG, 30, image.Size())
            For i As Integer = 1 To 600
                output.Write(image)
            Next
        End Using
        Return video
    End Function

    Private Shared Function Scan(ByVal source As String, ByRef userId As String) As DialogResult
        dalvaTec.My.MySettings.Default("QrCameraSource") = source
        Try
            Using form As New QrReaderForm With {.LINE_UserID = ""}
                Dim result As DialogResult = form.ShowDialog()
                userId = form.LINE_UserID
                Return result
            End Using
        Finally
            dalvaTec.My.MySettings.Default("QrCameraSource") = ""
        End Try
    End Function

    <Fact>
    Public Sub QrCodeInTheCameraSourceGivesTheMembersLineId()
        TestDatabase.Create()
        TestDatabase.LoadGlobals()
        Dim userId As String = Nothing
        Assert.Equal(DialogResult.OK, Scan(QrVideo("U1111aaaa"), userId))
        Assert.Equal("U1111aaaa", userId)
    End Sub

    <Fact>
    Public Sub CameraSourceThatDoesNotOpenShowsNoCamera()
        TestDatabase.Create()
        TestDatabase.LoadGlobals()
        Dim message As String = Nothing
        TestDatabase.WhenShown(Of MessageFormBox)(Sub(m)
                                                      message = m.LabelMessage.Text
                                                      m.Button101.PerformClick()
                                                  End Sub)
        Assert.Equal(DialogResult.Abort, Scan(IO.Path.Combine(IO.Path.GetTempPath(), "no-such-camera.avi"), Nothing))
        Assert.Equal("カメラが接続されていません", message)
    End Sub

End Class
