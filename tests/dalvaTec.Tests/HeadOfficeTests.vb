Imports dalvaTec

''' <summary>
''' The jobs that reach the head office, against the replacement stubs/HeadOffice started by the
''' test on a port of its own with its own database; the program's web service setting is
''' pointed at it.
''' </summary>
Public Class HeadOfficeTests
    Implements IDisposable

    ''' <summary>
    ''' The driver owns the answering timers; Dispose after each test releases them.
    ''' </summary>
    Private ReadOnly driver As New MenuDriver
    ''' <summary>
    ''' This is the same list object the driver fills, so clearing it between steps also clears the
    ''' driver's record.
    ''' </summary>
    Private ReadOnly messages As List(Of String) = driver.Messages

    Public Sub New()
        ' xUnit builds a new instance for every test, so each test starts from a freshly created
        ' store database.
        MenuDriver.NewStore()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Stops leftover MessageFormBox answerers so they cannot answer dialogs in a later test.
        driver.Dispose()
    End Sub

    <Fact>
    Public Sub MenuShowsUpdateNoticeWhenHeadOfficeHasNewerVersion()
        ' The host listens on port 18731 with its own database in ReplacementHost.Folder.
        Using host As New ReplacementHost("HeadOffice.exe", 18731)
            Using menu As New Menu
                menu.Show()
                Application.DoEvents()
                ' With the host holding the same version, the update notice stays empty.
                Assert.Equal("", menu.LabelSysMess3.Text)
            End Using
            ' Only the host's copy is changed. Raising Revision by one makes the host newer than
            ' the store, and the check runs again when the next Menu is shown.
            TestDatabase.Sqlite("UPDATE VersionTable SET Revision = Revision + 1;", host.Folder)
            Using menu As New Menu
                menu.Show()
                Application.DoEvents()
                Assert.StartsWith("更新プログラムが利用できます", menu.LabelSysMess3.Text)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub StoreOpeningIsMirroredAtHeadOffice()
        Using host As New ReplacementHost("HeadOffice.exe", 18731)
            ' Menu button (1, 1) opens SectionOpen; Button90 confirms the opening.
            TestDatabase.WhenShown(Of SectionOpen)(Sub(f) f.Button90.PerformClick())
            MenuDriver.MenuClick(1, 1)
            Assert.Equal("1", TestDatabase.Sqlite("SELECT PROCMODE FROM DataControl;"))
            ' The host must hold the same PROCMODE and OPEN_TIME the store just wrote.
            Assert.Equal(TestDatabase.Sqlite("SELECT PROCMODE, OPEN_TIME FROM DataControl;"), TestDatabase.Sqlite("SELECT PROCMODE, OPEN_TIME FROM DataControl;", host.Folder))
            ' The opening also creates the host's summary row (SUMMARY_FLG 1) for today's business
            ' day.
            Assert.Equal(Now.ToString("yyyyMMdd"), TestDatabase.Sqlite("SELECT BUSINESS_DAY FROM DataSalesSummary WHERE SUMMARY_FLG = 1;", host.Folder))
        End Using
    End Sub

    <Fact>
    Public Sub MasterUploadThenDownloadIntoAnEmptyStore()
        Using host As New ReplacementHost("HeadOffice.exe", 18731)
            TestDatabase.Sqlite("INSERT INTO MasterLineChannel (CHANNEL_ID, CORP_CODE, SECTYPE_CODE, SECTION_CODE) VALUES ('C1', 1, 1, 1);" &
                                "INSERT INTO MasterStaff (CORP_CODE, SECTYPE_CODE, SECTION_CODE, STAFF_CODE, STAFF_NAME) VALUES (1, 1, 1, 7, '山田');")
            ' Answers every dialog the menu click raises and records its text, confirming the
            ' yes/no prompt and dismissing the completion notice.
            driver.AnswerMessages()
            ' Menu button (18, 8) is master upload, as the recorded messages show.
            MenuDriver.MenuClick(18, 8)
            Assert.Equal({"マスター アップロードしますか", "マスター アップロード完了"}, messages)
            Assert.Equal("山田", TestDatabase.Sqlite("SELECT STAFF_NAME FROM MasterStaff WHERE STAFF_CODE = 7;", host.Folder))

            ' Rebuilding the store and clearing MasterStaff ensures the staff row asserted after
            ' the download can only have come from the host. The answerer registered above keeps
            ' re-registering itself, so it still answers here.
            MenuDriver.NewStore()
            TestDatabase.Sqlite("DELETE FROM MasterStaff;")
            messages.Clear()
            MenuDriver.MenuClick(18, 2)
            Assert.Equal({"マスター ダウンロードしますか", "マスター ダウンロード完了"}, messages)
            Assert.Equal("山田", TestDatabase.Sqlite("SELECT STAFF_NAME FROM MasterStaff WHERE STAFF_CODE = 7;"))
        End Using
    End Sub

    <Fact>
    Public Sub DataUploadAndDownloadMoveTheRangeAndRefuseOverThirtyOneDays()
        Using host As New ReplacementHost("HeadOffice.exe", 18731)
            TestDatabase.Sqlite("INSERT INTO DataSalesSummary (CORP_CODE, SECTYPE_CODE, SECTION_CODE, BUSINESS_DAY, SUMMARY_NO, SUMMARY_FLG, BUDGET_AMOUNT) VALUES (1, 1, 1, 20260510, 1, 3, 5000), (1, 1, 1, 20260620, 1, 3, 9000);")
            ' Registers the date-range dialog's handler, sets both pickers, and clicks
            ' Button<button>, found through all nested controls. If the dialog is still visible
            ' afterwards, as when the range is refused, Button1 closes it.
            Dim transfer = Sub(button As Integer, fromDay As Date, toDay As Date)
                               TestDatabase.WhenShown(Of DataConvertDateFromTo)(
                                   Sub(f)
                                       f.EntryDateFromTimePicker.Value = fromDay
                                       f.EntryDateToTimePicker.Value = toDay
                                       DirectCast(f.Controls.Find("Button" & button, True)(0), Button).PerformClick()
                                       If f.Visible Then f.Button1.PerformClick()
                                   End Sub)
                           End Sub
            driver.AnswerMessages()
            ' A 41-day range goes over the 31-day limit, so only the refusal message appears and
            ' nothing is sent.
            transfer(3, #5/1/2026#, #6/10/2026#)
            MenuDriver.MenuClick(18, 9)
            Assert.Equal({"日付の範囲を確認してください" & vbCrLf & "31日間を超えての指定は出来ません"}, messages)

            messages.Clear()
            ' A range of exactly 31 days is accepted.
            transfer(3, #5/1/2026#, #5/31/2026#)
            MenuDriver.MenuClick(18, 9)
            Assert.Equal({"データ アップロードしますか", "データ アップロード完了"}, messages)
            ' Only the row whose business day lies inside the range reaches the host; the one
            ' dated after the range is left behind.
            Assert.Equal("20260510|5000", TestDatabase.Sqlite("SELECT BUSINESS_DAY || '|' || BUDGET_AMOUNT FROM DataSalesSummary;", host.Folder))

            ' The local table is emptied so the row asserted after the download must come from the
            ' host.
            TestDatabase.Sqlite("DELETE FROM DataSalesSummary;")
            messages.Clear()
            transfer(2, #5/1/2026#, #5/31/2026#)
            MenuDriver.MenuClick(18, 3)
            Assert.Equal({"データ ダウンロードしますか", "データ ダウンロード完了"}, messages)
            Assert.Equal("20260510|5000", TestDatabase.Sqlite("SELECT BUSINESS_DAY || '|' || BUDGET_AMOUNT FROM DataSalesSummary;"))
        End Using
    End Sub

    <Fact>
    Public Sub StoreClosingUploadsTheDaysSalesToHeadOffice()
        Using host As New ReplacementHost("HeadOffice.exe", 18731)
            TestDatabase.WhenShown(Of SectionOpen)(Sub(f) f.Button90.PerformClick())
            MenuDriver.MenuClick(1, 1)
            Dim day As Integer = CInt(Now.ToString("yyyyMMdd"))
            ' A sales header for today with CHECK_NO 5 stands in for the day's sales that closing
            ' should upload.
            TestDatabase.Sqlite("INSERT INTO DataSalesHeader (CORP_CODE, SECTYPE_CODE, SECTION_CODE, BUSINESS_DAY, CHECK_NO, LAST_UPDATE_DAY) VALUES (1, 1, 1, " & day & ", 5, " & day & ");")
            TestDatabase.WhenShown(Of SectionClose)(Sub(f) f.Button90.PerformClick())
            ' Menu button (1, 13) is closing. It sets PROCMODE back to 0 and leaves the host with
            ' CHECK_NO 5.
            MenuDriver.MenuClick(1, 13)
            Assert.Equal("0", TestDatabase.Sqlite("SELECT PROCMODE FROM DataControl;"))
            Assert.Equal("5", TestDatabase.Sqlite("SELECT CHECK_NO FROM DataSalesHeader;", host.Folder))
        End Using
    End Sub

    <Fact>
    Public Sub OrderPaidAtATableIsMirroredAtHeadOffice()
        Using host As New ReplacementHost("HeadOffice.exe", 18731)
            MenuDriver.PayAtTable(Nothing)
            ' The paid check is check 1 for table A, 2 guests, 6600.
            Assert.Equal("1|A|2|6600", TestDatabase.Sqlite(MenuDriver.SALES_HEADER))
            Dim sales As String = "SELECT * FROM DataSalesHeader; SELECT * FROM DataSalesDetails ORDER BY LINE_NO;"
            ' Both the header and the details, ordered by LINE_NO, must match the host row for
            ' row.
            Assert.Equal(TestDatabase.Sqlite(sales), TestDatabase.Sqlite(sales, host.Folder))
        End Using
    End Sub

    <Fact>
    Public Sub UserRowAndSingleTableDownloadReplaceTheLocalRows()
        Using host As New ReplacementHost("HeadOffice.exe", 18731)
            ' These changes are made only in the host's database, so the local values asserted
            ' below can only come from the downloads.
            TestDatabase.Sqlite("UPDATE DataUser SET MAIL_TEXT = 'head@office';" &
                                "INSERT INTO MasterStaff (CORP_CODE, SECTYPE_CODE, SECTION_CODE, STAFF_CODE, STAFF_NAME) VALUES (1, 1, 1, 8, '佐藤');", host.Folder)
            ' Each download call is expected to return -1.
            Assert.Equal(-1, New DataConvert().DataTableDownloadDataUser())
            Assert.Equal("head@office", TestDatabase.Sqlite("SELECT MAIL_TEXT FROM DataUser;"))
            Assert.Equal(-1, New DataConvert().DataTableDownload("MasterStaff"))
            ' The single expected line shows the local MasterStaff holding just the host's row
            ' after the download.
            Assert.Equal("8|佐藤", TestDatabase.Sqlite("SELECT STAFF_CODE || '|' || STAFF_NAME FROM MasterStaff;"))
        End Using
    End Sub

    <Fact>
    Public Sub WithTheHeadOfficeStoppedTheJobsFailAsTheCodeHandlesIt()
        ' No host is started. The stopwatch bounds the whole test to 20 seconds, so the failing
        ' jobs must return rather than hang.
        Dim watch As Stopwatch = Stopwatch.StartNew()
        Using menu As New Menu
            menu.Show()
            Application.DoEvents()
            Assert.Equal("", menu.LabelSysMess3.Text)
        End Using
        TestDatabase.WhenShown(Of SectionOpen)(Sub(f) f.Button90.PerformClick())
        MenuDriver.MenuClick(1, 1)
        ' The opening still completes locally without the head office.
        Assert.Equal("1", TestDatabase.Sqlite("SELECT PROCMODE FROM DataControl;"))
        TestDatabase.Sqlite("INSERT INTO MasterLineChannel (CHANNEL_ID, CORP_CODE, SECTYPE_CODE, SECTION_CODE) VALUES ('C1', 1, 1, 1);")
        driver.AnswerMessages()
        MenuDriver.MenuClick(18, 8)
        MenuDriver.MenuClick(18, 2)
        ' Each job asks for confirmation and then reports its own failure text instead of the
        ' completion text.
        Assert.Equal({"マスター アップロードしますか", "マスター アップロードできませんでした",
                      "マスター ダウンロードしますか", "マスター ダウンロードできませんでした"}, messages)
        Assert.InRange(watch.Elapsed.TotalSeconds, 0, 20)
    End Sub

End Class

''' <summary>
''' A replacement host (stubs/HeadOffice or stubs/StoreHost) run from a folder of its own, so that
''' its dalvaTec.sdf (beside its exe) is its own; it stops with the test process at the latest.
''' </summary>
Public Class ReplacementHost
    Implements IDisposable

    ''' <summary>
    ''' The path is built from the exe name and this test process's id, so different hosts and
    ''' concurrent test runs each get their own folder.
    ''' </summary>
    Public ReadOnly Folder As String
    Private ReadOnly hostProcess As Process

    Public Sub New(ByVal exe As String, ByVal port As Integer)
        Folder = IO.Path.Combine(IO.Path.GetTempPath(), "dalvaTec-test-" & IO.Path.GetFileNameWithoutExtension(exe) & "-" & Process.GetCurrentProcess().Id)
        IO.Directory.CreateDirectory(Folder)
        For Each name As String In {exe, "dalvaTec.exe", "System.Data.SqlServerCe.dll", "Insiders.Windows.Forms.dll", "Mono.Data.Sqlite.dll", "dalvaTec.sql"}
            ' File.Copy does not overwrite, so a host for the same exe must be disposed (its
            ' folder deleted) before another is created in the same process; otherwise this
            ' throws.
            IO.File.Copy(IO.Path.Combine(TestDatabase.AppDirectory, name), IO.Path.Combine(Folder, name))
        Next
        ' The host runs under mono with the port and this process's id as arguments. Standard
        ' output is redirected so readiness can be read.
        hostProcess = Process.Start(New ProcessStartInfo("mono", exe & " " & port & " " & Process.GetCurrentProcess().Id) With {
            .WorkingDirectory = Folder, .UseShellExecute = False, .RedirectStandardOutput = True})
        ' Blocks until the host's first line. If the host exits without writing, ReadLine returns
        ' Nothing and the assertion fails, so no test talks to a host that is not ready.
        Assert.StartsWith("ready", hostProcess.StandardOutput.ReadLine())
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' WaitForExit follows Kill so the host's files are no longer in use when the folder is
        ' deleted.
        hostProcess.Kill()
        hostProcess.WaitForExit()
        IO.Directory.Delete(Folder, True)
    End Sub

End Class

''' <summary>
''' Drives the Menu as a user does and answers the MessageFormBox dialogs that follow.
''' </summary>
Friend Class MenuDriver
    Implements IDisposable

    Friend ReadOnly Messages As New List(Of String)
    ''' <summary>
    ''' Every answerer timer registered by AnswerMessages is kept here for disposal.
    ''' </summary>
    Private ReadOnly answering As New List(Of Timer)

    '　起動時と同じく更新を済ませた店舗データベース（評価期間内、ACTION_MODE 10）
    Friend Shared Sub NewStore(Optional ByVal hostIp As String = "")
        TestDatabase.Create()
        Dim upgrade As New SqlServerCeUpdate()
        ' hostIp is written into DataUser as given; the default is an empty string.
        TestDatabase.Sqlite("UPDATE DataUser SET AGREE = 1, USER_EXPIRED = '2099-12-31 00:00:00', ACTION_MODE = 10, HOST_IP = '" & hostIp & "';")
        ' Reloads globals so the next Menu reads the updated user row.
        TestDatabase.LoadGlobals()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each t As Timer In answering
            t.Dispose()
        Next
    End Sub

    '　MessageFormBox を次々に答える（はい／いいえ は はい、他は OK）。文言を messages に残す
    Friend Sub AnswerMessages()
        ' The handler registers the next answerer before clicking. A dialog raised by that click,
        ' or later in the same job, is then already watched, and the returned Timer is kept for
        ' disposal.
        answering.Add(TestDatabase.WhenShown(Of MessageFormBox)(
            Sub(f)
                Messages.Add(f.MessageText)
                AnswerMessages()
                ' MessageMode 2 is the yes/no box, answered with Button201 as yes; any other mode
                ' is dismissed with Button101.
                If f.MessageMode = 2 Then f.Button201.PerformClick() Else f.Button101.PerformClick()
            End Sub))
    End Sub

    ''' <summary>
    ''' Yields one line per sales check: number, table name, guests and total joined by "|".
    ''' </summary>
    Friend Const SALES_HEADER As String = "SELECT CHECK_NO || '|' || TABLE_NAME || '|' || GUEST_NUMBER || '|' || TOTAL_AMOUNT FROM DataSalesHeader;"

    '　folder のデータベース（Nothing は店舗自身）を開店中にしてテーブル A を置き、Menu と同じくフロアを開いて
    '　A を押し、会計画面で人数 2 名を入れて現金 10,000 円で支払う
    Friend Shared Sub PayAtTable(ByVal folder As String)
        ' folder Nothing targets the store's own database. Table A is placed with CONTROL_ID 1 at
        ' 100,100, 100×100.
        TestDatabase.Sqlite("UPDATE DataControl SET PROCMODE = 1; INSERT INTO DataIndicator VALUES (1, 1, 1, 1, 1, 0, 1, 'A', 100, 100, 100, 100, 0);", folder)
        TestDatabase.LoadGlobals()
        ' The payment steps run inside the Account dialog opened for table 1.
        AccountCheckoutTests.AtTable(1, Sub(a)
                                            PrintTests.TwoGuests(a)
                                            PrintTests.Pay(a)
                                        End Sub)
    End Sub

    ''' <summary>
    ''' A new Menu is shown for every click. DoEvents lets its startup work run before the buttons
    ''' are pressed.
    ''' </summary>
    Friend Shared Sub MenuClick(ByVal category As Integer, ByVal button As Integer)
        Using menu As New Menu
            menu.Show()
            Application.DoEvents()
            ' Buttons are found by two-digit names through all nested controls, e.g. (1, 13)
            ' becomes CategoryButton01 then MenuButton13. A missing name throws on the (0) index.
            DirectCast(menu.Controls.Find("CategoryButton" & category.ToString("00"), True)(0), Button).PerformClick()
            ' PerformClick blocks while a dialog it opens is up, so that dialog's WhenShown
            ' handler must already be registered.
            DirectCast(menu.Controls.Find("MenuButton" & button.ToString("00"), True)(0), Button).PerformClick()
        End Using
    End Sub

End Class
