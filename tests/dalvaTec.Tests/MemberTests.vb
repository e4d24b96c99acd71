Imports dalvaTec

''' <summary>
''' Each test gets a new instance with its own MenuDriver. Dispose stops the LineApi process if
''' StartMembers launched one, and it empties the QrCameraSource setting so that a video path set by
''' one test does not reach the QR reader of the next.
''' </summary>
Public Class MemberTests
    Implements IDisposable

    Private ReadOnly driver As New MenuDriver
    ''' <summary>
    ''' Field initializers run in declaration order, so driver already exists when this reads its
    ''' Messages. The tests assert the texts collected here after the forms have closed.
    ''' </summary>
    Private ReadOnly messages As List(Of String) = driver.Messages
    ''' <summary>
    ''' Only StartMembers sets this. It stays Nothing in tests that never call StartMembers, and
    ''' Dispose checks for that before killing it.
    ''' </summary>
    Private line As Process

    '　会員の QR コード（?ci=チャネル&uid=ユーザー、Base64）を映した動画を作る（カメラの代わり）
    '　foreign があれば、その文字の QR コードを先に映す
    Private Shared Function QrVideo(ByVal userId As String, Optional ByVal foreign As String = Nothing) As String
        ' The channel and user ids go into the URL as Base64 of their UTF-8 bytes. The first test
        ' expects the reader to turn this form back into "U1" as LINE_UserID.
        Dim b64 As Func(Of String, String) = Function(s) Convert.ToBase64String(Text.Encoding.UTF8.GetBytes(s))
        Dim writer As New ZXing.BarcodeWriter With {.Format = ZXing.BarcodeFormat.QR_CODE,
            .Options = New ZXing.Common.EncodingOptions With {.Width = 480, .Height = 480}}
        ' Every call writes the same temporary file names, so each call replaces the previous
        ' video and picture.
        Dim video As String = IO.Path.Combine(IO.Path.GetTempPath(), "dalvaTec-qr.avi")
        Dim output As OpenCvSharp.VideoWriter = Nothing
        ' The foreign text comes first so the reader meets the non-member code, reports it and has
        ' to keep reading until the member code that follows. A Nothing entry is skipped, which
        ' leaves only the member code.
        For Each text As String In {foreign, "https://line.example/?ci=" & b64("C1") & "&uid=" & b64(userId)}
            If text Is Nothing Then Continue For
            Dim picture As String = IO.Path.Combine(IO.Path.GetTempPath(), "dalvaTec-qr.png")
            ' The 480-pixel code is drawn at x = 80 on a white 640 x 480 frame, which centres it
            ' horizontally because (640 - 480) / 2 = 80.
            Using frame As New Bitmap(640, 480), code As Bitmap = writer.Write(text)
                Using g As Graphics = Graphics.FromImage(frame)
                    g.Clear(Color.White)
                    g.DrawImage(code, 80, 0)
                End Using
                ' The bitmap goes through a PNG file because the video writer takes OpenCV images,
                ' and ImRead loads those from disk.
                frame.Save(picture, Imaging.ImageFormat.Png)
            End Using
            ' The form grabs frames as fast as the file gives them: enough frames for the first scan.
            Using image As OpenCvSharp.Mat = OpenCvSharp.Cv2.ImRead(picture)
                ' The writer is opened on the first frame with that frame's size. Every frame is
                ' 640 x 480, so later codes fit the same stream.
                If output Is Nothing Then output = New OpenCvSharp.VideoWriter(video, OpenCvSharp.FourCC.MJPG, 30, image.Size())
                ' At 30 frames per second, 600 frames give 20 seconds of each code.
                For i As Integer = 1 To 600
                    output.Write(image)
                Next
            End Using
        Next
        ' The member text is never Nothing, so output has always been created by this point.
        ' Disposing it finishes the file before the form opens it as its camera.
        output.Dispose()
        Return video
    End Function

    <Fact>
    Public Sub CameraSourceThatDoesNotOpenShowsNoCameraAndAForeignCodeKeepsTheScanGoing()
        TestDatabase.Create()
        TestDatabase.LoadGlobals()
        driver.AnswerMessages()
        dalvaTec.My.MySettings.Default("QrCameraSource") = IO.Path.Combine(IO.Path.GetTempPath(), "no-such-camera.avi")
        Using form As New QrReaderForm
            Assert.Equal(DialogResult.Abort, form.ShowDialog())
        End Using
        Assert.Equal({"カメラが接続されていません"}, messages)
        '　会員のものでない QR コードはエラーを出して読み取りを続け、次の会員コードで閉じる
        dalvaTec.My.MySettings.Default("QrCameraSource") = QrVideo("U1", "https://shop.example/menu")
        ' The timer closes the form after 60 seconds if no member code is read, so a failed scan
        ' ends in a failed assertion instead of a hung test.
        Using form As New QrReaderForm, limit As New Timer With {.Interval = 60000, .Enabled = True}
            AddHandler limit.Tick, Sub() form.Close()
            Assert.Equal(DialogResult.OK, form.ShowDialog())
            Assert.Equal("U1", form.LINE_UserID)
        End Using
        ' There are two messages in all: the missing-camera one from the first dialog and one for
        ' the foreign code in the second.
        Assert.Equal(2, messages.Count)
    End Sub

    '　本部の会員データ（チャネル C1、会員 2 人）と LINE の代わり（友だち 3 人）を用意し、営業日を今日にする
    Private Function StartMembers(ByVal limit As Integer) As ReplacementHost
        ' Customer 1 (山田) is added and the globals are reloaded before the host starts. The
        ' business day becomes today's date written as yyyyMMdd digits.
        MenuDriver.NewStore()
        TestDatabase.Sqlite("UPDATE DataControl SET BUSINESS_DAY = " & Now.ToString("yyyyMMdd") & ";" &
                            "INSERT INTO MasterCustomer (CORP_CODE, SECTYPE_CODE, SECTION_CODE, CUSTOMER_CODE, CUSTOMER_NAME) VALUES (1, 1, 1, 1, '山田');")
        TestDatabase.LoadGlobals()
        ' The replacement head office listens on port 18731.
        Dim host As New ReplacementHost("HeadOffice.exe", 18731)
        ' Channel C1 and its members go into the host's own database folder, not the store
        ' database. limit becomes the channel's MSG_UPPER_LIMIT, U1 starts with 100 points and U2
        ' with none.
        TestDatabase.Sqlite("INSERT INTO MasterLineChannel (CHANNEL_ID, ACCESS_TOKEN, CORP_CODE, SECTYPE_CODE, SECTION_CODE, MSG_UPPER_LIMIT) VALUES ('C1', 'T1', 1, 1, 1, " & limit & ");" &
                            "INSERT INTO MasterLineCustomer (CHANNEL_ID, LINE_ID, DISPLAY_NAME, POINT_BALANCE, CORP_CODE, SECTYPE_CODE, SECTION_CODE) VALUES" &
                            " ('C1', 'U1', 'はなこ', 100, 1, 1, 1), ('C1', 'U2', 'たろう', 0, 1, 1, 1);", host.Folder)
        ' LineApi.exe runs under mono on port 18735, is given this test process's id, and lists
        ' three followers. U3 has no MasterLineCustomer row; the listing test expects Refresh to
        ' add it.
        line = Process.Start(New ProcessStartInfo("mono", """" & IO.Path.Combine(TestDatabase.AppDirectory, "LineApi.exe") & """ 18735 " &
                             Process.GetCurrentProcess().Id & " U1=はなこ U2=たろう U3=じろう") With {.UseShellExecute = False, .RedirectStandardOutput = True})
        ' Reading the first output line blocks until the process reports ready, so no form calls
        ' it before it is listening.
        Assert.StartsWith("ready", line.StandardOutput.ReadLine())
        Return host
    End Function

    ''' <summary>
    ''' Kill is followed by WaitForExit so the LineApi process has ended before the next test starts
    ''' another one on the same port.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        driver.Dispose()
        dalvaTec.My.MySettings.Default("QrCameraSource") = ""
        If line IsNot Nothing Then
            line.Kill()
            line.WaitForExit()
        End If
    End Sub

    ''' <summary>
    ''' Returns one pipe-separated line per member, ordered by LINE_ID so that assertions can
    ''' compare the whole text, e.g. U2|たろう|山本太郎|1|0.0.
    ''' </summary>
    Private Shared Function Members(ByVal host As ReplacementHost) As String
        Return TestDatabase.Sqlite("SELECT LINE_ID, DISPLAY_NAME, CUSTOMER_NAME, CUSTOMER_CODE, POINT_BALANCE FROM MasterLineCustomer ORDER BY LINE_ID;", host.Folder)
    End Function

    <Fact>
    Public Sub MembersAreListedEditedLinkedAndTakenFromFollowers()
        Using host As ReplacementHost = StartMembers(100)
            Dim listed As Integer
            ' The handler is registered before the menu click so it runs when the form appears. It
            ' records the row count before Refresh, then edits the second row, which is U2.
            TestDatabase.WhenShown(Of MemberMaintenance)(Sub(f)
                                                             listed = f.DataGridViewMember.Rows.Count
                                                             f.DataGridViewMember.Rows(1).Selected = True
                                                             f.TextBoxName.Text = "山本太郎"
                                                             f.ComboBoxCustomer.SelectedValue = 1
                                                             ' Save stores the name and customer 1 on U2. Refresh
                                                             ' then adds U3 from the LineApi followers with a
                                                             ' balance of 0.
                                                             f.ButtonSave.PerformClick()
                                                             f.ButtonRefresh.PerformClick()
                                                             f.Button204.PerformClick()
                                                         End Sub)
            MenuDriver.MenuClick(16, 1)
            ' There are two rows because only U1 and U2 existed before Refresh.
            Assert.Equal(2, listed)
            Assert.Equal("U1|はなこ|||100.0" & vbLf & "U2|たろう|山本太郎|1|0.0" & vbLf & "U3|じろう|||0.0", Members(host))
        End Using
    End Sub

    <Fact>
    Public Sub ScannedMemberGainsAndUsesPointsShownInHistory()
        Using host As ReplacementHost = StartMembers(100)
            driver.AnswerMessages()
            ' The reader finds U1 in the video, and the point form opens for that member.
            dalvaTec.My.MySettings.Default("QrCameraSource") = QrVideo("U1")
            Dim balances As New List(Of String)
            TestDatabase.WhenShown(Of MemberPointMaintenance)(Sub(f)
                                                                  balances.Add(f.LabelName.Text & " " & f.LabelBalance.Text)
                                                                  ' Plus with nothing entered raises the first
                                                                  ' expected message. Then +50 takes the balance from
                                                                  ' 100 to 150, -30 takes it to 120, and -500 is
                                                                  ' refused as more than the balance, so it stays at
                                                                  ' 120.
                                                                  f.ButtonPlus.PerformClick()
                                                                  f.TextBoxPoint.Text = "50"
                                                                  f.ButtonPlus.PerformClick()
                                                                  f.TextBoxPoint.Text = "30"
                                                                  f.ButtonMinus.PerformClick()
                                                                  f.TextBoxPoint.Text = "500"
                                                                  f.ButtonMinus.PerformClick()
                                                                  balances.Add(f.LabelBalance.Text)
                                                                  f.Button204.PerformClick()
                                                              End Sub)
            MenuDriver.MenuClick(16, 6)
            Assert.Equal({"はなこ　 100 pt", "120 pt"}, balances)
            Assert.Equal({"ポイントが入力されていません", "ポイントが不足しています"}, messages)
            ' U1's customer fields stay empty, because scanning does not link a customer.
            Assert.Contains("U1|はなこ||", Members(host))
            Assert.Contains("|120.0", Members(host).Split(vbLf)(0))

            Dim history As New List(Of String)
            ' History holds only the two accepted changes; the empty and the refused attempts
            ' leave no rows.
            TestDatabase.WhenShown(Of MemberPointReport)(Sub(f)
                                                             For Each row As DataGridViewRow In f.DataGridViewPoint.Rows
                                                                 history.Add(row.Cells("DISPLAY_NAME").Value & " " & row.Cells("POINT_PLUS").FormattedValue & " " & row.Cells("POINT_MINUS").FormattedValue)
                                                             Next
                                                             f.Button204.PerformClick()
                                                         End Sub)
            MenuDriver.MenuClick(16, 2)
            Assert.Equal({"はなこ 50 0", "はなこ 0 30"}, history)
        End Using
    End Sub

    <Fact>
    Public Sub LineMessageIsBroadcastWithinTheMonthlyLimitAndListed()
        ' With a limit of 4 and three followers, the test expects the first broadcast to pass and
        ' the next one to be refused.
        Using host As ReplacementHost = StartMembers(4)
            driver.AnswerMessages()
            Dim listed As New List(Of String)
            TestDatabase.WhenShown(Of MemberLineMessage)(Sub(f)
                                                             ' An empty text gives the first message. The first
                                                             ' real text asks for confirmation and is sent. The
                                                             ' second gets the limit message without a second
                                                             ' confirmation, which matches the three expected
                                                             ' messages.
                                                             f.ButtonSend.PerformClick()
                                                             f.TextBoxMessage.Text = "本日のお知らせ"
                                                             f.ButtonSend.PerformClick()
                                                             f.TextBoxMessage.Text = "二通目"
                                                             f.ButtonSend.PerformClick()
                                                             For Each row As DataGridViewRow In f.DataGridViewMessage.Rows
                                                                 listed.Add(row.Cells("DELIVERY_MESSAGE").Value)
                                                             Next
                                                             f.Button204.PerformClick()
                                                         End Sub)
            MenuDriver.MenuClick(16, 3)
            Assert.Equal({"メッセージが入力されていません", "友だち全員に送信しますか？", "今月の送信上限を超えるため送信できません"}, messages)
            Assert.Equal({"本日のお知らせ"}, listed)
            ' GET /messages on the LineApi port returns what it received. UTF-8 is set so the
            ' Japanese text compares correctly.
            Dim received As String = New Net.WebClient With {.Encoding = Text.Encoding.UTF8}.DownloadString("http://127.0.0.1:18735/messages")
            Assert.Contains("""text"":""本日のお知らせ""", received)
            Assert.DoesNotContain("二通目", received)
            ' The head office database holds one delivery row, for the message that was sent.
            Assert.Equal("本日のお知らせ", TestDatabase.Sqlite("SELECT DELIVERY_MESSAGE FROM DataLineDeliveryMessage;", host.Folder))
        End Using
    End Sub

End Class
