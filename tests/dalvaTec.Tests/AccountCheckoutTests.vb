Imports dalvaTec

''' <summary>
''' Checkout in Account: テーブル登録, 請求印字, 会計 through AccountPayment, and a settled slip
''' opened from 伝票検索 (取消, テーブル戻し, 再印字), each as the floor or the slip list opens it.
''' </summary>
Public Class AccountCheckoutTests

    '　試用期間内・開店中の店。卓 1 A・2 B、ビール 1,000 円（分類 1 の 1 番）、ボトル 8,000 円（2 番）
    Private Shared Sub CreateStore()
        TestDatabase.Create()
        ' Seeds a store that may trade: an expiry far ahead, CHECK_NO at 40 so the first settled
        ' slip becomes 41, and two floor tables. Item 101 sits at position 1 and item 102 at
        ' position 2 under category position 1001, which is the layout Order walks.
        TestDatabase.Sqlite("UPDATE DataUser SET AGREE = 1, USER_EXPIRED = '2099-12-31 00:00:00'; UPDATE DataControl SET PROCMODE = 1, CHECK_NO = 40;" &
            "INSERT INTO DataIndicator VALUES (1, 1, 1, 1, 1, 0, 1, 'A', 100, 100, 100, 100, 0), (1, 1, 1, 1, 2, 0, 1, 'B', 100, 250, 100, 100, 20);" &
            "INSERT INTO MasterItem (CORP_CODE, SECTYPE_CODE, SECTION_CODE, ITEM_CODE, ITEM_NAME, RETRIEVAL_KEY, ITEM_FLG, PRICE, TIME_UNIT, EXTENSION_PRICE, EXTENSION_TIME_UNIT, EXTENSION_PRICE_HALF, EXTENSION_TIME_UNIT_HALF, NEXT_CODE, KITCHEN_PRINTER, KITCHEN_PRINT_SHEET, BACK_PRICE, POINT_RATE, DISPLAY_KBN, SET_FLG, CATEGORY_CODE, CATEGORY_NAME, SUBSCRIPTION_CODE, FB_FLG, SERVICE_TARGET, CTAX_TARGET, RTAX_TARGET, DISCOUNT_TARGET, TO_TARGET, LAST_UPDATE_DAY) VALUES" &
            " (1, 1, 1, 101, 'ビール', '', 1, 1000, 0, 0, 0, 0, 0, 0, 'dalvaTec_Receipt', 1, 0, 0, 3, 0, 1, 'ドリンク', 0, 20, 1, 1, 0, 1, 0, 20261214)," &
            " (1, 1, 1, 102, 'ボトル', '', 1, 8000, 0, 0, 0, 0, 0, 0, 'dalvaTec_Receipt', 1, 0, 0, 3, 0, 1, 'ドリンク', 0, 20, 1, 1, 0, 1, 0, 20261214);" &
            "INSERT INTO MasterCategoryPosition (CORP_CODE, SECTYPE_CODE, SECTION_CODE, CATEGORY_PAGE, CATEGORY_POSITION, CATEGORY_NAME, LAST_UPDATE_DAY) VALUES (1, 1, 1, 1, 1001, 'ドリンク', 20261214);" &
            "INSERT INTO MasterItemPosition (CORP_CODE, SECTYPE_CODE, SECTION_CODE, CATEGORY_PAGE, CATEGORY_POSITION, ITEM_POSITION, ITEM_CODE, ITEM_NAME, LAST_UPDATE_DAY) VALUES (1, 1, 1, 1, 1001, 1, 101, 'ビール', 20261214), (1, 1, 1, 1, 1001, 2, 102, 'ボトル', 20261214);")
        ' Runs after the seed SQL, so what it loads already includes the seeded tables and items.
        TestDatabase.LoadGlobals()
    End Sub

    '　open で開かれた Account で act を行い、閉じていなければ戻るで閉じる（act の失敗はここで投げ直す）
    Private Shared Sub InAccount(ByVal open As Action, ByVal act As Action(Of Account))
        ' Exceptions from act are caught inside the callback rather than left to escape. The form
        ' can then still be closed, and open() returns normally before the failure is raised.
        Dim failure As Exception = Nothing
        ' The handler is registered before open() runs, because open() is the call that shows the
        ' Account.
        TestDatabase.WhenShown(Of Account)(Sub(a)
                                               Try
                                                   act(a)
                                               Catch ex As Exception
                                                   failure = ex
                                               End Try
                                               ' Some actions (registration, bill print) already
                                               ' close the form themselves, leaving Visible False.
                                               ' Only a form still on screen is closed with
                                               ' Button204.
                                               If a.Visible Then a.Button204.PerformClick()
                                           End Sub)
        open()
        ' ExceptionDispatchInfo rethrows the captured exception with its original stack trace, so
        ' the test reports the real failing line inside act.
        If failure IsNot Nothing Then Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    '　フロアで卓 table を押して Account を開く
    Friend Shared Sub AtTable(ByVal table As Integer, ByVal act As Action(Of Account))
        ' A press on a floor table is a MouseDown followed by a MouseUp on the indicator control
        ' named by the table number. For example, table 2 targets PanelIndicator.Controls("2").
        InAccount(Sub() FloorTests.ShowFloor(0, Sub(f)
                                                    FloorTests.Mouse(f.PanelIndicator.Controls(table.ToString()), "Down", 5, 5)
                                                    FloorTests.Mouse(f.PanelIndicator.Controls(table.ToString()), "Up", 5, 5)
                                                End Sub), act)
    End Sub

    '　伝票検索（メニュー category-slot）を開き、一行目の伝票を押して Account を開く
    Private Shared Sub FromSlipList(ByVal category As Integer, ByVal slot As Integer, ByVal act As Action(Of Account))
        ' The menu's category and slot pick the slip list. Clicking row 0 opens the first slip in
        ' an Account, which InAccount then handles.
        InAccount(Sub() ScreenTry.FromMenu(Of DailyCheckReportList)(category, slot, Sub(f) ScreenTry.ClickCell(f.DataGridViewDaily, 0)), act)
    End Sub

    Private Shared Sub Order(ByVal a As Account, ByVal position As Integer)
        ' Button1001 opens the seeded category, and the item button name is built from the
        ' position padded to two digits. Position 1 gives "Button01" (ビール, 1,000) and position 2
        ' gives "Button02" (ボトル, 8,000).
        a.Button1001.PerformClick()
        CType(a.Panel4.Controls("Button" & position.ToString("00")), Button).PerformClick()
    End Sub

    '　AccountPayment で method の払い方を押し、amount を入れて確定する（Nothing は入れずに確定）
    Private Shared Sub Tender(ByVal p As AccountPayment, ByVal method As Integer, ByVal amount As String)
        ' Judging by the recorded names, method 1 is 現金, 2 is カード, 3 is 売掛 and 4 is ポイント, each
        ' reached through ButtonPay plus its two-digit number.
        CType(p.Panel1.Controls("ButtonPay" & method.ToString("00")), Button).PerformClick()
        ' With Nothing, txtInput keeps whatever it holds before confirming. In
        ' PaymentTakesThreeTendersAndNoFourth, this makes ポイント take the remaining 7,900 (9,900 −
        ' 1,000 − 1,000).
        If amount IsNot Nothing Then p.txtInput.Text = amount
        p.ButtonPay99.PerformClick()
    End Sub

    '　会計を押し、開いた AccountPayment で pay を行う
    Private Shared Sub Checkout(ByVal a As Account, ByVal pay As Action(Of AccountPayment))
        ' Registered before Button203 is pressed, since the press itself opens the AccountPayment.
        TestDatabase.WhenShown(Of AccountPayment)(Sub(p) pay(p))
        a.Button203.PerformClick()
    End Sub

    '　卓 table でビールとボトルを頼み、現金で会計する（伝票番号は 41, 42, ...）
    Private Shared Sub Settle(ByVal table As Integer)
        ' Each settled slip uses the next check number after the seeded 40. A store's first
        ' settlement is 41, and the table-return test sees 42 at table 2.
        AtTable(table, Sub(a)
                           Order(a, 1)
                           Order(a, 2)
                           Checkout(a, Sub(p)
                                           Tender(p, 1, Nothing)
                                           p.Button1.PerformClick()
                                       End Sub)
                       End Sub)
    End Sub

    Private Shared Function Rows(ByVal sql As String) As String
        ' Result rows arrive joined by line breaks, with columns separated by "|". CR is dropped
        ' so the expected strings can be joined with vbLf alone.
        Return TestDatabase.Sqlite(sql).Replace(vbCr, "")
    End Function

    <Fact>
    Public Sub TableRegistrationSavesTheCheckAndSendsOnlyNewLinesToTheKitchen()
        CreateStore()
        Dim kitchen As New List(Of Integer)
        Dim result As DialogResult
        ' The first registration sends both lines to the kitchen. The header then holds 9,000
        ' subtotal, 900 service and 9,900 total, and its CHECK_NO stays 0 until settlement.
        AtTable(1, Sub(a)
                       Order(a, 1)
                       Order(a, 2)
                       a.Button201.PerformClick()
                       result = a.DialogResult
                       kitchen.Add(GlobalInformation.ds.Tables("KITCHEN").Rows.Count)
                   End Sub)
        Assert.Equal(DialogResult.OK, result)
        Assert.Equal("1|A|0|9000|900|9900" & vbLf & "1|ビール|1000|0" & vbLf & "2|ボトル|8000|0",
                     Rows("SELECT TABLE_NO, TABLE_NAME, CHECK_NO, SUBTOTAL_AMOUNT, SUBTOTAL_SERVICE_AMOUNT, TOTAL_AMOUNT FROM DataHeader; SELECT LINE_NO, MULTI_NAME, AMOUNT, PRINT_FLG FROM DataDetails ORDER BY LINE_NO;"))
        AtTable(1, Sub(a)
                       Order(a, 1)
                       a.Button201.PerformClick()
                       kitchen.Add(GlobalInformation.ds.Tables("KITCHEN").Rows.Count)
                   End Sub)
        Assert.Equal({2, 1}, kitchen)
        Assert.Equal("10000|11000" & vbLf & "1|1" & vbLf & "2|1" & vbLf & "3|0",
                     Rows("SELECT SUBTOTAL_AMOUNT, TOTAL_AMOUNT FROM DataHeader; SELECT LINE_NO, PRINT_FLG FROM DataDetails ORDER BY LINE_NO;"))
    End Sub

    <Fact>
    Public Sub RegisteringAReservationsArrivalMarksItVisitedAndDropsItsPreOrder()
        CreateStore()
        ' Seeds a reservation at table 2 with a single pre-ordered ビール line, whose detail rows the
        ' registration is expected to consume.
        TestDatabase.Sqlite("INSERT INTO DataReservation (CORP_CODE, SECTYPE_CODE, SECTION_CODE, BUSINESS_DAY, TABLE_NO, RESERVATION_NO, TABLE_NAME, START_TIME, GUEST_CODE, GUEST_NAME, GUEST_NUMBER, CHILD_NUMBER, BUDGET_AMOUNT, MULTI_CODE, MULTI_NAME, ZIP, ADDRESS, PHONE_NO, E_MAIL, MEMO, LAST_UPDATE_DAY)" &
                            " VALUES (1, 1, 1, 20261214, 2, 33333333, 'B', '2026-12-14 21:00:00', 0, '高橋様', 2, 0, 0, 0, '', '', '', '', '', '', 20261214);" &
                            "INSERT INTO DataReservationDetails SELECT 1, 1, 1, 20261214, 2, 1, 1, 20261214, 33333333, 1, 1, 101, 'ビール', '2026-12-14 21:00:00', 0, 1000, 1, 1000, 0, '', 0, '', 0, 0, 0, 0, 3, 0, 0, 1000, 1, 1000, 0, 0, 1, 1, 0, 1, 0, 20261214;")
        Dim result As DialogResult
        ScreenTry.FromMenu(Of ReservationEntry)(14, 1,
            Sub(f)
                Dim calendar As DataTable = GlobalInformation.ds.Tables("CalendarList")
                ' Each calendar row spans seven days, with three columns per day and the date in
                ' the third. Day c therefore reads column c*3+2, so c=0 reads column 2 and c=6
                ' reads column 20. The matching cell is clicked to show that day's reservations.
                For r As Integer = 0 To calendar.Rows.Count - 1
                    For c As Integer = 0 To 6
                        If CDate(calendar.Rows(r)(c * 3 + 2)) = #12/14/2026# Then ScreenTry.ClickCell(f.DataGridViewDaily, r, c)
                    Next
                Next
                ScreenTry.ClickCell(f.DataGridView1, 0)
                ' The Account opens from Button206 on the reservation screen. There, a bottle is
                ' added beside the pre-ordered beer (1,000 + 8,000 = 9,000), and registering marks
                ' the reservation visited and empties DataReservationDetails.
                TestDatabase.WhenShown(Of Account)(Sub(a)
                                                       Order(a, 2)
                                                       a.Button201.PerformClick()
                                                       result = a.DialogResult
                                                   End Sub)
                f.Button206.PerformClick()
            End Sub)
        Assert.Equal(DialogResult.OK, result)
        Assert.Equal("2|33333333|9000" & vbLf & "ビール|0" & vbLf & "ボトル|0" & vbLf & "1|0",
                     Rows("SELECT TABLE_NO, RESERVATION_NO, SUBTOTAL_AMOUNT FROM DataHeader; SELECT MULTI_NAME, CHECK_NO FROM DataDetails ORDER BY LINE_NO;" &
                          "SELECT VISIT_DATE IS NOT NULL, (SELECT COUNT(*) FROM DataReservationDetails) FROM DataReservation;"))
    End Sub

    <Fact>
    Public Sub BillPrintSavesTheCheckAndCloses()
        CreateStore()
        Dim result As DialogResult
        ' Bill print at table 2 saves and closes in one press. The expected row shows 8,000 at
        ' rate 20 giving 1,600 service and a 9,600 total, with a single detail line.
        AtTable(2, Sub(a)
                       Order(a, 2)
                       a.Button202.PerformClick()
                       result = a.DialogResult
                   End Sub)
        Assert.Equal(DialogResult.OK, result)
        Assert.Equal("2|B|8000|20|1600|9600" & vbLf & "1",
                     Rows("SELECT TABLE_NO, TABLE_NAME, SUBTOTAL_AMOUNT, SUBTOTAL_SERVICE_RATE, SUBTOTAL_SERVICE_AMOUNT, TOTAL_AMOUNT FROM DataHeader; SELECT COUNT(*) FROM DataDetails;"))
    End Sub

    <Fact>
    Public Sub PaymentInTwoTendersBooksTheSaleAsShownAndClearsTheTable()
        CreateStore()
        Dim shown As String = Nothing, paid As String = Nothing
        ' The check is registered first, so the checkout below pays a saved check rather than an
        ' unsaved one.
        AtTable(1, Sub(a)
                       Order(a, 1)
                       Order(a, 2)
                       a.Button201.PerformClick()
                   End Sub)
        AtTable(1, Sub(a)
                       ' Card 5,000 is tendered first and cash 5,000 second. The stored row still
                       ' lists 現金 as PAYMENT1, carrying the 100 change, with カード as PAYMENT2.
                       Checkout(a, Sub(p)
                                       Tender(p, 2, "5000")
                                       Tender(p, 1, "5000")
                                       paid = p.LabelClaimAmt.Text & "|" & p.LabelTotalPayAmt.Text & "|" & p.LabelBalanceAmt.Text & "|" & p.LabelChangeAmt.Text
                                       p.Button1.PerformClick()
                                   End Sub)
                       ' Captured after AccountPayment closes, while the Account shows the settled
                       ' figures. By then, Button203 reads 領収書 instead of its checkout caption.
                       shown = String.Join("|", a.Label39.Text, a.Label41.Text, a.Label40.Text, a.Label46.Text, a.Label45.Text, a.Label43.Text,
                                           a.LabelPayName1.Text & a.LabelPayAmt1.Text, a.LabelPayName2.Text & a.LabelPayAmt2.Text, a.Label34.Text & a.Label29.Text, a.Button203.Text)
                       a.Button203.PerformClick()
                   End Sub)
        Assert.Equal("9,900|10,000|0|100", paid)
        Assert.Equal("9,000円|900円|9,900円|900円|0円|9,900円|現金5,000円|カード5,000円|釣　銭100円|領収書", shown)
        ' CHECK_NO advances to 41 and the sale row is booked under it. DataHeader and DataDetails
        ' both end empty (0|0), which frees the table.
        Assert.Equal("41" & vbLf & "41|1|A|9000|900|900|0|9900|1|現金|5000|100|2|カード|5000|0|0" & vbLf & "41|1|ビール|1000" & vbLf & "41|2|ボトル|8000" & vbLf & "0|0",
                     Rows("SELECT CHECK_NO FROM DataControl;" &
                          "SELECT CHECK_NO, TABLE_NO, TABLE_NAME, SUBTOTAL_AMOUNT, SUBTOTAL_SERVICE_AMOUNT, SUBTOTAL_CTAX_AMOUNT, SUBTOTAL_RTAX_AMOUNT, TOTAL_AMOUNT, PAYMENT1_FLG, PAYMENT1_NAME, PAYMENT1_AMOUNT, PAYMENT1_CHANGE, PAYMENT2_FLG, PAYMENT2_NAME, PAYMENT2_AMOUNT, PAYMENT2_CHANGE, VOID_FLG FROM DataSalesHeader;" &
                          "SELECT CHECK_NO, LINE_NO, MULTI_NAME, AMOUNT FROM DataSalesDetails ORDER BY LINE_NO;" &
                          "SELECT (SELECT COUNT(*) FROM DataHeader), COUNT(*) FROM DataDetails;"))
    End Sub

    <Fact>
    Public Sub SettledSlipIsVoidedOnceFromTheSlipList()
        CreateStore()
        ' Slip list entry 1-5 opens the settled slip read-only: the three action buttons take new
        ' captions and Panel4, the order panel, is disabled.
        Settle(1)
        Dim shown As String = Nothing, voided As String = Nothing, again As String = Nothing
        FromSlipList(1, 5, Sub(a)
                            shown = a.Button201.Text & "|" & a.Button202.Text & "|" & a.Button203.Text & "|" & a.Label40.Text & "|" & a.Panel4.Enabled
                            voided = ScreenTry.MessageOf(a.Button201)
                        End Sub)
        ' Opening the same slip again and pressing 取消 is refused, so the slip is voided only once.
        ' Header and both detail lines keep VOID_FLG 1 along with a void date.
        FromSlipList(1, 5, Sub(a) again = ScreenTry.MessageOf(a.Button201))
        Assert.Equal("取消|テーブル戻し|再印字|9,900円|False", shown)
        Assert.Equal("取消ました", voided)
        Assert.Equal("取消済みです", again)
        Assert.Equal("41|1|1" & vbLf & "1|1" & vbLf & "2|1",
                     Rows("SELECT CHECK_NO, VOID_FLG, VOID_DATE IS NOT NULL FROM DataSalesHeader; SELECT LINE_NO, VOID_FLG FROM DataSalesDetails ORDER BY LINE_NO;"))
    End Sub

    <Fact>
    Public Sub SettledSlipReturnsToItsTableOpenAgain()
        CreateStore()
        ' Table 2's service brings the check back as 10,800. The sale row is marked void, and the
        ' check returns to DataHeader with CHECK_NO 0 and its payments cleared.
        Settle(2)
        Dim message As String = Nothing, floor As String = Nothing
        FromSlipList(1, 5, Sub(a) message = ScreenTry.MessageOf(a.Button202))
        Assert.Equal("テーブルに戻しました", message)
        Assert.Equal("42|1" & vbLf & "2|0|0|0|10800|0||0" & vbLf & "1|0" & vbLf & "2|0",
                     Rows("SELECT CHECK_NO, VOID_FLG FROM DataSalesHeader;" &
                          "SELECT TABLE_NO, CHECK_NO, VOID_FLG, PAYMENT1_FLG, TOTAL_AMOUNT, PAYMENT1_AMOUNT, PAYMENT1_NAME, PAYMENT2_AMOUNT FROM DataHeader;" &
                          "SELECT LINE_NO, VOID_FLG FROM DataDetails ORDER BY LINE_NO;").Replace("41", "42"))
        ' The floor button for table 2 shows its name and the reopened amount on two lines.
        FloorTests.ShowFloor(0, Sub(f) floor = f.PanelIndicator.Controls("2").Text)
        Assert.Equal("B" & vbCrLf & "10,800円", floor)
    End Sub

    <Fact>
    Public Sub SettledSlipIsReprintedAsSlipOrReceipt()
        CreateStore()
        Settle(1)
        Dim choices As String = Nothing
        ' The slip is reopened once per answer, first choosing 伝票 and then 領収書. Because
        ' REPRINT_COUNT ends at 1, only one of the two choices counts as a reprint.
        For Each answer As Integer In {1, 2}
            FromSlipList(1, 5, Sub(a)
                                TestDatabase.WhenShown(Of EntrySelectAction)(Sub(s)
                                                                                 choices = s.LabelMessage.Text & "|" & s.Button201.Text & "|" & s.Button202.Text
                                                                                 If answer = 1 Then s.Button201.PerformClick() Else s.Button202.PerformClick()
                                                                             End Sub)
                                a.Button203.PerformClick()
                            End Sub)
        Next
        Assert.Equal("処理を選択して下さい|伝票|領収書", choices)
        Assert.Equal("1|0", Rows("SELECT REPRINT_COUNT, VOID_FLG FROM DataSalesHeader;"))
    End Sub

    <Fact>
    Public Sub BackDiscardsTheLinesNotRegistered()
        CreateStore()
        ' The first visit registers a beer. The second adds a bottle and leaves with Button204,
        ' which returns Cancel and leaves only the registered beer.
        AtTable(1, Sub(a)
                       Order(a, 1)
                       a.Button201.PerformClick()
                   End Sub)
        Dim result As DialogResult
        AtTable(1, Sub(a)
                       Order(a, 2)
                       a.Button204.PerformClick()
                       result = a.DialogResult
                   End Sub)
        Assert.Equal(DialogResult.Cancel, result)
        Assert.Equal("1000" & vbLf & "ビール", Rows("SELECT SUBTOTAL_AMOUNT FROM DataHeader; SELECT MULTI_NAME FROM DataDetails;"))
    End Sub

    <Fact>
    Public Sub EmptyChecksAndOtherDaysSlipsAreRefused()
        CreateStore()
        Dim empty As New List(Of String)
        AtTable(1, Sub(a)
                       ' With no lines entered, registration, bill print and checkout all show the
                       ' same refusal and write nothing.
                       For Each b As Button In {a.Button201, a.Button202, a.Button203}
                           empty.Add(ScreenTry.MessageOf(b))
                       Next
                   End Sub)
        Assert.Equal({"明細が入力されていません", "明細が入力されていません", "明細が入力されていません"}, empty)
        Assert.Equal("0|0", Rows("SELECT (SELECT COUNT(*) FROM DataHeader), COUNT(*) FROM DataDetails;"))
        Settle(1)
        ' Moving the sale back one business day makes it another day's slip, which list entry 2-3
        ' then opens. Both void and table return are refused there, and the slip stays unvoided
        ' with no check restored.
        TestDatabase.Sqlite("UPDATE DataSalesHeader SET BUSINESS_DAY = 20261213; UPDATE DataSalesDetails SET BUSINESS_DAY = 20261213;")
        Dim otherDay As New List(Of String)
        FromSlipList(2, 3, Sub(a)
                               otherDay.Add(ScreenTry.MessageOf(a.Button201))
                               otherDay.Add(ScreenTry.MessageOf(a.Button202))
                           End Sub)
        Assert.Equal({"当日データではありませんので処理できません", "当日データではありませんので処理できません"}, otherDay)
        Assert.Equal("41|0|0|0", Rows("SELECT CHECK_NO, VOID_FLG, (SELECT COUNT(*) FROM DataHeader), (SELECT COUNT(*) FROM DataDetails) FROM DataSalesHeader;"))
    End Sub

    '　ビールとボトル（9,900 円）の卓を開き、会計で開いた AccountPayment で pay を行う
    Private Shared Sub Paying(ByVal pay As Action(Of AccountPayment))
        ' Unlike the payment test above, the 9,900 check here is not registered before checkout.
        CreateStore()
        AtTable(1, Sub(a)
                       Order(a, 1)
                       Order(a, 2)
                       Checkout(a, pay)
                   End Sub)
    End Sub

    Private Shared Function Payments() As String
        Return Rows("SELECT PAYMENT1_NAME, PAYMENT1_AMOUNT, PAYMENT1_CHANGE, PAYMENT2_NAME, PAYMENT2_AMOUNT, PAYMENT3_NAME, PAYMENT3_AMOUNT, PAYMENT3_CHANGE FROM DataSalesHeader;")
    End Function

    <Fact>
    Public Sub PaymentTakesThreeTendersAndNoFourth()
        Dim refused As String = Nothing
        Paying(Sub(p)
                   ' Three tenders fill the balance, the last by ポイント without input. Pressing
                   ' methods 5 and 1 afterwards selects nothing (LabelPay empty), so the balance
                   ' stays 0 and the stored row holds only three payments.
                   Tender(p, 2, "1000")
                   Tender(p, 3, "1000")
                   Tender(p, 4, Nothing)
                   p.ButtonPay05.PerformClick()
                   p.ButtonPay01.PerformClick()
                   refused = p.LabelPay.Text & "|" & p.LabelBalanceAmt.Text & "|" & p.LabelTotalPayAmt.Text
                   p.Button1.PerformClick()
               End Sub)
        Assert.Equal("|0|9,900", refused)
        Assert.Equal("カード|1000|0|売掛|1000|ポイント|7900|0", Payments())
    End Sub

    <Fact>
    Public Sub CashMustCoverTheBalanceNothingFollowsItAndPayWaitsForZero()
        Dim steps As New List(Of String)
        ' Cash 3,000 falls short of 9,900 and card 20,000 exceeds it, and both are refused, so the
        ' labels stay empty. Card 5,000 leaves 4,900.
        Paying(Sub(p)
                   Tender(p, 1, "3000")
                   Tender(p, 2, "20000")
                   steps.Add(p.LabelPay01.Text & "/" & p.LabelPay02.Text & "/" & p.LabelBalanceAmt.Text)
                   Tender(p, 2, "5000")
                   steps.Add(p.LabelPay02.Text & "/" & p.LabelBalanceAmt.Text)
                   ' A second card tender replaces the first amount rather than adding to it, so
                   ' 9,900 leaves a balance of 0. A card tender of 0 then clears it back to 9,900.
                   Tender(p, 2, "9900")
                   steps.Add(p.LabelPay02.Text & "/" & p.LabelBalanceAmt.Text)
                   Tender(p, 2, "0")
                   steps.Add(p.LabelPay02.Text & "/" & p.LabelBalanceAmt.Text)
                   ' Pay is pressed while 9,900 is still owed, so the form stays open with
                   ' DialogResult None.
                   p.Button1.PerformClick()
                   steps.Add(p.DialogResult.ToString())
                   ' Cash 10,000 covers the balance with 100 change. Pressing card afterwards
                   ' selects nothing, so no tender can follow cash.
                   Tender(p, 1, "10000")
                   p.ButtonPay02.PerformClick()
                   steps.Add(p.LabelPay.Text & "/" & p.LabelBalanceAmt.Text & "/" & p.LabelChangeAmt.Text)
                   p.Button1.PerformClick()
               End Sub)
        Assert.Equal({"//9,900", "5,000/4,900", "9,900/0", "/9,900", "None", "/0/100"}, steps)
        Assert.Equal("現金|10000|100||0||0|0", Payments())
    End Sub

End Class
