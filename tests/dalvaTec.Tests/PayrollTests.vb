Imports dalvaTec

''' <summary>
''' 給与・報酬：メニュー（分類 15）から開くマスタと計算画面を利用者どおりに操作し、11 月の勤務から出た
''' 金額をマスタの値から手で計算した額と比べる。続いて計算の拠り所（源泉徴収税額表、期間）の規則。
''' </summary>
Public Class PayrollTests

    '　営業日 2026/12/14 の店。スタッフ 101（時給）・102（日給）・103（月給）とキャスト 201
    Private Shared Sub Store()
        ' STAFF_FLG 2 marks staff 101-103 and 1 marks cast 201. That is why the salary master
        ' lists three rows and the reward master lists one.
        ScreenTry.StoreWithStaff()
        TestDatabase.Sqlite("DELETE FROM MasterStaff; INSERT INTO MasterStaff (CORP_CODE, SECTYPE_CODE, SECTION_CODE, STAFF_CODE, STAFF_NAME, STAFF_FLG, USAGE_FEE, BACK_07, LAST_UPDATE_DAY) VALUES" &
                            " (1, 1, 1, 101, '時給一郎', 2, 0, 0, 20261214), (1, 1, 1, 102, '日給二郎', 2, 0, 0, 20261214), (1, 1, 1, 103, '月給三郎', 2, 0, 0, 20261214), (1, 1, 1, 201, 'さくら', 1, 0, 0, 20261214);")
    End Sub

    '　勤務 1 日分（シフト入力の予定作成と同じく金額・件数は 0 の行。day は 11 月の日、extra は SET 句）
    Private Shared Sub Shift(ByVal staff As Integer, ByVal day As Integer, ByVal condition As Integer, ByVal start As String, ByVal finish As String, ByVal minutes As Integer, ByVal breakMinutes As Integer, Optional ByVal extra As String = "")
        ' An empty start writes NULL times, as for the absence day. Times compare as zero-padded
        ' strings, so a finish earlier than the start puts the end on the next day: day 16 from
        ' "20:00" to "01:00" ends at 2026-11-17 01:00.
        Dim times As String = If(start = "", "NULL, NULL", "'2026-11-" & day.ToString("00") & " " & start & ":00', '2026-11-" & If(finish < start, (day + 1).ToString("00"), day.ToString("00")) & " " & finish & ":00'")
        Dim zeros As String = "USAGE_FEE, DAILY_PAYMENT_FULL, DAILY_PAYMENT, PENALTY, ALLOWANCE, POINT, SALES_AMOUNT, COMPANION, COMPANION_BACK_AMOUNT, COMPANION_SALES_AMOUNT, NOMINATION, NOMINATION_BACK_AMOUNT, NOMINATION_SALES_AMOUNT, NOMINATION_INSIDE, NOMINATION_INSIDE_BACK_AMOUNT, NOMINATION_INSIDE_SALES_AMOUNT, BOTTLE_BACK_AMOUNT, DRINK_BACK_AMOUNT, DRINK_COUNT, ORDER_BACK_AMOUNT"
        ' BUSINESS_DAY is 20261100 + day, e.g. 20261105 for day 5. One ", 0" is appended for each
        ' name in zeros, counted by splitting on commas, so the value list always matches the
        ' column list. extra then updates only that staff member's row for that day.
        TestDatabase.Sqlite("INSERT INTO DataStaffGrade (CORP_CODE, SECTYPE_CODE, SECTION_CODE, BUSINESS_DAY, STAFF_CODE, STAFF_NAME, STAFF_FLG, START_TIME, END_TIME, WORKING_TIME, BREAK_TIME, WORK_CONDITION, SEND_FLG, RECALCULATION, LAST_UPDATE_DAY, " & zeros & ")" &
                            " VALUES (1, 1, 1, " & (20261100 + day) & ", " & staff & ", '', 2, " & times & ", " & minutes & ", " & breakMinutes & ", " & condition & ", 0, 0, 20261214" & String.Concat(Enumerable.Repeat(", 0", zeros.Split(","c).Length)) & ");" &
                            If(extra = "", "", "UPDATE DataStaffGrade SET " & extra & " WHERE BUSINESS_DAY = " & (20261100 + day) & " AND STAFF_CODE = " & staff & ";"))
    End Sub

    ''' <summary>
    ''' Returns the selected columns of the staff member's salary row joined with "|", which is the
    ''' form the assertions compare.
    ''' </summary>
    Private Shared Function Salary(ByVal staff As Integer, ByVal columns As String) As String
        Return TestDatabase.Sqlite("SELECT " & columns & " FROM DataStaffSalary WHERE STAFF_CODE = " & staff & ";")
    End Function

    ''' <summary>
    ''' The picker is set to today plus the given hours. For 22 the master stores 2200, as the check
    ''' after the screen shows.
    ''' </summary>
    Private Shared Sub EnterTimeOnly(ByVal button As Button, ByVal hour As Integer)
        ScreenTry.Enter(Of EntryTimeOnly)(button, Sub(f) f.EntryTimeOnlyTimePicker.Value = Today.AddHours(hour))
    End Sub

    <Fact>
    Public Sub MastersEnteredOnScreenGiveTheMonthsSalaryOfAnHourlyDailyAndMonthlyStaff()
        Store()
        '　時給：18-23 時を 2 日、18-22:30（休憩 30 分）を 1 日。日給：出勤・遅刻・欠勤。月給：1 日
        Shift(101, 2, 3, "18:00", "23:00", 300, 0)
        Shift(101, 3, 3, "18:00", "23:00", 300, 0)
        Shift(101, 4, 3, "18:00", "22:30", 270, 30)
        ' The 3,000 DAILY_PAYMENT on day 5 comes back as 仮払金 and is taken off the pay.
        Shift(102, 5, 3, "18:00", "23:00", 300, 0, "DAILY_PAYMENT = 3000")
        ' Condition 14 counts as late and 10 as absent, which gives the daily assertion's 2 worked
        ' days, 1 late and 1 absent.
        Shift(102, 6, 14, "19:00", "23:00", 240, 0)
        Shift(102, 7, 10, "", "", 0, 0)
        Shift(103, 10, 3, "18:00", "23:00", 300, 0)

        ScreenTry.FromMenu(Of StaffSalaryMaster)(15, 1,
            Sub(f)
                ' There are three rows because cast 201 is not listed.
                Assert.Equal(3, f.DataGridViewList.Rows.Count)
                ScreenTry.ClickCell(f.DataGridViewList, 0)
                ' Row 0 is staff 101, set to type 3 (hourly) at 1,200 with late night from 22:00.
                ' Row 1 is 102, set to type 2 (daily).
                f.ComboBox2.SelectedValue = 3
                ScreenTry.EnterNum(f.Button12, 1200)
                EnterTimeOnly(f.Button1, 22)
                f.Button202.PerformClick()

                ScreenTry.ClickCell(f.DataGridViewList, 1)
                f.ComboBox2.SelectedValue = 2
                ScreenTry.EnterNum(f.Button13, 9000)
                ScreenTry.EnterNum(f.Button10, 5000)
                f.Button202.PerformClick()

                ScreenTry.ClickCell(f.DataGridViewList, 2)
                ' Staff 103: the base of 300,000 plus 20,000 makes the 320,000 total, and 15,000 +
                ' 27,450 + 1,800 = 44,250 comes off before tax. The 10,000 is a further deduction,
                ' giving 44,250 + 4,240 + 10,000 = 58,490 and 320,000 - 58,490 = 261,510.
                ScreenTry.EnterNum(f.Button14, 300000)
                ScreenTry.EnterNum(f.Button16, 20000)
                ScreenTry.EnterNum(f.Button23, 15000)
                ScreenTry.EnterNum(f.Button24, 27450)
                ScreenTry.EnterNum(f.Button25, 1800)
                ScreenTry.EnterNum(f.Button27, 10000)
                f.ComboBox4.SelectedValue = 1
                ScreenTry.EnterNum(f.Button28, 1)
                f.Button202.PerformClick()
            End Sub)
        Assert.Equal("3|1200|2200", TestDatabase.Sqlite("SELECT 就業種別, 時給単価, 深夜残業開始時間 FROM MasterStaffSalary WHERE STAFF_CODE = 101;"))

        ScreenTry.FromMenu(Of StaffSalaryEntry)(15, 7,
            Sub(f)
                ' With the business day 2026/12/14, the period defaults to all of November.
                Assert.Equal("2026/11/01", f.ButtonFrom.Text)
                Assert.Equal("2026/11/30", f.ButtonTo.Text)
                f.Button1.PerformClick()
                ' Button1 calculates, giving one row for each of the three staff.
                Assert.Equal(3, f.DataGridViewList.Rows.Count)
            End Sub)

        '　時給：通常 870-30-150(22 時以降) = 690 分 = 11.5 時間 × 1,200 = 13,800、深夜 2.5 時間 × 1,200 × 1.5 = 4,500
        Assert.Equal("3|690|150|13800|4500|18300|0|18300", Salary(101, "実勤務日数, 実勤務時間, 実深夜残業時間, 基本給, 実時間外金額, 課税支給額, 所得税, 差引支給額"))
        '　日給：2 日 × 9,000、遅刻 1・欠勤 1、通勤費 5,000 は非課税、日払 3,000 を差し引く
        Assert.Equal("2|1|1|18000|5000|23000|3000|20000", Salary(102, "実勤務日数, 実遅刻数, 実欠勤日数, 基本給, 非課税支給額, 支給合計, 仮払金, 差引支給額"))
        '　月給：課税対象 320,000 - 44,250 = 275,750。給与所得控除 275,750 × 30% + 6,667 = 89,392、
        '　配偶者と扶養 1 人で 2 × 31,667、基礎 40,000 → 83,024 × 5.105% = 4,238.4 → 4,240
        Assert.Equal("300000|320000|275750|4240|58490|261510", Salary(103, "基本給, 支給合計, 課税対象額, 所得税, 控除合計, 差引支給額"))
    End Sub

    <Fact>
    Public Sub CommutingEditedOnTheSalaryIsSavedAndKeptByTheRecalculation()
        Store()
        Shift(102, 5, 3, "18:00", "23:00", 300, 0)
        Shift(102, 6, 3, "18:00", "23:00", 300, 0)
        ' This creates the master rows. The UPDATE then makes 102 a daily worker with 5,000 of
        ' non-taxable commuting.
        ModuleGlobalAttendance.StaffSalaryMasterInit()
        TestDatabase.Sqlite("UPDATE MasterStaffSalary SET 就業種別 = 2, 日給単価 = 9000, 通勤非課税 = 5000 WHERE STAFF_CODE = 102;")

        ScreenTry.FromMenu(Of StaffSalaryEntry)(15, 7,
            Sub(f)
                f.Button1.PerformClick()
                ScreenTry.ClickCell(f.DataGridViewList, 0)
                ' The 8,000 and 2,000 replace the master's 5,000 for this salary, and saving has
                ' to write them before the recalculation.
                ScreenTry.EnterNum(f.Button10, 8000)
                ScreenTry.EnterNum(f.Button15, 2000)
                f.Button202.PerformClick()
                Assert.Equal("8000|2000", Salary(102, "通勤非課税, 通勤課税"))
                '　勤務が 1 日増えても、再計算は画面で直した通勤費を使う
                Shift(102, 7, 3, "18:00", "23:00", 300, 0)
                f.Button2.PerformClick()
            End Sub)
        '　3 日 × 9,000 + 課税通勤 2,000 = 29,000 課税、+ 非課税 8,000
        Assert.Equal("3|27000|29000|37000|37000", Salary(102, "実勤務日数, 基本給, 課税支給額, 支給合計, 差引支給額"))
    End Sub

    <Fact>
    Public Sub CastRewardFollowsItsMasterAndTheEditedHourlyWageThroughTheList()
        Store()
        For Each day In {16, 20}
            ' Each shift runs from 20:00 to 01:00 the next day, 5 hours. Two days give 10 hours,
            ' 2,000 of usage fees, 3,000 of drink back and 4,000 of nomination back, and the 5,000
            ' advance falls on day 16 only.
            Shift(201, day, 3, "20:00", "01:00", 300, 0, "USAGE_FEE = 1000, DRINK_BACK_AMOUNT = 1500, NOMINATION_BACK_AMOUNT = 2000, DAILY_PAYMENT = " & If(day = 16, 5000, 0))
        Next

        ScreenTry.FromMenu(Of HostessRewardMaster)(15, 2,
            Sub(f)
                Assert.Equal(1, f.DataGridViewList.Rows.Count)
                ScreenTry.ClickCell(f.DataGridViewList, 0)
                ' This sets an hourly reward of 3,000 and a daily cast deduction of 2,000, the
                ' values the calculation below uses.
                ScreenTry.EnterNum(f.Button2, 3000)
                ScreenTry.EnterNum(f.Button5, 2000)
                f.Button202.PerformClick()
            End Sub)

        Dim listed As String = Nothing
        ScreenTry.FromMenu(Of HostessRewardEntry)(15, 8,
            Sub(f)
                ' From 2026/12/14, the reward period defaults to the second half of November.
                Assert.Equal("2026/11/16", f.ButtonFrom.Text)
                Assert.Equal("2026/11/30", f.ButtonTo.Text)
                f.Button1.PerformClick()
                '　10 時間 × 3,000 + ドリンク 3,000 + 指名 4,000 = 37,000。控除は 15 日 × 2,000 = 30,000、
                '　7,000 × 10.21% = 714.7 → 710。差し引き 37,000 - (710 + 使用料 2,000 + 日払 5,000)
                Assert.Equal("30000|37000|30000|7000|710|29290", TestDatabase.Sqlite("SELECT 基本給, 課税支給額, ホステス控除, 課税対象額, 所得税, 差引支給額 FROM DataHostessReward;"))

                ScreenTry.ClickCell(f.DataGridViewList, 0)
                ' Editing the row's hourly rate to 3,500, saving and recalculating gives 10 ×
                ' 3,500 = 35,000. The list handler is registered before Button4 opens the list.
                ScreenTry.EnterNum(f.Button10, 3500)
                f.Button202.PerformClick()
                f.Button2.PerformClick()
                TestDatabase.WhenShown(Of HostessRewardList)(Sub(list)
                                                                 listed = list.DataGridViewList.Rows(0).Cells("差引支給額").Value.ToString()
                                                                 list.Button204.PerformClick()
                                                             End Sub)
                f.Button4.PerformClick()
            End Sub)
        '　35,000 + 7,000 = 42,000、課税対象 12,000 × 10.21% = 1,225.2 → 1,230
        Assert.Equal("35000|1230|33770", TestDatabase.Sqlite("SELECT 基本給, 所得税, 差引支給額 FROM DataHostessReward;"))
        ' Commas are removed because the grid shows the amount formatted as 33,770.
        Assert.Equal("33770", listed.Replace(",", ""))
    End Sub

    '　源泉徴収税額（電算機計算の特例）：給与所得控除の各段、扶養の数、基礎控除の段、10 円未満の四捨五入
    <Fact>
    Public Sub WithholdingFollowsTheMonthlyTable()
        '　86,120 - 45,834 - 40,000 = 286 × 5.105% = 14.6 → 10（一円単位を先に丸めない）
        Assert.Equal(10, ModuleGlobalAttendance.SHOTOKUZEI(86120, 0))
        ' 85,000 - 45,834 - 40,000 is negative, so no tax is due.
        Assert.Equal(0, ModuleGlobalAttendance.SHOTOKUZEI(85000, 0))
        '　100,000 - 45,834 - 40,000 = 14,166 × 5.105% = 723.2 → 720、扶養 1 人で 0
        Assert.Equal(720, ModuleGlobalAttendance.SHOTOKUZEI(100000, 0))
        ' One dependant's 31,667 exceeds the 14,166 left, so the tax is 0.
        Assert.Equal(0, ModuleGlobalAttendance.SHOTOKUZEI(100000, 1))
        '　400,000：控除 400,000 × 20% + 36,667 = 116,667 → 243,333 × 10.21% - 8,296 = 16,548.3 → 16,550
        Assert.Equal(16550, ModuleGlobalAttendance.SHOTOKUZEI(400000, 0))
        '　1,000,000：控除 162,500、扶養 31,667 → 765,833 × 33.693% - 130,688 = 127,344.1 → 127,340
        Assert.Equal(127340, ModuleGlobalAttendance.SHOTOKUZEI(1000000, 1))
        '　2,200,000：基礎控除は 26,667 → 2,010,833 × 40.84% - 237,893 = 583,331.2 → 583,330
        Assert.Equal(583330, ModuleGlobalAttendance.SHOTOKUZEI(2200000, 0))
    End Sub

    '　半月払いは前期（1-15 日）と後期（16 日-月末）で日を分け、税額は 2 倍の額で引いて半分にする。
    '　月払いのスタッフは半月の計算に入らない。支払日は前期が月末、後期が翌月 15 日、月払いは翌月 10 日
    <Fact>
    Public Sub HalfMonthPeriodsSplitTheDaysAndHalveTheDoubledTax()
        Store()
        ModuleGlobalAttendance.StaffSalaryMasterInit()
        ' Cycle 2 makes 103 a half-month worker with a 150,000 base, while 101 stays monthly.
        TestDatabase.Sqlite("UPDATE MasterStaffSalary SET 支給サイクル = 2, 基本給 = 150000 WHERE STAFF_CODE = 103;")
        ' Days 15, 16 and 30 straddle the split: day 15 falls in the first half, and days 16 and
        ' 30 in the second.
        For Each staff In {101, 103}
            Shift(staff, 15, 3, "18:00", "23:00", 300, 0)
            Shift(staff, 16, 3, "18:00", "23:00", 300, 0)
            Shift(staff, 30, 3, "18:00", "23:00", 300, 0)
        Next
        ' The arguments are the period (2 for the first half, 3 for the second half, 1 for the
        ' whole month) and its first and last days, as the TARGET_PERIOD values in the results
        ' show.
        ModuleGlobalAttendance.StaffSalaryCalculation(True, 2, 20261101, 20261115)
        '　150,000 を 300,000 として：控除 96,667、基礎 40,000 → 163,333 × 10.21% - 8,296 = 8,380.3 → 8,380、半分 4,190
        Assert.Equal("103|2|1|2026-11-30 00:00:00|4190", TestDatabase.Sqlite("SELECT STAFF_CODE, TARGET_PERIOD, 実勤務日数, PAYMENT_DATE, 所得税 FROM DataStaffSalary;"))
        ModuleGlobalAttendance.StaffSalaryCalculation(True, 3, 20261116, 20261130)
        ' Only 101 takes part in the whole-month run, with all three days. 103 appears in both
        ' halves, with 1 day and then 2.
        ModuleGlobalAttendance.StaffSalaryCalculation(True, 1, 20261101, 20261130)
        Assert.Equal("101|1|3|2026-12-10 00:00:00" & vbLf & "103|2|1|2026-11-30 00:00:00" & vbLf & "103|3|2|2026-12-15 00:00:00",
                     TestDatabase.Sqlite("SELECT STAFF_CODE, TARGET_PERIOD, 実勤務日数, PAYMENT_DATE FROM DataStaffSalary ORDER BY STAFF_CODE, TARGET_PERIOD;"))
    End Sub

    '　1 月の営業日から開くと、給与は前年 12 月の全期、報酬は前年 12 月の後期
    <Fact>
    Public Sub MenuPeriodsInJanuaryReachBackIntoDecember()
        Store()
        ' The business day is changed both in the database and in the loaded DataControl table, so
        ' forms that read either one see 2027/01/10.
        TestDatabase.Sqlite("UPDATE DataControl SET BUSINESS_DAY = 20270110;")
        GlobalInformation.ds.Tables("DataControl").Rows(0)("BUSINESS_DAY") = 20270110
        ScreenTry.FromMenu(Of StaffSalaryEntry)(15, 7, Sub(f) Assert.Equal("2026/12/01-2026/12/31", f.ButtonFrom.Text & "-" & f.ButtonTo.Text))
        ScreenTry.FromMenu(Of HostessRewardEntry)(15, 8, Sub(f) Assert.Equal("2026/12/16-2026/12/31", f.ButtonFrom.Text & "-" & f.ButtonTo.Text))
    End Sub

End Class
