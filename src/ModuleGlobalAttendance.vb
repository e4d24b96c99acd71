' Recomputes each active staff member's daily grade row in DataStaffGrade for the current business
' day, using that day's sales lines, inside one SQL Server CE transaction. Staff come from
' MasterStaff and are filtered by the codes in the first DataUser row. For each staff member the
' grade row is loaded or built, its sales-derived totals are reset, and sums by SET_FLG and
' MULTI_FLG are taken from the staff's own sales lines. Each distinct check is then walked to
' share the check header total among the staff on it, and the row is saved. Everything runs
' against the shared DataSet ds, and the code reads Rows(0) of each named table as the row just
' loaded. Any read or update that fails jumps to ExitPartition, which rolls back and closes.
Partial Module ModuleGlobalAttendance
    ''' <summary>
    ''' The result is set to False on entry. It becomes True only after every staff row has been
    ''' processed and the commit has succeeded, so every GoTo ExitPartition and every caught
    ''' exception returns False.
    ''' </summary>
    Public Function AttendanceUpdate() As Boolean
        AttendanceUpdate = False
        Dim TransactionDB As New MsSqlCeDataBase
        Dim ConKJ As New SqlServerCe.SqlCeConnection
        Dim cmdKJ As SqlServerCe.SqlCeCommand
        Dim traKJ As SqlServerCe.SqlCeTransaction = Nothing
        Dim strSQL As String
        Dim statusDB As Integer
        Try
            Dim PosDateTime As Date = Now
            ' Open & Begin TransactionDB
            cmdKJ = New SqlServerCe.SqlCeCommand
            ' The connection must open and the transaction must begin before any read. If
            ' beginning fails, traKJ stays Nothing, and the rollback check at ExitPartition relies
            ' on that.
            If Not TransactionDB.MsSqlCeDataBaseOpen(ConKJ, cmdKJ, False, 0) Then GoTo ExitPartition
            If Not TransactionDB.MsSqlCeDataBaseBeginTransaction(ConKJ, traKJ, cmdKJ, False, 0) Then GoTo ExitPartition
            ' Get Staff List
            strSQL = "SELECT STAFF_CODE, STAFF_NAME, STAFF_FLG, EXT_DAY"
            strSQL &= " FROM MasterStaff"
            ' The codes are placed into the SQL text without quotes, so they are compared as
            ' literals exactly as they print. The same pattern is used in every query below.
            strSQL &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
            strSQL &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
            strSQL &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
            ' Under SQL null rules, a row whose STAFF_FLG is null also fails NOT STAFF_FLG = 9, so
            ' such staff are left out as well.
            strSQL &= " AND NOT STAFF_FLG = 9" 'Retire
            strSQL &= " AND EXT_DAY IS NULL" 'Retire
            statusDB = TransactionDB.MsSqlCeDataBaseRead(ConKJ, cmdKJ, strSQL, ds, "MasterStaff", False, 0)
            ' Only -1 aborts the run. A result of 0 moves on to the loop.
            If statusDB = -1 Then GoTo ExitPartition
            ' Inside this loop, ds.Tables("DataStaffGrade").Rows(0) is treated as the current
            ' staff member's grade row for every total and for the final save.
            For Each rowMasterStaff As Object In ds.Tables("MasterStaff").Rows
                ' Get Staff Grade Today
                strSQL = "SELECT *"
                strSQL &= " FROM DataStaffGrade"
                strSQL &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                strSQL &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                strSQL &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
                strSQL &= " AND BUSINESS_DAY = " & ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY")
                strSQL &= " AND STAFF_CODE = " & rowMasterStaff("STAFF_CODE")
                ' statusStaffGrade is kept for the whole iteration. It decides whether an empty
                ' sales day skips the save, and whether the save passes mode 1 (row built here) or
                ' mode 2 (row read from the table).
                Dim statusStaffGrade As Integer = TransactionDB.MsSqlCeDataBaseRead(ConKJ, cmdKJ, strSQL, ds, "DataStaffGrade", False, 0)
                If statusStaffGrade = -1 Then GoTo ExitPartition
                If statusStaffGrade = 0 Then
                    ' Begin AddNew
                    Dim NewStaffGrade As DataTable = ds.Tables("DataStaffGrade").Clone()
                    If fncDataSetCheck(ds, "DataStaffGrade") = True Then
                        ds.Tables.Remove("DataStaffGrade")
                    End If
                    NewStaffGrade.TableName = "DataStaffGrade"
                    ds.Tables.Add(NewStaffGrade)
                    Dim DR As DataRow = ds.Tables("DataStaffGrade").NewRow()
                    DR.Item("CORP_CODE") = ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                    DR.Item("SECTYPE_CODE") = ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                    DR.Item("SECTION_CODE") = ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
                    DR.Item("BUSINESS_DAY") = ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY")
                    DR.Item("STAFF_CODE") = rowMasterStaff("STAFF_CODE")
                    DR.Item("STAFF_NAME") = rowMasterStaff("STAFF_NAME")
                    DR.Item("STAFF_FLG") = rowMasterStaff("STAFF_FLG")
                    ' Every numeric total starts at 0 rather than null, because later steps add to
                    ' SALES_AMOUNT and the *_SALES_AMOUNT columns with +=, and adding to DBNull
                    ' would throw.
                    DR.Item("USAGE_FEE") = 0
                    DR.Item("DAILY_PAYMENT_FULL") = 0
                    DR.Item("DAILY_PAYMENT") = 0
                    DR.Item("PENALTY") = 0
                    DR.Item("ALLOWANCE") = 0
                    DR.Item("MEMO") = ""
                    DR.Item("POINT") = 0
                    DR.Item("SALES_AMOUNT") = 0
                    DR.Item("COMPANION") = 0
                    DR.Item("COMPANION_BACK_AMOUNT") = 0
                    DR.Item("COMPANION_SALES_AMOUNT") = 0
                    DR.Item("NOMINATION") = 0
                    DR.Item("NOMINATION_BACK_AMOUNT") = 0
                    DR.Item("NOMINATION_SALES_AMOUNT") = 0
                    DR.Item("NOMINATION_INSIDE") = 0
                    DR.Item("NOMINATION_INSIDE_BACK_AMOUNT") = 0
                    DR.Item("NOMINATION_INSIDE_SALES_AMOUNT") = 0
                    DR.Item("BOTTLE_BACK_AMOUNT") = 0
                    DR.Item("DRINK_BACK_AMOUNT") = 0
                    DR.Item("DRINK_COUNT") = 0
                    DR.Item("ORDER_BACK_AMOUNT") = 0
                    DR.Item("START_TIME") = DBNull.Value
                    DR.Item("END_TIME") = DBNull.Value
                    DR.Item("WORKING_TIME") = 0
                    DR.Item("START_TIME_PLAN") = DBNull.Value
                    DR.Item("END_TIME_PLAN") = DBNull.Value
                    DR.Item("WORK_CONDITION") = 0
                    DR.Item("SEND_FLG") = 0
                    ' A newly built row is marked RECALCULATION = 1, so later runs recompute it
                    ' instead of skipping it at the check below.
                    DR.Item("RECALCULATION") = 1
                    DR.Item("LAST_UPDATE_DAY") = BUSINESS_TODAY(ds)
                    ds.Tables("DataStaffGrade").Rows.Add(DR)
                    ' End AddNew
                Else
                    ' An existing row with RECALCULATION 0 is left untouched and is not saved. For
                    ' the other rows, only the sales-derived totals are reset. USAGE_FEE, the
                    ' payment, PENALTY, ALLOWANCE, MEMO, time and WORK_CONDITION columns keep
                    ' their stored values.
                    If ds.Tables("DataStaffGrade").Rows(0).Item("RECALCULATION") = 0 Then Continue For
                    ds.Tables("DataStaffGrade").Rows(0).Item("POINT") = 0
                    ds.Tables("DataStaffGrade").Rows(0).Item("SALES_AMOUNT") = 0
                    ds.Tables("DataStaffGrade").Rows(0).Item("COMPANION") = 0
                    ds.Tables("DataStaffGrade").Rows(0).Item("COMPANION_BACK_AMOUNT") = 0
                    ds.Tables("DataStaffGrade").Rows(0).Item("COMPANION_SALES_AMOUNT") = 0
                    ds.Tables("DataStaffGrade").Rows(0).Item("NOMINATION") = 0
                    ds.Tables("DataStaffGrade").Rows(0).Item("NOMINATION_BACK_AMOUNT") = 0
                    ds.Tables("DataStaffGrade").Rows(0).Item("NOMINATION_SALES_AMOUNT") = 0
                    ds.Tables("DataStaffGrade").Rows(0).Item("NOMINATION_INSIDE") = 0
                    ds.Tables("DataStaffGrade").Rows(0).Item("NOMINATION_INSIDE_BACK_AMOUNT") = 0
                    ds.Tables("DataStaffGrade").Rows(0).Item("NOMINATION_INSIDE_SALES_AMOUNT") = 0
                    ds.Tables("DataStaffGrade").Rows(0).Item("BOTTLE_BACK_AMOUNT") = 0
                    ds.Tables("DataStaffGrade").Rows(0).Item("DRINK_BACK_AMOUNT") = 0
                    ds.Tables("DataStaffGrade").Rows(0).Item("DRINK_COUNT") = 0
                    ds.Tables("DataStaffGrade").Rows(0).Item("ORDER_BACK_AMOUNT") = 0
                    ds.Tables("DataStaffGrade").Rows(0).Item("LAST_UPDATE_DAY") = BUSINESS_TODAY(ds)
                End If
                ' Get Sales Details
                strSQL = "SELECT CHECK_NO, AMOUNT, QUANTITY, INCENTIVE_AMOUNT, POINT_RATE, MULTI_FLG, SET_FLG"
                strSQL &= " FROM DataSalesDetails"
                strSQL &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                strSQL &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                strSQL &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
                strSQL &= " AND BUSINESS_DAY = " & ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY")
                strSQL &= " AND STAFF_CODE = " & rowMasterStaff("STAFF_CODE")
                strSQL &= " AND (ACTIVATION_FLG = 0"
                strSQL &= " OR ACTIVATION_FLG = 1)"
                strSQL &= " AND VOID_FLG = 0"
                statusDB = TransactionDB.MsSqlCeDataBaseRead(ConKJ, cmdKJ, strSQL, ds, "DataSalesDetails", False, 0)
                If statusDB = -1 Then GoTo ExitPartition
                ' With no sales lines a newly built record is not written, and an existing one is
                ' saved with its sales totals cleared.
                If statusDB = 0 Then
                    If statusStaffGrade = 0 Then Continue For
                    ' Jumping to the save also bypasses the per-check loop, so the existing row is
                    ' stored with every sales total left at 0.
                    GoTo SaveStaffGrade
                End If
                ' Compute returns DBNull when no line matches its filter, so each column is
                ' written only when a matching line exists; otherwise the 0 set above stays.
                ' SET_FLG 10, 11 and 13 feed the companion, nomination and inside-nomination
                ' columns. MULTI_FLG 1 and 2 feed bottle and drink. Lines with both flags at 0
                ' feed ORDER_BACK_AMOUNT. Example: SET_FLG 10 lines with QUANTITY 1 and 2 and
                ' INCENTIVE_AMOUNT 500 and 300 give COMPANION 3 and COMPANION_BACK_AMOUNT 800.
                If Not IsDBNull(ds.Tables("DataSalesDetails").Compute("SUM(POINT_RATE)", Nothing)) Then ds.Tables("DataStaffGrade").Rows(0).Item("POINT") = ds.Tables("DataSalesDetails").Compute("SUM(POINT_RATE)", Nothing)
                If Not IsDBNull(ds.Tables("DataSalesDetails").Compute("SUM(QUANTITY)", "SET_FLG = 10")) Then ds.Tables("DataStaffGrade").Rows(0).Item("COMPANION") = ds.Tables("DataSalesDetails").Compute("SUM(QUANTITY)", "SET_FLG = 10")
                If Not IsDBNull(ds.Tables("DataSalesDetails").Compute("SUM(INCENTIVE_AMOUNT)", "SET_FLG = 10")) Then ds.Tables("DataStaffGrade").Rows(0).Item("COMPANION_BACK_AMOUNT") = ds.Tables("DataSalesDetails").Compute("SUM(INCENTIVE_AMOUNT)", "SET_FLG = 10")
                If Not IsDBNull(ds.Tables("DataSalesDetails").Compute("SUM(QUANTITY)", "SET_FLG = 11")) Then ds.Tables("DataStaffGrade").Rows(0).Item("NOMINATION") = ds.Tables("DataSalesDetails").Compute("SUM(QUANTITY)", "SET_FLG = 11")
                If Not IsDBNull(ds.Tables("DataSalesDetails").Compute("SUM(INCENTIVE_AMOUNT)", "SET_FLG = 11")) Then ds.Tables("DataStaffGrade").Rows(0).Item("NOMINATION_BACK_AMOUNT") = ds.Tables("DataSalesDetails").Compute("SUM(INCENTIVE_AMOUNT)", "SET_FLG = 11")
                If Not IsDBNull(ds.Tables("DataSalesDetails").Compute("SUM(QUANTITY)", "SET_FLG = 13")) Then ds.Tables("DataStaffGrade").Rows(0).Item("NOMINATION_INSIDE") = ds.Tables("DataSalesDetails").Compute("SUM(QUANTITY)", "SET_FLG = 13")
                If Not IsDBNull(ds.Tables("DataSalesDetails").Compute("SUM(INCENTIVE_AMOUNT)", "SET_FLG = 13")) Then ds.Tables("DataStaffGrade").Rows(0).Item("NOMINATION_INSIDE_BACK_AMOUNT") = ds.Tables("DataSalesDetails").Compute("SUM(INCENTIVE_AMOUNT)", "SET_FLG = 13")
                If Not IsDBNull(ds.Tables("DataSalesDetails").Compute("SUM(INCENTIVE_AMOUNT)", "MULTI_FLG = 1")) Then ds.Tables("DataStaffGrade").Rows(0).Item("BOTTLE_BACK_AMOUNT") = ds.Tables("DataSalesDetails").Compute("SUM(INCENTIVE_AMOUNT)", "MULTI_FLG = 1")
                If Not IsDBNull(ds.Tables("DataSalesDetails").Compute("SUM(INCENTIVE_AMOUNT)", "MULTI_FLG = 2")) Then ds.Tables("DataStaffGrade").Rows(0).Item("DRINK_BACK_AMOUNT") = ds.Tables("DataSalesDetails").Compute("SUM(INCENTIVE_AMOUNT)", "MULTI_FLG = 2")
                If Not IsDBNull(ds.Tables("DataSalesDetails").Compute("SUM(QUANTITY)", "MULTI_FLG = 2")) Then ds.Tables("DataStaffGrade").Rows(0).Item("DRINK_COUNT") = ds.Tables("DataSalesDetails").Compute("SUM(QUANTITY)", "MULTI_FLG = 2")
                If Not IsDBNull(ds.Tables("DataSalesDetails").Compute("SUM(INCENTIVE_AMOUNT)", "MULTI_FLG = 0 AND SET_FLG = 0")) Then ds.Tables("DataStaffGrade").Rows(0).Item("ORDER_BACK_AMOUNT") = ds.Tables("DataSalesDetails").Compute("SUM(INCENTIVE_AMOUNT)", "MULTI_FLG = 0 AND SET_FLG = 0")
                ' Group Check No
                Dim _View As New DataView(ds.Tables("DataSalesDetails"))
                Dim _Flag As Boolean = True
                Dim _Field() As String = {"CHECK_NO"}
                Dim _Table As DataTable = _View.ToTable(_Flag, _Field)
                For Each RowCheckNo As DataRow In _Table.Rows
                    ' Get Sales Header
                    strSQL = "SELECT TOTAL_AMOUNT, ADJUST_AMOUNT, AUTO_ADJUST_AMOUNT"
                    strSQL &= " FROM DataSalesHeader"
                    strSQL &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                    strSQL &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                    strSQL &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
                    strSQL &= " AND BUSINESS_DAY = " & ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY")
                    strSQL &= " AND CHECK_NO = " & RowCheckNo.Item("CHECK_NO")
                    strSQL &= " AND VOID_FLG = 0"
                    ' A check whose header is missing or voided is skipped. Continue For here
                    ' moves to the next check, not the next staff member.
                    statusDB = TransactionDB.MsSqlCeDataBaseRead(ConKJ, cmdKJ, strSQL, ds, "DataSalesHeader", False, 0)
                    If statusDB = -1 Then GoTo ExitPartition
                    If statusDB = 0 Then Continue For
                    ' Get Sales Details Staff
                    strSQL = "SELECT STAFF_CODE, SET_FLG"
                    strSQL &= " FROM DataSalesDetails"
                    strSQL &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                    strSQL &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                    strSQL &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
                    strSQL &= " AND BUSINESS_DAY = " & ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY")
                    strSQL &= " AND CHECK_NO = " & RowCheckNo.Item("CHECK_NO")
                    strSQL &= " AND (ACTIVATION_FLG = 0"
                    strSQL &= " OR ACTIVATION_FLG = 1)"
                    strSQL &= " AND VOID_FLG = 0"
                    ' This query loads the active lines of every staff member on the check, not
                    ' just the current one, so the check can be shared among them.
                    Select Case TransactionDB.MsSqlCeDataBaseRead(ConKJ, cmdKJ, strSQL, ds, "DataSalesDetailsStaff", False, 0)
                        Case -1
                            GoTo ExitPartition
                        Case Is <> 0
                            ' Group Sales Details By Staff Code
                            If ds.Tables("DataSalesDetailsStaff").Select("SET_FLG = 10 OR SET_FLG = 11").Count > 0 Then
                                Dim _Table2 As DataTable = ds.Tables("DataSalesDetailsStaff").Select("SET_FLG = 10 OR SET_FLG = 11").CopyToDataTable
                                Dim _View2 As New DataView(_Table2)
                                Dim _Flag2 As Boolean = True
                                Dim _Field2() As String = {"STAFF_CODE"}
                                ' Unlike the grouped query below, this distinct list has no
                                ' STAFF_CODE > 0 filter, so every staff code on such lines counts
                                ' toward the divisor.
                                Dim _Table3 As DataTable = _View2.ToTable(_Flag2, _Field2)
                                If _Table3.Select("STAFF_CODE = " & rowMasterStaff("STAFF_CODE")).Length > 0 Then
                                    ds.Tables("DataStaffGrade").Rows(0).Item("SALES_AMOUNT") += (ds.Tables("DataSalesHeader").Rows(0).Item("TOTAL_AMOUNT") + ds.Tables("DataSalesHeader").Rows(0).Item("ADJUST_AMOUNT") + ds.Tables("DataSalesHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT")) / _Table3.Rows.Count
                                End If
                            End If
                    End Select
                    ' Get Sales Details
                    strSQL = "SELECT STAFF_CODE, SET_FLG"
                    strSQL &= " FROM DataSalesDetails"
                    strSQL &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0).Item("CORP_CODE")
                    strSQL &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTYPE_CODE")
                    strSQL &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0).Item("SECTION_CODE")
                    strSQL &= " AND BUSINESS_DAY = " & ds.Tables("DataControl").Rows(0).Item("BUSINESS_DAY")
                    strSQL &= " AND CHECK_NO = " & RowCheckNo.Item("CHECK_NO")
                    strSQL &= " AND (ACTIVATION_FLG = 0"
                    strSQL &= " OR ACTIVATION_FLG = 1)"
                    strSQL &= " AND VOID_FLG = 0"
                    strSQL &= " AND STAFF_CODE > 0"
                    strSQL &= " AND (SET_FLG = 10"
                    strSQL &= " OR SET_FLG = 11"
                    strSQL &= " OR SET_FLG = 13)"
                    strSQL &= " GROUP BY STAFF_CODE, SET_FLG"
                    statusDB = TransactionDB.MsSqlCeDataBaseRead(ConKJ, cmdKJ, strSQL, ds, "DataSalesDetailsCheck", False, 0)
                    If statusDB = -1 Then GoTo ExitPartition
                    ' A check with no such grouped rows adds nothing to the three *_SALES_AMOUNT
                    ' columns.
                    If statusDB = 0 Then Continue For
                    ' Until Recalculation
                    Dim CompanionCount As Integer = ds.Tables("DataSalesDetailsCheck").Select("SET_FLG = 10").Count * 2
                    Dim NominationCount As Integer = ds.Tables("DataSalesDetailsCheck").Select("SET_FLG = 11").Count * 2
                    Dim NominationInsideCount As Integer = ds.Tables("DataSalesDetailsCheck").Select("SET_FLG = 13").Count
                    ' This guard keeps the three divisions from running with a zero denominator.
                    If CompanionCount + NominationCount + NominationInsideCount > 0 Then
                        Dim Companion As Double = CompanionCount / (CompanionCount + NominationCount + NominationInsideCount)
                        Dim Nomination As Double = NominationCount / (CompanionCount + NominationCount + NominationInsideCount)
                        Dim NominationInside As Double = NominationInsideCount / (CompanionCount + NominationCount + NominationInsideCount)
                        ' DataSalesDetails holds only this staff member's lines, so this tests
                        ' whether the current staff member has a companion line on the check. The
                        ' whole companion share of the check is then credited. Example: two staff
                        ' who both have only SET_FLG 10 give CompanionCount 4 and Companion 4/4 =
                        ' 1, so each is credited the full check total.
                        If ds.Tables("DataSalesDetails").Select("CHECK_NO = " & RowCheckNo.Item("CHECK_NO") & " AND SET_FLG = 10").Count > 0 Then
                            ' The product is rounded to a whole number by CInt, then truncated
                            ' down to a multiple of 100 by the multiply-floor-divide by 0.01. The
                            ' Integer assignment absorbs any floating-point residue. Example: 9500
                            ' × 2/3 = 6333.33 becomes 6333, then 63.33, then 63, and finally 6300.
                            Dim _New As Integer = Math.Floor(CInt((ds.Tables("DataSalesHeader").Rows(0).Item("TOTAL_AMOUNT") + ds.Tables("DataSalesHeader").Rows(0).Item("ADJUST_AMOUNT") + ds.Tables("DataSalesHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT")) * Companion) * (10 ^ -2)) / (10 ^ -2)
                            ds.Tables("DataStaffGrade").Rows(0).Item("COMPANION_SALES_AMOUNT") += _New
                        End If
                        If ds.Tables("DataSalesDetails").Select("CHECK_NO = " & RowCheckNo.Item("CHECK_NO") & " AND SET_FLG = 11").Count > 0 Then
                            ' This uses the same rounding to a multiple of 100 as the companion
                            ' share, applied to the nomination share.
                            Dim _New As Integer = Math.Floor(CInt((ds.Tables("DataSalesHeader").Rows(0).Item("TOTAL_AMOUNT") + ds.Tables("DataSalesHeader").Rows(0).Item("ADJUST_AMOUNT") + ds.Tables("DataSalesHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT")) * Nomination) * (10 ^ -2)) / (10 ^ -2)
                            ds.Tables("DataStaffGrade").Rows(0).Item("NOMINATION_SALES_AMOUNT") += _New
                        End If
                        If ds.Tables("DataSalesDetails").Select("CHECK_NO = " & RowCheckNo.Item("CHECK_NO") & " AND SET_FLG = 13").Count > 0 Then
                            ' This uses the same rounding again, with the inside-nomination share
                            ' weighted 1 per entry.
                            Dim _New As Integer = Math.Floor(CInt((ds.Tables("DataSalesHeader").Rows(0).Item("TOTAL_AMOUNT") + ds.Tables("DataSalesHeader").Rows(0).Item("ADJUST_AMOUNT") + ds.Tables("DataSalesHeader").Rows(0).Item("AUTO_ADJUST_AMOUNT")) * NominationInside) * (10 ^ -2)) / (10 ^ -2)
                            ds.Tables("DataStaffGrade").Rows(0).Item("NOMINATION_INSIDE_SALES_AMOUNT") += _New
                        End If
                    End If
                Next
' The save is reached either after the check loop or straight from the no-sales branch. The SELECT
' is keyed on the grade row's own fields, so it targets exactly this staff member and business
' day.
SaveStaffGrade:
                strSQL = "SELECT *"
                strSQL &= " FROM DataStaffGrade"
                strSQL &= " WHERE CORP_CODE = " & ds.Tables("DataStaffGrade").Rows(0).Item("CORP_CODE")
                strSQL &= " AND SECTYPE_CODE = " & ds.Tables("DataStaffGrade").Rows(0).Item("SECTYPE_CODE")
                strSQL &= " AND SECTION_CODE = " & ds.Tables("DataStaffGrade").Rows(0).Item("SECTION_CODE")
                strSQL &= " AND BUSINESS_DAY = " & ds.Tables("DataStaffGrade").Rows(0).Item("BUSINESS_DAY")
                strSQL &= " AND STAFF_CODE = " & ds.Tables("DataStaffGrade").Rows(0).Item("STAFF_CODE")
                ' A row built in this iteration (statusStaffGrade 0) is passed with mode 1. A row
                ' read from the table is passed with mode 2. A failed save aborts the whole run.
                Select Case statusStaffGrade
                    Case 0
                        If Not TransactionDB.MsSqlCeDataBaseUpdate(ConKJ, traKJ, cmdKJ, strSQL, ds, "DataStaffGrade", 1, False, 0) Then GoTo ExitPartition
                    Case Else
                        If Not TransactionDB.MsSqlCeDataBaseUpdate(ConKJ, traKJ, cmdKJ, strSQL, ds, "DataStaffGrade", 2, False, 0) Then GoTo ExitPartition
                End Select
            Next
            ' Commit TransactionDB
            If Not TransactionDB.MsSqlCeDataBaseCommit(ConKJ, traKJ, False, 0) Then GoTo ExitPartition
            ' Close TransactionDB
            TransactionDB.MsSqlCeDataBaseClose(ConKJ, False, 0)
            AttendanceUpdate = True
            Exit Function
ExitPartition:
            ' traKJ is Nothing only when beginning the transaction failed. In that case the close
            ' runs without a rollback.
            If traKJ IsNot Nothing Then traKJ.Rollback()
            TransactionDB.MsSqlCeDataBaseClose(ConKJ, False, 0)
        Catch ex As Exception
            ' On an exception the connection is closed here and the function returns the False set
            ' on entry. No explicit rollback is issued on this path.
            TransactionDB.MsSqlCeDataBaseClose(ConKJ, False, 0)
        End Try
    End Function
End Module
