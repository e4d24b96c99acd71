Imports System.Reflection
Imports System.Runtime.ExceptionServices
Imports dalvaTec

''' <summary>
''' A store in its trial period, opened, with two cast members, and the screens opened from the
''' Menu as a user opens them; the dialogs a field button opens are answered as a user would.
''' </summary>
Public Module ScreenTry

    Public Sub StoreWithStaff()
        TestDatabase.Create()
        TestDatabase.Sqlite("UPDATE DataUser SET AGREE = 1, USER_EXPIRED = '2099-12-31 00:00:00'; UPDATE DataControl SET PROCMODE = 1;" &
                            "INSERT INTO MasterStaff (CORP_CODE, SECTYPE_CODE, SECTION_CODE, STAFF_CODE, STAFF_NAME, STAFF_FLG, E_MAIL, USAGE_FEE, BACK_07, LAST_UPDATE_DAY)" &
                            " VALUES (1, 1, 1, 1, 'さくら', 1, '', 1000, 0, 20261214), (1, 1, 1, 2, 'あおい', 1, '', 1500, 0, 20261214);" &
                            "INSERT INTO DataIndicator VALUES (1, 1, 1, 1, 7, 0, 0, 'A1', 10, 10, 80, 60, 0);")
        TestDatabase.LoadGlobals()
    End Sub

    '　メニューの分類・ボタンから画面を開き、開いた画面で act を行ってから閉じる（act の失敗はここで投げ直す）
    Public Sub FromMenu(Of T As Form)(ByVal Category As Integer, ByVal Slot As Integer, ByVal act As Action(Of T))
        Dim failure As Exception = Nothing
        TestDatabase.WhenShown(Of T)(Sub(f)
                                         Try
                                             act(f)
                                         Catch ex As Exception
                                             failure = ex
                                         Finally
                                             f.DialogResult = DialogResult.OK
                                         End Try
                                     End Sub)
        Using menu As New Menu
            menu.Show()
            Application.DoEvents()
            CType(menu.Controls.Find("CategoryButton" & Category.ToString("00"), True)(0), Button).PerformClick()
            CType(menu.Controls.Find("MenuButton" & Slot.ToString("00"), True)(0), Button).PerformClick()
        End Using
        If failure IsNot Nothing Then ExceptionDispatchInfo.Capture(failure).Throw()
    End Sub

    '　ボタンを押し、開いた入力画面 T に fill で値を入れて確定する
    Public Sub Enter(Of T As Form)(ByVal button As Button, ByVal fill As Action(Of T))
        TestDatabase.WhenShown(Of T)(Sub(f)
                                         fill(f)
                                         CType(f.Controls.Find("ButtonEntry", True)(0), Button).PerformClick()
                                     End Sub)
        button.PerformClick()
    End Sub

    Public Sub EnterTime(ByVal button As Button, ByVal value As Date)
        Enter(Of EntryTime)(button, Sub(f) f.EntryDateTimePicker.Value = value)
    End Sub

    Public Sub EnterDate(ByVal button As Button, ByVal value As Date)
        Enter(Of EntryDate)(button, Sub(f) f.EntryDateTimePicker.Value = value)
    End Sub

    Public Sub EnterNum(ByVal button As Button, ByVal value As Double)
        Enter(Of EntryNum)(button, Sub(f) f.txtInput.Text = value.ToString())
    End Sub

    Public Sub EnterString(ByVal button As Button, ByVal value As String)
        Enter(Of EntryString)(button, Sub(f) f.txtInput.Text = value)
    End Sub

    '　ボタンを押し、出たメッセージの文を返す（確認で閉じる）
    Public Function MessageOf(ByVal button As Button) As String
        Dim text As String = Nothing
        TestDatabase.WhenShown(Of MessageFormBox)(Sub(f)
                                                      text = f.MessageText
                                                      f.DialogResult = DialogResult.OK
                                                  End Sub)
        button.PerformClick()
        Return text
    End Function

    '　グリッドのセルを利用者が押したときと同じく、今のセルにして CellClick を起こす
    Public Sub ClickCell(ByVal grid As DataGridView, ByVal row As Integer, Optional ByVal column As Integer = 0)
        grid.CurrentCell = grid.Rows(row).Cells(column)
        GetType(DataGridView).GetMethod("OnCellClick", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(grid, {New DataGridViewCellEventArgs(column, row)})
    End Sub

End Module

Public Class AttendanceTests

    Private Shared Function Grade(ByVal day As Integer, ByVal staff As Integer, ByVal columns As String) As String
        Return TestDatabase.Sqlite("SELECT " & columns & " FROM DataStaffGrade WHERE BUSINESS_DAY = " & day & " AND STAFF_CODE = " & staff & ";")
    End Function

    <Fact>
    Public Sub ScheduleIsMadeAndTwoStaffOnTwoDaysAreSaved()
        ScreenTry.StoreWithStaff()
        ScreenTry.FromMenu(Of AttendanceEntry)(3, 1,
            Sub(f)
                Assert.Equal("2026/12/14", f.ButtonFrom.Text)
                f.ButtonPeriod2.PerformClick()
                Assert.Equal("2026/12/01", f.ButtonFrom.Text)
                Assert.Equal("2026/12/15", f.ButtonTo.Text)
                f.Button29.PerformClick()
                Assert.Equal(30, f.DataGridViewAttendance.Rows.Count)

                '　1日のさくら（予定どおり）と 2日のあおい（遅刻）
                For Each entry In {New With {.Row = 0, .Day = #12/1/2026#, .Start = 20}, New With {.Row = 3, .Day = #12/2/2026#, .Start = 21}}
                    ScreenTry.ClickCell(f.DataGridViewAttendance, entry.Row)
                    ScreenTry.EnterTime(f.Button4, entry.Day.AddHours(20).AddMinutes(7))
                    ScreenTry.EnterTime(f.Button7, entry.Day.AddHours(23).AddMinutes(50))
                    ScreenTry.EnterTime(f.Button5, entry.Day.AddHours(entry.Start))
                    ScreenTry.EnterTime(f.Button6, entry.Day.AddHours(23).AddMinutes(40))
                    ScreenTry.EnterNum(f.Button8, 30)
                    ScreenTry.EnterNum(f.Button2, 5000)
                    ScreenTry.EnterNum(f.Button16, 1)
                    ScreenTry.EnterNum(f.Button14, 2)
                    f.Button201.PerformClick()
                Next
            End Sub)

        Assert.Equal("30", TestDatabase.Sqlite("SELECT COUNT(*) FROM DataStaffGrade WHERE BUSINESS_DAY BETWEEN 20261201 AND 20261215;"))
        Assert.Equal("2026-12-01 20:15:00|2026-12-01 23:45:00|2026-12-01 20:00:00|2026-12-01 23:30:00|210|30|5000|1000|1.0|2.0|3",
                     Grade(20261201, 1, "START_TIME_PLAN, END_TIME_PLAN, START_TIME, END_TIME, WORKING_TIME, BREAK_TIME, DAILY_PAYMENT, USAGE_FEE, COMPANION, NOMINATION, WORK_CONDITION"))
        Assert.Equal("2026-12-02 21:00:00|2026-12-02 23:30:00|150|1500|1.0|2.0|14",
                     Grade(20261202, 2, "START_TIME, END_TIME, WORKING_TIME, USAGE_FEE, COMPANION, NOMINATION, WORK_CONDITION"))
        Assert.Equal("|0", Grade(20261201, 2, "START_TIME, DAILY_PAYMENT"))
    End Sub

    <Fact>
    Public Sub StaffFilterPeriodsAndDatesChangeTheList()
        ScreenTry.StoreWithStaff()
        ScreenTry.FromMenu(Of AttendanceEntry)(3, 1,
            Sub(f)
                f.ButtonPeriod1.PerformClick()
                f.Button29.PerformClick()
                Assert.Equal(62, f.DataGridViewAttendance.Rows.Count)
                f.ComboBox2.SelectedValue = 2
                Assert.Equal(31, f.DataGridViewAttendance.Rows.Count)
                Assert.Equal("あおい", f.DataGridViewAttendance.Rows(30).Cells("STAFF_NAME").Value)
                f.Button27.PerformClick()
                Assert.Equal(62, f.DataGridViewAttendance.Rows.Count)
                f.ButtonPeriod3.PerformClick()
                Assert.Equal("2026/12/16", f.ButtonFrom.Text)
                Assert.Equal("2026/12/31", f.ButtonTo.Text)
                Assert.Equal(32, f.DataGridViewAttendance.Rows.Count)
                f.ButtonPeriod0.PerformClick()
                Assert.Equal(2, f.DataGridViewAttendance.Rows.Count)
                ScreenTry.EnterDate(f.ButtonFrom, #12/10/2026#)
                Assert.Equal(10, f.DataGridViewAttendance.Rows.Count)
                ScreenTry.EnterDate(f.ButtonTo, #12/12/2026#)
                Assert.Equal(6, f.DataGridViewAttendance.Rows.Count)
            End Sub)
    End Sub

    <Fact>
    Public Sub ResultsSendRecountsFromSalesOnlyTheRowsMarkedForRecalculation()
        ScreenTry.StoreWithStaff()
        TestDatabase.Sqlite("INSERT INTO DataStaffGrade (CORP_CODE, SECTYPE_CODE, SECTION_CODE, BUSINESS_DAY, STAFF_CODE, STAFF_NAME, STAFF_FLG, COMPANION, NOMINATION, SALES_AMOUNT, SEND_FLG, RECALCULATION, LAST_UPDATE_DAY)" &
                            " VALUES (1, 1, 1, 20261214, 1, 'さくら', 1, 5, 3, 0, 0, 1, 20261214), (1, 1, 1, 20261214, 2, 'あおい', 1, 5, 3, 0, 0, 0, 20261214);" &
                            "INSERT INTO DataSalesDetails (CORP_CODE, SECTYPE_CODE, SECTION_CODE, BUSINESS_DAY, LINE_NO, CHECK_NO, MULTI_FLG, SET_FLG, QUANTITY, INCENTIVE_AMOUNT, POINT_RATE, STAFF_CODE, ACTIVATION_FLG, VOID_FLG)" &
                            " VALUES (1, 1, 1, 20261214, 1, 1, 0, 10, 2, 1000, 0.5, 1, 0, 0), (1, 1, 1, 20261214, 2, 1, 0, 10, 2, 1000, 0.5, 2, 0, 0);")
        ScreenTry.FromMenu(Of AttendanceEntry)(3, 1, Sub(f) f.Button202.PerformClick())
        Assert.Equal("2.0|1000|0.0", Grade(20261214, 1, "COMPANION, COMPANION_BACK_AMOUNT, NOMINATION"))
        Assert.Equal("5.0|3.0", Grade(20261214, 2, "COMPANION, NOMINATION"))
    End Sub

End Class
