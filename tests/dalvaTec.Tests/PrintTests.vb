Imports dalvaTec

''' <summary>
''' Printed slips (ReceiptPrint) land as PDFs from the cups-pdf queues dalvaTec_Receipt and
''' dalvaTec_Kitchen in ~/PDF; each test reads its own slip back with pdftotext, found by time
''' and by a text only its data holds.
''' </summary>
Public Class PrintTests

    ''' <summary>
    ''' Both strings are written into the store's data, so they appear only on slips printed by
    ''' these tests. Printed uses them as markers to tell this run's PDF apart from older ones in
    ''' the same folder.
    ''' </summary>
    Private Const ITEM As String = "印字焼そば"
    Private Const SHOP As String = "印字試験店"

    '　開店中の店にテーブル「P卓」と、キッチンプリンタ付きの商品（カテゴリー 1 の位置 1）を置く
    Private Shared Sub Store()
        ' NewStore rebuilds the store. One SQL batch then sets PROCMODE to 1 and the shop name and
        ' adds table P卓. It copies the key columns of the ITEM_CODE 0 row to make item 5 at 800
        ' with print queue dalvaTec_Kitchen, placed at category position 1001 and item position 1,
        ' the same numbers as the Button1001 and Button01 that AtTable presses.
        MenuDriver.NewStore()
        TestDatabase.Sqlite("UPDATE DataControl SET PROCMODE = 1; UPDATE MasterPreset SET SECTION_NAME = '" & SHOP & "';" &
            "INSERT INTO DataIndicator VALUES (1, 1, 1, 1, 1, 0, 1, 'P卓', 100, 100, 100, 100, 0);" &
            "INSERT INTO MasterItem SELECT CORP_CODE, SECTYPE_CODE, SECTION_CODE, 5, '" & ITEM & "', '', 0, 800, 0, 0, 0, 0, 0, 0, 'dalvaTec_Kitchen', 1, 0, 0, 3, 0, 1, 'フード', 0, 10, 1, 1, 0, 1, 0, LAST_UPDATE_DAY FROM MasterItem WHERE ITEM_CODE = 0;" &
            "INSERT INTO MasterCategoryPosition (CORP_CODE, SECTYPE_CODE, SECTION_CODE, CATEGORY_PAGE, CATEGORY_POSITION, CATEGORY_NAME) VALUES (1, 1, 1, 1, 1001, 'フード');" &
            "INSERT INTO MasterItemPosition (CORP_CODE, SECTYPE_CODE, SECTION_CODE, CATEGORY_PAGE, CATEGORY_POSITION, ITEM_POSITION, ITEM_CODE, ITEM_NAME) VALUES (1, 1, 1, 1, 1001, 1, 5, '" & ITEM & "');")
        ' LoadGlobals runs after the writes, so the globals it loads include the table, item and
        ' shop name just inserted.
        TestDatabase.LoadGlobals()
    End Sub

    '　フロアから P卓 を開き、2 名を入れて商品を 1 つ注文してから action
    Private Shared Sub AtTable(ByVal action As Action(Of Account))
        ' Table 1 is opened through AccountCheckoutTests.AtTable. Inside the Account form the
        ' guest count is entered first, then one item is ordered, and only then does action run,
        ' so every action sees a table with 2 guests and one 800 yen item.
        AccountCheckoutTests.AtTable(1, Sub(a)
                                            TwoGuests(a)
                                            DirectCast(a.Panel6.Controls("Button1001"), Button).PerformClick()
                                            DirectCast(a.Panel4.Controls("Button01"), Button).PerformClick()
                                            action(a)
                                        End Sub)
    End Sub

    '　人数入力で 2 名を入れる
    Friend Shared Sub TwoGuests(ByVal a As Account)
        ' The handler is registered before Button111 is pressed because the guest-count dialog
        ' opens during that click; it types 2 and confirms with Button1.
        TestDatabase.WhenShown(Of CustomerSelectList)(Sub(c)
                                                          c.txtGuestNum.Text = "2"
                                                          c.Button1.PerformClick()
                                                      End Sub)
        a.Button111.PerformClick()
    End Sub

    '　started 以後に ~/PDF に出た PDF のうち markers をすべて含むものの文字（pdftotext）
    Private Shared Function Printed(ByVal started As Date, ParamArray ByVal markers() As String) As String
        ' Polls $HOME/PDF up to 61 times, 500 ms apart (about 30 seconds), because cups-pdf writes
        ' the file some time after printing. Each pass converts every PDF not older than started
        ' with pdftotext -raw to standard output and returns the first text that holds all
        ' markers.
        Dim folder As String = IO.Path.Combine(Environment.GetEnvironmentVariable("HOME"), "PDF")
        For waited As Integer = 0 To 60
            If IO.Directory.Exists(folder) Then
                For Each pdf As String In IO.Directory.GetFiles(folder, "*.pdf")
                    ' Callers pass Now minus one second, so a slip written in the same second the
                    ' test started still counts. Files left by earlier tests are skipped by age
                    ' or, failing that, by the markers.
                    If IO.File.GetLastWriteTime(pdf) < started Then Continue For
                    Dim info As New ProcessStartInfo("pdftotext", "-q -raw """ & pdf & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True}
                    Using p As Process = Process.Start(info)
                        Dim text As String = p.StandardOutput.ReadToEnd()
                        p.WaitForExit()
                        ' With no markers any new PDF would match; every caller passes at least
                        ' one marker containing ITEM or SHOP.
                        If markers.All(Function(m) text.Contains(m)) Then Return text
                    End Using
                Next
            End If
            Threading.Thread.Sleep(500)
        Next
        ' An empty result after the timeout makes the following AssertLines fail on its first line
        ' rather than throwing here.
        Return ""
    End Function

    '　会計で現金 10,000 円を預かる（セット 3,000×2 名＋800 円、サービス料 10%：7,480 円）
    Friend Shared Sub Pay(ByVal a As Account)
        ' The handler must be registered before Button203 opens the payment form. With 10,000
        ' tendered against the 7,480 due, the change is 2,520, the figure the receipt test
        ' expects.
        TestDatabase.WhenShown(Of AccountPayment)(Sub(p)
                                                      p.ButtonPay01.PerformClick()
                                                      p.txtInput.Text = "10000"
                                                      p.ButtonPay99.PerformClick()
                                                      p.Button1.PerformClick()
                                                  End Sub)
        a.Button203.PerformClick()
    End Sub

    '　SMTP の受け口（start と同じ Python の smtpd、127.0.0.1:18725）を開いて action を実行し、address 宛ての
    '　メールが届くまで（最長 10 秒）待って、受け取った全文を返す
    Friend Shared Function MailSink(ByVal action As Action, ByVal address As String) As String
        ' OutputDataReceived is raised on another thread, so appends to received are locked while
        ' the test thread polls it.
        Dim received As New Text.StringBuilder
        ' Python's smtpd DebuggingServer prints each received message, headers included, to
        ' standard output. The -u flag keeps that output unbuffered, so lines reach the handler as
        ' they are printed.
        Dim info As New ProcessStartInfo("python3", "-u -W ignore -m smtpd -n -c DebuggingServer 127.0.0.1:18725") With {
            .UseShellExecute = False, .RedirectStandardOutput = True}
        Using sink As Process = Process.Start(info)
            AddHandler sink.OutputDataReceived, Sub(s, e)
                                                    SyncLock received
                                                        received.AppendLine(e.Data)
                                                    End SyncLock
                                                End Sub
            sink.BeginOutputReadLine()
            Try
                ' Up to 50 connection attempts 100 ms apart (about 5 seconds) wait for the server
                ' to listen; each connection is only a probe and is closed at once. If the server
                ' never answers, action still runs and the wait below times out.
                For i As Integer = 1 To 50
                    Try
                        Using client As New Net.Sockets.TcpClient("127.0.0.1", 18725)
                        End Using
                        Exit For
                    Catch ex As Net.Sockets.SocketException
                        Threading.Thread.Sleep(100)
                    End Try
                Next
                action()
                ' Waits up to 10 seconds for a To header naming address, then returns whatever
                ' arrived, so a missing mail shows up as a failed assertion on the returned text.
                Dim deadline As Date = Now.AddSeconds(10)
                Do Until received.ToString.Contains("To: " & address) OrElse Now > deadline
                    Threading.Thread.Sleep(100)
                Loop
                Return received.ToString
            Finally
                ' Killing the server in Finally frees its port even when action or the wait
                ' throws, so the next MailSink can bind it again.
                sink.Kill()
            End Try
        End Using
    End Function

    ''' <summary>
    ''' Each line is checked only as a substring anywhere in text; their order on the slip is not
    ''' checked.
    ''' </summary>
    Private Shared Sub AssertLines(ByVal text As String, ParamArray ByVal lines() As String)
        For Each line As String In lines
            Assert.Contains(line, text)
        Next
    End Sub

    <Fact>
    Public Sub TableRegistrationPrintsTheKitchenTicket()
        Store()
        Dim started As Date = Now.AddSeconds(-1)
        AtTable(Sub(a) a.Button201.PerformClick())
        ' The marker "□ " plus the item name picks the kitchen ticket; the table name and 2 guests
        ' must appear on that same slip.
        AssertLines(Printed(started, "□ " & ITEM), "P卓", "2名")
    End Sub

    <Fact>
    Public Sub BillPrintsTheItemsAndTheAmountDue()
        Store()
        Dim started As Date = Now.AddSeconds(-1)
        AtTable(Sub(a) a.Button202.PerformClick())
        ' A subtotal of 6,800 plus a 10% service charge of 680 gives 7,480. The tax line of 680 is
        ' 7,480 × 10 / 110, the 10% tax contained in that total.
        AssertLines(Printed(started, "ご請求金額", SHOP),
                    "TABLE:P卓", "GUEST:002", "セット 1.0 3,000", ITEM & " 1.0 800", "小 計 6,800", "サービス料 680", "合 計 7,480", "10%消費税 680")
    End Sub

    <Fact>
    Public Sub PayingPrintsTheReceiptAndASecondPressTheFormalReceipt()
        Store()
        '　軽減税率の品目（品名に * が 1 つ付く）
        TestDatabase.Sqlite("UPDATE MasterItem SET RTAX_TARGET = 1 WHERE ITEM_CODE = 5;")
        Dim started As Date = Now.AddSeconds(-1)
        AtTable(Sub(a)
                    Pay(a)
                    ' After payment Button203 is relabelled 領収書, and pressing it a second time
                    ' prints the formal receipt checked last.
                    Assert.Equal("領収書", a.Button203.Text)
                    a.Button203.PerformClick()
                End Sub)
        ' Both slips are searched from the same started time. The receipt is told apart by its
        ' spaced title and table line, the formal receipt by its acknowledgement sentence.
        Dim receipt As String = Printed(started, "領 収 書", "TABLE:P卓", SHOP)
        AssertLines(receipt, "*" & ITEM & " 1.0 800", "合 計 7,480", "現金 10,000", "つり銭 2,520")
        ' "**" must not appear anywhere, so the reduced-rate mark is printed exactly once before
        ' the item name.
        Assert.DoesNotContain("**", receipt)
        AssertLines(Printed(started, "上記正に領収いたしました", SHOP), "領 収 書", "￥7,480円", "但し、ご飲食代として")
    End Sub

    <Fact>
    Public Sub InspectionPrintsTheXReport()
        Store()
        ' Payment happens before started is taken, and its slips lack the report markers in any
        ' case.
        AtTable(AddressOf Pay)
        Dim started As Date = Now.AddSeconds(-1)
        ' The handler presses Button90 once MenuClick(1, 7) opens SectionInspection. The figures
        ' come from the single paid table: sales 7,480, of which 6,800 before tax and 680 tax, one
        ' cash payment of 7,480 and 2 guests.
        TestDatabase.WhenShown(Of SectionInspection)(Sub(f) f.Button90.PerformClick())
        MenuDriver.MenuClick(1, 7)
        AssertLines(Printed(started, "店舗名：" & SHOP, "点検レポート"), "売 上 7,480", "税抜売上 6,800", "消費税 680", "現金 1 7,480", "客 数 2")
    End Sub

    <Fact>
    Public Sub ClosingPrintsTheZReportAndMailsTheClosingReport()
        Store()
        AtTable(AddressOf Pay)
        Dim started As Date = Now.AddSeconds(-1)
        ' The closing runs inside MailSink so the SMTP server is already listening when the
        ' closing mail is sent. The Z report repeats the X report figures because only one table
        ' was paid.
        Dim received As String = MailSink(Sub()
                                              TestDatabase.WhenShown(Of SectionClose)(Sub(f) f.Button90.PerformClick())
                                              MenuDriver.MenuClick(1, 13)
                                          End Sub, "system@mail.example")
        AssertLines(Printed(started, "店舗名：" & SHOP, "精算レポート"), "売 上 7,480", "税抜売上 6,800", "消費税 680", "現金 1 7,480", "客 数 2")
        ' These are the sender and recipient header lines as DebuggingServer prints them.
        AssertLines(received, "From: report@mail.example", "To: system@mail.example")
    End Sub

    '　操作マニュアル（Menu）と利用規約の「表示されない場合はこちら」（SystemAgree）は、exe の横の文書を、
    '　製品版（Menu）は購入のページを、デスクトップの xdg-open に渡す（ここでは渡された引数を書き留めるだけの xdg-open を PATH の先頭に置く）
    <Fact>
    Public Sub ManualAndTermsOpenTheirDocumentsBesideTheExe()
        MenuDriver.NewStore()
        ' The fake xdg-open, placed first on PATH, appends its first argument to opened, one line
        ' per call. The old log is deleted so only this run's calls are counted.
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "print-tests-opener")
        Dim opened As String = IO.Path.Combine(folder, "opened")
        IO.Directory.CreateDirectory(folder)
        If IO.File.Exists(opened) Then IO.File.Delete(opened)
        IO.File.WriteAllText(IO.Path.Combine(folder, "xdg-open"), "#!/bin/sh" & vbLf & "echo ""$1"" >> """ & opened & """" & vbLf)
        ' chmod +x is needed because WriteAllText creates the script without the execute bit.
        Process.Start("chmod", "+x """ & IO.Path.Combine(folder, "xdg-open") & """").WaitForExit()
        Dim path As String = Environment.GetEnvironmentVariable("PATH")
        ' The PATH change holds for this process and those it starts; it is restored in Finally so
        ' later tests get the real xdg-open.
        Environment.SetEnvironmentVariable("PATH", folder & ":" & path)
        ' answers.Messages must be empty after the calls, so none of the three actions may show a
        ' message box.
        Dim answers As New MenuDriver
        answers.AnswerMessages()
        Try
            ' The calls run in log order: MenuClick(18, 12), MenuClick(18, 7), then SystemAgree's
            ' Button1. They are matched below by lines(0) the manual, lines(1) the purchase page
            ' and lines(2) the terms.
            MenuDriver.MenuClick(18, 12)
            MenuDriver.MenuClick(18, 7)
            Using f As New SystemAgree
                f.Show()
                f.Button1.PerformClick()
            End Using
            ' The opener runs asynchronously, so the log is polled up to 21 times at 250 ms (about
            ' 5 seconds) until it holds three lines.
            For waited As Integer = 0 To 20
                If IO.File.Exists(opened) AndAlso IO.File.ReadAllLines(opened).Length = 3 Then Exit For
                Threading.Thread.Sleep(250)
            Next
        Finally
            Environment.SetEnvironmentVariable("PATH", path)
            answers.Dispose()
        End Try
        Assert.Empty(answers.Messages)
        Dim documents() As String = {IO.Path.Combine(TestDatabase.AppDirectory, "dalvaTecwinマニュアル.pdf"), IO.Path.Combine(TestDatabase.AppDirectory, "dalvaTecサービス利用規約.pdf")}
        Dim lines() As String = IO.File.ReadAllLines(opened)
        ' Each document beside the exe must also be a readable PDF whose text contains
        ' Placeholder.
        Assert.Equal(documents, {lines(0), lines(2)})
        Assert.StartsWith("https://www.pos-service.example/Paypal/dalvatecPayPalRequest.aspx?uecid=", lines(1))
        For Each document As String In documents
            Dim info As New ProcessStartInfo("pdftotext", """" & document & """ -") With {.UseShellExecute = False, .RedirectStandardOutput = True}
            Using p As Process = Process.Start(info)
                Assert.Contains("Placeholder", p.StandardOutput.ReadToEnd())
            End Using
        Next
    End Sub

End Class
