' Recalculates and saves one pay-period reward record per hostess from daily attendance data,
' inside a single SQL Server CE transaction. HostessRewardReCalculation first reads the reward
' master rows for the corporation, section type and section in the first DataUser row. It then
' reads any reward rows already saved for the same month and period. For each master row it builds
' a fresh one-row DataHostessReward table and totals that staff member's DataStaffGrade days
' between FROM_DATE and TO_DATE. From those totals it derives pay, deductions, tax and the net
' amount, then writes the row back before moving on. The shared DataSet ds supplies the DataUser
' row and receives every table read here, and the commit runs only after the loop over all master
' rows ends.
Imports System.Data.SqlServerCe

Partial Module ModuleGlobalAttendance

    ''' <summary>
    ''' FROM_DATE and TO_DATE are yyyyMMdd integers such as 20240116. They are formatted with
    ''' "0000/00/00" to become dates and cut to their first six digits for TARGET_MONTH. DataPeriod
    ''' selects the pay cycle: 1 reads master rows with 支給サイクル 1, while 2 and 3 both read cycle 2
    ''' and differ only in the payment date set below.
    ''' </summary>
    Public Sub HostessRewardReCalculation(DataPeriod As Integer, FROM_DATE As Integer, TO_DATE As Integer)

        '-----<定数の宣言>---------------------------------------------------------------------------
        Dim MsSqlCe As New MsSqlCeDataBase

        '-----<変数の宣言>---------------------------------------------------------------------------
        Dim SQL As String
        ' The code treats a MsSqlCeDataBaseRead result of -1 as a failed read and 0 as no rows
        ' found.
        Dim ret As Integer
        ' Holds the result of reading the saved reward rows. Only -1 aborts here, so a period with
        ' nothing saved yet is handled normally.
        Dim Stack As Integer
        Dim cn As New SqlCeConnection
        Dim tr As SqlCeTransaction
        Dim cm As SqlCeCommand
        Dim dr As DataRow
        Dim d As Date
        Dim dtTemp As DataTable
        ' Length of the pay period, used to scale the per-day hostess deduction.
        Dim Term As TimeSpan
        Dim dtWork As DataTable
        Dim Attendance_Days As Integer
        Dim Absence_Days As Integer
        Dim Working_Time As Integer
        Dim Actual_Time As Integer
        ' These accumulators hold other quantities than their names suggest, as the loop below
        ' shows. Monthly_Salary sums USAGE_FEE, Overtime_Pay_Total sums PENALTY, Night_Shift_Total
        ' sums DAILY_PAYMENT and Total_Amount sums ALLOWANCE.
        Dim Monthly_Salary As Integer
        Dim Overtime_Pay_Total As Integer
        Dim Night_Shift_Total As Integer
        Dim Holiday_Pay_Total As Integer
        Dim Total_Amount As Integer

        ' Per-period performance totals. Day5, Day6 and Day6b count companions, nominations and
        ' in-store nominations. Day1 sums sales, Day2 sums points, Day2b sums drink back and Day3
        ' sums bottle back. Day4 sums the three nomination back amounts, and Day5b sums order
        ' back.
        Dim DataHostessRewardDay1 As Integer
        Dim DataHostessRewardDay2 As Integer
        Dim DataHostessRewardDay2b As Integer
        Dim DataHostessRewardDay3 As Integer
        Dim DataHostessRewardDay4 As Integer
        Dim DataHostessRewardDay5 As Integer
        Dim DataHostessRewardDay5b As Integer
        Dim DataHostessRewardDay6 As Integer
        Dim DataHostessRewardDay6b As Integer

        ' DateDeduction counts late days (condition 14) and DateTaxing counts early-leave days
        ' (condition 15). Both count only days whose END_TIME is set.
        Dim DateDeduction As Integer
        Dim DateTaxing As Integer

        Try

            '-----<メインの処理>-------------------------------------------------------------------------
            d = Now

            '-----<トランザクションの開始>---------------------------------------------------------------
            tr = Nothing

            cm = New SqlCeCommand

            ' If the connection cannot be opened, the method returns quietly without raising an
            ' error, and nothing is written.
            If MsSqlCe.MsSqlCeDataBaseOpen(cn, cm, False, 0) = False Then
                Exit Sub
            End If

            ' A failed transaction start also returns quietly before any data is read.
            If MsSqlCe.MsSqlCeDataBaseBeginTransaction(cn, tr, cm, False, 0) = False Then
                Exit Sub
            End If

            ' The master query is filtered to the corporation, section type and section in the
            ' first DataUser row.
            SQL = "SELECT *"
            SQL = SQL & " FROM MasterHostessReward"
            SQL = SQL & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            SQL = SQL & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            SQL = SQL & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")

            ' A DataPeriod outside 1 to 3 adds no cycle filter, so every master row for the
            ' section is read.
            Select Case DataPeriod
                Case 1
                    '16～月末
                    SQL = SQL & " AND 支給サイクル = 1"
                Case 2
                    '1日～15日
                    SQL = SQL & " AND 支給サイクル = 2"
                Case 3
                    '1日～15日
                    SQL = SQL & " AND 支給サイクル = 2"
            End Select

            ' Both a failed read (-1) and an empty master (0) roll back and close the connection,
            ' so the method does nothing in either case.
            ret = MsSqlCe.MsSqlCeDataBaseRead(cn, cm, SQL, ds, "MasterHostessReward", False, 0)
            If ret = -1 Then
                tr.Rollback()
                MsSqlCe.MsSqlCeDataBaseClose(cn, False, 0)
                Exit Sub
            End If
            If ret = 0 Then
                tr.Rollback()
                MsSqlCe.MsSqlCeDataBaseClose(cn, False, 0)
                Exit Sub
            End If

            SQL = "SELECT *"
            SQL = SQL & " FROM DataHostessReward"
            SQL = SQL & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            SQL = SQL & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            SQL = SQL & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            ' Mid works on the integer's text form, keeping the yyyyMM prefix: 20240116 gives
            ' 202401.
            SQL = SQL & " AND TARGET_MONTH = " & CInt(Mid(FROM_DATE, 1, 6))
            SQL = SQL & " AND TARGET_PERIOD = " & DataPeriod
            ' The saved rows serve two purposes. They act as the schema template for each new row,
            ' and they are the source of a stored hourly rate.
            Stack = MsSqlCe.MsSqlCeDataBaseRead(cn, cm, SQL, ds, "DataHostessRewardBase", False, 0)
            If Stack = -1 Then
                tr.Rollback()
                MsSqlCe.MsSqlCeDataBaseClose(cn, False, 0)
                Exit Sub
            End If
            ' r and r1 are late-bound Objects, so .Item calls and arithmetic on column values are
            ' resolved at run time.
            For Each r As Object In ds.Tables("MasterHostessReward").Rows

                dr = Nothing

                ' Clone copies the columns but not the rows, so each staff member starts from an
                ' empty table with the saved-row schema.
                dtTemp = ds.Tables("DataHostessRewardBase").Clone

                ' Dropping and re-adding the table on every pass keeps DataHostessReward at
                ' exactly the one row built here. The save query below relies on this through
                ' Rows(0).
                If fncDataSetCheck(ds, "DataHostessReward") = True Then
                    ds.Tables.Remove("DataHostessReward")
                End If

                dtTemp.TableName = "DataHostessReward"

                ds.Tables.Add(dtTemp)

                dr = ds.Tables("DataHostessReward").NewRow

                dr.Item("CORP_CODE") = ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                dr.Item("SECTYPE_CODE") = ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                dr.Item("SECTION_CODE") = ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
                ' TARGET_MONTH and TARGET_PERIOD, together with the three section codes and
                ' STAFF_CODE, are the columns the save query uses to find this row.
                dr.Item("TARGET_MONTH") = CInt(Mid(FROM_DATE, 1, 6))
                dr.Item("TARGET_PERIOD") = DataPeriod
                ' The custom format inserts slashes: 20240116 becomes "2024/01/16", which CDate
                ' then parses.
                dr.Item("TARGET_START_DATE") = CDate(FROM_DATE.ToString("0000/00/00"))
                dr.Item("TARGET_END_DATE") = CDate(TO_DATE.ToString("0000/00/00"))

                ' Period 1 pays on the 10th of the month after TO_DATE: 20240131 gives 2024/02/10.
                ' Period 2 pays on the last day of TO_DATE's own month, reached by taking the 1st,
                ' adding a month and stepping back one day: 20240215 gives 2024/02/29. Period 3
                ' pays on the 15th of the following month: 20240131 gives 2024/02/15.
                Select Case DataPeriod
                    Case 1
                        '16～月末
                        dr.Item("PAYMENT_DATE") = CDate(CInt(Mid(TO_DATE, 1, 6) & "10").ToString("0000/00/00")).AddMonths(1)

                    Case 2
                        '1日～15日
                        dr.Item("PAYMENT_DATE") = CDate(CInt(Mid(TO_DATE, 1, 6) & "01").ToString("0000/00/00")).AddMonths(1).AddDays(-1)
                    Case 3
                        '1日～15日
                        dr.Item("PAYMENT_DATE") = CDate(CInt(Mid(TO_DATE, 1, 6) & "15").ToString("0000/00/00")).AddMonths(1)
                End Select

                ' Identity, pay cycle, employment type and hourly rate are copied from the master
                ' row first.
                dr.Item("STAFF_CODE") = r.Item("STAFF_CODE")
                dr.Item("STAFF_NAME") = r.Item("STAFF_NAME")
                dr.Item("支給サイクル") = r.Item("支給サイクル")
                dr.Item("就業種別") = r.Item("就業種別")
                dr.Item("時給単価") = r.Item("時給単価")

                '-----< ホステスごとの時給を取得 >-------------------------------------------------
                If ds.Tables("DataHostessRewardBase").Select("STAFF_CODE = " & r.Item("STAFF_CODE")).Length > 0 Then
                    dtWork = ds.Tables("DataHostessRewardBase").Select("STAFF_CODE = " & r.Item("STAFF_CODE")).CopyToDataTable

                    dr.Item("時給単価") = dtWork.Rows(0).Item("時給単価")
                End If

                ' The deduction flag, the per-day deduction amount and the tax rate come from the
                ' master and drive the deduction and tax steps below.
                dr.Item("HOSTESS_DEDUCTION") = r.Item("HOSTESS_DEDUCTION")
                dr.Item("HOSTESS_DEDUCTION_AMOUNT") = r.Item("HOSTESS_DEDUCTION_AMOUNT")
                dr.Item("HOSTESS_TAX_RATE") = r.Item("HOSTESS_TAX_RATE")

                ' Every amount starts at zero. Items this method never fills, such as 皆勤手当, 通勤課税
                ' and 通勤非課税, therefore add nothing to the sums below.
                dr.Item("同伴") = 0
                dr.Item("本指名") = 0
                dr.Item("場内指名") = 0
                dr.Item("売上高") = 0
                dr.Item("ポイント") = 0
                dr.Item("ドリンクバック") = 0
                dr.Item("ボトルバック") = 0
                dr.Item("指名バック") = 0
                dr.Item("その他バック") = 0
                dr.Item("基本給") = 0
                dr.Item("皆勤手当") = 0
                dr.Item("大入手当") = 0
                dr.Item("通勤課税") = 0
                dr.Item("通勤非課税") = 0
                dr.Item("その他増額") = 0
                dr.Item("店舗使用料") = 0
                dr.Item("罰金") = 0
                dr.Item("仮払金") = 0
                dr.Item("その他減額") = 0
                dr.Item("所得税") = 0

                dr.Item("実勤務日数") = 0
                dr.Item("実勤務時間") = 0
                dr.Item("実休憩時間") = 0
                dr.Item("実欠勤日数") = 0
                dr.Item("実遅刻数") = 0
                dr.Item("実早退数") = 0
                dr.Item("支給合計") = 0
                dr.Item("課税対象額") = 0
                dr.Item("ホステス控除") = 0
                dr.Item("控除合計") = 0
                dr.Item("増額合計") = 0
                dr.Item("減額合計") = 0
                dr.Item("差引支給額") = 0

                SQL = "SELECT *"
                SQL = SQL & " FROM DataStaffGrade"
                SQL = SQL & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                SQL = SQL & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                SQL = SQL & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
                ' The two NOT comparisons form an inclusive range on BUSINESS_DAY, which is
                ' compared as a yyyyMMdd number.
                SQL = SQL & " AND (NOT BUSINESS_DAY < " & FROM_DATE
                SQL = SQL & " AND NOT BUSINESS_DAY > " & TO_DATE & ")"
                SQL = SQL & " AND STAFF_CODE = " & r.Item("STAFF_CODE")

                ' On -1 the method returns at once, without reaching the commit. On 0 the staff
                ' member has no daily records in the range and gets no reward row.
                ret = MsSqlCe.MsSqlCeDataBaseRead(cn, cm, SQL, ds, "DataStaffGrade", False, 0)
                If ret = -1 Then
                    Exit Sub
                End If
                If ret = 0 Then
                    Continue For
                End If

                '-----< 勤務日数を取得 >---------------------------------------------------------------
                Attendance_Days = 0
                Working_Time = 0
                Actual_Time = 0
                DateDeduction = 0
                DateTaxing = 0
                Absence_Days = 0
                Monthly_Salary = 0
                Overtime_Pay_Total = 0
                Night_Shift_Total = 0
                Holiday_Pay_Total = 0
                Total_Amount = 0
                DataHostessRewardDay5 = 0
                DataHostessRewardDay6 = 0
                DataHostessRewardDay6b = 0
                DataHostessRewardDay1 = 0
                DataHostessRewardDay2 = 0
                DataHostessRewardDay2b = 0
                DataHostessRewardDay3 = 0
                DataHostessRewardDay4 = 0
                DataHostessRewardDay5b = 0

                For Each r1 As Object In ds.Tables("DataStaffGrade").Rows

                    ' Codes 0, 1, 2 and 4 add nothing in this block. Codes 3, 5, 14, 15 and 16
                    ' count as a worked day only when END_TIME is set. Codes 10 to 13 count as
                    ' absences whatever END_TIME holds.
                    Select Case r1.Item("WORK_CONDITION")

                        Case 0
                            '公休
                            '----< 何もしない >--------------------------------------------------

                        Case 1
                            '希望
                            '----< 何もしない >--------------------------------------------------

                        Case 2
                            '連休
                            '----< 何もしない >--------------------------------------------------

                        Case 3
                            '曜日固定休
                            If IsDBNull(r1.Item("END_TIME")) = False Then
                                '----< 勤務日数 >----------------------------------------------
                                Attendance_Days = Attendance_Days + 1
                                '----< 勤務時間 >----------------------------------------------
                                Working_Time = Working_Time + r1.Item("WORKING_TIME")
                                '----< 実休憩時間 >--------------------------------------------
                                Actual_Time = Actual_Time + r1.Item("BREAK_TIME")
                                '----< 店舗使用料 >--------------------------------------------
                                Monthly_Salary = Monthly_Salary + r1.Item("USAGE_FEE")
                                '----< 罰金 >--------------------------------------------------
                                Overtime_Pay_Total = Overtime_Pay_Total + r1.Item("PENALTY")
                                '----< 仮払金 >------------------------------------------------
                                Night_Shift_Total = Night_Shift_Total + r1.Item("DAILY_PAYMENT")
                                Holiday_Pay_Total = Holiday_Pay_Total + r1.Item("DAILY_PAYMENT_FULL")
                                '----< 大入手当 >----------------------------------------------
                                Total_Amount = Total_Amount + r1.Item("ALLOWANCE")

                            End If

                        Case 4
                            '固定休
                            '----< 何もしない >--------------------------------------------------

                        Case 5
                            '固定休
                            If IsDBNull(r1.Item("END_TIME")) = False Then
                                '----< 勤務日数 >-------------------------------------------
                                Attendance_Days = Attendance_Days + 1
                                '----< 勤務時間 >----------------------------------------------
                                Working_Time = Working_Time + r1.Item("WORKING_TIME")
                                '----< 実休憩時間 >--------------------------------------------
                                Actual_Time = Actual_Time + r1.Item("BREAK_TIME")
                                '----< 店舗使用料 >--------------------------------------------
                                Monthly_Salary = Monthly_Salary + r1.Item("USAGE_FEE")
                                '----< 罰金 >--------------------------------------------------
                                Overtime_Pay_Total = Overtime_Pay_Total + r1.Item("PENALTY")
                                '----< 仮払金 >------------------------------------------------
                                Night_Shift_Total = Night_Shift_Total + r1.Item("DAILY_PAYMENT")
                                Holiday_Pay_Total = Holiday_Pay_Total + r1.Item("DAILY_PAYMENT_FULL")
                                '----< 大入手当 >----------------------------------------------
                                Total_Amount = Total_Amount + r1.Item("ALLOWANCE")
                            End If

                        ' An absence still adds its usage fee, penalty, daily payment and
                        ' allowance, so those amounts reach the pay row even on days not worked.
                        Case 10
                            '欠勤
                            '----< 欠勤日数 >------------------------------------------------
                            Absence_Days = Absence_Days + 1
                            '----< 店舗使用料 >--------------------------------------------
                            Monthly_Salary = Monthly_Salary + r1.Item("USAGE_FEE")
                            '----< 罰金 >--------------------------------------------------
                            Overtime_Pay_Total = Overtime_Pay_Total + r1.Item("PENALTY")
                            '----< 仮払金 >------------------------------------------------
                            Night_Shift_Total = Night_Shift_Total + r1.Item("DAILY_PAYMENT")
                            Holiday_Pay_Total = Holiday_Pay_Total + r1.Item("DAILY_PAYMENT_FULL")
                            '----< 大入手当 >----------------------------------------------
                            Total_Amount = Total_Amount + r1.Item("ALLOWANCE")

                        Case 11
                            '欠勤
                            '----< 欠勤日数 >------------------------------------------------
                            Absence_Days = Absence_Days + 1
                            '----< 店舗使用料 >--------------------------------------------
                            Monthly_Salary = Monthly_Salary + r1.Item("USAGE_FEE")
                            '----< 罰金 >--------------------------------------------------
                            Overtime_Pay_Total = Overtime_Pay_Total + r1.Item("PENALTY")
                            '----< 仮払金 >------------------------------------------------
                            Night_Shift_Total = Night_Shift_Total + r1.Item("DAILY_PAYMENT")
                            Holiday_Pay_Total = Holiday_Pay_Total + r1.Item("DAILY_PAYMENT_FULL")
                            '----< 大入手当 >----------------------------------------------
                            Total_Amount = Total_Amount + r1.Item("ALLOWANCE")

                        Case 12
                            '欠勤
                            '----< 欠勤日数 >------------------------------------------------
                            Absence_Days = Absence_Days + 1
                            '----< 店舗使用料 >--------------------------------------------
                            Monthly_Salary = Monthly_Salary + r1.Item("USAGE_FEE")
                            '----< 罰金 >--------------------------------------------------
                            Overtime_Pay_Total = Overtime_Pay_Total + r1.Item("PENALTY")
                            '----< 仮払金 >------------------------------------------------
                            Night_Shift_Total = Night_Shift_Total + r1.Item("DAILY_PAYMENT")
                            Holiday_Pay_Total = Holiday_Pay_Total + r1.Item("DAILY_PAYMENT_FULL")
                            '----< 大入手当 >----------------------------------------------
                            Total_Amount = Total_Amount + r1.Item("ALLOWANCE")

                        Case 13
                            '欠勤
                            '----< 欠勤日数 >------------------------------------------------
                            Absence_Days = Absence_Days + 1
                            '----< 店舗使用料 >--------------------------------------------
                            Monthly_Salary = Monthly_Salary + r1.Item("USAGE_FEE")
                            '----< 罰金 >--------------------------------------------------
                            Overtime_Pay_Total = Overtime_Pay_Total + r1.Item("PENALTY")
                            '----< 仮払金 >------------------------------------------------
                            Night_Shift_Total = Night_Shift_Total + r1.Item("DAILY_PAYMENT")
                            Holiday_Pay_Total = Holiday_Pay_Total + r1.Item("DAILY_PAYMENT_FULL")
                            '----< 大入手当 >----------------------------------------------
                            Total_Amount = Total_Amount + r1.Item("ALLOWANCE")

                        Case 14
                            '遅刻
                            '----< 遅刻数 >--------------------------------------------------
                            If IsDBNull(r1.Item("END_TIME")) = False Then
                                ' A late day is also a worked day. It adds to attendance and hours
                                ' exactly like a normal shift, plus one to the late count.
                                DateDeduction = DateDeduction + 1
                                '----< 勤務日数 >----------------------------------------------
                                Attendance_Days = Attendance_Days + 1
                                '----< 勤務時間 >----------------------------------------------
                                Working_Time = Working_Time + r1.Item("WORKING_TIME")
                                '----< 実休憩時間 >--------------------------------------------
                                Actual_Time = Actual_Time + r1.Item("BREAK_TIME")
                                '----< 店舗使用料 >--------------------------------------------
                                Monthly_Salary = Monthly_Salary + r1.Item("USAGE_FEE")
                                '----< 罰金 >--------------------------------------------------
                                Overtime_Pay_Total = Overtime_Pay_Total + r1.Item("PENALTY")
                                '----< 仮払金 >------------------------------------------------
                                Night_Shift_Total = Night_Shift_Total + r1.Item("DAILY_PAYMENT")
                                Holiday_Pay_Total = Holiday_Pay_Total + r1.Item("DAILY_PAYMENT_FULL")
                                '----< 大入手当 >----------------------------------------------
                                Total_Amount = Total_Amount + r1.Item("ALLOWANCE")
                            End If

                        Case 15
                            '早退
                            '----< 早退数 >--------------------------------------------------
                            If IsDBNull(r1.Item("END_TIME")) = False Then
                                ' An early leave is likewise a worked day, adding one to the
                                ' early-leave count as well.
                                DateTaxing = DateTaxing + 1
                                '----< 勤務日数 >----------------------------------------------
                                Attendance_Days = Attendance_Days + 1
                                '----< 勤務時間 >----------------------------------------------
                                Working_Time = Working_Time + r1.Item("WORKING_TIME")
                                '----< 実休憩時間 >--------------------------------------------
                                Actual_Time = Actual_Time + r1.Item("BREAK_TIME")
                                '----< 店舗使用料 >--------------------------------------------
                                Monthly_Salary = Monthly_Salary + r1.Item("USAGE_FEE")
                                '----< 罰金 >--------------------------------------------------
                                Overtime_Pay_Total = Overtime_Pay_Total + r1.Item("PENALTY")
                                '----< 仮払金 >------------------------------------------------
                                Night_Shift_Total = Night_Shift_Total + r1.Item("DAILY_PAYMENT")
                                Holiday_Pay_Total = Holiday_Pay_Total + r1.Item("DAILY_PAYMENT_FULL")
                                '----< 大入手当 >----------------------------------------------
                                Total_Amount = Total_Amount + r1.Item("ALLOWANCE")
                            End If

                        ' A shift day is handled the same way as codes 3 and 5.
                        Case 16
                            'シフト
                            If IsDBNull(r1.Item("END_TIME")) = False Then
                                '----< 勤務日数 >-------------------------------------------
                                Attendance_Days = Attendance_Days + 1
                                '----< 勤務時間 >----------------------------------------------
                                Working_Time = Working_Time + r1.Item("WORKING_TIME")
                                '----< 実休憩時間 >--------------------------------------------
                                Actual_Time = Actual_Time + r1.Item("BREAK_TIME")
                                '----< 店舗使用料 >--------------------------------------------
                                Monthly_Salary = Monthly_Salary + r1.Item("USAGE_FEE")
                                '----< 罰金 >--------------------------------------------------
                                Overtime_Pay_Total = Overtime_Pay_Total + r1.Item("PENALTY")
                                '----< 仮払金 >------------------------------------------------
                                Night_Shift_Total = Night_Shift_Total + r1.Item("DAILY_PAYMENT")
                                Holiday_Pay_Total = Holiday_Pay_Total + r1.Item("DAILY_PAYMENT_FULL")
                                '----< 大入手当 >----------------------------------------------
                                Total_Amount = Total_Amount + r1.Item("ALLOWANCE")

                            End If

                    End Select
                    ' The performance figures below are added for every daily row, whatever its
                    ' WORK_CONDITION, including rest days and absences.
                    DataHostessRewardDay5 = DataHostessRewardDay5 + r1.Item("COMPANION")
                    DataHostessRewardDay6 = DataHostessRewardDay6 + r1.Item("NOMINATION")
                    DataHostessRewardDay6b = DataHostessRewardDay6b + r1.Item("NOMINATION_INSIDE")

                    DataHostessRewardDay1 = DataHostessRewardDay1 + r1.Item("SALES_AMOUNT")
                    DataHostessRewardDay2 = DataHostessRewardDay2 + r1.Item("POINT")
                    DataHostessRewardDay2b = DataHostessRewardDay2b + r1.Item("DRINK_BACK_AMOUNT")
                    DataHostessRewardDay3 = DataHostessRewardDay3 + r1.Item("BOTTLE_BACK_AMOUNT")
                    ' The companion, nomination and in-store nomination back amounts are combined
                    ' into the single 指名バック figure.
                    DataHostessRewardDay4 = DataHostessRewardDay4 + (r1.Item("COMPANION_BACK_AMOUNT") + r1.Item("NOMINATION_BACK_AMOUNT") + r1.Item("NOMINATION_INSIDE_BACK_AMOUNT"))
                    DataHostessRewardDay5b = DataHostessRewardDay5b + r1.Item("ORDER_BACK_AMOUNT")

                Next

                ' Staff with daily rows but no attendance and no absence get no saved row. This
                ' covers rest codes only, or working codes without END_TIME, and their performance
                ' totals are discarded.
                If Attendance_Days = 0 And Absence_Days = 0 Then Continue For

                dr.Item("実勤務日数") = Attendance_Days
                ' Net working minutes are gross minutes minus break minutes: 2,700 worked with 300
                ' of break gives 2,400.
                dr.Item("実勤務時間") = Working_Time - Actual_Time
                dr.Item("実休憩時間") = Actual_Time
                dr.Item("実欠勤日数") = Absence_Days
                dr.Item("実遅刻数") = DateDeduction
                dr.Item("実早退数") = DateTaxing

                '-----< 基本給の計算 >-----------------------------------------------------------------
                ' 時間給
                If r.Item("就業種別") = 3 Then
                    ' Only 就業種別 3 earns base pay here. Net minutes are turned into hours, rounded
                    ' to two decimals away from zero, then multiplied by the hourly rate: 455
                    ' minutes gives 7.5833, rounded to 7.58, and 7.58 × 2,000 is 15,160. Other
                    ' types keep the 0 set earlier.
                    dr.Item("基本給") = Math.Round(CDbl(dr.Item("実勤務時間") / 60), 2, MidpointRounding.AwayFromZero) * dr.Item("時給単価")

                End If

                '-----< 手当(不定期支給)の合計 >-------------------------------------------------------
                dr.Item("大入手当") = Total_Amount
                ' 大入手当 is the ALLOWANCE total, and the other-increase item is always 0.
                dr.Item("その他増額") = 0

                '-----< 控除の金額を記入する >---------------------------------------------------------
                '-----< 共益費（店舗使用料） >--------------------------------------------------------
                dr.Item("店舗使用料") = Monthly_Salary

                '-----< 罰金 >------------------------------------------------------------------------
                dr.Item("罰金") = Overtime_Pay_Total

                '-----< 仮払金 >----------------------------------------------------------------------
                dr.Item("仮払金") = Night_Shift_Total

                ' The deduction items 店舗使用料, 罰金 and 仮払金 come from the USAGE_FEE, PENALTY and
                ' DAILY_PAYMENT totals. その他減額 is always 0.
                dr.Item("その他減額") = 0

                '-----< 実績 >------------------------------------------------------------------------
                dr.Item("同伴") = DataHostessRewardDay5
                dr.Item("本指名") = DataHostessRewardDay6
                dr.Item("場内指名") = DataHostessRewardDay6b
                dr.Item("売上高") = DataHostessRewardDay1
                dr.Item("ポイント") = DataHostessRewardDay2

                '-----< バック >----------------------------------------------------------------------
                dr.Item("ドリンクバック") = DataHostessRewardDay2b
                dr.Item("ボトルバック") = DataHostessRewardDay3
                dr.Item("指名バック") = DataHostessRewardDay4
                ' Below, 課税支給額 sums base pay, 皆勤手当, taxable commute and all four backs. 非課税支給額
                ' sums non-taxable commute, 大入手当 and other increase. 支給合計 is the two together.
                dr.Item("その他バック") = DataHostessRewardDay5b

                '-----< 課税支給額 >------------------------------------------------------------------
                dr.Item("課税支給額") = dr.Item("基本給") +
                                        dr.Item("皆勤手当") +
                                        dr.Item("通勤課税") +
                                        dr.Item("ドリンクバック") +
                                        dr.Item("ボトルバック") +
                                        dr.Item("指名バック") +
                                        dr.Item("その他バック")

                '-----< 非課税支給額 >----------------------------------------------------------------
                dr.Item("非課税支給額") = dr.Item("通勤非課税") +
                                        dr.Item("大入手当") +
                                        dr.Item("その他増額")

                '-----< 支給額 >----------------------------------------------------------------------
                dr.Item("支給合計") = dr.Item("基本給") +
                                        dr.Item("皆勤手当") +
                                        dr.Item("通勤課税") +
                                        dr.Item("ドリンクバック") +
                                        dr.Item("ボトルバック") +
                                        dr.Item("指名バック") +
                                        dr.Item("その他バック") +
                                        dr.Item("通勤非課税") +
                                        dr.Item("大入手当") +
                                        dr.Item("その他増額")

                '-----< ホステス控除 >----------------------------------------------------------------
                If dr.Item("HOSTESS_DEDUCTION") = 1 Then

                    ' The deduction counts calendar days in the period, not attendance days. For
                    ' the 16th to the 31st, Term.Days is 15, plus 1 for the inclusive end, giving
                    ' 16 days. At a HOSTESS_DEDUCTION_AMOUNT of 5,000 that is 80,000.
                    Term = CDate(dr.Item("TARGET_END_DATE")) - CDate(dr.Item("TARGET_START_DATE"))

                    ' ホステス控除 never enters 控除合計 or 差引支給額 below; it only lowers the base on which
                    ' income tax is charged.
                    dr.Item("ホステス控除") = (Term.Days + 1) * CInt(dr.Item("HOSTESS_DEDUCTION_AMOUNT"))

                Else

                    dr.Item("ホステス控除") = 0

                End If

                '-----< 課税対象額（0未満の場合は0） >-----------------------------------------------
                If (dr.Item("課税支給額") - dr.Item("ホステス控除")) < 0 Then

                    ' The taxable base is floored at zero. Taxable pay of 60,000 against a
                    ' deduction of 80,000 would give -20,000, so 0 is stored and tax is computed
                    ' from 0.
                    dr.Item("課税対象額") = 0

                Else

                    dr.Item("課税対象額") = dr.Item("課税支給額") - dr.Item("ホステス控除")

                End If

                ' Tax is the taxable amount times a percentage rate. A base of 100,000 at 10.21
                ' gives 10,210.
                dr.Item("所得税") = RoundInt(dr.Item("課税対象額") * CDbl(dr.Item("HOSTESS_TAX_RATE")) / 100, 1)
                '-----< 控除額 >----------------------------------------------------------------------
                dr.Item("控除合計") = dr.Item("所得税") +
                                            dr.Item("店舗使用料") +
                                            dr.Item("罰金") +
                                            dr.Item("仮払金") +
                                            dr.Item("その他減額")

                '-----< 増額額 >----------------------------------------------------------------------
                dr.Item("増額合計") = dr.Item("大入手当") +
                                        dr.Item("その他増額")

                '-----< 減額額 >----------------------------------------------------------------------
                dr.Item("減額合計") = dr.Item("店舗使用料") +
                                        dr.Item("罰金") +
                                        dr.Item("仮払金") +
                                        dr.Item("その他減額")

                '-----< 差引支給額 >------------------------------------------------------------------
                dr.Item("差引支給額") = dr.Item("支給合計") -
                                            dr.Item("控除合計")

                ' 差引支給額 above is 支給合計 minus tax, usage fee, penalty, advance and other reduction.
                ' For example, 200,000 paid with 10,000 tax and 30,000 in fees leaves 160,000. The
                ' row is then stamped with BUSINESS_TODAY(ds).
                dr.Item("LAST_UPDATE_DAY") = BUSINESS_TODAY(ds)

                ' The finished row goes into the one-row table rebuilt at the start of this pass.
                ds.Tables("DataHostessReward").Rows.Add(dr)

                SQL = "SELECT *"
                SQL = SQL & " FROM DataHostessReward"
                SQL = SQL & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                SQL = SQL & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                SQL = SQL & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
                ' Rows(0) is the row just added, because the table was rebuilt this pass. The
                ' query therefore targets this staff member's row for this month and period.
                SQL = SQL & " AND TARGET_MONTH = " & ds.Tables("DataHostessReward").Rows(0).Item("TARGET_MONTH")
                SQL = SQL & " AND TARGET_PERIOD = " & ds.Tables("DataHostessReward").Rows(0).Item("TARGET_PERIOD")
                SQL = SQL & " AND STAFF_CODE = " & ds.Tables("DataHostessReward").Rows(0).Item("STAFF_CODE")
                ' MsSqlCeDataBaseUpdate is called twice with the same query and table, first with
                ' mode 3 and then with mode 1. A failure in either call returns at once and skips
                ' the commit.
                If MsSqlCe.MsSqlCeDataBaseUpdate(cn, tr, cm, SQL, ds, "DataHostessReward", 3, False, 0) = False Then
                    Exit Sub
                End If
                If MsSqlCe.MsSqlCeDataBaseUpdate(cn, tr, cm, SQL, ds, "DataHostessReward", 1, False, 0) = False Then
                    Exit Sub
                End If

            Next

            '-----<トランザクションの終了>---------------------------------------------------------------
            If MsSqlCe.MsSqlCeDataBaseCommit(cn, tr, False, 0) = False Then
                ' The commit runs once, after every staff member has been processed, so the rows
                ' written in the loop become durable together.
                Exit Sub
            End If

            '-----<データベースの切断>-------------------------------------------------------------------
            MsSqlCe.MsSqlCeDataBaseClose(cn, False, 0)

        Catch ex As Exception
            '-----<データベースの切断>-------------------------------------------------------------------
            MsSqlCe.MsSqlCeDataBaseClose(cn, False, 0)

            ' A bare Throw passes the original exception and stack trace to the caller after the
            ' connection is closed.
            Throw

        End Try

    End Sub

End Module
