' Recalculates stored monthly staff salary records for one store, month and pay period inside one
' SQL Server Compact transaction. The store keys come from the first DataUser row in ds, and
' FROM_DATE and TO_DATE are yyyymmdd integers. It loads the existing DataStaffSalary rows for that
' month and period. For each staff member it builds a new row from the stored values and totals
' the daily DataStaffGrade rows into counts, minutes, pay, tax and deductions. It writes that row
' back through the MsSqlCeDataBase helper and commits only after the loop ends. Any early exit or
' exception leaves Finally or Catch to roll back and close.
Imports System.Data.SqlServerCe

Partial Module ModuleGlobalAttendance
    ''' <summary>
    ''' Rebuilds one DataStaffSalary record per staff member of the store named by the first
    ''' DataUser row in ds, for the month and period given. FROM_DATE and TO_DATE are yyyymmdd
    ''' integers. All writes share one transaction, committed only after every staff member has been
    ''' processed. An exception rolls back, closes the connection and is passed on to the caller.
    ''' </summary>
    Public Sub StaffSalaryReCalculation(ByVal DataPeriod As Integer, ByVal FROM_DATE As Integer, ByVal TO_DATE As Integer)

        ' Every database step goes through this helper, which receives the same connection,
        ' command and, once begun, transaction objects.
        Dim MsSqlCeDataBase As New MsSqlCeDataBase

        ' Created unopened; the open helper below opens it, and Catch and Finally use cn.State to
        ' decide whether a rollback and close are still needed.
        Dim cn As New SqlCeConnection

        ' Stays Nothing until the transaction helper begins one, so Catch and Finally test it
        ' before calling Rollback.
        Dim tn As SqlCeTransaction = Nothing
        Dim cm As SqlCeCommand
        Dim SQL As String

        ' Holds the read helper's result: the checks below treat -1 as a failed read and 0 as a
        ' read with no rows.
        Dim ret As Integer

        Try

            tn = Nothing
            cm = New SqlCeCommand

            ' オープン
            If MsSqlCeDataBase.MsSqlCeDataBaseOpen(cn, cm, False, 0) = False Then
                ' Exit Sub inside Try still runs Finally, which rolls back and closes if the
                ' connection is still open.
                Exit Sub
            End If

            ' トランザクション開始
            If MsSqlCeDataBase.MsSqlCeDataBaseBeginTransaction(cn, tn, cm, False, 0) = False Then
                Exit Sub
            End If

            '***************************
            ' スタッフマスタ取得
            '***************************

            SQL = "SELECT *"
            SQL += " FROM MasterStaffSalary"
            ' Every query and new row takes CORP_CODE, SECTYPE_CODE and SECTION_CODE from DataUser
            ' row 0, so ds must hold that table with at least one row.
            SQL += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQL += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQL += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ' Period 1 selects pay cycle 1, while periods 2 and 3 both select pay cycle 2; any
            ' other DataPeriod adds no cycle filter at all.
            Select Case DataPeriod
                Case 1
                    SQL += " AND 支給サイクル = 1"
                Case 2
                    SQL += " AND 支給サイクル = 2"
                Case 3
                    SQL += " AND 支給サイクル = 2"
            End Select

            ' This master read only acts as a gate: its rows land in the MasterStaffSalary table
            ' of ds, but nothing later in this method reads them.
            ret = MsSqlCeDataBase.MsSqlCeDataBaseRead(cn, cm, SQL, ds, "MasterStaffSalary", False, 0)
            ' With a failed read or no matching master rows the method ends without writing, and
            ' Finally rolls back the empty transaction.
            If ret = -1 OrElse ret = 0 Then
                Exit Sub
            End If

            ' The existing salary records for this month and period drive the loop below, so only
            ' staff who already have a record here are recalculated.
            SQL = "SELECT *"
            SQL += " FROM DataStaffSalary"
            SQL += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            SQL += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            SQL += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            ' Mid turns the integer into text and keeps its first six digits, the year and month,
            ' which CInt turns back into a yyyymm number.
            SQL += " AND TARGET_MONTH = " & CInt(Mid(FROM_DATE, 1, 6))
            SQL += " AND TARGET_PERIOD = " & DataPeriod

            ret = MsSqlCeDataBase.MsSqlCeDataBaseRead(cn, cm, SQL, ds, "DataStaffSalaryBase", False, 0)
            ' Only a failed read stops here; with zero rows the loop does nothing and an empty
            ' transaction is committed.
            If ret = -1 Then
                Exit Sub
            End If

            '***************************
            ' 単票を作成
            '***************************

            For Each row As Object In ds.Tables("DataStaffSalaryBase").Rows

                ' These locals live inside the loop body and keep their values from one pass to
                ' the next unless reassigned, which is why the counters are reset further down.
                Dim dr As System.Data.DataRow = Nothing
                Dim dtStaffSalary As System.Data.DataTable = Nothing
                Dim DataDate As Integer
                Dim sdt As Date 'Date Convert
                Dim dtPayMent As Date 'Date Convert
                Dim sdtSalaryPy As DataTable

                Dim CountWorkDay As Integer
                Dim CountAttendTime As Integer
                Dim CountAttendTimeBreak As Integer
                Dim CountOverTime As Integer
                Dim CountOverTimeNight As Integer
                Dim CountHolidayWork As Integer
                Dim CountHolidayWorkBreak As Integer
                Dim CountHolidayWorkNight As Integer
                Dim CountHolidayOverTimeNight As Integer
                Dim CountLate As Integer
                Dim CountLeaveEarly As Integer
                Dim CountHoliday As Integer
                Dim CountAbsent As Integer
                Dim SumUsageFee As Integer
                Dim SumPenalty As Integer
                Dim SumDaikin As Integer
                Dim SumLackCash As Integer

                dr = Nothing
                ' The schema is cloned before the old table is removed, so ds must already hold a
                ' DataStaffSalary table before the first pass. Replacing it each pass leaves the
                ' new row as the only row, and the key query near the end reads it as Rows(0).
                dtStaffSalary = ds.Tables("DataStaffSalary").Clone()
                If fncDataSetCheck(ds, "DataStaffSalary") = True Then
                    ds.Tables.Remove("DataStaffSalary")
                End If
                dtStaffSalary.TableName = "DataStaffSalary"
                ds.Tables.Add(dtStaffSalary)

                ' The row is built but only added to the table near the end, so any Continue For
                ' below simply discards it.
                dr = ds.Tables("DataStaffSalary").NewRow

                dr("CORP_CODE") = ds.Tables("DataUser").Rows(0)("CORP_CODE")
                dr("SECTYPE_CODE") = ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
                dr("SECTION_CODE") = ds.Tables("DataUser").Rows(0)("SECTION_CODE")
                ' Uses the same yyyymm value as the query filter above, so the written record
                ' keeps the month it was read under.
                dr("TARGET_MONTH") = CInt(Mid(FROM_DATE, 1, 6))
                dr("TARGET_PERIOD") = DataPeriod
                ' The custom numeric format inserts literal slashes, turning a yyyymmdd integer
                ' into yyyy/MM/dd text that CDate then parses.
                dr("TARGET_START_DATE") = CDate(FROM_DATE.ToString("0000/00/00"))
                dr("TARGET_END_DATE") = CDate(TO_DATE.ToString("0000/00/00"))

                ' Payment date is built from TO_DATE's year and month: period 1 gives the 10th of
                ' the following month, period 2 gives the last day of TO_DATE's month (1st, plus
                ' one month, minus one day), period 3 gives the 15th of the following month.
                Select Case DataPeriod
                    Case 1
                        dr("PAYMENT_DATE") = CDate(CInt(Mid(TO_DATE, 1, 6) & "10").ToString("0000/00/00")).AddMonths(1)
                    Case 2
                        dr("PAYMENT_DATE") = CDate(CInt(Mid(TO_DATE, 1, 6) & "01").ToString("0000/00/00")).AddMonths(1).AddDays(-1)
                    Case 3
                        dr("PAYMENT_DATE") = CDate(CInt(Mid(TO_DATE, 1, 6) & "15").ToString("0000/00/00")).AddMonths(1)
                End Select

                ' The staff's settings and fixed pay items are copied from the existing record
                ' being recalculated.
                dr("STAFF_CODE") = row("STAFF_CODE")
                dr("STAFF_NAME") = row("STAFF_NAME")
                dr("支給サイクル") = row("支給サイクル")
                dr("就業種別") = row("就業種別")
                dr("始業時刻") = row("始業時刻")
                dr("終業時刻") = row("終業時刻")
                dr("就業時間") = row("就業時間")
                dr("休憩時間") = row("休憩時間")
                dr("深夜残業開始時間") = row("深夜残業開始時間")
                dr("時給単価") = row("時給単価")
                dr("日給単価") = row("日給単価")
                dr("時間外") = row("時間外")
                dr("休日出勤") = row("休日出勤")
                dr("深夜残業") = row("深夜残業")
                dr("休日深夜") = row("休日深夜")
                dr("基本給") = row("基本給")
                dr("役職手当") = row("役職手当")
                dr("皆勤手当") = row("皆勤手当")
                dr("住宅手当") = row("住宅手当")
                dr("家族手当") = row("家族手当")
                dr("特別手当") = row("特別手当")
                dr("その他手当") = row("その他手当")
                dr("通勤課税") = row("通勤課税")
                dr("通勤非課税") = row("通勤非課税")

                ' Looks up this staff code in the same table the loop is reading and overwrites
                ' the two commute amounts with the first match; if a code appears more than once,
                ' that first match need not be row.
                If ds.Tables("DataStaffSalaryBase").Select("STAFF_CODE = " & row("STAFF_CODE")).Length > 0 Then
                    sdtSalaryPy = ds.Tables("DataStaffSalaryBase").Select("STAFF_CODE = " & row("STAFF_CODE")).CopyToDataTable
                    dr("通勤課税") = sdtSalaryPy.Rows(0)("通勤課税")
                    dr("通勤非課税") = sdtSalaryPy.Rows(0)("通勤非課税")
                End If

                dr("健康保険") = row("健康保険")
                dr("厚生年金") = row("厚生年金")
                dr("雇用保険") = row("雇用保険")
                dr("介護保険") = row("介護保険")
                dr("住民税") = row("住民税")
                dr("その他控除") = row("その他控除")
                dr("配偶者控除") = row("配偶者控除")
                dr("扶養控除人数") = row("扶養控除人数")
                dr("所得税徴収") = row("所得税徴収")
                ' Adjustment and result columns start at zero; the daily sums, amounts and tax
                ' below replace most of them once attendance is known.
                dr("大入手当") = 0
                dr("その他増額") = 0
                dr("店舗使用料") = 0
                dr("罰金") = 0
                dr("仮払金") = 0
                dr("その他減額") = 0

                dr("所得税") = 0

                dr("実勤務日数") = 0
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
                dr("実時間外金額") = 0
                dr("実休日出勤金額") = 0
                dr("支給合計") = 0
                dr("課税対象額") = 0
                dr("控除合計") = 0
                dr("増額合計") = 0
                dr("減額合計") = 0
                dr("差引支給額") = 0

                SQL = "SELECT *"
                SQL += " FROM DataStaffGrade"
                SQL += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
                SQL += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
                SQL += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
                ' NOT BUSINESS_DAY < FROM_DATE together with NOT BUSINESS_DAY > TO_DATE makes both
                ' ends of the range inclusive.
                SQL += " AND (NOT BUSINESS_DAY < " & FROM_DATE
                SQL += " AND NOT BUSINESS_DAY > " & TO_DATE & ")"
                SQL += " AND STAFF_CODE = " & row("STAFF_CODE")

                ' A failed read ends the whole run; a staff member with no daily rows is skipped,
                ' and their existing record is not sent to either update call.
                ret = MsSqlCeDataBase.MsSqlCeDataBaseRead(cn, cm, SQL, ds, "DataStaffGrade", False, 0)
                If ret = -1 Then
                    Exit Sub
                ElseIf ret = 0 Then
                    Continue For
                End If

                ' Reset for each staff member; without this the totals of the previous staff would
                ' carry over, because these locals keep their values across loop passes.
                CountWorkDay = 0
                CountAttendTime = 0
                CountAttendTimeBreak = 0
                CountOverTime = 0
                CountOverTimeNight = 0
                CountHolidayWork = 0
                CountHolidayWorkBreak = 0
                CountHolidayWorkNight = 0
                CountHolidayOverTimeNight = 0
                CountLate = 0
                CountLeaveEarly = 0
                CountHoliday = 0
                CountAbsent = 0
                SumUsageFee = 0
                SumPenalty = 0
                SumDaikin = 0
                SumLackCash = 0

                ' Each daily row is classified by WORK_CONDITION; codes with no Case below add
                ' nothing to any count or sum.
                For Each rowGrade As Object In ds.Tables("DataStaffGrade").Rows
                    Select Case rowGrade("WORK_CONDITION")
                        ' Codes 0 and 1 are read but counted nowhere.
                        Case 0, 1
                        ' Counted into CountHoliday, which is stored as 実有給休暇, and its money
                        ' columns are summed whether or not END_TIME is set.
                        Case 17 '代打
                            CountHoliday += 1
                            SumUsageFee += rowGrade("USAGE_FEE")
                            SumPenalty += rowGrade("PENALTY")
                            SumLackCash += rowGrade("DAILY_PAYMENT")
                            SumDaikin += rowGrade("ALLOWANCE")
                        ' Only the four money sums; no day is counted, so a staff member whose
                        ' rows are all code 2 is skipped by the check after the loop.
                        Case 2
                            SumUsageFee += rowGrade("USAGE_FEE")
                            SumPenalty += rowGrade("PENALTY")
                            SumLackCash += rowGrade("DAILY_PAYMENT")
                            SumDaikin += rowGrade("ALLOWANCE")
                        Case 3
                            ' A day without END_TIME is ignored completely, including its money
                            ' columns.
                            If IsDBNull(rowGrade("END_TIME")) = False Then
                                CountWorkDay += 1
                                CountAttendTime += rowGrade("WORKING_TIME")
                                CountAttendTimeBreak += rowGrade("BREAK_TIME")

                                ' Holds this day's night minutes so the overtime steps below can
                                ' subtract them and no minute is counted as both overtime and
                                ' night overtime.
                                Dim NightTime As Integer = 0

                                ' -1 disables night counting. The threshold is an HHMM integer
                                ' shown as HH:MM (2200 becomes 22:00), moved to the next day when
                                ' 始業時刻 is later. With 始業時刻 1700 and a threshold of 200, night
                                ' starts at 02:00 the next day.
                                If row("深夜残業開始時間") > -1 Then
                                    DataDate = rowGrade("BUSINESS_DAY")
                                    ' A string is assigned to a Date here, so the text is parsed
                                    ' by implicit conversion using the current culture.
                                    sdt = DataDate.ToString("0000/00/00") & " " & CInt(row("深夜残業開始時間")).ToString("00:00")
                                    If row("始業時刻") > row("深夜残業開始時間") Then
                                        DataDate = rowGrade("BUSINESS_DAY")
                                        sdt = CDate(DataDate.ToString("0000/00/00")).AddDays(1).ToString("yyyy/MM/dd") & " " & CInt(row("深夜残業開始時間")).ToString("00:00")
                                    End If

                                    dtPayMent = rowGrade("END_TIME")
                                    ' END_TIME minus the threshold gives the night minutes; ending
                                    ' at 23:30 with a 22:00 threshold gives 90. An end before the
                                    ' threshold gives a negative span and adds nothing.
                                    Dim sp As TimeSpan = dtPayMent.Subtract(sdt)
                                    If sp.TotalMinutes > 0 Then
                                        CountOverTimeNight += sp.TotalMinutes
                                        NightTime = sp.TotalMinutes
                                    End If
                                End If

                                ' Scheduled end time as a date and time, built the same way as the
                                ' night threshold, including the next-day rule when 始業時刻 is later.
                                If row("終業時刻") > -1 Then
                                    DataDate = rowGrade("BUSINESS_DAY")
                                    sdt = DataDate.ToString("0000/00/00") & " " & CInt(row("終業時刻")).ToString("00:00")
                                    If row("始業時刻") > row("終業時刻") Then
                                        DataDate = rowGrade("BUSINESS_DAY")
                                        sdt = CDate(DataDate.ToString("0000/00/00")).AddDays(1).ToString("yyyy/MM/dd") & " " & CInt(row("終業時刻")).ToString("00:00")
                                    End If

                                    Dim sp As TimeSpan
                                    ' If the shift began before the scheduled end, overtime is the
                                    ' time after that end; otherwise the whole shift counts. A
                                    ' scheduled end of 1800, END_TIME 23:30 and NightTime 90 give
                                    ' 330 - 90 = 240 minutes.
                                    If rowGrade("START_TIME") < sdt Then
                                        dtPayMent = rowGrade("END_TIME")
                                        sp = dtPayMent.Subtract(sdt)
                                    Else
                                        sp = CDate(rowGrade("END_TIME")).Subtract(rowGrade("START_TIME"))
                                    End If

                                    ' Leaving before the scheduled end makes the span negative,
                                    ' and nothing is added.
                                    If sp.TotalMinutes - NightTime > 0 Then
                                        CountOverTime += sp.TotalMinutes - NightTime
                                    End If
                                Else
                                    ' With no scheduled end, overtime is net minutes beyond 就業時間:
                                    ' WORKING_TIME 600, BREAK_TIME 60, no night time and 就業時間 480
                                    ' give 60. A 就業時間 of zero or less disables this.
                                    If row("就業時間") > 0 AndAlso rowGrade("WORKING_TIME") - rowGrade("BREAK_TIME") - NightTime > row("就業時間") Then
                                        CountOverTime += (rowGrade("WORKING_TIME") - rowGrade("BREAK_TIME") - NightTime - row("就業時間"))
                                    End If
                                End If
                                ' Money columns are summed only for days that passed the END_TIME
                                ' check.
                                SumUsageFee += rowGrade("USAGE_FEE")
                                SumPenalty += rowGrade("PENALTY")
                                SumLackCash += rowGrade("DAILY_PAYMENT")
                                SumDaikin += rowGrade("ALLOWANCE")
                            End If
                        ' For holiday work, CountHolidayWorkBreak collects WORKING_TIME and
                        ' CountHolidayWorkNight collects BREAK_TIME; they become 実休日出勤時間 and
                        ' 実休日出勤休憩時間 below. Night minutes go to CountHolidayOverTimeNight, and no
                        ' overtime is split out.
                        Case 4
                            If IsDBNull(rowGrade("END_TIME")) = False Then
                                CountHolidayWork += 1
                                CountHolidayWorkBreak += rowGrade("WORKING_TIME")
                                CountHolidayWorkNight += rowGrade("BREAK_TIME")
                                If row("深夜残業開始時間") > -1 Then
                                    DataDate = rowGrade("BUSINESS_DAY")
                                    sdt = DataDate.ToString("0000/00/00") & " " & CInt(row("深夜残業開始時間")).ToString("00:00")
                                    If row("始業時刻") > row("深夜残業開始時間") Then
                                        DataDate = rowGrade("BUSINESS_DAY")
                                        sdt = CDate(DataDate.ToString("0000/00/00")).AddDays(1).ToString("yyyy/MM/dd") & " " & CInt(row("深夜残業開始時間")).ToString("00:00")
                                    End If

                                    dtPayMent = rowGrade("END_TIME")
                                    Dim sp As TimeSpan = dtPayMent.Subtract(sdt)
                                    If sp.TotalMinutes > 0 Then
                                        CountHolidayOverTimeNight += sp.TotalMinutes
                                    End If
                                End If
                                SumUsageFee += rowGrade("USAGE_FEE")
                                SumPenalty += rowGrade("PENALTY")
                                SumLackCash += rowGrade("DAILY_PAYMENT")
                                SumDaikin += rowGrade("ALLOWANCE")
                            End If
                        ' Same counting as code 3.
                        Case 5
                            If IsDBNull(rowGrade("END_TIME")) = False Then
                                CountWorkDay += 1
                                CountAttendTime += rowGrade("WORKING_TIME")
                                CountAttendTimeBreak += rowGrade("BREAK_TIME")

                                Dim NightTime As Integer = 0

                                If row("深夜残業開始時間") > -1 Then
                                    DataDate = rowGrade("BUSINESS_DAY")
                                    sdt = DataDate.ToString("0000/00/00") & " " & CInt(row("深夜残業開始時間")).ToString("00:00")
                                    If row("始業時刻") > row("深夜残業開始時間") Then
                                        DataDate = rowGrade("BUSINESS_DAY")
                                        sdt = CDate(DataDate.ToString("0000/00/00")).AddDays(1).ToString("yyyy/MM/dd") & " " & CInt(row("深夜残業開始時間")).ToString("00:00")
                                    End If

                                    dtPayMent = rowGrade("END_TIME")
                                    Dim sp As TimeSpan = dtPayMent.Subtract(sdt)
                                    If sp.TotalMinutes > 0 Then
                                        CountOverTimeNight += sp.TotalMinutes
                                        NightTime = sp.TotalMinutes
                                    End If
                                End If

                                If row("終業時刻") > -1 Then
                                    DataDate = rowGrade("BUSINESS_DAY")
                                    sdt = DataDate.ToString("0000/00/00") & " " & CInt(row("終業時刻")).ToString("00:00")
                                    If row("始業時刻") > row("終業時刻") Then
                                        DataDate = rowGrade("BUSINESS_DAY")
                                        sdt = CDate(DataDate.ToString("0000/00/00")).AddDays(1).ToString("yyyy/MM/dd") & " " & CInt(row("終業時刻")).ToString("00:00")
                                    End If

                                    Dim sp As TimeSpan
                                    If rowGrade("START_TIME") < sdt Then
                                        dtPayMent = rowGrade("END_TIME")
                                        sp = dtPayMent.Subtract(sdt)
                                    Else
                                        sp = CDate(rowGrade("END_TIME")).Subtract(rowGrade("START_TIME"))
                                    End If

                                    If sp.TotalMinutes - NightTime > 0 Then
                                        CountOverTime += sp.TotalMinutes - NightTime
                                    End If
                                Else
                                    If row("就業時間") > 0 AndAlso rowGrade("WORKING_TIME") - rowGrade("BREAK_TIME") - NightTime > row("就業時間") Then
                                        CountOverTime += (rowGrade("WORKING_TIME") - rowGrade("BREAK_TIME") - NightTime - row("就業時間"))
                                    End If
                                End If
                                SumUsageFee += rowGrade("USAGE_FEE")
                                SumPenalty += rowGrade("PENALTY")
                                SumLackCash += rowGrade("DAILY_PAYMENT")
                                SumDaikin += rowGrade("ALLOWANCE")
                            End If
                        ' Absence codes count a day and add the money columns even without
                        ' END_TIME.
                        Case 10, 11, 12, 13
                            CountAbsent += 1
                            SumUsageFee += rowGrade("USAGE_FEE")
                            SumPenalty += rowGrade("PENALTY")
                            SumLackCash += rowGrade("DAILY_PAYMENT")
                            SumDaikin += rowGrade("ALLOWANCE")
                        ' A late day also counts as a work day; the rest matches code 3.
                        Case 14
                            If IsDBNull(rowGrade("END_TIME")) = False Then
                                CountLate += 1
                                CountWorkDay += 1
                                CountAttendTime += rowGrade("WORKING_TIME")
                                CountAttendTimeBreak += rowGrade("BREAK_TIME")

                                Dim NightTime As Integer = 0

                                If row("深夜残業開始時間") > -1 Then
                                    DataDate = rowGrade("BUSINESS_DAY")
                                    sdt = DataDate.ToString("0000/00/00") & " " & CInt(row("深夜残業開始時間")).ToString("00:00")
                                    If row("始業時刻") > row("深夜残業開始時間") Then
                                        DataDate = rowGrade("BUSINESS_DAY")
                                        sdt = CDate(DataDate.ToString("0000/00/00")).AddDays(1).ToString("yyyy/MM/dd") & " " & CInt(row("深夜残業開始時間")).ToString("00:00")
                                    End If

                                    dtPayMent = rowGrade("END_TIME")
                                    Dim sp As TimeSpan = dtPayMent.Subtract(sdt)
                                    If sp.TotalMinutes > 0 Then
                                        CountOverTimeNight += sp.TotalMinutes
                                        NightTime = sp.TotalMinutes
                                    End If
                                End If

                                If row("終業時刻") > -1 Then
                                    DataDate = rowGrade("BUSINESS_DAY")
                                    sdt = DataDate.ToString("0000/00/00") & " " & CInt(row("終業時刻")).ToString("00:00")
                                    If row("始業時刻") > row("終業時刻") Then
                                        DataDate = rowGrade("BUSINESS_DAY")
                                        sdt = CDate(DataDate.ToString("0000/00/00")).AddDays(1).ToString("yyyy/MM/dd") & " " & CInt(row("終業時刻")).ToString("00:00")
                                    End If

                                    Dim sp As TimeSpan
                                    If rowGrade("START_TIME") < sdt Then
                                        dtPayMent = rowGrade("END_TIME")
                                        sp = dtPayMent.Subtract(sdt)
                                    Else
                                        sp = CDate(rowGrade("END_TIME")).Subtract(rowGrade("START_TIME"))
                                    End If

                                    If sp.TotalMinutes - NightTime > 0 Then
                                        CountOverTime += sp.TotalMinutes - NightTime
                                    End If
                                Else
                                    If row("就業時間") > 0 AndAlso rowGrade("WORKING_TIME") - rowGrade("BREAK_TIME") - NightTime > row("就業時間") Then
                                        CountOverTime += (rowGrade("WORKING_TIME") - rowGrade("BREAK_TIME") - NightTime - row("就業時間"))
                                    End If
                                End If
                                SumUsageFee += rowGrade("USAGE_FEE")
                                SumPenalty += rowGrade("PENALTY")
                                SumLackCash += rowGrade("DAILY_PAYMENT")
                                SumDaikin += rowGrade("ALLOWANCE")
                            End If
                        ' An early-leave day also counts as a work day; the rest matches code 3.
                        Case 15
                            If IsDBNull(rowGrade("END_TIME")) = False Then
                                CountLeaveEarly += 1
                                CountWorkDay += 1
                                CountAttendTime += rowGrade("WORKING_TIME")
                                CountAttendTimeBreak += rowGrade("BREAK_TIME")

                                Dim NightTime As Integer = 0

                                If row("深夜残業開始時間") > -1 Then
                                    DataDate = rowGrade("BUSINESS_DAY")
                                    sdt = DataDate.ToString("0000/00/00") & " " & CInt(row("深夜残業開始時間")).ToString("00:00")
                                    If row("始業時刻") > row("深夜残業開始時間") Then
                                        DataDate = rowGrade("BUSINESS_DAY")
                                        sdt = CDate(DataDate.ToString("0000/00/00")).AddDays(1).ToString("yyyy/MM/dd") & " " & CInt(row("深夜残業開始時間")).ToString("00:00")
                                    End If

                                    dtPayMent = rowGrade("END_TIME")
                                    Dim sp As TimeSpan = dtPayMent.Subtract(sdt)
                                    If sp.TotalMinutes > 0 Then
                                        CountOverTimeNight += sp.TotalMinutes
                                        NightTime = sp.TotalMinutes
                                    End If
                                End If

                                If row("終業時刻") > -1 Then
                                    DataDate = rowGrade("BUSINESS_DAY")
                                    sdt = DataDate.ToString("0000/00/00") & " " & CInt(row("終業時刻")).ToString("00:00")
                                    If row("始業時刻") > row("終業時刻") Then
                                        DataDate = rowGrade("BUSINESS_DAY")
                                        sdt = CDate(DataDate.ToString("0000/00/00")).AddDays(1).ToString("yyyy/MM/dd") & " " & CInt(row("終業時刻")).ToString("00:00")
                                    End If

                                    Dim sp As TimeSpan
                                    If rowGrade("START_TIME") < sdt Then
                                        dtPayMent = rowGrade("END_TIME")
                                        sp = dtPayMent.Subtract(sdt)
                                    Else
                                        sp = CDate(rowGrade("END_TIME")).Subtract(rowGrade("START_TIME"))
                                    End If

                                    If sp.TotalMinutes - NightTime > 0 Then
                                        CountOverTime += sp.TotalMinutes - NightTime
                                    End If
                                Else
                                    If row("就業時間") > 0 AndAlso rowGrade("WORKING_TIME") - rowGrade("BREAK_TIME") - NightTime > row("就業時間") Then
                                        CountOverTime += (rowGrade("WORKING_TIME") - rowGrade("BREAK_TIME") - NightTime - row("就業時間"))
                                    End If
                                End If
                                SumUsageFee += rowGrade("USAGE_FEE")
                                SumPenalty += rowGrade("PENALTY")
                                SumLackCash += rowGrade("DAILY_PAYMENT")
                                SumDaikin += rowGrade("ALLOWANCE")
                            End If
                        ' Same counting as code 3 with no extra counter.
                        Case 16
                            If IsDBNull(rowGrade("END_TIME")) = False Then
                                CountWorkDay += 1
                                CountAttendTime += rowGrade("WORKING_TIME")
                                CountAttendTimeBreak += rowGrade("BREAK_TIME")

                                Dim NightTime As Integer = 0

                                If row("深夜残業開始時間") > -1 Then
                                    DataDate = rowGrade("BUSINESS_DAY")
                                    sdt = DataDate.ToString("0000/00/00") & " " & CInt(row("深夜残業開始時間")).ToString("00:00")
                                    If row("始業時刻") > row("深夜残業開始時間") Then
                                        DataDate = rowGrade("BUSINESS_DAY")
                                        sdt = CDate(DataDate.ToString("0000/00/00")).AddDays(1).ToString("yyyy/MM/dd") & " " & CInt(row("深夜残業開始時間")).ToString("00:00")
                                    End If

                                    dtPayMent = rowGrade("END_TIME")
                                    Dim sp As TimeSpan = dtPayMent.Subtract(sdt)
                                    If sp.TotalMinutes > 0 Then
                                        CountOverTimeNight += sp.TotalMinutes
                                        NightTime = sp.TotalMinutes
                                    End If
                                End If

                                If row("終業時刻") > -1 Then
                                    DataDate = rowGrade("BUSINESS_DAY")
                                    sdt = DataDate.ToString("0000/00/00") & " " & CInt(row("終業時刻")).ToString("00:00")
                                    If row("始業時刻") > row("終業時刻") Then
                                        DataDate = rowGrade("BUSINESS_DAY")
                                        sdt = CDate(DataDate.ToString("0000/00/00")).AddDays(1).ToString("yyyy/MM/dd") & " " & CInt(row("終業時刻")).ToString("00:00")
                                    End If

                                    Dim sp As TimeSpan
                                    If rowGrade("START_TIME") < sdt Then
                                        dtPayMent = rowGrade("END_TIME")
                                        sp = dtPayMent.Subtract(sdt)
                                    Else
                                        sp = CDate(rowGrade("END_TIME")).Subtract(rowGrade("START_TIME"))
                                    End If

                                    If sp.TotalMinutes - NightTime > 0 Then
                                        CountOverTime += sp.TotalMinutes - NightTime
                                    End If
                                Else
                                    If row("就業時間") > 0 AndAlso rowGrade("WORKING_TIME") - rowGrade("BREAK_TIME") - NightTime > row("就業時間") Then
                                        CountOverTime += (rowGrade("WORKING_TIME") - rowGrade("BREAK_TIME") - NightTime - row("就業時間"))
                                    End If
                                End If
                                SumUsageFee += rowGrade("USAGE_FEE")
                                SumPenalty += rowGrade("PENALTY")
                                SumLackCash += rowGrade("DAILY_PAYMENT")
                                SumDaikin += rowGrade("ALLOWANCE")
                            End If
                    End Select
                Next

                ' A staff member with no work, holiday-work, code 17 or absence days is not
                ' written, even if code 2 days added money sums.
                If CountWorkDay = 0 And CountHolidayWork = 0 And CountHoliday = 0 And CountAbsent = 0 Then
                    Continue For
                End If

                'Row Make
                dr("実勤務日数") = CountWorkDay
                ' Regular time excludes break, overtime and night minutes, which are reported on
                ' their own: 600 attended, 60 break, 60 overtime and 0 night leave 480.
                dr("実勤務時間") = CountAttendTime - CountAttendTimeBreak - CountOverTime - CountOverTimeNight
                dr("実休憩時間") = CountAttendTimeBreak
                dr("実残業時間") = CountOverTime
                dr("実深夜残業時間") = CountOverTimeNight
                dr("実休日出勤日数") = CountHolidayWork
                ' Holiday working minutes minus holiday break minutes minus holiday night minutes.
                dr("実休日出勤時間") = CountHolidayWorkBreak - CountHolidayWorkNight - CountHolidayOverTimeNight
                dr("実休日出勤休憩時間") = CountHolidayWorkNight
                dr("実休日深夜残業時間") = CountHolidayOverTimeNight
                dr("実欠勤日数") = CountAbsent
                dr("実遅刻数") = CountLate
                dr("実早退数") = CountLeaveEarly
                dr("実有給休暇") = CountHoliday

                ' Only 就業種別 2 and 3 recompute base pay; any other type keeps the 基本給 copied from
                ' the stored record.
                If row("就業種別") = 2 Then '日給⽉給の場合
                    dr("基本給") = dr("実勤務日数") * dr("日給単価")
                End If

                If row("就業種別") = 3 Then 'アルバイトの場合
                    ' Regular minutes become hours rounded to two decimals away from zero, then
                    ' times the hourly rate: 470 minutes gives 7.83, and at a rate of 1000 that is
                    ' 7830.
                    dr("基本給") = Math.Round(CDbl(dr("実勤務時間") / 60), 2, MidpointRounding.AwayFromZero) * dr("時給単価")
                End If

                ' Each part is hours rounded to two decimals times 時給単価 times its own factor, and
                ' CInt is applied to each part: 240 overtime minutes, a rate of 1000 and 時間外 1.25
                ' give 5000.
                dr("実時間外金額") = CInt(Math.Round(CDbl(dr("実残業時間") / 60), 2, MidpointRounding.AwayFromZero) * dr("時給単価") * dr("時間外")) + CInt(Math.Round(CDbl(dr("実深夜残業時間") / 60), 2, MidpointRounding.AwayFromZero) * dr("時給単価") * dr("深夜残業"))
                ' Holiday work pay has the same shape, using 休日出勤 for ordinary holiday minutes and
                ' 休日深夜 for holiday night minutes.
                dr("実休日出勤金額") = CInt(Math.Round(CDbl(dr("実休日出勤時間") / 60), 2, MidpointRounding.AwayFromZero) * dr("時給単価") * dr("休日出勤")) + CInt(Math.Round(CDbl(dr("実休日深夜残業時間") / 60), 2, MidpointRounding.AwayFromZero) * dr("時給単価") * dr("休日深夜"))

                ' The daily sums go to one increase column and three decrease columns; the two
                ' "other" columns stay zero.
                dr("大入手当") = SumDaikin
                dr("その他増額") = 0
                dr("店舗使用料") = SumUsageFee
                dr("罰金") = SumPenalty
                dr("仮払金") = SumLackCash
                dr("その他減額") = 0

                ' Taxable pay leaves out 通勤非課税, 大入手当 and その他増額, which form 非課税支給額, so 支給合計 equals
                ' the sum of the two.
                dr("課税支給額") = dr("基本給") + dr("役職手当") + dr("皆勤手当") + dr("住宅手当") + dr("家族手当") + dr("特別手当") + dr("その他手当") + dr("通勤課税") + dr("実時間外金額") + dr("実休日出勤金額")
                dr("非課税支給額") = dr("通勤非課税") + dr("大入手当") + dr("その他増額")
                dr("支給合計") = dr("基本給") + dr("役職手当") + dr("皆勤手当") + dr("住宅手当") + dr("家族手当") + dr("特別手当") + dr("その他手当") + dr("通勤課税") + dr("通勤非課税") + dr("実時間外金額") + dr("実休日出勤金額") + dr("大入手当") + dr("その他増額")

                ' The taxable base is taxable pay minus the four social insurance columns.
                dr("課税対象額") = dr("課税支給額") - (dr("健康保険") + dr("厚生年金") + dr("雇用保険") + dr("介護保険"))
                Dim KazeiGaku As Integer = dr("課税対象額")
                ' Uses the staff's own 支給サイクル rather than DataPeriod. For cycle 2 the base is
                ' doubled before SHOTOKUZEI and any positive tax is halved with RoundInt
                ' afterwards, so a base of 100000 is passed as 200000.
                If row("支給サイクル") = 2 Then
                    KazeiGaku = dr("課税対象額") * 2
                End If
                ' A 所得税徴収 of zero means no tax; otherwise SHOTOKUZEI gets the base and 配偶者控除 plus
                ' 扶養控除人数 as one number.
                If dr("所得税徴収") = 0 Then
                    dr("所得税") = 0
                Else
                    dr("所得税") = SHOTOKUZEI(KazeiGaku, dr("配偶者控除") + dr("扶養控除人数"))
                End If
                If row("支給サイクル") = 2 And dr("所得税") > 0 Then
                    dr("所得税") = RoundInt(dr("所得税") / 2, 1)
                End If

                ' 控除合計 holds tax, insurance, 住民税 and その他控除 together with the four decrease items,
                ' which 減額合計 also lists on their own; net pay is 支給合計 minus 控除合計.
                dr("控除合計") = dr("所得税") + dr("健康保険") + dr("厚生年金") + dr("雇用保険") + dr("介護保険") + dr("住民税") + dr("その他控除") + dr("店舗使用料") + dr("罰金") + dr("仮払金") + dr("その他減額")
                dr("増額合計") = dr("大入手当") + dr("その他増額")
                dr("減額合計") = dr("店舗使用料") + dr("罰金") + dr("仮払金") + dr("その他減額")

                dr("差引支給額") = dr("支給合計") - dr("控除合計")

                dr("LAST_UPDATE_DAY") = BUSINESS_TODAY(ds)

                ' The table was emptied by the clone above, so this row is Rows(0) for the key
                ' query that follows.
                ds.Tables("DataStaffSalary").Rows.Add(dr)

                ' Selects the single stored record matching this row's store, month, period and
                ' staff keys.
                SQL = "SELECT *"
                SQL += " FROM DataStaffSalary"
                SQL += " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
                SQL += " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
                SQL += " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
                SQL += " AND TARGET_MONTH = " & ds.Tables("DataStaffSalary").Rows(0)("TARGET_MONTH")
                SQL += " AND TARGET_PERIOD = " & ds.Tables("DataStaffSalary").Rows(0)("TARGET_PERIOD")
                SQL += " AND STAFF_CODE = " & ds.Tables("DataStaffSalary").Rows(0)("STAFF_CODE")
                ' The two update calls use the same query, table and transaction with mode 3 and
                ' then mode 1. If either returns False the run ends, and Finally rolls back every
                ' staff member already written in this pass.
                If MsSqlCeDataBase.MsSqlCeDataBaseUpdate(cn, tn, cm, SQL, ds, "DataStaffSalary", 3, False, 0) = False Then
                    Exit Sub
                End If

                If MsSqlCeDataBase.MsSqlCeDataBaseUpdate(cn, tn, cm, SQL, ds, "DataStaffSalary", 1, False, 0) = False Then
                    Exit Sub
                End If

            Next

            ' コミット
            If MsSqlCeDataBase.MsSqlCeDataBaseCommit(cn, tn, False, 0) = False Then
                ' A failed commit ends the run, leaving Finally to roll back and close.
                Exit Sub
            End If

            ' クローズ
            MsSqlCeDataBase.MsSqlCeDataBaseClose(cn, False, 0)

        Catch ex As Exception

            ' ロールバック
            If tn IsNot Nothing AndAlso cn.State <> System.Data.ConnectionState.Closed Then
                ' Rolls back only when a transaction was begun and the connection is still open.
                tn.Rollback()
            End If

            ' クローズ
            MsSqlCeDataBase.MsSqlCeDataBaseClose(cn, False, 0)

            ' Rethrows the original exception to the caller; Finally still runs, but does nothing
            ' more once the connection is closed.
            Throw

        Finally

            ' 途中終了時はロールバックしてクローズ
            If cn.State <> System.Data.ConnectionState.Closed Then
                ' Reached on every exit. After a successful commit and close it does nothing;
                ' after an early Exit Sub the connection is still open, so the uncommitted work is
                ' rolled back and the connection closed.
                If tn IsNot Nothing Then
                    tn.Rollback()
                End If
                MsSqlCeDataBase.MsSqlCeDataBaseClose(cn, False, 0)
            End If

        End Try

    End Sub

End Module
