Imports dalvaTec

''' <summary>
''' Drives ReservationEntry, opened from menu 14, 1, on a store with staff, and checks both its
''' grids and the DataReservation rows it writes.
''' </summary>
Public Class ReservationTests

    '　カレンダーで日を選ぶ（CalendarList の日付の列は 列番号 * 3 + 2）
    Private Shared Sub ChooseDay(ByVal f As ReservationEntry, ByVal day As Date)
        ' Scans every week row and all seven day columns and clicks the matching grid cell. When
        ' the day is not in the shown calendar nothing is clicked, and the test goes on with no
        ' day chosen.
        Dim calendar As DataTable = GlobalInformation.ds.Tables("CalendarList")
        For r As Integer = 0 To calendar.Rows.Count - 1
            For c As Integer = 0 To 6
                If CDate(calendar.Rows(r)(c * 3 + 2)) = day Then
                    ScreenTry.ClickCell(f.DataGridViewDaily, r, c)
                    Return
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Each row string supplies BUSINESS_DAY, TABLE_NO, RESERVATION_NO, TABLE_NAME, START_TIME,
    ''' GUEST_CODE, GUEST_NAME, GUEST_NUMBER, CHILD_NUMBER and BUDGET_AMOUNT in that order. The
    ''' remaining columns get 0 or empty text.
    ''' </summary>
    Private Shared Sub Reservations(ByVal ParamArray rows() As String)
        For Each row As String In rows
            TestDatabase.Sqlite("INSERT INTO DataReservation (CORP_CODE, SECTYPE_CODE, SECTION_CODE, BUSINESS_DAY, TABLE_NO, RESERVATION_NO, TABLE_NAME, START_TIME, GUEST_CODE, GUEST_NAME, GUEST_NUMBER, CHILD_NUMBER, BUDGET_AMOUNT, MULTI_CODE, MULTI_NAME, ZIP, ADDRESS, PHONE_NO, E_MAIL, MEMO, LAST_UPDATE_DAY)" &
                                " VALUES (1, 1, 1, " & row & ", 0, '', '', '', '', '', '', 20261214);")
        Next
    End Sub

    <Fact>
    Public Sub ReservationEnteredThroughEveryFieldIsAdded()
        ScreenTry.StoreWithStaff()
        ScreenTry.FromMenu(Of ReservationEntry)(14, 1,
            Sub(f)
                Assert.Equal("2026/12/01", f.ButtonFrom.Text)
                Assert.Equal("2026/12/31", f.ButtonTo.Text)
                ChooseDay(f, #12/20/2026#)
                Assert.Equal("2026/12/20", f.Label29.Text)
                ' The expected row shows that the Button25 date, not the calendar day chosen
                ' above, becomes BUSINESS_DAY, while the Button24 date is stored as
                ' RESERVATION_DATE.
                ScreenTry.EnterDate(f.Button24, #12/10/2026#)
                ScreenTry.EnterDate(f.Button25, #12/18/2026#)
                ' The handler is set before Button26 opens TableSelectList and takes its first
                ' row, which the stored row shows as table 7, A1.
                TestDatabase.WhenShown(Of TableSelectList)(Sub(t)
                                                                ScreenTry.ClickCell(t.DataGridView1, 0)
                                                                t.Button1.PerformClick()
                                                            End Sub)
                f.Button26.PerformClick()
                ScreenTry.EnterNum(f.Button27, 4)
                ScreenTry.EnterNum(f.Button29, 1)
                ' The two times are stored as START_TIME and END_TIME on the reservation day; 4
                ' and 1 become GUEST_NUMBER and CHILD_NUMBER, and 30000 becomes BUDGET_AMOUNT.
                ScreenTry.EnterTime(f.Button6, #12/18/2026 8:00:00 PM#)
                ScreenTry.EnterTime(f.Button5, #12/18/2026 10:30:00 PM#)
                ScreenTry.EnterNum(f.Button4, 30000)
                ScreenTry.EnterString(f.Button1, "田中様")
                f.TextBox4.Text = "090-0000-0000"
                f.Button201.PerformClick()
                ChooseDay(f, #12/18/2026#)
                Assert.Equal(1, f.DataGridView1.Rows.Count)
                Assert.Equal("田中様", f.DataGridView1.Rows(0).Cells("GUEST_NAME").Value)
                ' After adding, the CalendarList cell for that Friday counts one reservation.
                Assert.Contains("予約 1件", CStr(GlobalInformation.ds.Tables("CalendarList").Select("Friday = #12/18/2026#")(0)("FridayDisplayValue")))
            End Sub)
        Assert.Equal("20261218|7|A1|2026-12-10 00:00:00|2026-12-18 20:00:00|2026-12-18 22:30:00|田中様|4|1|30000|090-0000-0000",
                     TestDatabase.Sqlite("SELECT BUSINESS_DAY, TABLE_NO, TABLE_NAME, RESERVATION_DATE, START_TIME, END_TIME, GUEST_NAME, GUEST_NUMBER, CHILD_NUMBER, BUDGET_AMOUNT, PHONE_NO FROM DataReservation;"))
    End Sub

    <Fact>
    Public Sub ReservationIsChangedCancelledAndAnotherDeleted()
        ScreenTry.StoreWithStaff()
        Reservations("20261218, 7, 11111111, 'A1', '2026-12-18 20:00:00', 0, '佐藤様', 2, 0, 0",
                     "20261218, 7, 22222222, 'A1', '2026-12-18 22:00:00', 0, '鈴木様', 3, 0, 0")
        ScreenTry.FromMenu(Of ReservationEntry)(14, 1,
            Sub(f)
                ChooseDay(f, #12/18/2026#)
                Assert.Equal(2, f.DataGridView1.Rows.Count)
                ' Row 0 is 佐藤様. Button202 saves 5 guests and the memo, and Button205 cancels it,
                ' which sets CANCEL_DATE but keeps it listed. Button203 then deletes row 1,
                ' leaving one row.
                ScreenTry.ClickCell(f.DataGridView1, 0)
                Assert.Equal("佐藤様", f.TextBox2.Text)
                ScreenTry.EnterNum(f.Button27, 5)
                f.TextBox6.Text = "窓際"
                f.Button202.PerformClick()
                ScreenTry.ClickCell(f.DataGridView1, 0)
                f.Button205.PerformClick()
                ScreenTry.ClickCell(f.DataGridView1, 1)
                f.Button203.PerformClick()
                Assert.Equal(1, f.DataGridView1.Rows.Count)
                ' After the delete nothing is selected, so another Button203 press only reports
                ' that.
                Assert.Equal("選択されていません", ScreenTry.MessageOf(f.Button203))
            End Sub)
        ' Only the changed and cancelled reservation remains in the table.
        Assert.Equal("11111111|5|窓際|1", TestDatabase.Sqlite("SELECT RESERVATION_NO, GUEST_NUMBER, MEMO, CANCEL_DATE IS NOT NULL FROM DataReservation;"))
    End Sub

    <Fact>
    Public Sub ArrivalOpensAccountForTheReservation()
        ScreenTry.StoreWithStaff()
        Reservations("20261214, 7, 33333333, 'A1', '2026-12-14 21:00:00', 0, '高橋様', 2, 0, 0")
        Dim opened As Account = Nothing
        ScreenTry.FromMenu(Of ReservationEntry)(14, 1,
            Sub(f)
                ChooseDay(f, #12/14/2026#)
                ScreenTry.ClickCell(f.DataGridView1, 0)
                ' The handler keeps the Account form and cancels it so it closes at once. The
                ' assertions then read the reservation number, table number and table name it was
                ' opened with.
                TestDatabase.WhenShown(Of Account)(Sub(a)
                                                       opened = a
                                                       a.DialogResult = DialogResult.Cancel
                                                   End Sub)
                f.Button206.PerformClick()
            End Sub)
        Assert.NotNull(opened)
        Assert.Equal(33333333, opened.RESERVATION_NO)
        Assert.Equal(7, opened.TABLE_NO)
        Assert.Equal("A1", opened.TABLE_NAME)
    End Sub

    <Fact>
    Public Sub ReservationWithoutDateOrTableIsRefused()
        ScreenTry.StoreWithStaff()
        ScreenTry.FromMenu(Of ReservationEntry)(14, 1,
            Sub(f)
                ' A day is demanded before a table. After ButtonPeriod3 the day is demanded again,
                ' and no attempt writes a row.
                Assert.Equal("予約日が指定されていません", ScreenTry.MessageOf(f.Button201))
                ChooseDay(f, #12/18/2026#)
                Assert.Equal("予約テーブルが指定されていません", ScreenTry.MessageOf(f.Button201))
                '　後期に変えると 選んだ日は外れる
                f.ButtonPeriod3.PerformClick()
                Assert.Equal("予約日が指定されていません", ScreenTry.MessageOf(f.Button201))
            End Sub)
        Assert.Equal("0", TestDatabase.Sqlite("SELECT COUNT(*) FROM DataReservation;"))
    End Sub

End Class
