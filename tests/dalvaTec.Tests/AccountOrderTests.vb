Imports dalvaTec

''' <summary>
''' Orders at a table: Account opened from the floor as a user opens it (a click on the table),
''' the order jobs done with its buttons, grid and dialogs, and the lines and totals they leave.
''' </summary>
Public Class AccountOrderTests

    '　開店中の店（卓 7「A1」、キャスト さくら・あおい 出勤中）に品目・分類・割引・顧客を置く
    Private Shared Sub Store()
        ' Builds on the store that ScreenTry.StoreWithStaff sets up, then adds the rows every test
        ' here relies on. Seeded rows are read by name or position further down, so changing their
        ' order or values changes the expected strings.
        ScreenTry.StoreWithStaff()
        Dim upgrade As New SqlServerCeUpdate()
        ' Adds table 8 named B1 next to table 7. The table-move test offers it as the free table
        ' to move to.
        TestDatabase.Sqlite("INSERT INTO DataIndicator VALUES (1, 1, 1, 1, 8, 0, 0, 'B1', 10, 100, 80, 60, 0);")
        ' Shared column list for the item insert that follows. Each VALUES tuple must keep this
        ' exact order of thirty columns.
        Dim items As String = "INSERT INTO MasterItem (CORP_CODE, SECTYPE_CODE, SECTION_CODE, ITEM_CODE, ITEM_NAME, RETRIEVAL_KEY, ITEM_FLG, PRICE, TIME_UNIT, EXTENSION_PRICE, EXTENSION_TIME_UNIT, EXTENSION_PRICE_HALF, EXTENSION_TIME_UNIT_HALF, NEXT_CODE, KITCHEN_PRINTER, KITCHEN_PRINT_SHEET, BACK_PRICE, POINT_RATE, DISPLAY_KBN, SET_FLG, CATEGORY_CODE, CATEGORY_NAME, SUBSCRIPTION_CODE, FB_FLG, SERVICE_TARGET, CTAX_TARGET, RTAX_TARGET, DISCOUNT_TARGET, TO_TARGET, LAST_UPDATE_DAY) VALUES "
        ' Items are the Aセット set (5000, extension 4000 per 60, half 2500 per 30), extension 延長
        ' (4000), beer 20 (1000), cast drink 21 (2000, back 500), snack 22 (1080, page 2), and
        ' nomination 30 (3000, back 1000). Beer and cast drink sit at positions 1 and 2 of page 1
        ' and the snack at position 1 of page 2. Discount row 0 is 10 % and row 1 is 2000 yen.
        ' Customer 山田 keeps one bottle, and both casts start at 19:00 with no end time, so both
        ' count as working.
        TestDatabase.Sqlite(items &
            "(1, 1, 1, 10, 'Aセット', '', 0, 5000, 60, 4000, 60, 2500, 30, 11, '', 0, 0, 0, 1, 1, 0, '', 0, 100, 1, 1, 0, 1, 0, 20261214)," &
            "(1, 1, 1, 11, '延長', '', 0, 4000, 60, 4000, 60, 2500, 30, 11, '', 0, 0, 0, 1, 1, 0, '', 0, 100, 1, 1, 0, 1, 0, 20261214)," &
            "(1, 1, 1, 20, 'ビール', '', 0, 1000, 0, 0, 0, 0, 0, 20, '', 0, 0, 0, 3, 0, 1, 'ドリンク', 0, 20, 1, 1, 0, 1, 0, 20261214)," &
            "(1, 1, 1, 21, 'キャストドリンク', '', 0, 2000, 0, 0, 0, 0, 0, 21, '', 0, 500, 1, 3, 0, 1, 'ドリンク', 0, 20, 1, 1, 0, 1, 0, 20261214)," &
            "(1, 1, 1, 22, 'おつまみ', '', 0, 1080, 0, 0, 0, 0, 0, 22, '', 0, 0, 0, 3, 0, 2, 'フード', 0, 10, 0, 0, 1, 0, 0, 20261214)," &
            "(1, 1, 1, 30, '本指名', '', 0, 3000, 0, 3000, 0, 1500, 0, 30, '', 0, 1000, 1, 2, 10, 3, '指名', 0, 100, 1, 1, 0, 1, 0, 20261214);" &
            "INSERT INTO MasterCategoryPosition (CORP_CODE, SECTYPE_CODE, SECTION_CODE, CATEGORY_PAGE, CATEGORY_POSITION, CATEGORY_NAME, LAST_UPDATE_DAY) VALUES (1, 1, 1, 1, 1001, 'ドリンク', 20261214), (1, 1, 1, 2, 1001, 'フード', 20261214);" &
            "INSERT INTO MasterItemPosition (CORP_CODE, SECTYPE_CODE, SECTION_CODE, CATEGORY_PAGE, CATEGORY_POSITION, ITEM_POSITION, ITEM_CODE, ITEM_NAME, LAST_UPDATE_DAY) VALUES (1, 1, 1, 1, 1001, 1, 20, 'ビール', 20261214), (1, 1, 1, 1, 1001, 2, 21, 'キャストドリンク', 20261214), (1, 1, 1, 2, 1001, 1, 22, 'おつまみ', 20261214);" &
            "INSERT INTO MasterDiscount (CORP_CODE, SECTYPE_CODE, SECTION_CODE, DISCOUNT_CODE, DISCOUNT_NAME, DISCOUNT_FLG, DISCOUNT_RATE, DISCOUNT_AMOUNT, LAST_UPDATE_DAY) VALUES (1, 1, 1, 1, '1割引', 1, 10, 0, 20261214), (1, 1, 1, 2, '2千円引', 2, 0, 2000, 20261214);" &
            "INSERT INTO MasterCustomer (CORP_CODE, SECTYPE_CODE, SECTION_CODE, CUSTOMER_CODE, CUSTOMER_NAME, SUBSCRIPTION_CODE, LAST_UPDATE_DAY) VALUES (1, 1, 1, 1, '山田', 0, 20261214);" &
            "INSERT INTO DataCustomerBottle (CORP_CODE, SECTYPE_CODE, SECTION_CODE, CUSTOMER_CODE, NECK_NAME, ITEM_NAME, RESIDUAL_QTY, ACQUISITION_DATE, LAST_UPDATE_DAY) VALUES (1, 1, 1, 1, 'やまちゃん', '焼酎', 0.5, 20261201, 20261214);" &
            "INSERT INTO DataStaffGrade (CORP_CODE, SECTYPE_CODE, SECTION_CODE, BUSINESS_DAY, STAFF_CODE, STAFF_NAME, STAFF_FLG, START_TIME) VALUES (1, 1, 1, 20261214, 1, 'さくら', 1, '2026-12-14 19:00:00'), (1, 1, 1, 20261214, 2, 'あおい', 1, '2026-12-14 19:00:00');")
    End Sub

    '　フロアで卓 7 を押して Account を開き、act の後に戻る（act の失敗はここで投げ直す）
    Private Shared Sub AtTable(ByVal act As Action(Of Account))
        ' Every test runs against table 7 (A1).
        AccountCheckoutTests.AtTable(7, act)
    End Sub

    '　人数入力：set 行（-1 はセットなし）・顧客 members を選び、ビジター visitors 人で登録
    Private Shared Sub Guests(ByVal a As Account, ByVal setRow As Integer, ByVal members() As String, ByVal visitors As Integer)
        ' The handler is armed before Button111 is clicked, because the click opens the dialog.
        ' The handler must already be waiting when the dialog appears.
        TestDatabase.WhenShown(Of CustomerSelectList)(Sub(c)
                                                          ' Clears any preselected set row, so setRow -1
                                                          ' really registers without a set. With no set, the
                                                          ' registration test shows a plain セット line at 3000.
                                                          c.DataGridView1.ClearSelection()
                                                          If setRow >= 0 Then ScreenTry.ClickCell(c.DataGridView1, setRow)
                                                          For Each r As DataGridViewRow In c.DataGridView2.Rows
                                                              ' Matches members by the displayed CUSTOMER_NAME. An
                                                              ' empty array clicks no customer, so only visitors
                                                              ' are added.
                                                              If members.Contains(CStr(r.Cells("CUSTOMER_NAME").Value)) Then ScreenTry.ClickCell(c.DataGridView2, r.Index)
                                                          Next
                                                          ' The visitor count goes in as text. 0 registers
                                                          ' only the chosen members.
                                                          c.txtGuestNum.Text = visitors.ToString()
                                                          c.Button1.PerformClick()
                                                      End Sub)
        a.Button111.PerformClick()
    End Sub

    '　明細（DataDetails）の各行の列を | でつないだもの
    Private Shared Function Lines(Optional ByVal columns As String = "LINE_NO, MULTI_NAME, GUEST_NAME, STAFF_NAME, UNNIT_PRICE, QUANTITY, AMOUNT, ACTIVATION_FLG") As String
        ' One string per DataDetails row, with rows joined by a line feed. Tests split on vbLf and
        ' use Skip to look at single lines.
        Return String.Join(vbLf, GlobalInformation.ds.Tables("DataDetails").Rows.Cast(Of DataRow).Select(Function(r) Values(r, columns)))
    End Function

    Private Shared Function Header(ByVal columns As String) As String
        ' Reads only the first DataHeader row, which holds the single open check for the table.
        Return Values(GlobalInformation.ds.Tables("DataHeader").Rows(0), columns)
    End Function

    Private Shared Function Values(ByVal row As DataRow, ByVal columns As String) As String
        ' Columns are split on commas and trimmed, so callers may write "A, B". String.Format
        ' turns DBNull into an empty string, which is why unset names show up as empty fields such
        ' as "||".
        Return String.Join("|", columns.Split(","c).Select(Function(c) String.Format("{0}", row(c.Trim()))))
    End Function

    '　次に開く入力画面 T に fill で値を入れて確定する
    Private Shared Sub Entering(Of T As Form)(ByVal fill As Action(Of T))
        ' Nothing is clicked here. This only arms a handler for the next form of type T, so
        ' callers must call it before the click that opens that form.
        TestDatabase.WhenShown(Of T)(Sub(f)
                                         fill(f)
                                         ' Searches nested controls too (Find with True) and
                                         ' clicks the first ButtonEntry found. A form without one
                                         ' throws.
                                         CType(f.Controls.Find("ButtonEntry", True)(0), Button).PerformClick()
                                     End Sub)
    End Sub

    '　明細一覧の行 row の「詳細」を押し、詳細画面で act を行って戻る
    Private Shared Sub Details(ByVal a As Account, ByVal row As Integer, ByVal act As Action(Of DetailsSelectList))
        ' The dialog is closed with Button204 only if act left it open. Acts that close it
        ' themselves are not clicked twice.
        TestDatabase.WhenShown(Of DetailsSelectList)(Sub(d)
                                                         act(d)
                                                         If d.Visible Then d.Button204.PerformClick()
                                                     End Sub)
        ' Column 0 of the order grid is the cell that opens the details dialog for that line.
        ScreenTry.ClickCell(a.DataGridViewMenu, row, 0)
    End Sub

    '　値割引：割引一覧の行 row を選ぶ（amount があれば額を変える）
    Private Shared Sub Discount(ByVal a As Account, ByVal row As Integer, Optional ByVal amount As Integer = 0)
        ' Row 0 is the 10 % discount and row 1 is the 2000-yen amount discount, in seed order.
        ' With amount 0 the listed value is kept. Otherwise the amount is typed through Button12,
        ' as in 1500 replacing 2000.
        TestDatabase.WhenShown(Of DiscountSelectList)(Sub(d)
                                                          ScreenTry.ClickCell(d.DataGridView1, row)
                                                          If amount <> 0 Then ScreenTry.EnterNum(d.Button12, amount)
                                                          d.Button1.PerformClick()
                                                      End Sub)
        a.Button107.PerformClick()
    End Sub

    '　分類 category（1 ページ目 = ドリンク、2 ページ目 = フード）の position 番目の品目を押す
    Private Shared Sub Order(ByVal a As Account, ByVal page As Integer, ByVal position As Integer)
        ' Button2000 moves to page 2 and Button1000 moves back to page 1. Button1001 is the first
        ' category slot on the current page.
        If page = 2 Then a.Button2000.PerformClick()
        a.Button1001.PerformClick()
        ' Item buttons are named Button plus a two-digit position, so position 1 finds Button01 in
        ' Panel4.
        CType(a.Panel4.Controls("Button" & position.ToString("00")), Button).PerformClick()
        ' Returns to page 1 after a page-2 order, so the next call starts from the drink page.
        If page = 2 Then a.Button1000.PerformClick()
    End Sub

    <Fact>
    Public Sub TableClickedOnTheFloorOpensANewCheckForIt()
        Store()
        AtTable(Sub(a)
                    Assert.Equal("A1", a.Label2.Text)
                    Assert.Equal(0, GlobalInformation.ds.Tables("DataDetails").Rows.Count)
                    ' A fresh check starts with no guests and zero total, service and consumption
                    ' rates of 10, a reduced rate of 8, and auto-extension off.
                    Assert.Equal("7|A1|0|0|10|10|8|0|0", Header("TABLE_NO, TABLE_NAME, CHECK_NO, GUEST_NUMBER, SUBTOTAL_SERVICE_RATE, SUBTOTAL_CTAX_RATE, SUBTOTAL_RTAX_RATE, AUTO_EXTEND_FLG, TOTAL_AMOUNT"))
                    Assert.Equal("0円", a.Label43.Text)
                End Sub)
    End Sub

    <Fact>
    Public Sub GuestEntryAddsTheChosenMembersAndVisitorsWithTheSetAndShowsTheirBottles()
        Store()
        Dim bottles As String = ""
        AtTable(Sub(a)
                    ' The first registration picks set row 0, customer row 0 (山田) and one visitor.
                    ' The bottle grid is read while the dialog is still open.
                    TestDatabase.WhenShown(Of CustomerSelectList)(Sub(c)
                                                                      Assert.Equal("Aセット", c.DataGridView1.Rows(0).Cells("ITEM_NAME").Value)
                                                                      ScreenTry.ClickCell(c.DataGridView1, 0)
                                                                      ScreenTry.ClickCell(c.DataGridView2, 0)
                                                                      bottles = String.Join(",", c.DataGridView3.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("NECK_NAME").Value))
                                                                      c.txtGuestNum.Text = "1"
                                                                      c.Button1.PerformClick()
                                                                  End Sub)
                    a.Button111.PerformClick()
                    ' The second registration uses no set and one more visitor. That visitor gets
                    ' the plain セット line at 3000 and is numbered ビジター2.
                    Guests(a, -1, {}, 1)
                    Assert.Equal("1|Aセット|山田||5000|1|5000|0" & vbLf & "2|Aセット|ビジター1||5000|1|5000|0" & vbLf & "3|セット|ビジター2||3000|1|3000|0", Lines())
                    ' 5000 + 5000 + 3000 = 13000, service at 10 % is 1300, and the total is 14300.
                    ' The included tax of 1300 equals 14300 × 10/110.
                    Assert.Equal("3|13000|1300|14300|1300", Header("GUEST_NUMBER, SUBTOTAL_AMOUNT, SUBTOTAL_SERVICE_AMOUNT, TOTAL_AMOUNT, SUBTOTAL_CTAX_AMOUNT"))
                    Assert.Equal("3名", a.Label5.Text)
                    Assert.Equal("14,300円", a.Label43.Text)
                End Sub)
        ' Checked after AtTable returns, because the value was captured inside the dialog handler.
        Assert.Equal("やまちゃん", bottles)
    End Sub

    <Fact>
    Public Sub CategoryAndPageShowTheirItemsAndAnItemButtonAddsItsLine()
        Store()
        AtTable(Sub(a)
                    ' The same category button shows ドリンク on page 1 and フード on page 2, as the next
                    ' steps confirm.
                    Assert.Equal("ドリンク", a.Button1001.Text)
                    a.Button1001.PerformClick()
                    Assert.Equal("ビール|キャストドリンク", a.Button01.Text & "|" & a.Button02.Text)
                    a.Button01.PerformClick()
                    a.Button2000.PerformClick()
                    Assert.Equal("フード", a.Button1001.Text)
                    a.Button1001.PerformClick()
                    Assert.Equal("おつまみ|", a.Button01.Text & "|" & a.Button02.Text)
                    a.Button01.PerformClick()
                    a.Button1000.PerformClick()
                    Assert.Equal("ドリンク", a.Button1001.Text)
                    Assert.Equal("1|ビール|||1000|1|1000|0" & vbLf & "2|おつまみ|||1080|1|1080|0", Lines())
                    ' Only the beer is a service and standard-tax target in the seed data, so
                    ' service is 10 % of 1000 = 100. The total is 2080 + 100 = 2180, standard tax
                    ' is 1100 × 10/110 = 100, and reduced tax on the snack is 1080 × 8/108 = 80.
                    Assert.Equal("2080|100|2180|100|80", Header("SUBTOTAL_AMOUNT, SUBTOTAL_SERVICE_AMOUNT, TOTAL_AMOUNT, SUBTOTAL_CTAX_AMOUNT, SUBTOTAL_RTAX_AMOUNT"))
                End Sub)
    End Sub

    <Fact>
    Public Sub ItemWithABackIsAddedForEachChosenWorkingCastAndWithoutCastWhenNoneWorks()
        Store()
        AtTable(Sub(a)
                    ' Both casts are working, so the staff dialog lists two rows. Selecting both
                    ' and pressing Button1 yields one line per cast, each carrying the full back.
                    TestDatabase.WhenShown(Of StaffSelectList)(Sub(s)
                                                                   Assert.Equal(2, s.DataGridView1.Rows.Count)
                                                                   ScreenTry.ClickCell(s.DataGridView1, 0)
                                                                   ScreenTry.ClickCell(s.DataGridView1, 1)
                                                                   s.Button1.PerformClick()
                                                               End Sub)
                    Order(a, 1, 2)
                    ' Once every cast has an end time, the next cast drink is added with an empty
                    ' staff name.
                    TestDatabase.Sqlite("UPDATE DataStaffGrade SET END_TIME = '2026-12-14 23:00:00';")
                    Order(a, 1, 2)
                    Assert.Equal("1|キャストドリンク|あおい|2000|500" & vbLf & "2|キャストドリンク|さくら|2000|500" & vbLf & "3|キャストドリンク||2000|500",
                                 Lines("LINE_NO, MULTI_NAME, STAFF_NAME, AMOUNT, INCENTIVE_AMOUNT"))
                    ' Three cast drinks at 2000 each give 6000.
                    Assert.Equal("6000", Header("SUBTOTAL_AMOUNT"))
                End Sub)
    End Sub

    <Fact>
    Public Sub SplitRegistrationSharesTheBackOverTheChosenCastUnderOneLine()
        Store()
        AtTable(Sub(a)
                    TestDatabase.WhenShown(Of StaffSelectList)(Sub(s)
                                                                   ScreenTry.ClickCell(s.DataGridView1, 0)
                                                                   ScreenTry.ClickCell(s.DataGridView1, 1)
                                                                   ' Button2 registers the chosen casts as a split
                                                                   ' instead of one line each.
                                                                   s.Button2.PerformClick()
                                                               End Sub)
                    Order(a, 1, 2)
                    ' One parent line (PARENTS_FLG 1, named 按分) carries the 2000. The two child
                    ' lines share its group number and carry 0.
                    Assert.Equal("1|1|按分|2000" & vbLf & "0|1|あおい|0" & vbLf & "0|1|さくら|0", Lines("PARENTS_FLG, GROUP_NO, STAFF_NAME, AMOUNT"))
                    ' Skip(1) drops the parent, leaving the back of 500 divided 250 and 250 over
                    ' the two children.
                    Assert.Equal("250|250", String.Join("|", Lines("INCENTIVE_AMOUNT").Split(CChar(vbLf)).Skip(1)))
                    ' Only the parent line appears in the order grid.
                    Assert.Equal(1, a.DataGridViewMenu.Rows.Count)
                    Assert.Equal("2000", Header("SUBTOTAL_AMOUNT"))
                End Sub)
    End Sub

    <Fact>
    Public Sub DetailsServeVoidAndRestoreALineAndTheTotalsFollow()
        Store()
        AtTable(Sub(a)
                    Order(a, 1, 1)
                    Order(a, 2, 1)
                    Dim flags As New List(Of String)
                    ' Each click on the first detail cell steps the beer line's flag, and the flag
                    ' is recorded after every click.
                    Details(a, 0, Sub(d)
                                      For i As Integer = 1 To 2
                                          ScreenTry.ClickCell(d.DataGridViewMenu, 0, 0)
                                          flags.Add(Lines("ACTIVATION_FLG").Split(CChar(vbLf))(0))
                                      Next
                                  End Sub)
                    ' The flag is 1 after the first click and 9 after the second.
                    Assert.Equal("1,9", String.Join(",", flags))
                    ' In state 9 the beer no longer counts. Only the snack remains: 1080 with no
                    ' service or standard tax, and reduced tax of 80.
                    Assert.Equal("1080|0|1080|0|80", Header("SUBTOTAL_AMOUNT, SUBTOTAL_SERVICE_AMOUNT, TOTAL_AMOUNT, SUBTOTAL_CTAX_AMOUNT, SUBTOTAL_RTAX_AMOUNT"))
                    Assert.Equal("1,080円", a.Label43.Text)
                    ' A third click returns the flag to 0, and the beer's 1000 is counted again.
                    Details(a, 0, Sub(d) ScreenTry.ClickCell(d.DataGridViewMenu, 0, 0))
                    Assert.Equal("0", Lines("ACTIVATION_FLG").Split(CChar(vbLf))(0))
                    Assert.Equal("2080", Header("SUBTOTAL_AMOUNT"))
                End Sub)
    End Sub

    <Fact>
    Public Sub DetailsChangeALinesPriceBackStartTimeAndCastAndAGuestsStartTime()
        Store()
        AtTable(Sub(a)
                    Guests(a, 0, {}, 1)
                    Order(a, 1, 1)
                    Details(a, 1, Sub(d)
                                      ' Each Entering call arms the input form before the cell
                                      ' click that opens it. Column 3 sets the price, column 7 the
                                      ' back, and column 6 the start time.
                                      Entering(Of EntryNum)(Sub(n) n.txtInput.Text = "1200")
                                      ScreenTry.ClickCell(d.DataGridViewMenu, 0, 3)
                                      Entering(Of EntryNum)(Sub(n) n.txtInput.Text = "300")
                                      ScreenTry.ClickCell(d.DataGridViewMenu, 0, 7)
                                      Entering(Of EntryTime)(Sub(n) n.EntryDateTimePicker.Value = #12/14/2026 9:30:00 PM#)
                                      ScreenTry.ClickCell(d.DataGridViewMenu, 0, 6)
                                      ' Column 1 opens cast selection. Row 1 is the cast the
                                      ' assertion shows as さくら.
                                      TestDatabase.WhenShown(Of StaffSelectList)(Sub(s)
                                                                                     ScreenTry.ClickCell(s.DataGridView1, 1)
                                                                                     s.Button1.PerformClick()
                                                                                 End Sub)
                                      ScreenTry.ClickCell(d.DataGridViewMenu, 0, 1)
                                  End Sub)
                    ' The amount follows the new price (1200 × 1).
                    Assert.Equal("ビール|1200|1200|300|2026/12/14 21:30:00|さくら", Lines("MULTI_NAME, UNNIT_PRICE, AMOUNT, INCENTIVE_AMOUNT, START_TIME, STAFF_NAME").Split(CChar(vbLf))(1))
                    ' Changing the start time of the guest's set line also moves the check's start
                    ' time and the time label.
                    Details(a, 0, Sub(d)
                                      Entering(Of EntryTime)(Sub(n) n.EntryDateTimePicker.Value = #12/14/2026 8:00:00 PM#)
                                      ScreenTry.ClickCell(d.DataGridViewMenu, 0, 6)
                                  End Sub)
                    ' 5000 + 1200 = 6200.
                    Assert.Equal("6200|2026/12/14 20:00:00", Header("SUBTOTAL_AMOUNT, START_TIME"))
                    Assert.Equal("20時0分", a.Label3.Text)
                End Sub)
    End Sub

    <Fact>
    Public Sub NominationAddsALineForEachChosenCastOnTheGuestsSetTime()
        Store()
        AtTable(Sub(a)
                    Guests(a, 0, {"山田"}, 0)
                    ' Clicking column 3 of the guest's set row opens nomination selection. Both
                    ' casts are chosen for 本指名.
                    TestDatabase.WhenShown(Of NominateSelectList)(Sub(n)
                                                                      Assert.Equal("本指名", n.DataGridView1.Rows(0).Cells("ITEM_NAME").Value)
                                                                      ScreenTry.ClickCell(n.DataGridView1, 0)
                                                                      ScreenTry.ClickCell(n.DataGridView2, 0)
                                                                      ScreenTry.ClickCell(n.DataGridView2, 1)
                                                                      n.Button1.PerformClick()
                                                                  End Sub)
                    ScreenTry.ClickCell(a.DataGridViewMenu, 0, 3)
                    Dim start As String = Lines("START_TIME").Split(CChar(vbLf))(0)
                    ' Each cast gets its own 3000 line with back 1000 and 60 default minutes. The
                    ' lines start at the same time as the guest's set line.
                    Assert.Equal("2|本指名|山田|さくら|3000|60|1000|" & start & vbLf & "3|本指名|山田|あおい|3000|60|1000|" & start,
                                 String.Join(vbLf, Lines("LINE_NO, MULTI_NAME, GUEST_NAME, STAFF_NAME, AMOUNT, DEFAULT_MINUTE, INCENTIVE_AMOUNT, START_TIME").Split(CChar(vbLf)).Skip(1)))
                    ' 5000 + 3000 + 3000 = 11000.
                    Assert.Equal("11000", Header("SUBTOTAL_AMOUNT"))
                End Sub)
    End Sub

    <Fact>
    Public Sub ExtensionAndHalfExtensionExtendEveryGuestAndTheirNominations()
        Store()
        AtTable(Sub(a)
                    Guests(a, 0, {"山田"}, 1)
                    TestDatabase.WhenShown(Of NominateSelectList)(Sub(n)
                                                                      ScreenTry.ClickCell(n.DataGridView1, 0)
                                                                      ScreenTry.ClickCell(n.DataGridView2, 0)
                                                                      n.Button1.PerformClick()
                                                                  End Sub)
                    ScreenTry.ClickCell(a.DataGridViewMenu, 0, 3)
                    ' The set start is read before extending, so the later line's start can be
                    ' checked against it.
                    Dim start As Date = CDate(GlobalInformation.ds.Tables("DataDetails").Rows(0)("START_TIME"))
                    ' Button101 adds a full extension and Button102 a half extension for every
                    ' guest. Each extension is followed by a matching nomination line for the
                    ' nominated guest.
                    a.Button101.PerformClick()
                    a.Button102.PerformClick()
                    ' Lines already on the check flip ACTIVATION_FLG to 1 after an extension. Half
                    ' lines use quantity 0.5, so 5000 × 0.5 = 2500 for the guests and 3000 × 0.5 =
                    ' 1500 for the nomination.
                    Assert.Equal("1|Aセット|山田||5000|1|5000|1" & vbLf & "2|Aセット|ビジター1||5000|1|5000|1" & vbLf & "3|本指名|山田|さくら|3000|1|3000|1" & vbLf &
                                 "4|延長|山田||4000|1|4000|1" & vbLf & "5|本指名|山田|さくら|3000|1|3000|1" & vbLf & "6|延長|ビジター1||4000|1|4000|1" & vbLf &
                                 "7|延長|山田||5000|0.5|2500|0" & vbLf & "8|本指名|山田|さくら|3000|0.5|1500|0" & vbLf & "9|延長|ビジター1||5000|0.5|2500|0", Lines())
                    ' The half extension starts 120 minutes after the set: 60 for the set plus 60
                    ' for the full extension.
                    Assert.Equal(start.AddMinutes(120), CDate(GlobalInformation.ds.Tables("DataDetails").Rows(6)("START_TIME")))
                    Assert.Equal("60|60", Lines("DEFAULT_MINUTE").Split(CChar(vbLf))(6) & "|" & Lines("DEFAULT_MINUTE").Split(CChar(vbLf))(7))
                    ' The sum is 5000 + 5000 + 3000 + 4000 + 3000 + 4000 + 2500 + 1500 + 2500 =
                    ' 30500. Service is 3050, the total is 33550, and tax is 33550 × 10/110 =
                    ' 3050.
                    Assert.Equal("2|30500|3050|33550|3050", Header("GUEST_NUMBER, SUBTOTAL_AMOUNT, SUBTOTAL_SERVICE_AMOUNT, TOTAL_AMOUNT, SUBTOTAL_CTAX_AMOUNT"))
                End Sub)
    End Sub

    <Fact>
    Public Sub ExtensionOnAGuestsRowExtendsOnlyThatGuest()
        Store()
        AtTable(Sub(a)
                    Guests(a, 0, {"山田"}, 1)
                    ' Column 1 on the visitor's row adds a full extension for that guest only.
                    ' Column 2 on 山田's row adds a half extension.
                    ScreenTry.ClickCell(a.DataGridViewMenu, 1, 1)
                    ScreenTry.ClickCell(a.DataGridViewMenu, 0, 2)
                    Assert.Equal("3|延長|ビジター1|4000" & vbLf & "4|延長|山田|2500", String.Join(vbLf, Lines("LINE_NO, MULTI_NAME, GUEST_NAME, AMOUNT").Split(CChar(vbLf)).Skip(2)))
                    ' 5000 + 5000 + 4000 + 2500 = 16500.
                    Assert.Equal("16500", Header("SUBTOTAL_AMOUNT"))
                End Sub)
    End Sub

    <Fact>
    Public Sub AutoExtensionIsSwitchedOnAndOff()
        Store()
        AtTable(Sub(a)
                    Guests(a, 0, {}, 1)
                    ' Each press of Button104 flips AUTO_EXTEND_FLG and the button colour.
                    a.Button104.PerformClick()
                    Assert.Equal("1", Header("AUTO_EXTEND_FLG"))
                    Assert.Equal(Color.Green, a.Button104.BackColor)
                    a.Button104.PerformClick()
                    Assert.Equal("0", Header("AUTO_EXTEND_FLG"))
                    Assert.Equal(Color.Black, a.Button104.BackColor)
                End Sub)
    End Sub

    <Fact>
    Public Sub PlusOneRepeatsAnItemAndTakeOutRepricesItAtTheReducedRate()
        Store()
        AtTable(Sub(a)
                    Order(a, 1, 1)
                    ' Column 3 repeats the line as a new line, and column 4 toggles take-out on
                    ' every beer line.
                    ScreenTry.ClickCell(a.DataGridViewMenu, 0, 3)
                    Assert.Equal("1|ビール|1000|0" & vbLf & "2|ビール|1000|0", Lines("LINE_NO, MULTI_NAME, AMOUNT, TO_TARGET"))
                    ScreenTry.ClickCell(a.DataGridViewMenu, 0, 4)
                    ' Take-out reprices 1000 to 982, which is about 1000 ÷ 1.10 × 1.08 ≈ 981.8.
                    Assert.Equal("1|ビール|982|1" & vbLf & "2|ビール|982|1", Lines("LINE_NO, MULTI_NAME, AMOUNT, TO_TARGET"))
                    ' Take-out lines carry no service or standard tax. Reduced tax is 1964 × 8/108
                    ' ≈ 145.
                    Assert.Equal("1964|0|0|1964|145", Header("SUBTOTAL_AMOUNT, SUBTOTAL_SERVICE_AMOUNT, SUBTOTAL_CTAX_AMOUNT, SUBTOTAL_RTAX_TARGET_AMOUNT, SUBTOTAL_RTAX_AMOUNT"))
                    ScreenTry.ClickCell(a.DataGridViewMenu, 0, 4)
                    ' Toggling back restores 2000, service of 200, and tax of 2200 × 10/110 = 200.
                    Assert.Equal("2000|200|200|0", Header("SUBTOTAL_AMOUNT, SUBTOTAL_SERVICE_AMOUNT, SUBTOTAL_CTAX_AMOUNT, SUBTOTAL_RTAX_AMOUNT"))
                End Sub)
    End Sub

    <Fact>
    Public Sub TableMoveSavesTheCheckUnderTheChosenFreeTableAndCloses()
        Store()
        ' Table 9 (C1) gets an open check. That keeps it out of the move list, which shows only A1
        ' and B1.
        TestDatabase.Sqlite("INSERT INTO DataIndicator VALUES (1, 1, 1, 1, 9, 0, 0, 'C1', 10, 190, 80, 60, 0);" &
                            "INSERT INTO DataHeader (CORP_CODE, SECTYPE_CODE, SECTION_CODE, BUSINESS_DAY, TABLE_NO, TABLE_NAME, CHECK_NO, GUEST_NUMBER, TOTAL_AMOUNT, ADJUST_AMOUNT, AUTO_ADJUST_AMOUNT, AUTO_EXTEND_FLG) VALUES (1, 1, 1, 20261214, 9, 'C1', 0, 0, 0, 0, 0, 0);")
        Dim tables As String = ""
        Dim closed As Boolean
        Dim unmarked As DialogResult
        AtTable(Sub(a)
                    Guests(a, 0, {}, 1)
                    TestDatabase.WhenShown(Of TableSelectList)(Sub(t)
                                                                   tables = String.Join(",", t.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("CONTROL_LABEL").Value))
                                                                   ' Confirming with no row selected leaves
                                                                   ' DialogResult at None, so the dialog stays open.
                                                                   ' Row 1 (B1) is then chosen.
                                                                   t.Button1.PerformClick()
                                                                   unmarked = t.DialogResult
                                                                   ScreenTry.ClickCell(t.DataGridView1, 1)
                                                                   t.Button1.PerformClick()
                                                               End Sub)
                    a.Button105.PerformClick()
                    closed = (a.DialogResult = DialogResult.OK)
                End Sub)
        Assert.Equal("A1,B1", tables)
        Assert.Equal(DialogResult.None, unmarked)
        Assert.True(closed)
        ' The header now sits under table 8 with one guest and a total of 5500 (5000 + 10 %
        ' service). Table 9's check is left as it was.
        Assert.Equal("8|B1|1|5500" & vbLf & "9|C1|0|0", TestDatabase.Sqlite("SELECT TABLE_NO, TABLE_NAME, GUEST_NUMBER, TOTAL_AMOUNT FROM DataHeader ORDER BY TABLE_NO;"))
        Assert.Equal("8|1|Aセット", TestDatabase.Sqlite("SELECT TABLE_NO, LINE_NO, MULTI_NAME FROM DataDetails;"))
    End Sub

    <Fact>
    Public Sub AmountAdjustmentIsAddedToTheGrandTotal()
        Store()
        AtTable(Sub(a)
                    Guests(a, 0, {}, 1)
                    ScreenTry.EnterNum(a.Button106, -500)
                    ' The adjustment is stored apart from TOTAL_AMOUNT, which stays 5500. The
                    ' grand-total label shows 5500 − 500 = 5000.
                    Assert.Equal("-500|5500", Header("ADJUST_AMOUNT, TOTAL_AMOUNT"))
                    Assert.Equal("5,000円", a.Label43.Text)
                    Assert.Equal("-500円", a.Label44.Text)
                End Sub)
    End Sub

    <Fact>
    Public Sub DiscountByAmountThenByRateFollowsTheLinesAndIsCleared()
        Store()
        AtTable(Sub(a)
                    Guests(a, 0, {}, 1)
                    Order(a, 1, 1)
                    Discount(a, 1, 1500)
                    ' The 2000 discount is reduced to 1500. The service target is then 5000 + 1000
                    ' − 1500 = 4500, service is 450, and the total is 4950.
                    Assert.Equal("0|0|0|2|1500|2千円引|4500|450|4950", Header("DISCOUNT_PERCENT_CODE, DISCOUNT_PERCENT, DISCOUNT_PERCENT_AMOUNT, DISCOUNT_AMOUNT_CODE, DISCOUNT_AMOUNT, DISCOUNT_AMOUNT_MEMO, SUBTOTAL_SERVICE_TARGET_AMOUNT, SUBTOTAL_SERVICE_AMOUNT, TOTAL_AMOUNT"))
                    Assert.Equal("1,500円", a.Label7.Text)
                    Discount(a, 0)
                    ' Choosing the rate discount clears the amount discount. The rate is 10 % of
                    ' 6000 = 600, and the total is 5400 × 1.1 = 5940.
                    Assert.Equal("1|10|600|1割引|0|0|5940", Header("DISCOUNT_PERCENT_CODE, DISCOUNT_PERCENT, DISCOUNT_PERCENT_AMOUNT, DISCOUNT_PERCENT_MEMO, DISCOUNT_AMOUNT_CODE, DISCOUNT_AMOUNT, TOTAL_AMOUNT"))
                    Order(a, 1, 1)
                    ' The rate discount follows new lines: with a second beer it becomes 10 % of
                    ' 7000 = 700.
                    Assert.Equal("700", Header("DISCOUNT_PERCENT_AMOUNT"))
                    ' Button2 in the discount dialog clears both discounts, which leaves 7000 ×
                    ' 1.1 = 7700.
                    TestDatabase.WhenShown(Of DiscountSelectList)(Sub(d) d.Button2.PerformClick())
                    a.Button107.PerformClick()
                    Assert.Equal("0|0|0|0|0|7700", Header("DISCOUNT_PERCENT_CODE, DISCOUNT_PERCENT, DISCOUNT_PERCENT_AMOUNT, DISCOUNT_AMOUNT_CODE, DISCOUNT_AMOUNT, TOTAL_AMOUNT"))
                End Sub)
    End Sub

    <Fact>
    Public Sub DiscountOnALargeCheckStillRecomputesTheTotals()
        Store()
        TestDatabase.Sqlite("UPDATE MasterItem SET PRICE = 300000 WHERE ITEM_CODE = 20;")
        AtTable(Sub(a)
                    Guests(a, 0, {}, 1)
                    Order(a, 1, 1)
                    Discount(a, 1, 10000)
                    ' 300000 + 5000 = 305000. Minus 10000 this gives 295000, service is 29500, and
                    ' the total is 324500.
                    Assert.Equal("305000|10000|295000|29500|324500", Header("SUBTOTAL_AMOUNT, DISCOUNT_AMOUNT, SUBTOTAL_SERVICE_TARGET_AMOUNT, SUBTOTAL_SERVICE_AMOUNT, TOTAL_AMOUNT"))
                End Sub)
    End Sub

    <Fact>
    Public Sub DiscountSelectedWithNoRowSaysSoAndStaysOpen()
        Store()
        AtTable(Sub(a)
                    Guests(a, 0, {}, 1)
                    ' Sets the 10 % discount first, so the dialog is opened a second time below.
                    Discount(a, 0)
                    Dim message As String = Nothing
                    Dim result As DialogResult = DialogResult.OK
                    TestDatabase.WhenShown(Of DiscountSelectList)(Sub(d)
                                                                      ' Pressing Button1 with no row selected shows a
                                                                      ' message and leaves the dialog open (DialogResult
                                                                      ' None). A row is then chosen and confirmed.
                                                                      message = ScreenTry.MessageOf(d.Button1)
                                                                      result = d.DialogResult
                                                                      ScreenTry.ClickCell(d.DataGridView1, 0)
                                                                      d.Button1.PerformClick()
                                                                  End Sub)
                    a.Button107.PerformClick()
                    Assert.Equal("選択されていません", message)
                    Assert.Equal(DialogResult.None, result)
                    ' The rate is 10 % of the 5000 set = 500.
                    Assert.Equal("10|500", Header("DISCOUNT_PERCENT, DISCOUNT_PERCENT_AMOUNT"))
                End Sub)
    End Sub

    <Fact>
    Public Sub ServiceRateChangeRecomputesTheService()
        Store()
        AtTable(Sub(a)
                    Guests(a, 0, {}, 1)
                    ScreenTry.EnterNum(a.Button109, 20)
                    ' Service at 20 % of 5000 is 1000, and the total is 6000. Tax is 6000 × 10/110
                    ' ≈ 545.5, shown as 546.
                    Assert.Equal("20|1000|6000|546", Header("SUBTOTAL_SERVICE_RATE, SUBTOTAL_SERVICE_AMOUNT, TOTAL_AMOUNT, SUBTOTAL_CTAX_AMOUNT"))
                    Assert.Equal("1,000円", a.Label41.Text)
                End Sub)
    End Sub

    <Fact>
    Public Sub DepositLeavesTheBalanceOrTheChange()
        Store()
        AtTable(Sub(a)
                    Guests(a, 0, {}, 1)
                    ScreenTry.EnterNum(a.Button110, 3000)
                    Assert.Equal("3000", Header("DEPOSIT_AMOUNT"))
                    ' 5500 − 3000 leaves a balance of 2500.
                    Assert.Equal("残　額 2,500円", a.Label34.Text & " " & a.Label29.Text)
                    ScreenTry.EnterNum(a.Button110, 10000)
                    ' 10000 − 5500 gives change of 4500.
                    Assert.Equal("釣　銭 4,500円", a.Label34.Text & " " & a.Label29.Text)
                End Sub)
    End Sub

    <Fact>
    Public Sub EntryTimeMovesEveryGuestsSetLines()
        Store()
        AtTable(Sub(a)
                    Guests(a, 0, {"山田"}, 1)
                    Order(a, 1, 1)
                    ' 山田's set line is moved to 20:00, which also moves the check start. Entry
                    ' time then shifts from that value.
                    Details(a, 0, Sub(d)
                                      Entering(Of EntryTime)(Sub(n) n.EntryDateTimePicker.Value = #12/14/2026 8:00:00 PM#)
                                      ScreenTry.ClickCell(d.DataGridViewMenu, 0, 6)
                                  End Sub)
                    Dim before() As Date = Lines("START_TIME").Split(CChar(vbLf)).Select(Function(t) CDate(t)).ToArray()
                    ' Armed before Button10001, which opens the time entry.
                    Entering(Of EntryTime)(Sub(n) n.EntryDateTimePicker.Value = #12/14/2026 7:30:00 PM#)
                    a.Button10001.PerformClick()
                    Dim after() As Date = Lines("START_TIME").Split(CChar(vbLf)).Select(Function(t) CDate(t)).ToArray()
                    ' Both set lines move by the same −30 minutes as the check start (20:00 to
                    ' 19:30). The beer line is unchanged.
                    Assert.Equal("-30|-30|0", String.Join("|", after.Select(Function(t, i) t.Subtract(before(i)).TotalMinutes)))
                    Assert.Equal("2026/12/14 19:30:00", Header("START_TIME"))
                    Assert.Equal("19時30分", a.Label3.Text)
                End Sub)
    End Sub

    <Fact>
    Public Sub CustomerInfoListsTheMembersOnTheCheck()
        Store()
        ' 佐藤 exists but is never registered, so the list must leave him out.
        TestDatabase.Sqlite("INSERT INTO MasterCustomer (CORP_CODE, SECTYPE_CODE, SECTION_CODE, CUSTOMER_CODE, CUSTOMER_NAME, SUBSCRIPTION_CODE, LAST_UPDATE_DAY) VALUES (1, 1, 1, 2, '佐藤', 0, 20261214);")
        Dim listed As String = ""
        AtTable(Sub(a)
                    Guests(a, 0, {"山田"}, 1)
                    TestDatabase.WhenShown(Of CustomerHistoryList)(Sub(h)
                                                                       listed = String.Join(",", h.DataGridView2.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("CUSTOMER_NAME").Value))
                                                                       h.Button204.PerformClick()
                                                                   End Sub)
                    a.Button112.PerformClick()
                End Sub)
        Assert.Equal("山田", listed)
    End Sub

    <Fact>
    Public Sub JobsNeedingLinesSayNoneAreEnteredAndEntryTimeThatNobodyEntered()
        Store()
        AtTable(Sub(a)
                    For Each b As Button In {a.Button101, a.Button102, a.Button104, a.Button105, a.Button106, a.Button107, a.Button109, a.Button110}
                        ' The button name is prefixed on both sides, so a failing assertion names
                        ' the button that failed.
                        Assert.Equal(b.Name & " 明細が入力されていません", b.Name & " " & ScreenTry.MessageOf(b))
                    Next
                    ' Entry time gives its own message when no guest has been registered.
                    Assert.Equal("入店していません", ScreenTry.MessageOf(a.Button10001))
                End Sub)
    End Sub

    '　サブスク会員が卓にいると、サブスク品目は会員の最上位のサブスクの割引率で全行が値引きされる
    <Fact>
    Public Sub SubscriptionMemberOnTheCheckDiscountsEveryLineOfASubscriptionItem()
        Store()
        ' 山田's subscription 2 carries 20 %. The beer is tied to subscription 1.
        TestDatabase.Sqlite("INSERT INTO MasterSubscription VALUES (1, 1, 1, 1, 'ライト', 10, 20261214), (1, 1, 1, 2, 'プレミアム', 20, 20261214);" &
                            "UPDATE MasterCustomer SET SUBSCRIPTION_CODE = 2 WHERE CUSTOMER_CODE = 1; UPDATE MasterItem SET SUBSCRIPTION_CODE = 1 WHERE ITEM_CODE = 20;")
        AtTable(Sub(a)
                    Order(a, 1, 1)
                    Assert.Equal("1000", Lines("AMOUNT"))
                    Guests(a, 0, {"山田"}, 0)
                    Order(a, 1, 1)
                    ' Both beer lines, including the one ordered before 山田 arrived, become 1000 ×
                    ' 0.8 = 800. Then 800 + 5000 + 800 = 6600.
                    Assert.Equal("800|5000|800", Lines("AMOUNT").Replace(vbLf, "|"))
                    Assert.Equal("6600", Header("SUBTOTAL_AMOUNT"))
                End Sub)
    End Sub

    '　自動調整（AUTO_ADJUST_MODE）：2〜4 は千・百・十円単位へ切上げ、5〜7 は切捨て、それ以外はなし
    <Fact>
    Public Sub AutoAdjustRoundsTheGrandTotalToTheModesUnit()
        Store()
        Dim results As New List(Of String)
        AtTable(Sub(a)
                    ' Two visitors give 10000 plus 1000 service = 11000.
                    Guests(a, 0, {}, 2)
                    For Each adjust As Integer In {234, 1000}
                        For mode As Integer = 1 To 7
                            ' The mode is written straight into the in-memory preset before each
                            ' recompute, which reads it from there.
                            GlobalInformation.ds.Tables("MasterPreset").Rows(0)("AUTO_ADJUST_MODE") = mode
                            ' With adjustment 234 the grand total is 11234. Mode 2 rounds to 12000
                            ' (+766), 3 to 11300 (+66), 4 to 11240 (+6), 5 to 11000 (−234), 6 to
                            ' 11200 (−34), and 7 to 11230 (−4).
                            ScreenTry.EnterNum(a.Button106, adjust)
                            results.Add(Header("AUTO_ADJUST_AMOUNT"))
                        Next
                    Next
                    ' 11000 + 1000 is already a round 12000, so every mode adds 0.
                    Assert.Equal("12,000円", a.Label43.Text)
                End Sub)
        Assert.Equal("0,766,66,6,-234,-34,-4,0,0,0,0,0,0,0", String.Join(",", results))
    End Sub

    '　％割引は割引対象の明細に掛かり、サービス料・10%・8% の内税へは小計の割合で配られる
    <Fact>
    Public Sub RateDiscountIsSharedOverServiceAndBothIncludedTaxes()
        Store()
        AtTable(Sub(a)
                    Guests(a, 0, {}, 1)
                    Order(a, 1, 1)
                    Order(a, 2, 1)
                    Discount(a, 0)
                    ' 10 % of the discount targets (5000 + 1000) is 600. The service and
                    ' standard-tax share is 600 × 6000/7080 ≈ 508, giving 5492. The reduced share
                    ' is 600 × 1080/7080 ≈ 92, giving 988. Service is then 549, reduced tax is 988
                    ' × 8/108 ≈ 73, and the total is 5492 + 549 + 988 = 7029.
                    Assert.Equal("7080|600|5492|549|5492|549|988|73|7029",
                                 Header("SUBTOTAL_AMOUNT, DISCOUNT_PERCENT_AMOUNT, SUBTOTAL_SERVICE_TARGET_AMOUNT, SUBTOTAL_SERVICE_AMOUNT, SUBTOTAL_CTAX_TARGET_AMOUNT, SUBTOTAL_CTAX_AMOUNT, SUBTOTAL_RTAX_TARGET_AMOUNT, SUBTOTAL_RTAX_AMOUNT, TOTAL_AMOUNT"))
                End Sub)
    End Sub

End Class
