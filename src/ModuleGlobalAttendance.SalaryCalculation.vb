' Builds one pay-period record per staff member from the staff salary masters and the daily
' attendance rows in DataStaffGrade. It either saves each record to DataStaffSalary or adds it as
' an attendance summary to the in-memory DataAttendance table. StaffSalaryCalculation opens a SQL
' Server Compact connection and transaction through MsSqlCeDataBase and reads the masters for the
' user in ds.Tables("DataUser").Rows(0). For each master row it then reads that staff member's
' days between FROM_DATE and TO_DATE and sorts each day by WORK_CONDITION into day counts, minute
' totals and money totals, which fill the record. In write mode each record is saved before the
' next staff member is handled, and one commit at the end covers all the saves.
Imports System.Data.SqlServerCe

Partial Module ModuleGlobalAttendance

    ''' <summary>
    ''' FROM_DATE and TO_DATE are yyyyMMdd integers, as the "0000/00/00" formatting and the
    ''' BUSINESS_DAY range filter show. DataPeriod chooses which 支給サイクル masters are read and how
    ''' PAYMENT_DATE is derived. WriteMode True computes and saves full salary rows. False only adds
    ''' summaries to ds.Tables("DataAttendance"), which must already exist in ds, and saves nothing
    ''' to the database.
    ''' </summary>
    Public Sub StaffSalaryCalculation(ByVal WriteMode As Boolean, _
                            ByVal DataPeriod As Integer, _
                            ByVal FROM_DATE As Integer, _
                            ByVal TO_DATE As Integer)

        ' Every database step goes through this helper, and the same connection, transaction and
        ' command objects are passed to each call.
        Dim MsSqlCeDataBase As New MsSqlCeDataBase
        Dim SqlConnection As New SqlCeConnection
        Dim SqlTransaction As SqlCeTransaction
        Dim SqlCommand As SqlCeCommand
        Dim sqlstmt As String
        Dim reccount As Integer
        Dim retval As Integer
        ' TAX_DATE first holds a yyyyMMdd integer used to build PAYMENT_DATE, and is later reused
        ' to hold the amount handed to SHOTOKUZEI.
        Dim TAX_DATE As Integer
        ' Scratch DateTime shared by the payment-date step, the next-day roll-over steps and the
        ' END_TIME steps; each step assigns it before reading it.
        Dim DATE_TO_DATE As DateTime
        ' Holds date-and-time text that is converted implicitly to DateTime when assigned to
        ' BeforeStartTime or BeforeEndTime.
        Dim StartDate As String

        Dim dr As DataRow
        Dim dr2 As DataRow

        ' Night minutes found for the current day. They are subtracted from that day's overtime so
        ' the same minutes are not counted twice, and reset to 0 for each worked day.
        Dim NormalWork As Integer

        ' Per-staff accumulators, reset before each staff member's days are scanned; the time
        ' totals are minutes, matching the TimeSpan.TotalMinutes values added to them and the
        ' later division by 60.
        Dim WorkCount As Integer
        Dim HolidayWorkCount As Integer
        Dim WorkingTotal As Integer
        Dim BreakTotal As Integer
        Dim BeforeTotal As Integer
        Dim NightBeforeTotal As Integer
        Dim HolidayWorkTotal As Integer
        Dim HolidayBreakTotal As Integer
        Dim HolidayNightTotal As Integer
        Dim PaidHolidayCount As Integer
        Dim LateToWorkCount As Integer
        Dim LeaveEarlyCount As Integer
        Dim UsageFeeTotal As Integer
        Dim PenaltyTotal As Integer
        Dim DailyPaymentTotal As Integer
        Dim AllowanceToTotal As Integer
        Dim AbsenceCount As Integer

        ' Night-start and scheduled-end moments for the current day, each built from BUSINESS_DAY
        ' plus a staff time of day.
        Dim BeforeStartTime As DateTime
        Dim BeforeEndTime As DateTime
        Dim WorkingTimeSpan As TimeSpan

        Try

            Dim SystemTime As DateTime = Now()

            SqlTransaction = Nothing
            SqlCommand = New SqlCeCommand

            ' Opening and beginning the transaction both report failure through a False return;
            ' every read and update below runs on this connection and transaction.
            retval = MsSqlCeDataBase.MsSqlCeDataBaseOpen(SqlConnection, SqlCommand, False, 0)
            If retval = False Then
                Exit Sub
            End If

            retval = MsSqlCeDataBase.MsSqlCeDataBaseBeginTransaction(SqlConnection, SqlTransaction, SqlCommand, False, 0)
            If retval = False Then
                Exit Sub
            End If

            '******************'
            sqlstmt = "SELECT *"
            sqlstmt &= " FROM MasterStaffSalary"
            ' The filter values come from the first DataUser row, so ds must hold DataUser with at
            ' least one row before this sub is called; the same three codes scope every query in
            ' the sub.
            sqlstmt &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            sqlstmt &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            sqlstmt &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            ' DataPeriod 1 reads masters with 支給サイクル 1, while 2 and 3 both read 支給サイクル 2. Any
            ' other DataPeriod adds no cycle filter, so all masters of the section are read.
            Select Case DataPeriod
                Case 1
                    sqlstmt &= " AND 支給サイクル = " & 1
                Case 2
                    sqlstmt &= " AND 支給サイクル = " & 2
                Case 3
                    sqlstmt &= " AND 支給サイクル = " & 2
            End Select
            ' The masters land in ds.Tables("MasterStaffSalary"), which drives the per-staff loop
            ' below.
            reccount = MsSqlCeDataBase.MsSqlCeDataBaseRead(SqlConnection, SqlCommand, sqlstmt, ds, "MasterStaffSalary", False, 0)
            ' -1 is treated as a read failure and 0 as nothing to process; both close the
            ' connection and return without a commit.
            If reccount = -1 Or reccount = 0 Then
                MsSqlCeDataBase.MsSqlCeDataBaseClose(SqlConnection, False, 0)
                Exit Sub
            End If
            '******************'

            '******************'
            sqlstmt = "SELECT *"
            sqlstmt &= " FROM DataStaffSalary"
            sqlstmt &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            sqlstmt &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            sqlstmt &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            ' The write-mode Clone below needs ds to hold a DataStaffSalary table with the
            ' database's columns. The rows read here with STAFF_CODE 0 are not used, because the
            ' Clone copies only the layout.
            sqlstmt &= " AND STAFF_CODE = " & 0
            reccount = MsSqlCeDataBase.MsSqlCeDataBaseRead(SqlConnection, SqlCommand, sqlstmt, ds, "DataStaffSalary", False, 0)
            If reccount = -1 Then
                Exit Sub
            End If
            '******************'

            For Each staff In ds.Tables("MasterStaffSalary").Rows

                ' Each pass builds a fresh row in exactly one of these: dr in write mode, dr2
                ' otherwise.
                dr = Nothing
                dr2 = Nothing

                '**************'
                If WriteMode = True Then
                    ' Replacing DataStaffSalary with an empty clone on each pass leaves at most
                    ' this staff member's row in it, which the save step relies on when it reads
                    ' Rows(0).
                    Dim dt As DataTable = ds.Tables("DataStaffSalary").Clone
                    If fncDataSetCheck(ds, "DataStaffSalary") = True Then
                        ds.Tables.Remove("DataStaffSalary")
                    End If
                    dt.TableName = "DataStaffSalary"
                    ds.Tables.Add(dt)

                    dr = ds.Tables("DataStaffSalary").NewRow
                    dr("CORP_CODE") = ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                    dr("SECTYPE_CODE") = ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                    dr("SECTION_CODE") = ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
                    ' Mid on the yyyyMMdd integer takes its first six digits, so TARGET_MONTH is
                    ' FROM_DATE's yyyyMM. The start and end dates pass through the same
                    ' "0000/00/00" text to become dates.
                    dr("TARGET_MONTH") = CInt(Mid(FROM_DATE, 1, 6))
                    dr("TARGET_PERIOD") = DataPeriod
                    dr("TARGET_START_DATE") = CDate(FROM_DATE.ToString("0000/00/00"))
                    dr("TARGET_END_DATE") = CDate(TO_DATE.ToString("0000/00/00"))

                    ' PAYMENT_DATE comes from TO_DATE's year and month. Period 1 gives the 10th of
                    ' the following month. Period 2 gives the last day of TO_DATE's own month: the
                    ' 1st plus one month minus one day, so AddMonths handles month length and leap
                    ' years. Period 3 gives the 15th of the following month. Any other DataPeriod
                    ' leaves PAYMENT_DATE unset.
                    Select Case DataPeriod
                        Case 1
                            TAX_DATE = Mid(TO_DATE, 1, 6) & "10"
                            DATE_TO_DATE = TAX_DATE.ToString("0000/00/00")
                            dr("PAYMENT_DATE") = DATE_TO_DATE.AddMonths(1)
                        Case 2
                            TAX_DATE = Mid(TO_DATE, 1, 6) & "01"
                            DATE_TO_DATE = TAX_DATE.ToString("0000/00/00")
                            DATE_TO_DATE = DATE_TO_DATE.AddMonths(1)
                            dr("PAYMENT_DATE") = DATE_TO_DATE.AddDays(-1)
                        Case 3
                            TAX_DATE = Mid(TO_DATE, 1, 6) & "15"
                            DATE_TO_DATE = TAX_DATE.ToString("0000/00/00")
                            dr("PAYMENT_DATE") = DATE_TO_DATE.AddMonths(1)
                    End Select

                    ' Master values are copied into the row so the pay arithmetic below reads
                    ' rates, allowances and insurance from dr rather than from staff.
                    dr("STAFF_CODE") = staff("STAFF_CODE")       'スタッフコード
                    dr("STAFF_NAME") = staff("STAFF_NAME")       'スタッフ名
                    dr("支給サイクル") = staff("支給サイクル")
                    dr("就業種別") = staff("就業種別")
                    dr("始業時刻") = staff("始業時刻")
                    dr("終業時刻") = staff("終業時刻")
                    dr("就業時間") = staff("就業時間")
                    dr("休憩時間") = staff("休憩時間")
                    dr("深夜残業開始時間") = staff("深夜残業開始時間")
                    dr("時給単価") = staff("時給単価")
                    dr("日給単価") = staff("日給単価")

                    '手当'
                    dr("時間外") = staff("時間外")
                    dr("休日出勤") = staff("休日出勤")
                    dr("深夜残業") = staff("深夜残業")
                    dr("休日深夜") = staff("休日深夜")

                    dr("基本給") = staff("基本給")
                    dr("役職手当") = staff("役職手当")
                    dr("皆勤手当") = staff("皆勤手当")
                    dr("住宅手当") = staff("住宅手当")
                    dr("家族手当") = staff("家族手当")
                    dr("特別手当") = staff("特別手当")
                    dr("その他手当") = staff("その他手当")
                    dr("通勤課税") = staff("通勤課税")
                    dr("通勤非課税") = staff("通勤非課税")

                    '社会保険料'
                    dr("健康保険") = staff("健康保険")
                    dr("厚生年金") = staff("厚生年金")
                    dr("雇用保険") = staff("雇用保険")
                    dr("介護保険") = staff("介護保険")

                    '課税'
                    dr("住民税") = staff("住民税")
                    dr("その他控除") = staff("その他控除")

                    '扶養控除'
                    dr("配偶者控除") = staff("配偶者控除")
                    dr("扶養控除人数") = staff("扶養控除人数")

                    '所得税徴収'
                    dr("所得税徴収") = staff("所得税徴収")

                    '手入力項目'
                    dr("大入手当") = 0
                    ' All of these start at zero. 大入手当, 店舗使用料, 罰金 and 仮払金 are overwritten from the
                    ' day totals before the row is saved, while その他増額 and その他減額 stay 0.
                    dr("その他増額") = 0
                    dr("店舗使用料") = 0
                    dr("罰金") = 0
                    dr("仮払金") = 0
                    dr("その他減額") = 0

                    ' The tax step sets 所得税 only for staff whose row is actually saved.
                    dr("所得税") = 0

                    '稼働時間'
                    dr("実勤務日数") = 0
                    ' Replaced by the accumulated totals after the day scan.
                    dr("実勤務時間") = 0
                    dr("実休憩時間") = 0
                    dr("実残業時間") = 0
                    dr("実深夜残業時間") = 0
                    dr("実休日出勤日数") = 0
                    dr("実休日出勤時間") = 0
                    dr("実休日出勤休憩時間") = 0
                    dr("実休日深夜残業時間") = 0
                    dr("実欠勤日数") = 0
                    dr("実遅刻数") = 0
                    dr("実早退数") = 0
                    dr("実有給休暇") = 0

                    '********************
                    dr("実時間外金額") = 0
                    dr("実休日出勤金額") = 0
                    '********************

                    dr("支給合計") = 0
                    ' Placeholders until the money step recomputes them from the filled columns.
                    dr("課税対象額") = 0
                    dr("控除合計") = 0
                    dr("増額合計") = 0
                    dr("減額合計") = 0
                    dr("差引支給額") = 0

                Else
                    ' In summary mode the row goes to DataAttendance in ds instead. It carries
                    ' only identity, day counts, minutes and the four money totals, and no salary
                    ' arithmetic is done for it.
                    dr2 = ds.Tables("DataAttendance").NewRow
                    dr2("CORP_CODE") = ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                    dr2("SECTYPE_CODE") = ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                    dr2("SECTION_CODE") = ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
                    dr2("TARGET_MONTH") = CInt(Mid(FROM_DATE, 1, 6))
                    dr2("TARGET_PERIOD") = DataPeriod
                    dr2("TARGET_START_DATE") = CDate(FROM_DATE.ToString("0000/00/00"))
                    dr2("TARGET_END_DATE") = CDate(TO_DATE.ToString("0000/00/00"))

                    ' Same PAYMENT_DATE rules as the write-mode row.
                    Select Case DataPeriod
                        Case 1
                            TAX_DATE = Mid(TO_DATE, 1, 6) & "10"
                            DATE_TO_DATE = TAX_DATE.ToString("0000/00/00")
                            dr2("PAYMENT_DATE") = DATE_TO_DATE.AddMonths(1)
                        Case 2
                            TAX_DATE = Mid(TO_DATE, 1, 6) & "01"
                            DATE_TO_DATE = TAX_DATE.ToString("0000/00/00")
                            DATE_TO_DATE = DATE_TO_DATE.AddMonths(1)
                            dr2("PAYMENT_DATE") = DATE_TO_DATE.AddDays(-1)
                        Case 3
                            TAX_DATE = Mid(TO_DATE, 1, 6) & "15"
                            DATE_TO_DATE = TAX_DATE.ToString("0000/00/00")
                            dr2("PAYMENT_DATE") = DATE_TO_DATE.AddMonths(1)
                    End Select
                    dr2("STAFF_CODE") = staff("STAFF_CODE")       'スタッフコード
                    dr2("STAFF_NAME") = staff("STAFF_NAME")       'スタッフ名
                    dr2("支給サイクル") = staff("支給サイクル")
                    dr2("就業種別") = staff("就業種別")

                    '手入力項目'
                    dr2("大入手当") = 0
                    dr2("店舗使用料") = 0
                    dr2("罰金") = 0
                    dr2("仮払金") = 0

                    '稼働時間'
                    dr2("実勤務日数") = 0
                    dr2("実勤務時間") = 0
                    dr2("実休憩時間") = 0
                    dr2("実残業時間") = 0
                    dr2("実深夜残業時間") = 0
                    dr2("実休日出勤日数") = 0
                    dr2("実休日出勤時間") = 0
                    dr2("実休日出勤休憩時間") = 0
                    dr2("実休日深夜残業時間") = 0
                    dr2("実欠勤日数") = 0
                    dr2("実遅刻数") = 0
                    dr2("実早退数") = 0
                    dr2("実有給休暇") = 0

                    ' These DataAttendance columns are set to 0 here and not changed anywhere
                    ' below.
                    dr2("日払") = 0
                    dr2("全日払") = 0
                    dr2("同伴") = 0
                    dr2("本指名") = 0
                    dr2("場内指名") = 0
                    dr2("売上高") = 0
                    dr2("ポイント") = 0
                    dr2("ドリンクバック") = 0
                    dr2("ボトルバック") = 0
                    dr2("指名バック") = 0
                    dr2("その他バック") = 0
                End If
                '**************'      

                '******************'
                sqlstmt = "SELECT *"
                ' Selects this staff member's day rows whose BUSINESS_DAY lies between FROM_DATE
                ' and TO_DATE. NOT < and NOT > keep both ends in, and BUSINESS_DAY is compared as
                ' a yyyyMMdd integer.
                sqlstmt &= " FROM DataStaffGrade"
                sqlstmt &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                sqlstmt &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                sqlstmt &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")

                sqlstmt &= " AND (NOT BUSINESS_DAY < " & FROM_DATE
                sqlstmt &= " AND NOT BUSINESS_DAY > " & TO_DATE & ")"
                sqlstmt &= " AND STAFF_CODE = " & staff("STAFF_CODE")

                reccount = MsSqlCeDataBase.MsSqlCeDataBaseRead(SqlConnection, SqlCommand, sqlstmt, ds, "DataStaffGrade", False, 0)
                ' A read failure ends the sub. No day rows skips this staff member, so no salary
                ' or attendance row is added for them.
                If reccount = -1 Then
                    Exit Sub
                ElseIf reccount = 0 Then
                    Continue For
                End If
                '******************'

                WorkCount = 0
                ' Every accumulator is reset here, after the skip, so totals never carry over from
                ' one staff member to the next.
                HolidayWorkCount = 0
                WorkingTotal = 0
                BreakTotal = 0
                BeforeTotal = 0
                NightBeforeTotal = 0

                HolidayWorkTotal = 0
                HolidayBreakTotal = 0
                HolidayNightTotal = 0
                PaidHolidayCount = 0
                LateToWorkCount = 0
                LeaveEarlyCount = 0
                AbsenceCount = 0

                UsageFeeTotal = 0
                PenaltyTotal = 0
                DailyPaymentTotal = 0
                AllowanceToTotal = 0

                ' Each row of the table just read is one business day of the current staff member,
                ' and it adds to the totals according to WORK_CONDITION.
                For Each row In ds.Tables("DataStaffGrade").Rows

                    Select Case row("WORK_CONDITION")
                        ' Codes 0 and 1, and any code not listed below, add to no count and no
                        ' money total.
                        Case 0, 1 '休

                        ' Code 17 adds a paid-holiday day plus the four money columns, but no work
                        ' time.
                        Case 17 '有給休暇
                            PaidHolidayCount += 1
                            UsageFeeTotal += row("USAGE_FEE")
                            PenaltyTotal += row("PENALTY")
                            DailyPaymentTotal += row("DAILY_PAYMENT")
                            AllowanceToTotal += row("ALLOWANCE")
                        ' Code 2 adds only the four money columns and counts as no day of any
                        ' kind. A period holding only code-2 rows therefore produces no output
                        ' row, because of the all-zero check after the loop.
                        Case 2 '欠席
                            UsageFeeTotal += row("USAGE_FEE")
                            PenaltyTotal += row("PENALTY")
                            DailyPaymentTotal += row("DAILY_PAYMENT")
                            AllowanceToTotal += row("ALLOWANCE")
                        ' Codes 3, 5, 14, 15 and 16 share the night and overtime steps shown here;
                        ' 14 and 15 also count late arrivals and early leaves.
                        Case 3 '出勤(通常)
                            ' A day without END_TIME contributes nothing, neither time nor money.
                            If IsDBNull(row("END_TIME")) = False Then
                                WorkCount += 1
                                ' WORKING_TIME and BREAK_TIME are summed as they are. The split
                                ' into regular, overtime and night minutes is done later by
                                ' subtracting BeforeTotal and NightBeforeTotal.
                                WorkingTotal += row("WORKING_TIME")
                                BreakTotal += row("BREAK_TIME")

                                NormalWork = 0

                                ' A 深夜残業開始時間 of -1 or below turns the night step off. Otherwise
                                ' the "00:00" format reads it as an HHmm integer, so 2200 becomes
                                ' "22:00" appended to the business day.
                                If staff("深夜残業開始時間") > -1 Then
                                    '深夜残業'
                                    StartDate = CType(row("BUSINESS_DAY"), Integer).ToString("0000/00/00") & " " & CType(staff("深夜残業開始時間"), Integer).ToString("00:00")
                                    BeforeStartTime = StartDate

                                    ' If the shift start 始業時刻 is later in the day than the night
                                    ' start, the night start falls after midnight and moves to the
                                    ' next day. For example, start 1800 and night start 0100 give
                                    ' 01:00 on the day after BUSINESS_DAY.
                                    If staff("始業時刻") > staff("深夜残業開始時間") Then
                                        StartDate = CType(row("BUSINESS_DAY"), Integer).ToString("0000/00/00")
                                        DATE_TO_DATE = StartDate
                                        DATE_TO_DATE = DATE_TO_DATE.AddDays(1)
                                        StartDate = DATE_TO_DATE.ToString("yyyy/MM/dd") & " " & CType(staff("深夜残業開始時間"), Integer).ToString("00:00")
                                        BeforeStartTime = StartDate
                                    End If

                                    ' Night minutes run from the night start to END_TIME; a night
                                    ' start of 22:00 and an END_TIME of 23:30 give 90. A shift
                                    ' that ends before the night start gives a negative span and
                                    ' adds nothing.
                                    DATE_TO_DATE = row("END_TIME")
                                    WorkingTimeSpan = DATE_TO_DATE.Subtract(BeforeStartTime)
                                    If WorkingTimeSpan.TotalMinutes > 0 Then     '就業時間が正の場合'
                                        ' TotalMinutes is a Double, so assigning the sum to the
                                        ' Integer total rounds fractional minutes to the nearest
                                        ' whole number, with ties going to even.
                                        NightBeforeTotal += WorkingTimeSpan.TotalMinutes
                                        ' NormalWork keeps this day's night minutes so the
                                        ' overtime step below can subtract them.
                                        NormalWork = WorkingTimeSpan.TotalMinutes
                                    End If
                                End If

                                ' When the scheduled end 終業時刻 is above -1, overtime is measured
                                ' from that end time; otherwise the Else branch falls back to the
                                ' contracted hours in 就業時間.
                                If staff("終業時刻") > -1 Then
                                    StartDate = CType(row("BUSINESS_DAY"), Integer).ToString("0000/00/00") & " " & CType(staff("終業時刻"), Integer).ToString("00:00")
                                    BeforeEndTime = StartDate

                                    ' A shift starting later in the day than its scheduled end
                                    ' runs past midnight, so the end moves to the next day. For
                                    ' example, start 2000 and end 0500 give 05:00 on the day after
                                    ' BUSINESS_DAY.
                                    If staff("始業時刻") > staff("終業時刻") Then
                                        StartDate = CType(row("BUSINESS_DAY"), Integer).ToString("0000/00/00")
                                        DATE_TO_DATE = StartDate
                                        DATE_TO_DATE = DATE_TO_DATE.AddDays(1)
                                        StartDate = DATE_TO_DATE.ToString("yyyy/MM/dd") & " " & CType(staff("終業時刻"), Integer).ToString("00:00")
                                        BeforeEndTime = StartDate
                                    End If

                                    ' If the shift began before the scheduled end, overtime runs
                                    ' from the scheduled end to END_TIME; if it began at or after
                                    ' it, the whole shift counts. Night minutes are then taken
                                    ' off: end 18:00, END_TIME 22:30 and night start 22:00 give
                                    ' 270 minus 30, which is 240 overtime minutes.
                                    If row("START_TIME") < BeforeEndTime Then
                                        DATE_TO_DATE = row("END_TIME")
                                        WorkingTimeSpan = DATE_TO_DATE.Subtract(BeforeEndTime)
                                    Else
                                        WorkingTimeSpan = CType(row("END_TIME"), DateTime).Subtract(row("START_TIME"))
                                    End If

                                    ' A day that ends before the scheduled end gives a negative
                                    ' span and adds no overtime.
                                    If WorkingTimeSpan.TotalMinutes - NormalWork > 0 Then   '就業時間が正の場合'
                                        BeforeTotal += WorkingTimeSpan.TotalMinutes - NormalWork
                                    End If

                                Else

                                    ' Without a scheduled end, overtime is the net working time
                                    ' beyond 就業時間. For example, WORKING_TIME 600, BREAK_TIME 60,
                                    ' no night minutes and 就業時間 480 give 60 overtime minutes. A
                                    ' 就業時間 of 0 or less adds none.
                                    If staff("就業時間") > 0 Then
                                        If row("WORKING_TIME") - row("BREAK_TIME") - NormalWork > staff("就業時間") Then   '就業時間が正の場合'
                                            BeforeTotal += row("WORKING_TIME") - row("BREAK_TIME") - NormalWork - staff("就業時間")
                                        End If
                                    End If

                                End If

                                ' For worked days the money columns are added only when END_TIME
                                ' is present. Codes 2, 10 to 13 and 17 add them without any time
                                ' check.
                                UsageFeeTotal += row("USAGE_FEE")
                                PenaltyTotal += row("PENALTY")
                                DailyPaymentTotal += row("DAILY_PAYMENT")
                                AllowanceToTotal += row("ALLOWANCE")
                            End If

                        ' Code 4 keeps its own holiday totals. Night minutes go to
                        ' HolidayNightTotal and no overtime is computed, so all holiday time
                        ' beyond the night minutes and breaks stays in 実休日出勤時間.
                        Case 4 '出勤(休日出勤)
                            If IsDBNull(row("END_TIME")) = False Then
                                HolidayWorkCount += 1
                                HolidayWorkTotal += row("WORKING_TIME")
                                HolidayBreakTotal += row("BREAK_TIME")

                                NormalWork = 0

                                ' Same night-start rules as for code 3, including the move to the
                                ' next day.
                                If staff("深夜残業開始時間") > -1 Then
                                    '深夜残業'
                                    StartDate = CType(row("BUSINESS_DAY"), Integer).ToString("0000/00/00") & " " & CType(staff("深夜残業開始時間"), Integer).ToString("00:00")
                                    BeforeStartTime = StartDate

                                    If staff("始業時刻") > staff("深夜残業開始時間") Then
                                        StartDate = CType(row("BUSINESS_DAY"), Integer).ToString("0000/00/00")
                                        DATE_TO_DATE = StartDate
                                        DATE_TO_DATE = DATE_TO_DATE.AddDays(1)
                                        StartDate = DATE_TO_DATE.ToString("yyyy/MM/dd") & " " & CType(staff("深夜残業開始時間"), Integer).ToString("00:00")
                                        BeforeStartTime = StartDate
                                    End If

                                    DATE_TO_DATE = row("END_TIME")
                                    WorkingTimeSpan = DATE_TO_DATE.Subtract(BeforeStartTime)
                                    If WorkingTimeSpan.TotalMinutes > 0 Then     '就業時間が正の場合'
                                        HolidayNightTotal += WorkingTimeSpan.TotalMinutes
                                        NormalWork = WorkingTimeSpan.TotalMinutes
                                    End If
                                End If

                                ' As with normal days, holiday money columns count only when
                                ' END_TIME is present.
                                UsageFeeTotal += row("USAGE_FEE")
                                PenaltyTotal += row("PENALTY")
                                DailyPaymentTotal += row("DAILY_PAYMENT")
                                AllowanceToTotal += row("ALLOWANCE")

                            End If

                        ' Code 5 runs the same steps as code 3 and adds to the same regular
                        ' totals.
                        Case 5 '出勤(深夜残業)
                            If IsDBNull(row("END_TIME")) = False Then
                                WorkCount += 1
                                WorkingTotal += row("WORKING_TIME")
                                BreakTotal += row("BREAK_TIME")

                                NormalWork = 0

                                If staff("深夜残業開始時間") > -1 Then
                                    '深夜残業'
                                    StartDate = CType(row("BUSINESS_DAY"), Integer).ToString("0000/00/00") & " " & CType(staff("深夜残業開始時間"), Integer).ToString("00:00")
                                    BeforeStartTime = StartDate

                                    If staff("始業時刻") > staff("深夜残業開始時間") Then
                                        StartDate = CType(row("BUSINESS_DAY"), Integer).ToString("0000/00/00")
                                        DATE_TO_DATE = StartDate
                                        DATE_TO_DATE = DATE_TO_DATE.AddDays(1)
                                        StartDate = DATE_TO_DATE.ToString("yyyy/MM/dd") & " " & CType(staff("深夜残業開始時間"), Integer).ToString("00:00")
                                        BeforeStartTime = StartDate
                                    End If

                                    DATE_TO_DATE = row("END_TIME")
                                    WorkingTimeSpan = DATE_TO_DATE.Subtract(BeforeStartTime)
                                    If WorkingTimeSpan.TotalMinutes > 0 Then     '就業時間が正の場合'
                                        NightBeforeTotal += WorkingTimeSpan.TotalMinutes
                                        NormalWork = WorkingTimeSpan.TotalMinutes
                                    End If
                                End If

                                If staff("終業時刻") > -1 Then
                                    StartDate = CType(row("BUSINESS_DAY"), Integer).ToString("0000/00/00") & " " & CType(staff("終業時刻"), Integer).ToString("00:00")
                                    BeforeEndTime = StartDate

                                    If staff("始業時刻") > staff("終業時刻") Then
                                        StartDate = CType(row("BUSINESS_DAY"), Integer).ToString("0000/00/00")
                                        DATE_TO_DATE = StartDate
                                        DATE_TO_DATE = DATE_TO_DATE.AddDays(1)
                                        StartDate = DATE_TO_DATE.ToString("yyyy/MM/dd") & " " & CType(staff("終業時刻"), Integer).ToString("00:00")
                                        BeforeEndTime = StartDate
                                    End If

                                    If row("START_TIME") < BeforeEndTime Then
                                        DATE_TO_DATE = row("END_TIME")
                                        WorkingTimeSpan = DATE_TO_DATE.Subtract(BeforeEndTime)
                                    Else
                                        WorkingTimeSpan = CType(row("END_TIME"), DateTime).Subtract(row("START_TIME"))
                                    End If

                                    If WorkingTimeSpan.TotalMinutes - NormalWork > 0 Then   '就業時間が正の場合'
                                        BeforeTotal += WorkingTimeSpan.TotalMinutes - NormalWork
                                    End If

                                Else

                                    If staff("就業時間") > 0 Then
                                        If row("WORKING_TIME") - row("BREAK_TIME") - NormalWork > staff("就業時間") Then   '就業時間が正の場合'
                                            BeforeTotal += row("WORKING_TIME") - row("BREAK_TIME") - NormalWork - staff("就業時間")
                                        End If
                                    End If

                                End If

                                UsageFeeTotal += row("USAGE_FEE")
                                PenaltyTotal += row("PENALTY")
                                DailyPaymentTotal += row("DAILY_PAYMENT")
                                AllowanceToTotal += row("ALLOWANCE")

                            End If

                        ' Codes 10 to 13 each add one to AbsenceCount plus the four money columns,
                        ' with no time.
                        Case 10 '所定曜日
                            AbsenceCount += 1
                            UsageFeeTotal += row("USAGE_FEE")
                            PenaltyTotal += row("PENALTY")
                            DailyPaymentTotal += row("DAILY_PAYMENT")
                            AllowanceToTotal += row("ALLOWANCE")

                        Case 11 '法定外曜日
                            AbsenceCount += 1
                            UsageFeeTotal += row("USAGE_FEE")
                            PenaltyTotal += row("PENALTY")
                            DailyPaymentTotal += row("DAILY_PAYMENT")
                            AllowanceToTotal += row("ALLOWANCE")

                        Case 12 '法定休日
                            AbsenceCount += 1
                            UsageFeeTotal += row("USAGE_FEE")
                            PenaltyTotal += row("PENALTY")
                            DailyPaymentTotal += row("DAILY_PAYMENT")
                            AllowanceToTotal += row("ALLOWANCE")

                        Case 13 '忌引
                            AbsenceCount += 1
                            UsageFeeTotal += row("USAGE_FEE")
                            PenaltyTotal += row("PENALTY")
                            DailyPaymentTotal += row("DAILY_PAYMENT")
                            AllowanceToTotal += row("ALLOWANCE")

                        ' Code 14 is a worked day using the code 3 steps, also counted in
                        ' LateToWorkCount.
                        Case 14 '遅刻
                            If IsDBNull(row("END_TIME")) = False Then
                                LateToWorkCount += 1
                                WorkCount += 1
                                WorkingTotal += row("WORKING_TIME")
                                BreakTotal += row("BREAK_TIME")

                                NormalWork = 0

                                If staff("深夜残業開始時間") > -1 Then
                                    '深夜残業'
                                    StartDate = CType(row("BUSINESS_DAY"), Integer).ToString("0000/00/00") & " " & CType(staff("深夜残業開始時間"), Integer).ToString("00:00")
                                    BeforeStartTime = StartDate

                                    If staff("始業時刻") > staff("深夜残業開始時間") Then
                                        StartDate = CType(row("BUSINESS_DAY"), Integer).ToString("0000/00/00")
                                        DATE_TO_DATE = StartDate
                                        DATE_TO_DATE = DATE_TO_DATE.AddDays(1)
                                        StartDate = DATE_TO_DATE.ToString("yyyy/MM/dd") & " " & CType(staff("深夜残業開始時間"), Integer).ToString("00:00")
                                        BeforeStartTime = StartDate
                                    End If

                                    DATE_TO_DATE = row("END_TIME")
                                    WorkingTimeSpan = DATE_TO_DATE.Subtract(BeforeStartTime)
                                    If WorkingTimeSpan.TotalMinutes > 0 Then     '就業時間が正の場合'
                                        NightBeforeTotal += WorkingTimeSpan.TotalMinutes
                                        NormalWork = WorkingTimeSpan.TotalMinutes
                                    End If
                                End If

                                If staff("終業時刻") > -1 Then
                                    StartDate = CType(row("BUSINESS_DAY"), Integer).ToString("0000/00/00") & " " & CType(staff("終業時刻"), Integer).ToString("00:00")
                                    BeforeEndTime = StartDate

                                    If staff("始業時刻") > staff("終業時刻") Then
                                        StartDate = CType(row("BUSINESS_DAY"), Integer).ToString("0000/00/00")
                                        DATE_TO_DATE = StartDate
                                        DATE_TO_DATE = DATE_TO_DATE.AddDays(1)
                                        StartDate = DATE_TO_DATE.ToString("yyyy/MM/dd") & " " & CType(staff("終業時刻"), Integer).ToString("00:00")
                                        BeforeEndTime = StartDate
                                    End If

                                    If row("START_TIME") < BeforeEndTime Then
                                        DATE_TO_DATE = row("END_TIME")
                                        WorkingTimeSpan = DATE_TO_DATE.Subtract(BeforeEndTime)
                                    Else
                                        WorkingTimeSpan = CType(row("END_TIME"), DateTime).Subtract(row("START_TIME"))
                                    End If

                                    If WorkingTimeSpan.TotalMinutes - NormalWork > 0 Then   '就業時間が正の場合'
                                        BeforeTotal += WorkingTimeSpan.TotalMinutes - NormalWork
                                    End If

                                Else

                                    If staff("就業時間") > 0 Then
                                        If row("WORKING_TIME") - row("BREAK_TIME") - NormalWork > staff("就業時間") Then   '就業時間が正の場合'
                                            BeforeTotal += row("WORKING_TIME") - row("BREAK_TIME") - NormalWork - staff("就業時間")
                                        End If
                                    End If

                                End If

                                UsageFeeTotal += row("USAGE_FEE")
                                PenaltyTotal += row("PENALTY")
                                DailyPaymentTotal += row("DAILY_PAYMENT")
                                AllowanceToTotal += row("ALLOWANCE")
                            End If

                        ' Code 15 is a worked day using the code 3 steps, also counted in
                        ' LeaveEarlyCount.
                        Case 15 '早退
                            If IsDBNull(row("END_TIME")) = False Then
                                LeaveEarlyCount += 1
                                WorkCount += 1
                                WorkingTotal += row("WORKING_TIME")
                                BreakTotal += row("BREAK_TIME")

                                NormalWork = 0

                                If staff("深夜残業開始時間") > -1 Then
                                    '深夜残業'
                                    StartDate = CType(row("BUSINESS_DAY"), Integer).ToString("0000/00/00") & " " & CType(staff("深夜残業開始時間"), Integer).ToString("00:00")
                                    BeforeStartTime = StartDate

                                    If staff("始業時刻") > staff("深夜残業開始時間") Then
                                        StartDate = CType(row("BUSINESS_DAY"), Integer).ToString("0000/00/00")
                                        DATE_TO_DATE = StartDate
                                        DATE_TO_DATE = DATE_TO_DATE.AddDays(1)
                                        StartDate = DATE_TO_DATE.ToString("yyyy/MM/dd") & " " & CType(staff("深夜残業開始時間"), Integer).ToString("00:00")
                                        BeforeStartTime = StartDate
                                    End If

                                    DATE_TO_DATE = row("END_TIME")
                                    WorkingTimeSpan = DATE_TO_DATE.Subtract(BeforeStartTime)
                                    If WorkingTimeSpan.TotalMinutes > 0 Then     '就業時間が正の場合'
                                        NightBeforeTotal += WorkingTimeSpan.TotalMinutes
                                        NormalWork = WorkingTimeSpan.TotalMinutes
                                    End If
                                End If

                                If staff("終業時刻") > -1 Then
                                    StartDate = CType(row("BUSINESS_DAY"), Integer).ToString("0000/00/00") & " " & CType(staff("終業時刻"), Integer).ToString("00:00")
                                    BeforeEndTime = StartDate

                                    If staff("始業時刻") > staff("終業時刻") Then
                                        StartDate = CType(row("BUSINESS_DAY"), Integer).ToString("0000/00/00")
                                        DATE_TO_DATE = StartDate
                                        DATE_TO_DATE = DATE_TO_DATE.AddDays(1)
                                        StartDate = DATE_TO_DATE.ToString("yyyy/MM/dd") & " " & CType(staff("終業時刻"), Integer).ToString("00:00")
                                        BeforeEndTime = StartDate
                                    End If

                                    If row("START_TIME") < BeforeEndTime Then
                                        DATE_TO_DATE = row("END_TIME")
                                        WorkingTimeSpan = DATE_TO_DATE.Subtract(BeforeEndTime)
                                    Else
                                        WorkingTimeSpan = CType(row("END_TIME"), DateTime).Subtract(row("START_TIME"))
                                    End If

                                    If WorkingTimeSpan.TotalMinutes - NormalWork > 0 Then   '就業時間が正の場合'
                                        BeforeTotal += WorkingTimeSpan.TotalMinutes - NormalWork
                                    End If

                                Else

                                    If staff("就業時間") > 0 Then
                                        If row("WORKING_TIME") - row("BREAK_TIME") - NormalWork > staff("就業時間") Then   '就業時間が正の場合'
                                            BeforeTotal += row("WORKING_TIME") - row("BREAK_TIME") - NormalWork - staff("就業時間")
                                        End If
                                    End If

                                End If

                                UsageFeeTotal += row("USAGE_FEE")
                                PenaltyTotal += row("PENALTY")
                                DailyPaymentTotal += row("DAILY_PAYMENT")
                                AllowanceToTotal += row("ALLOWANCE")
                            End If

                        ' Code 16 follows the code 3 steps unchanged.
                        Case 16 '出勤(就業時間計算)
                            If IsDBNull(row("END_TIME")) = False Then
                                WorkCount += 1
                                WorkingTotal += row("WORKING_TIME")
                                BreakTotal += row("BREAK_TIME")

                                NormalWork = 0

                                If staff("深夜残業開始時間") > -1 Then
                                    '深夜残業'
                                    StartDate = CType(row("BUSINESS_DAY"), Integer).ToString("0000/00/00") & " " & CType(staff("深夜残業開始時間"), Integer).ToString("00:00")
                                    BeforeStartTime = StartDate

                                    If staff("始業時刻") > staff("深夜残業開始時間") Then
                                        StartDate = CType(row("BUSINESS_DAY"), Integer).ToString("0000/00/00")
                                        DATE_TO_DATE = StartDate
                                        DATE_TO_DATE = DATE_TO_DATE.AddDays(1)
                                        StartDate = DATE_TO_DATE.ToString("yyyy/MM/dd") & " " & CType(staff("深夜残業開始時間"), Integer).ToString("00:00")
                                        BeforeStartTime = StartDate
                                    End If

                                    DATE_TO_DATE = row("END_TIME")
                                    WorkingTimeSpan = DATE_TO_DATE.Subtract(BeforeStartTime)
                                    If WorkingTimeSpan.TotalMinutes > 0 Then     '就業時間が正の場合'
                                        NightBeforeTotal += WorkingTimeSpan.TotalMinutes
                                        NormalWork = WorkingTimeSpan.TotalMinutes
                                    End If
                                End If

                                If staff("終業時刻") > -1 Then
                                    StartDate = CType(row("BUSINESS_DAY"), Integer).ToString("0000/00/00") & " " & CType(staff("終業時刻"), Integer).ToString("00:00")
                                    BeforeEndTime = StartDate

                                    If staff("始業時刻") > staff("終業時刻") Then
                                        StartDate = CType(row("BUSINESS_DAY"), Integer).ToString("0000/00/00")
                                        DATE_TO_DATE = StartDate
                                        DATE_TO_DATE = DATE_TO_DATE.AddDays(1)
                                        StartDate = DATE_TO_DATE.ToString("yyyy/MM/dd") & " " & CType(staff("終業時刻"), Integer).ToString("00:00")
                                        BeforeEndTime = StartDate
                                    End If

                                    If row("START_TIME") < BeforeEndTime Then
                                        DATE_TO_DATE = row("END_TIME")
                                        WorkingTimeSpan = DATE_TO_DATE.Subtract(BeforeEndTime)
                                    Else
                                        WorkingTimeSpan = CType(row("END_TIME"), DateTime).Subtract(row("START_TIME"))
                                    End If

                                    If WorkingTimeSpan.TotalMinutes - NormalWork > 0 Then   '就業時間が正の場合'
                                        BeforeTotal += WorkingTimeSpan.TotalMinutes - NormalWork
                                    End If

                                Else

                                    If staff("就業時間") > 0 Then
                                        If row("WORKING_TIME") - row("BREAK_TIME") - NormalWork > staff("就業時間") Then   '就業時間が正の場合'
                                            BeforeTotal += row("WORKING_TIME") - row("BREAK_TIME") - NormalWork - staff("就業時間")
                                        End If
                                    End If

                                End If

                                UsageFeeTotal += row("USAGE_FEE")
                                PenaltyTotal += row("PENALTY")
                                DailyPaymentTotal += row("DAILY_PAYMENT")
                                AllowanceToTotal += row("ALLOWANCE")
                            End If
                    End Select
                Next

                ' A staff member with no worked, holiday, paid-holiday or absence day gets no row,
                ' even when money columns were summed.
                If (WorkCount = 0 And HolidayWorkCount = 0 And PaidHolidayCount = 0 And AbsenceCount = 0) = False Then

                    If WriteMode = True Then
                        dr("実勤務日数") = WorkCount
                        ' Regular minutes are what remains of the gross working time after breaks,
                        ' overtime and night minutes. For example, 600 working, 60 break, 60
                        ' overtime and 30 night leave 450.
                        dr("実勤務時間") = WorkingTotal - BreakTotal - BeforeTotal - NightBeforeTotal
                        dr("実休憩時間") = BreakTotal
                        dr("実残業時間") = BeforeTotal
                        dr("実深夜残業時間") = NightBeforeTotal
                        dr("実休日出勤日数") = HolidayWorkCount
                        ' Holiday minutes exclude breaks and holiday night minutes, which are paid
                        ' at their own rate below.
                        dr("実休日出勤時間") = HolidayWorkTotal - HolidayBreakTotal - HolidayNightTotal
                        dr("実休日出勤休憩時間") = HolidayBreakTotal
                        dr("実休日深夜残業時間") = HolidayNightTotal
                        '***'
                        dr("実欠勤日数") = AbsenceCount
                        '***'
                        dr("実遅刻数") = LateToWorkCount
                        dr("実早退数") = LeaveEarlyCount
                        dr("実有給休暇") = PaidHolidayCount

                        ' 就業種別 2 sets 基本給 to days worked times 日給単価. 3 sets it to hours times
                        ' 時給単価, with hours rounded to two places away from zero, so 4530 minutes
                        ' give 75.5 hours. Any other value keeps the master's 基本給.
                        If staff("就業種別") = 2 Then
                            dr("基本給") = dr("実勤務日数") * dr("日給単価")
                        End If

                        If staff("就業種別") = 3 Then
                            dr("基本給") = Math.Round(CDbl(dr("実勤務時間") / 60), 2, MidpointRounding.AwayFromZero) * dr("時給単価")
                        End If

                        ' Each part is the hours rounded to two places, times 時給単価, times the
                        ' multiplier column, then converted with CInt. For example, 240 overtime
                        ' minutes, 時給単価 1000 and 時間外 1.25 give 4.00 × 1000 × 1.25 = 5000; the
                        ' night part is added the same way using 深夜残業.
                        dr("実時間外金額") = CInt(Math.Round(CDbl(dr("実残業時間") / 60), 2, MidpointRounding.AwayFromZero) * dr("時給単価") * dr("時間外")) + _
                                                    CInt(Math.Round(CDbl(dr("実深夜残業時間") / 60), 2, MidpointRounding.AwayFromZero) * dr("時給単価") * dr("深夜残業"))
                        ' Holiday pay uses the same formula, with 休日出勤 for holiday minutes and
                        ' 休日深夜 for holiday night minutes.
                        dr("実休日出勤金額") = CInt(Math.Round(CDbl(dr("実休日出勤時間") / 60), 2, MidpointRounding.AwayFromZero) * dr("時給単価") * dr("休日出勤")) + _
                                                    CInt(Math.Round(CDbl(dr("実休日深夜残業時間") / 60), 2, MidpointRounding.AwayFromZero) * dr("時給単価") * dr("休日深夜"))

                        ' The day totals become the increase and reduction columns. その他増額 and
                        ' その他減額 have no source here and stay 0.
                        dr("大入手当") = AllowanceToTotal
                        dr("その他増額") = 0
                        dr("店舗使用料") = UsageFeeTotal
                        dr("罰金") = PenaltyTotal
                        dr("仮払金") = DailyPaymentTotal
                        dr("その他減額") = 0

                        ' 課税支給額 is the taxable pay and 非課税支給額 the rest; 支給合計 below is exactly the
                        ' sum of the columns in these two lists.
                        dr("課税支給額") = dr("基本給") + dr("役職手当") + dr("皆勤手当") + dr("住宅手当") + dr("家族手当") + dr("特別手当") + dr("その他手当") + dr("通勤課税") + dr("実時間外金額") + dr("実休日出勤金額")
                        dr("非課税支給額") = dr("通勤非課税") + dr("大入手当") + dr("その他増額")

                        dr("支給合計") = dr("基本給") + dr("役職手当") + dr("皆勤手当") + dr("住宅手当") + dr("家族手当") + dr("特別手当") + dr("その他手当") + dr("通勤課税") + dr("通勤非課税") + dr("実時間外金額") + dr("実休日出勤金額") + dr("大入手当") + dr("その他増額")
                        ' 課税対象額 is the taxable pay minus the four social insurance columns.
                        dr("課税対象額") = dr("課税支給額") - (dr("健康保険") + dr("厚生年金") + dr("雇用保険") + dr("介護保険"))

                        '所得税計算'
                        TAX_DATE = dr("課税対象額")
                        ' For 支給サイクル 2 the taxable amount is doubled before SHOTOKUZEI and the
                        ' positive tax is halved afterwards through RoundInt. For example, 100000
                        ' is looked up as 200000 and the result is divided by 2.
                        If staff("支給サイクル") = 2 Then
                            TAX_DATE = _
                            dr("課税対象額") * 2
                        End If
                        ' A 所得税徴収 of 0 means no income tax is computed. Otherwise SHOTOKUZEI
                        ' receives the amount and, as its second argument, the sum of 配偶者控除 and
                        ' 扶養控除人数.
                        If dr("所得税徴収") = 0 Then
                            dr("所得税") = 0
                        Else
                            dr("所得税") = SHOTOKUZEI(TAX_DATE, dr("配偶者控除") + dr("扶養控除人数"))
                        End If
                        ' Only a positive tax is halved, so a zero result skips the rounding call.
                        If staff("支給サイクル") = 2 And dr("所得税") > 0 Then
                            dr("所得税") = RoundInt(dr("所得税") / 2, 1)
                        End If

                        ' 控除合計 covers the tax, all insurance, 住民税, その他控除 and the four reductions.
                        ' 減額合計 below is therefore a part of it, not an extra deduction.
                        dr("控除合計") = dr("所得税") + dr("健康保険") + dr("厚生年金") + dr("雇用保険") + dr("介護保険") + dr("住民税") + dr("その他控除") + dr("店舗使用料") + dr("罰金") + dr("仮払金") + dr("その他減額")
                        dr("増額合計") = dr("大入手当") + dr("その他増額")
                        dr("減額合計") = dr("店舗使用料") + dr("罰金") + dr("仮払金") + dr("その他減額")

                        ' The net pay is the total pay minus all deductions. For example, 支給合計
                        ' 300000 and 控除合計 45000 give 255000.
                        dr("差引支給額") = dr("支給合計") - dr("控除合計")


                        ' The row is stamped with BUSINESS_TODAY(ds) and only then added, so the
                        ' table holds this staff member's complete row as its only row.
                        dr("LAST_UPDATE_DAY") = BUSINESS_TODAY(ds)
                        ds.Tables("DataStaffSalary").Rows.Add(dr)

                    Else
                        ' Summary rows get the same time arithmetic as salary rows but stop before
                        ' any pay amount.
                        dr2("実勤務日数") = WorkCount
                        dr2("実勤務時間") = WorkingTotal - BreakTotal - BeforeTotal - NightBeforeTotal
                        dr2("実休憩時間") = BreakTotal
                        dr2("実残業時間") = BeforeTotal
                        dr2("実深夜残業時間") = NightBeforeTotal
                        dr2("実休日出勤日数") = HolidayWorkCount
                        dr2("実休日出勤時間") = HolidayWorkTotal - HolidayBreakTotal - HolidayNightTotal
                        dr2("実休日出勤休憩時間") = HolidayBreakTotal
                        dr2("実休日深夜残業時間") = HolidayNightTotal
                        dr2("実欠勤日数") = AbsenceCount
                        dr2("実遅刻数") = LateToWorkCount
                        dr2("実早退数") = LeaveEarlyCount
                        dr2("実有給休暇") = PaidHolidayCount
                        dr2("大入手当") = AllowanceToTotal
                        dr2("店舗使用料") = UsageFeeTotal
                        dr2("罰金") = PenaltyTotal
                        dr2("仮払金") = DailyPaymentTotal

                        ' Rows build up in DataAttendance across all staff; nothing here clears
                        ' that table.
                        ds.Tables("DataAttendance").Rows.Add(dr2)
                    End If

                    If WriteMode = True Then

                        ' The WHERE clause picks this staff member's saved row for the same month
                        ' and period, using Rows(0), which is the row added just above.
                        sqlstmt = "SELECT *"
                        sqlstmt &= " FROM DataStaffSalary"
                        sqlstmt &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                        sqlstmt &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                        sqlstmt &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
                        sqlstmt &= " AND TARGET_MONTH = " & ds.Tables("DataStaffSalary").Rows(0).Item("TARGET_MONTH")
                        sqlstmt &= " AND TARGET_PERIOD = " & ds.Tables("DataStaffSalary").Rows(0).Item("TARGET_PERIOD")
                        sqlstmt &= " AND STAFF_CODE = " & ds.Tables("DataStaffSalary").Rows(0).Item("STAFF_CODE")
                        ' MsSqlCeDataBaseUpdate runs twice with the same statement and table,
                        ' first with mode 3 and then with mode 1, inside the open transaction. A
                        ' False from either call ends the sub.
                        retval = MsSqlCeDataBase.MsSqlCeDataBaseUpdate(SqlConnection, SqlTransaction, SqlCommand, sqlstmt, ds, "DataStaffSalary", 3, False, 0)
                        If retval = False Then
                            Exit Sub
                        End If

                        retval = MsSqlCeDataBase.MsSqlCeDataBaseUpdate(SqlConnection, SqlTransaction, SqlCommand, sqlstmt, ds, "DataStaffSalary", 1, False, 0)
                        If retval = False Then
                            Exit Sub
                        End If

                    End If
                End If
            Next

            ' One commit covers every staff member's save, so all rows written in this run take
            ' effect together.
            retval = MsSqlCeDataBase.MsSqlCeDataBaseCommit(SqlConnection, SqlTransaction, False, 0)
            If retval = False Then
                Exit Sub
            End If

            ' The result of the close is stored in retval but not checked.
            retval = MsSqlCeDataBase.MsSqlCeDataBaseClose(SqlConnection, False, 0)

        Catch ex As Exception

            ' Any exception closes the connection without a commit and is passed on to the caller.
            retval = MsSqlCeDataBase.MsSqlCeDataBaseClose(SqlConnection, False, 0)

            ' Throw with no argument passes the same exception on with its original stack trace.
            Throw

        End Try

    End Sub

End Module
