' Totals each staff member's daily grade records over a date range into one pay row per staff
' member. In write mode it computes full hostess reward figures and saves them; otherwise it only
' fills attendance totals in memory. HostessRewardCalculation opens a SQL Server CE connection and
' a transaction, and loads the reward master rows for the current user's corporation, section type
' and section. For each master row it then reads that staff member's DataStaffGrade rows between
' FROM_DATE and TO_DATE. Write mode saves each row to DataHostessReward within one transaction
' committed after the loop, while read mode appends rows to the DataAttendance table in the shared
' data set ds.
Partial Module ModuleGlobalAttendance

    ''' <summary>
    ''' FROM_DATE and TO_DATE are yyyymmdd integers such as 20240301 and 20240315, and DataPeriod
    ''' selects the pay cycle filter and the payment date rule. WriteMode True saves computed
    ''' rewards, and WriteMode False only adds rows to ds.Tables("DataAttendance").
    ''' </summary>
    Public Sub HostessRewardCalculation(WriteMode As Boolean, DataPeriod As Integer, FROM_DATE As Integer, TO_DATE As Integer)
        Dim MsSqlCeDataBase As New MsSqlCeDataBase
        Dim MsSqlCeConnection As New SqlServerCe.SqlCeConnection
        Dim MsSqlCeTransaction As SqlServerCe.SqlCeTransaction
        Dim MsSqlCeCommand As SqlServerCe.SqlCeCommand
        Dim SQL As String
        Dim intRecordCount1 As Integer
        Dim ErrNumber As Integer
        Try
            Dim DATE_TIME As DateTime = Now

            MsSqlCeTransaction = Nothing
            MsSqlCeCommand = New SqlServerCe.SqlCeCommand
            ErrNumber = 0
            ' Opening and beginning the transaction must both succeed before any reads; on failure
            ' the sub returns without raising anything.
            If MsSqlCeDataBase.MsSqlCeDataBaseOpen(MsSqlCeConnection, MsSqlCeCommand, False, ErrNumber) = False Then Exit Sub
            ErrNumber = 0
            If MsSqlCeDataBase.MsSqlCeDataBaseBeginTransaction(MsSqlCeConnection, MsSqlCeTransaction, MsSqlCeCommand, False, ErrNumber) = False Then Exit Sub

            SQL = "SELECT *"
            SQL = SQL & " FROM MasterHostessReward"
            ' Every query is keyed on the first row of ds's DataUser table, so that table must
            ' hold at least one row; the values are concatenated into the SQL text unquoted.
            SQL = SQL & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            SQL = SQL & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            SQL = SQL & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            ' Periods 2 and 3 both select masters whose 支給サイクル is 2, and period 1 selects cycle 1.
            ' Any other DataPeriod adds no cycle filter, so all masters for the section are read.
            Select Case DataPeriod
                Case 1
                    SQL = SQL & " AND 支給サイクル = 1"
                Case 2
                    SQL = SQL & " AND 支給サイクル = 2"
                Case 3
                    SQL = SQL & " AND 支給サイクル = 2"
            End Select
            ErrNumber = 0
            intRecordCount1 = MsSqlCeDataBase.MsSqlCeDataBaseRead(MsSqlCeConnection, MsSqlCeCommand, SQL, ds, "MasterHostessReward", False, ErrNumber)
            ' When the master read fails (-1) or finds nothing (0), the connection is closed here
            ' and the sub then returns without doing any work.
            If intRecordCount1 < 1 Then MsSqlCeDataBase.MsSqlCeDataBaseClose(MsSqlCeConnection, False, ErrNumber)
            If intRecordCount1 = -1 Then
                Exit Sub
            ElseIf intRecordCount1 = 0 Then
                Exit Sub
            End If

            SQL = "SELECT *"
            SQL = SQL & " FROM DataHostessReward"
            SQL = SQL & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            SQL = SQL & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            SQL = SQL & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            SQL = SQL & " AND STAFF_CODE = 0"
            ErrNumber = 0
            intRecordCount1 = MsSqlCeDataBase.MsSqlCeDataBaseRead(MsSqlCeConnection, MsSqlCeCommand, SQL, ds, "DataHostessReward", False, ErrNumber)
            If intRecordCount1 = -1 Then
                Exit Sub
            End If

            Dim dtwrk2 As DataTable
            Dim drow1 As DataRow
            Dim drow2 As DataRow
            ' One pass per master row; each pass builds at most one result row for that staff
            ' member, and staff without qualifying grade rows produce none.
            For Each drwrk In ds.Tables("MasterHostessReward").Rows
                drow1 = Nothing
                drow2 = Nothing

                ' In write mode the DataHostessReward table is replaced by an empty copy for every
                ' staff member, so it holds at most this staff member's row; the later update
                ' reads its keys from Rows(0) and relies on that.
                If WriteMode = True Then
                    dtwrk2 = ds.Tables("DataHostessReward").Clone
                    ' When fncDataSetCheck returns True the old table is dropped first, because
                    ' adding the clone under the same name would otherwise clash.
                    If fncDataSetCheck(ds, "DataHostessReward") = True Then ds.Tables.Remove("DataHostessReward")
                    dtwrk2.TableName = "DataHostessReward"
                    ds.Tables.Add(dtwrk2)

                    drow1 = ds.Tables("DataHostessReward").NewRow
                    drow1.Item("CORP_CODE") = ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                    drow1.Item("SECTYPE_CODE") = ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                    drow1.Item("SECTION_CODE") = ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
                    ' Mid takes the first six digits of the date, so FROM_DATE 20240315 gives
                    ' TARGET_MONTH 202403.
                    drow1.Item("TARGET_MONTH") = CInt(Mid(FROM_DATE, 1, 6))
                    drow1.Item("TARGET_PERIOD") = DataPeriod
                    ' The numeric format inserts slashes between the digit groups, so 20240315
                    ' becomes "2024/03/15" before CDate parses it.
                    drow1.Item("TARGET_START_DATE") = CDate(FROM_DATE.ToString("0000/00/00"))
                    drow1.Item("TARGET_END_DATE") = CDate(TO_DATE.ToString("0000/00/00"))
                    ' Payment date is built from TO_DATE's year and month. With TO_DATE 20240315,
                    ' period 1 gives 2024/04/10, period 2 gives 2024/04/01 minus one day =
                    ' 2024/03/31, and period 3 gives 2024/04/15. Any other period leaves
                    ' PAYMENT_DATE unset.
                    Select Case DataPeriod
                        Case 1
                            drow1.Item("PAYMENT_DATE") = CDate(CInt(Mid(TO_DATE, 1, 6) & "10").ToString("0000/00/00")).AddMonths(1)
                        Case 2
                            drow1.Item("PAYMENT_DATE") = CDate(CInt(Mid(TO_DATE, 1, 6) & "01").ToString("0000/00/00")).AddMonths(1).AddDays(-1)
                        Case 3
                            drow1.Item("PAYMENT_DATE") = CDate(CInt(Mid(TO_DATE, 1, 6) & "15").ToString("0000/00/00")).AddMonths(1)
                    End Select
                    drow1.Item("STAFF_CODE") = drwrk("STAFF_CODE")
                    drow1.Item("STAFF_NAME") = drwrk("STAFF_NAME")
                    drow1.Item("支給サイクル") = drwrk("支給サイクル")
                    drow1.Item("就業種別") = drwrk("就業種別")
                    drow1.Item("時給単価") = drwrk("時給単価")
                    drow1.Item("HOSTESS_DEDUCTION") = drwrk("HOSTESS_DEDUCTION")
                    drow1.Item("HOSTESS_DEDUCTION_AMOUNT") = drwrk("HOSTESS_DEDUCTION_AMOUNT")
                    drow1.Item("HOSTESS_TAX_RATE") = drwrk("HOSTESS_TAX_RATE")
                    ' Every figure starts at zero; 皆勤手当, 通勤課税 and 通勤非課税 are never changed below,
                    ' so they stay zero in the totals.
                    drow1.Item("同伴") = 0
                    drow1.Item("本指名") = 0
                    drow1.Item("場内指名") = 0
                    drow1.Item("売上高") = 0
                    drow1.Item("ポイント") = 0
                    drow1.Item("ドリンクバック") = 0
                    drow1.Item("ボトルバック") = 0
                    drow1.Item("指名バック") = 0
                    drow1.Item("その他バック") = 0
                    drow1.Item("基本給") = 0
                    drow1.Item("皆勤手当") = 0
                    drow1.Item("大入手当") = 0
                    drow1.Item("通勤課税") = 0
                    drow1.Item("通勤非課税") = 0
                    drow1.Item("その他増額") = 0
                    drow1.Item("店舗使用料") = 0
                    drow1.Item("罰金") = 0
                    drow1.Item("仮払金") = 0
                    drow1.Item("その他減額") = 0
                    drow1.Item("所得税") = 0
                    drow1.Item("実勤務日数") = 0
                    drow1.Item("実勤務時間") = 0
                    drow1.Item("実休憩時間") = 0
                    drow1.Item("実欠勤日数") = 0
                    drow1.Item("実遅刻数") = 0
                    drow1.Item("実早退数") = 0
                    drow1.Item("支給合計") = 0
                    drow1.Item("課税対象額") = 0
                    drow1.Item("ホステス控除") = 0
                    drow1.Item("控除合計") = 0
                    drow1.Item("増額合計") = 0
                    drow1.Item("減額合計") = 0
                    drow1.Item("差引支給額") = 0
                Else
                    ' Read mode builds a row for ds.Tables("DataAttendance"), which must already
                    ' exist. That table is not reset per staff member, so rows for all staff
                    ' accumulate there.
                    drow2 = ds.Tables("DataAttendance").NewRow
                    drow2.Item("CORP_CODE") = ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                    drow2.Item("SECTYPE_CODE") = ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                    drow2.Item("SECTION_CODE") = ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
                    drow2.Item("TARGET_MONTH") = CInt(Mid(FROM_DATE, 1, 6))
                    drow2.Item("TARGET_PERIOD") = DataPeriod
                    drow2.Item("TARGET_START_DATE") = CDate(FROM_DATE.ToString("0000/00/00"))
                    drow2.Item("TARGET_END_DATE") = CDate(TO_DATE.ToString("0000/00/00"))
                    ' Same payment date rules as the write-mode branch above.
                    Select Case DataPeriod
                        Case 1
                            drow2.Item("PAYMENT_DATE") = CDate(CInt(Mid(TO_DATE, 1, 6) & "10").ToString("0000/00/00")).AddMonths(1)
                        Case 2
                            drow2.Item("PAYMENT_DATE") = CDate(CInt(Mid(TO_DATE, 1, 6) & "01").ToString("0000/00/00")).AddMonths(1).AddDays(-1)
                        Case 3
                            drow2.Item("PAYMENT_DATE") = CDate(CInt(Mid(TO_DATE, 1, 6) & "15").ToString("0000/00/00")).AddMonths(1)
                    End Select
                    drow2.Item("STAFF_CODE") = drwrk("STAFF_CODE")
                    drow2.Item("STAFF_NAME") = drwrk("STAFF_NAME")
                    drow2.Item("支給サイクル") = drwrk("支給サイクル")
                    drow2.Item("就業種別") = drwrk("就業種別")
                    drow2.Item("大入手当") = 0
                    drow2.Item("店舗使用料") = 0
                    drow2.Item("罰金") = 0
                    drow2.Item("仮払金") = 0
                    drow2.Item("実勤務日数") = 0
                    drow2.Item("実勤務時間") = 0
                    drow2.Item("実休憩時間") = 0
                    drow2.Item("実残業時間") = 0
                    drow2.Item("実深夜残業時間") = 0
                    drow2.Item("実休日出勤日数") = 0
                    drow2.Item("実休日出勤時間") = 0
                    drow2.Item("実休日出勤休憩時間") = 0
                    drow2.Item("実休日深夜残業時間") = 0
                    drow2.Item("実欠勤日数") = 0
                    drow2.Item("実遅刻数") = 0
                    drow2.Item("実早退数") = 0
                    drow2.Item("実有給休暇") = 0
                    drow2.Item("日払") = 0
                    drow2.Item("全日払") = 0
                    drow2.Item("同伴") = 0
                    drow2.Item("本指名") = 0
                    drow2.Item("場内指名") = 0
                    drow2.Item("売上高") = 0
                    drow2.Item("ポイント") = 0
                    drow2.Item("ドリンクバック") = 0
                    drow2.Item("ボトルバック") = 0
                    drow2.Item("指名バック") = 0
                    drow2.Item("その他バック") = 0
                End If

                SQL = "SELECT *"
                SQL = SQL & " FROM DataStaffGrade"
                SQL = SQL & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                SQL = SQL & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                SQL = SQL & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
                ' NOT < FROM_DATE and NOT > TO_DATE together make an inclusive range, so grade
                ' rows dated on both end days are counted.
                SQL = SQL & " AND (NOT BUSINESS_DAY < " & FROM_DATE
                SQL = SQL & " AND NOT BUSINESS_DAY > " & TO_DATE & ")"
                SQL = SQL & " AND STAFF_CODE = " & drwrk("STAFF_CODE")
                ErrNumber = 0
                intRecordCount1 = MsSqlCeDataBase.MsSqlCeDataBaseRead(MsSqlCeConnection, MsSqlCeCommand, SQL, ds, "DataStaffGrade", False, ErrNumber)
                If intRecordCount1 = -1 Then
                    Exit Sub
                ElseIf intRecordCount1 = 0 Then
                    ' A staff member with no grade rows in the range is skipped entirely: no
                    ' result row is added and, in write mode, no database update runs for them.
                    Continue For
                End If

                Dim intWork_Day As Integer = 0
                Dim intWorking_Time As Integer = 0
                Dim intBreak_Time As Integer = 0
                Dim intArrival_Delay As Integer = 0
                Dim intEarly_Retirement As Integer = 0
                Dim intDay_Off As Integer = 0
                Dim intUsage_Fee As Integer = 0
                Dim intPenalty As Integer = 0
                Dim intDaily_Payment As Integer = 0
                Dim intDaily_PaymentF As Integer = 0
                Dim intAllowance As Integer = 0
                Dim intCompanion As Integer = 0
                Dim intNomination As Integer = 0
                Dim intNominationI As Integer = 0
                Dim intSales As Integer = 0
                Dim intPoint As Integer = 0
                Dim intDrink_Back As Integer = 0
                Dim intBottle_Back As Integer = 0
                Dim intNomination_Back As Integer = 0
                Dim intOther_Back As Integer = 0
                ' Each grade row is classified by WORK_CONDITION. Conditions 3, 5 and 16 count as
                ' a worked day only when END_TIME is set, 14 also counts a late arrival, and 15 an
                ' early leave. Conditions 10 to 13 count an absence with no working or break time
                ' whatever END_TIME holds. Conditions 0, 1, 2, 4 and any other value add nothing
                ' in this Select.
                For Each drw2 In ds.Tables("DataStaffGrade").Rows
                    Select Case drw2("WORK_CONDITION")
                        Case 0
                        Case 1
                        Case 2
                        Case 3
                            If IsDBNull(drw2("END_TIME")) = False Then
                                intWork_Day += 1
                                intWorking_Time += drw2("WORKING_TIME")
                                intBreak_Time += drw2("BREAK_TIME")
                                intUsage_Fee += drw2("USAGE_FEE")
                                intPenalty += drw2("PENALTY")
                                intDaily_Payment += drw2("DAILY_PAYMENT")
                                intDaily_PaymentF += drw2("DAILY_PAYMENT_FULL")
                                intAllowance += drw2("ALLOWANCE")
                            End If
                        Case 4
                        Case 5
                            ' A worked-day row still missing END_TIME contributes no days, times,
                            ' fees, penalties, payments or allowances.
                            If IsDBNull(drw2("END_TIME")) = False Then
                                intWork_Day += 1
                                intWorking_Time += drw2("WORKING_TIME")
                                intBreak_Time += drw2("BREAK_TIME")
                                intUsage_Fee += drw2("USAGE_FEE")
                                intPenalty += drw2("PENALTY")
                                intDaily_Payment += drw2("DAILY_PAYMENT")
                                intDaily_PaymentF += drw2("DAILY_PAYMENT_FULL")
                                intAllowance += drw2("ALLOWANCE")
                            End If
                        ' Absence rows still carry usage fees, penalties, daily payments and
                        ' allowances into the totals.
                        Case 10
                            intDay_Off += 1
                            intUsage_Fee += drw2("USAGE_FEE")
                            intPenalty += drw2("PENALTY")
                            intDaily_Payment += drw2("DAILY_PAYMENT")
                            intDaily_PaymentF += drw2("DAILY_PAYMENT_FULL")
                            intAllowance += drw2("ALLOWANCE")
                        Case 11
                            intDay_Off += 1
                            intUsage_Fee += drw2("USAGE_FEE")
                            intPenalty += drw2("PENALTY")
                            intDaily_Payment += drw2("DAILY_PAYMENT")
                            intDaily_PaymentF += drw2("DAILY_PAYMENT_FULL")
                            intAllowance += drw2("ALLOWANCE")
                        Case 12
                            intDay_Off += 1
                            intUsage_Fee += drw2("USAGE_FEE")
                            intPenalty += drw2("PENALTY")
                            intDaily_Payment += drw2("DAILY_PAYMENT")
                            intDaily_PaymentF += drw2("DAILY_PAYMENT_FULL")
                            intAllowance += drw2("ALLOWANCE")
                        Case 13
                            intDay_Off += 1
                            intUsage_Fee += drw2("USAGE_FEE")
                            intPenalty += drw2("PENALTY")
                            intDaily_Payment += drw2("DAILY_PAYMENT")
                            intDaily_PaymentF += drw2("DAILY_PAYMENT_FULL")
                            intAllowance += drw2("ALLOWANCE")
                        Case 14
                            If IsDBNull(drw2("END_TIME")) = False Then
                                intArrival_Delay += 1
                                intWork_Day += 1
                                intWorking_Time += drw2("WORKING_TIME")
                                intBreak_Time += drw2("BREAK_TIME")
                                intUsage_Fee += drw2("USAGE_FEE")
                                intPenalty += drw2("PENALTY")
                                intDaily_Payment += drw2("DAILY_PAYMENT")
                                intDaily_PaymentF += drw2("DAILY_PAYMENT_FULL")
                                intAllowance += drw2("ALLOWANCE")
                            End If
                        Case 15
                            If IsDBNull(drw2("END_TIME")) = False Then
                                intEarly_Retirement += 1
                                intWork_Day += 1
                                intWorking_Time += drw2("WORKING_TIME")
                                intBreak_Time += drw2("BREAK_TIME")
                                intUsage_Fee += drw2("USAGE_FEE")
                                intPenalty += drw2("PENALTY")
                                intDaily_Payment += drw2("DAILY_PAYMENT")
                                intDaily_PaymentF += drw2("DAILY_PAYMENT_FULL")
                                intAllowance += drw2("ALLOWANCE")
                            End If
                        Case 16
                            If IsDBNull(drw2("END_TIME")) = False Then
                                intWork_Day += 1
                                intWorking_Time += drw2("WORKING_TIME")
                                intBreak_Time += drw2("BREAK_TIME")
                                intUsage_Fee += drw2("USAGE_FEE")
                                intPenalty += drw2("PENALTY")
                                intDaily_Payment += drw2("DAILY_PAYMENT")
                                intDaily_PaymentF += drw2("DAILY_PAYMENT_FULL")
                                intAllowance += drw2("ALLOWANCE")
                            End If
                    End Select
                    ' These sales and back amounts are added for every grade row, whatever its
                    ' condition or END_TIME.
                    intCompanion += drw2("COMPANION")
                    intNomination += drw2("NOMINATION")
                    intNominationI += drw2("NOMINATION_INSIDE")
                    intSales += drw2("SALES_AMOUNT")
                    intPoint += drw2("POINT")
                    intDrink_Back += drw2("DRINK_BACK_AMOUNT")
                    intBottle_Back += drw2("BOTTLE_BACK_AMOUNT")
                    ' The nomination back total joins three amounts, so a row with 1000, 2000 and
                    ' 500 adds 3500.
                    intNomination_Back += drw2("COMPANION_BACK_AMOUNT") + drw2("NOMINATION_BACK_AMOUNT") + drw2("NOMINATION_INSIDE_BACK_AMOUNT")
                    intOther_Back += drw2("ORDER_BACK_AMOUNT")
                Next
                ' Sales alone do not produce a row: if no row counted as a worked day or an
                ' absence, the staff member is skipped even when sales were added.
                If intWork_Day = 0 And intDay_Off = 0 Then Continue For
                If WriteMode = True Then
                    drow1.Item("実勤務日数") = intWork_Day
                    ' Stored working time is net of breaks, so 480 worked and 60 break give 420.
                    drow1.Item("実勤務時間") = intWorking_Time - intBreak_Time
                    drow1.Item("実休憩時間") = intBreak_Time
                    drow1.Item("実欠勤日数") = intDay_Off
                    drow1.Item("実遅刻数") = intArrival_Delay
                    drow1.Item("実早退数") = intEarly_Retirement
                    ' Base pay is computed only for 就業種別 3 and otherwise stays zero. Net time is
                    ' divided by 60 and rounded to two decimals, away from zero on a midpoint,
                    ' before the hourly rate is applied: 425 gives 7.0833, rounded to 7.08, and
                    ' with a rate of 1500 that is 10620.
                    If drwrk("就業種別") = 3 Then
                        drow1.Item("基本給") = Math.Round(CDbl(drow1.Item("実勤務時間") / 60), 2, MidpointRounding.AwayFromZero) * drow1.Item("時給単価")
                    End If
                    drow1.Item("大入手当") = intAllowance
                    drow1.Item("その他増額") = 0
                    drow1.Item("店舗使用料") = intUsage_Fee
                    drow1.Item("罰金") = intPenalty
                    drow1.Item("仮払金") = intDaily_Payment
                    drow1.Item("その他減額") = 0
                    drow1.Item("同伴") = intCompanion
                    drow1.Item("本指名") = intNomination
                    drow1.Item("場内指名") = intNominationI
                    drow1.Item("売上高") = intSales
                    drow1.Item("ポイント") = intPoint
                    drow1.Item("ドリンクバック") = intDrink_Back
                    drow1.Item("ボトルバック") = intBottle_Back
                    drow1.Item("指名バック") = intNomination_Back
                    drow1.Item("その他バック") = intOther_Back

                    ' Taxable pay sums base pay, taxable items and all four back amounts; the
                    ' non-taxable sum covers the commuting, allowance and other increase items.
                    drow1.Item("課税支給額") = (drow1.Item("基本給") + drow1.Item("皆勤手当") + drow1.Item("通勤課税") + drow1.Item("ドリンクバック") + drow1.Item("ボトルバック") + drow1.Item("指名バック") + drow1.Item("その他バック"))
                    drow1.Item("非課税支給額") = (drow1.Item("通勤非課税") + drow1.Item("大入手当") + drow1.Item("その他増額"))
                    ' The pay total is exactly the taxable and non-taxable components added
                    ' together, so 支給合計 always equals 課税支給額 plus 非課税支給額.
                    drow1.Item("支給合計") = (drow1.Item("基本給") + drow1.Item("皆勤手当") + drow1.Item("通勤課税") + drow1.Item("ドリンクバック") + drow1.Item("ボトルバック") + drow1.Item("指名バック") + drow1.Item("その他バック") + drow1.Item("通勤非課税") + drow1.Item("大入手当") + drow1.Item("その他増額"))
                    If drow1.Item("HOSTESS_DEDUCTION") = 1 Then
                        ' The deduction is one daily amount per day of the period, both ends
                        ' included: 2024/03/01 to 2024/03/15 is 14 days apart plus one, so 15 ×
                        ' 5000 = 75000.
                        drow1.Item("ホステス控除") = ((CDate(drow1.Item("TARGET_END_DATE")) - CDate(drow1.Item("TARGET_START_DATE"))).Days + 1) * CInt(drow1.Item("HOSTESS_DEDUCTION_AMOUNT"))
                    Else
                        drow1.Item("ホステス控除") = 0
                    End If
                    ' The taxable base never goes below zero: 60000 taxable pay with a 75000
                    ' deduction gives 0, so no income tax is charged.
                    If (drow1.Item("課税支給額") - drow1.Item("ホステス控除")) < 0 Then
                        drow1.Item("課税対象額") = 0
                    Else
                        drow1.Item("課税対象額") = (drow1.Item("課税支給額") - drow1.Item("ホステス控除"))
                    End If
                    ' The rate is a percentage. For example, 100000 × 10.21 / 100 = 10210.
                    drow1.Item("所得税") = RoundInt(drow1.Item("課税対象額") * CDbl(drow1.Item("HOSTESS_TAX_RATE")) / 100, 1)
                    ' Deductions combine income tax with the store fee, penalties, advance
                    ' payments and other decreases, so the decrease total below is this figure
                    ' without the tax.
                    drow1.Item("控除合計") = (drow1.Item("所得税") + drow1.Item("店舗使用料") + drow1.Item("罰金") + drow1.Item("仮払金") + drow1.Item("その他減額"))
                    drow1.Item("増額合計") = (drow1.Item("大入手当") + drow1.Item("その他増額"))
                    drow1.Item("減額合計") = (drow1.Item("店舗使用料") + drow1.Item("罰金") + drow1.Item("仮払金") + drow1.Item("その他減額"))
                    ' Net pay is the pay total less all deductions; for example, 120000 pay less
                    ' 10210 tax and 15000 of fees gives 94790.
                    drow1.Item("差引支給額") = (drow1.Item("支給合計") - drow1.Item("控除合計"))

                    drow1.Item("LAST_UPDATE_DAY") = BUSINESS_TODAY(ds)
                    ' The row is added to the freshly cloned table, so it becomes Rows(0), whose
                    ' keys drive the update query below.
                    ds.Tables("DataHostessReward").Rows.Add(drow1)
                Else
                    drow2.Item("実勤務日数") = intWork_Day
                    drow2.Item("実勤務時間") = intWorking_Time - intBreak_Time
                    drow2.Item("実休憩時間") = intBreak_Time
                    drow2.Item("実欠勤日数") = intDay_Off
                    drow2.Item("実遅刻数") = intArrival_Delay
                    drow2.Item("実早退数") = intEarly_Retirement
                    drow2.Item("大入手当") = intAllowance
                    drow2.Item("店舗使用料") = intUsage_Fee
                    drow2.Item("罰金") = intPenalty
                    drow2.Item("仮払金") = intDaily_Payment
                    ' The daily payment total fills both 仮払金 and 日払, while the full-day payment
                    ' total goes only to 全日払.
                    drow2.Item("日払") = intDaily_Payment
                    drow2.Item("全日払") = intDaily_PaymentF
                    drow2.Item("同伴") = intCompanion
                    drow2.Item("本指名") = intNomination
                    drow2.Item("場内指名") = intNominationI
                    drow2.Item("売上高") = intSales
                    drow2.Item("ポイント") = intPoint
                    drow2.Item("ドリンクバック") = intDrink_Back
                    drow2.Item("ボトルバック") = intBottle_Back
                    drow2.Item("指名バック") = intNomination_Back
                    drow2.Item("その他バック") = intOther_Back

                    ' Rows added in read mode are never written to the database; only the
                    ' write-mode branch calls the update.
                    ds.Tables("DataAttendance").Rows.Add(drow2)
                End If

                If WriteMode = True Then
                    SQL = "SELECT *"
                    SQL = SQL & " FROM DataHostessReward"
                    SQL = SQL & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                    SQL = SQL & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                    SQL = SQL & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
                    ' The query selects the stored row for this staff member, month and period,
                    ' taken from the only row in the working table.
                    SQL = SQL & " AND TARGET_MONTH = " & ds.Tables("DataHostessReward").Rows(0).Item("TARGET_MONTH")
                    SQL = SQL & " AND TARGET_PERIOD = " & ds.Tables("DataHostessReward").Rows(0).Item("TARGET_PERIOD")
                    SQL = SQL & " AND STAFF_CODE = " & ds.Tables("DataHostessReward").Rows(0).Item("STAFF_CODE")
                    ErrNumber = 0
                    ' Each staff member's row is sent with two update calls in a fixed order,
                    ' first mode 3 and then mode 1, both within the open transaction; if either
                    ' call fails the sub returns before the commit.
                    If MsSqlCeDataBase.MsSqlCeDataBaseUpdate(MsSqlCeConnection, MsSqlCeTransaction, MsSqlCeCommand, _
                                                             SQL, ds, "DataHostessReward", 3, False, ErrNumber) = False Then Exit Sub
                    ErrNumber = 0
                    If MsSqlCeDataBase.MsSqlCeDataBaseUpdate(MsSqlCeConnection, MsSqlCeTransaction, MsSqlCeCommand, _
                                                             SQL, ds, "DataHostessReward", 1, False, ErrNumber) = False Then Exit Sub
                End If

            Next

            'コミット
            ErrNumber = 0
            ' A single commit after the loop covers every staff member's updates, so none are
            ' committed unless the loop completes and the commit succeeds.
            If MsSqlCeDataBase.MsSqlCeDataBaseCommit(MsSqlCeConnection, MsSqlCeTransaction, False, ErrNumber) = False Then Exit Sub

            ErrNumber = 0
            MsSqlCeDataBase.MsSqlCeDataBaseClose(MsSqlCeConnection, False, ErrNumber)

        Catch ex As Exception
            ' The exception is passed on, so the caller learns that the totals were not saved.
            ErrNumber = 0
            ' The connection is closed before the exception is rethrown, and the bare Throw keeps
            ' the original exception and its stack trace.
            MsSqlCeDataBase.MsSqlCeDataBaseClose(MsSqlCeConnection, False, ErrNumber)
            Throw
        End Try
    End Sub

End Module
