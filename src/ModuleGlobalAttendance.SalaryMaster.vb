' Holds a rounding helper, a banded deduction-and-rate calculation built on it, and a routine that
' adds default salary-master rows. SHOTOKUZEI subtracts three deductions from its input, each set
' by amount bands or a head count. It then applies a banded rate with a fixed subtraction and
' rounds the result to the nearest 10 through RoundInt. StaffSalaryMasterInit works on the shared
' dataset ds and reads the current CORP_CODE, SECTYPE_CODE and SECTION_CODE from the first row of
' its DataUser table. It opens the connection and begins a transaction before any read, writes new
' MasterStaffSalary rows one staff member at a time inside that transaction, and commits only
' after the loop ends.
Partial Module ModuleGlobalAttendance

    ''' <summary>
    ''' Rounds n to the nearest multiple of 10^d, with halves going away from zero. With d = 1,
    ''' 1,234 gives 1,230, 1,234.6 gives 1,230 and 1,235 gives 1,240 (the yen fraction is not
    ''' rounded first).
    ''' </summary>
    Function RoundInt(ByVal n As Double, ByVal d As Integer) As Integer
        Dim o10 As Double
        o10 = Math.Pow(10.0#, CDbl(d))
        ' Dividing by 10^d before rounding and multiplying back is what makes d pick the rounding
        ' place, so d = 0 rounds to whole units.
        RoundInt = Math.Round(n / o10, 0, MidpointRounding.AwayFromZero) * o10
    End Function


    ''' <summary>
    ''' Returns the rounded banded amount for KAZEITAISHOU with FUYO_NINZU persons, or 0 when the
    ''' deductions use up the input. It returns -1 only when an exception is thrown, for example
    ''' Integer overflow in 31667 * FUYO_NINZU.
    ''' </summary>
    Function SHOTOKUZEI(ByVal KAZEITAISHOU As Integer, ByVal FUYO_NINZU As Integer) As Integer
        Try
            Dim KYUYO_TAISHOU As Integer
            Dim WORK_SHUNYU As Integer
            Dim WORK_YO_NO_KOJO As Integer
            Dim WORK_TANA_NO_KOJO As Integer
            Dim WORK_SHOTOKUZEI As Integer

            ' The first deduction is a flat 45,834 up to 135,416, then a linear formula per band
            ' rounded up by Math.Ceiling, capped at 162,500 from 708,331; the bands cover every
            ' Integer, so KYUYO_TAISHOU is always set.
            Select Case KAZEITAISHOU
                Case Is <= 135416
                    KYUYO_TAISHOU = 45834
                Case 135417 To 149999
                    KYUYO_TAISHOU = Math.Ceiling(KAZEITAISHOU * 0.4 - 8333)
                Case 150000 To 299999
                    KYUYO_TAISHOU = Math.Ceiling(KAZEITAISHOU * 0.3 + 6667)
                Case 300000 To 549999
                    KYUYO_TAISHOU = Math.Ceiling(KAZEITAISHOU * 0.2 + 36667)
                Case 550000 To 708330
                    KYUYO_TAISHOU = Math.Ceiling(KAZEITAISHOU * 0.1 + 91667)
                Case Is >= 708331
                    KYUYO_TAISHOU = 162500
            End Select
            ' A fixed 31,667 is deducted for each person counted in FUYO_NINZU, so zero persons
            ' gives no deduction.
            WORK_YO_NO_KOJO = 31667 * FUYO_NINZU
            WORK_TANA_NO_KOJO = 0
            ' The last deduction falls in steps from 40,000 to 26,667, then 13,334, then 0 as the
            ' input rises past 2,162,499.
            Select Case KAZEITAISHOU
                Case Is <= 2162499
                    WORK_TANA_NO_KOJO = 40000
                Case 2162500 To 2204166
                    WORK_TANA_NO_KOJO = 26667
                Case 2204167 To 2245833
                    WORK_TANA_NO_KOJO = 13334
                Case Is >= 2245834
                    WORK_TANA_NO_KOJO = 0
            End Select
            ' Example: 130,000 with 0 persons gives 130,000 − 45,834 − 0 − 40,000 = 44,166;
            ' 100,000 with one person gives −17,501, which the first case below turns into 0.
            WORK_SHUNYU = KAZEITAISHOU - KYUYO_TAISHOU - WORK_YO_NO_KOJO - WORK_TANA_NO_KOJO
            ' The cases below span every Integer, so this -1 is always overwritten on the normal
            ' path.
            WORK_SHOTOKUZEI = -1
            Select Case WORK_SHUNYU
                Case Is <= 0
                    WORK_SHOTOKUZEI = 0
                Case 1 To 162500
                    ' Each band multiplies by its rate, subtracts its constant and rounds to tens:
                    ' 44,166 × 0.05105 = 2,254.67, which RoundInt turns into 2,250.
                    WORK_SHOTOKUZEI = RoundInt(WORK_SHUNYU * 0.05105, 1)
                Case 162501 To 275000
                    WORK_SHOTOKUZEI = RoundInt(WORK_SHUNYU * 0.1021 - 8296, 1)
                Case 275001 To 579166
                    WORK_SHOTOKUZEI = RoundInt(WORK_SHUNYU * 0.2042 - 36374, 1)
                Case 579167 To 750000
                    WORK_SHOTOKUZEI = RoundInt(WORK_SHUNYU * 0.23483 - 54113, 1)
                Case 750001 To 1500000
                    WORK_SHOTOKUZEI = RoundInt(WORK_SHUNYU * 0.33693 - 130688, 1)
                Case 1500001 To 3333333
                    WORK_SHOTOKUZEI = RoundInt(WORK_SHUNYU * 0.4084 - 237893, 1)
                Case Is >= 3333334
                    WORK_SHOTOKUZEI = RoundInt(WORK_SHUNYU * 0.45945 - 408061, 1)
            End Select
            SHOTOKUZEI = WORK_SHOTOKUZEI
        Catch ex As Exception
            ' -1 signals any failure, a value the normal path never produces because every case
            ' yields 0 or more.
            SHOTOKUZEI = -1
        End Try
    End Function


    ''' <summary>
    ''' Creates a default MasterStaffSalary row for each staff member of the current section with
    ''' STAFF_FLG 2 or 3 and no EXT_DAY who has no salary row yet.
    ''' </summary>
    Public Sub StaffSalaryMasterInit()
        '-----------------------------------------------------------------------------
        'マスタ：スタッフ給与マスタ設定
        'マスタ：スタッフマスタ（全スタッフ）に紐付くスタッフ設定が無ければ スタッフ給与マスタ設定を生成する。
        '-----------------------------------------------------------------------------
        Dim sqlCeDataBase As New MsSqlCeDataBase
        Dim SqlConnection As New System.Data.SqlServerCe.SqlCeConnection
        Dim SqlTransaction As System.Data.SqlServerCe.SqlCeTransaction
        Dim SqlCommand As System.Data.SqlServerCe.SqlCeCommand

        Dim mySql As String
        Dim retc As Integer, ret As Integer, LastUpdateDay As Date

        Try

            LastUpdateDay = Now()

            SqlTransaction = Nothing
            SqlCommand = New System.Data.SqlServerCe.SqlCeCommand
            If Not sqlCeDataBase.MsSqlCeDataBaseOpen(SqlConnection, SqlCommand, False, 0) Then
                Exit Sub
            End If
            If Not sqlCeDataBase.MsSqlCeDataBaseBeginTransaction(SqlConnection, SqlTransaction, SqlCommand, False, 0) Then
                Exit Sub
            End If

            ' The LEFT JOIN leaves 支給サイクル as DBNull for staff with no salary row matching on all
            ' four key columns, and the loop relies on that to pick staff needing a new row.
            mySql = "Select MasterStaff.STAFF_CODE, MasterStaff.STAFF_NAME, MasterStaff.STAFF_FLG, MasterStaff.EXT_DAY, MasterStaffSalary.支給サイクル"
            mySql += " FROM MasterStaff LEFT JOIN"
            mySql += " MasterStaffSalary ON"
            mySql += " MasterStaff.CORP_CODE = MasterStaffSalary.CORP_CODE"
            mySql += " AND MasterStaff.SECTYPE_CODE = MasterStaffSalary.SECTYPE_CODE"
            mySql += " AND MasterStaff.SECTION_CODE = MasterStaffSalary.SECTION_CODE"
            mySql += " AND MasterStaff.STAFF_CODE = MasterStaffSalary.STAFF_CODE"
            mySql &= " WHERE MasterStaff.CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            mySql &= " AND MasterStaff.SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            mySql &= " AND MasterStaff.SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            mySql += " AND (MasterStaff.STAFF_FLG = 2 OR MasterStaff.STAFF_FLG = 3)"
            retc = sqlCeDataBase.MsSqlCeDataBaseRead(SqlConnection, SqlCommand, mySql, ds, "MasterStaffSalaryNotExist", False, 0)
            ' No matching staff (0) or a read error (-1) closes the connection and ends the
            ' routine with nothing written.
            If retc = -1 OrElse retc = 0 Then
                sqlCeDataBase.MsSqlCeDataBaseClose(SqlConnection, False, 0)
                Exit Sub
            End If

            ' The rows loaded here into the MasterStaffSalary table supply the column layout that
            ' the loop clones for each new row.
            mySql = "SELECT *"
            mySql += " FROM MasterStaffSalary"
            mySql &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            mySql &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            mySql &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            mySql += " AND STAFF_CODE = 0"
            ret = sqlCeDataBase.MsSqlCeDataBaseRead(SqlConnection, SqlCommand, mySql, ds, "MasterStaffSalary", False, 0)
            If ret = -1 Then
                Exit Sub
            End If

            For Each Row In ds.Tables("MasterStaffSalaryNotExist").Rows
                ' Staff with an EXT_DAY value are skipped even when they have no salary row.
                If IsDBNull(Row("支給サイクル")) AndAlso Not Row("STAFF_FLG") = 9 AndAlso IsDBNull(Row("EXT_DAY")) Then

                    'MasterStaffSalary のフォーマットを設定する。
                    Dim table As DataTable = ds.Tables("MasterStaffSalary").Clone
                    ' Clone copies only the structure, and swapping it in under the same name
                    ' means the table passed to the update holds just this staff member's new row,
                    ' not rows from earlier passes.
                    If fncDataSetCheck(ds, "MasterStaffSalary") Then
                        ds.Tables.Remove("MasterStaffSalary")
                    End If
                    table.TableName = "MasterStaffSalary"
                    ds.Tables.Add(table)
                    'データ生成
                    Dim newRow As DataRow = ds.Tables("MasterStaffSalary").NewRow
                    newRow("CORP_CODE") = ds.Tables("DataUser").Rows(0)("CORP_CODE")
                    newRow("SECTYPE_CODE") = ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
                    newRow("SECTION_CODE") = ds.Tables("DataUser").Rows(0)("SECTION_CODE")
                    newRow("STAFF_CODE") = Row("STAFF_CODE")
                    newRow("STAFF_NAME") = Row("STAFF_NAME")
                    ' The remaining columns get fixed defaults: zero amounts, -1 for the time
                    ' fields and the multipliers 1.25 to 1.6.
                    newRow("支給サイクル") = 1                                 '支給サイクル　1：1ヶ月
                    newRow("就業種別") = 1                                     '就業種別 1：通常
                    newRow("始業時刻") = -1
                    newRow("終業時刻") = -1
                    newRow("就業時間") = 0                                     '0:00
                    newRow("休憩時間") = 0                                     '0:00
                    newRow("深夜残業開始時間") = -1
                    newRow("時給単価") = 0
                    newRow("日給単価") = 0
                    newRow("時間外") = 1.25                                    '時間外
                    newRow("休日出勤") = 1.35                                  '休日出勤
                    newRow("深夜残業") = 1.5                                   '深夜残業
                    newRow("休日深夜") = 1.6                                   '休日深夜
                    newRow("基本給") = 0
                    newRow("役職手当") = 0
                    newRow("皆勤手当") = 0
                    newRow("住宅手当") = 0
                    newRow("家族手当") = 0
                    newRow("特別手当") = 0
                    newRow("その他手当") = 0
                    newRow("通勤課税") = 0
                    newRow("通勤非課税") = 0
                    newRow("健康保険") = 0
                    newRow("厚生年金") = 0
                    newRow("雇用保険") = 0
                    newRow("介護保険") = 0
                    newRow("住民税") = 0
                    newRow("その他控除") = 0
                    newRow("配偶者控除") = 0
                    newRow("扶養控除人数") = 0
                    newRow("所得税徴収") = 1                                   '所得税徴収 1:課税
                    ' The row is stamped with BUSINESS_TODAY(ds), not with the LastUpdateDay
                    ' captured at the start.
                    newRow("LAST_UPDATE_DAY") = BUSINESS_TODAY(ds)
                    ds.Tables("MasterStaffSalary").Rows.Add(newRow)

                    '既存スタッフ給与マスタ取得
                    mySql = "SELECT *"
                    mySql += " FROM MasterStaffSalary"
                    mySql &= " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
                    mySql &= " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
                    mySql &= " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
                    mySql &= " AND STAFF_CODE = " & Row("STAFF_CODE")
                    ' The SELECT names this staff member's key for the update, and a failed update
                    ' ends the routine before the commit below is reached.
                    If Not sqlCeDataBase.MsSqlCeDataBaseUpdate(SqlConnection, SqlTransaction, SqlCommand, mySql, ds, "MasterStaffSalary", 1, False, 0) Then
                        Exit Sub
                    End If
                End If
            Next

            '-----------------------------------------------------------------------------

            If Not sqlCeDataBase.MsSqlCeDataBaseCommit(SqlConnection, SqlTransaction, False, 0) Then
                Exit Sub
            End If

            ' The connection is closed here only after a successful commit.
            sqlCeDataBase.MsSqlCeDataBaseClose(SqlConnection, False, 0)

        Catch ex As Exception
            ' Any exception in the steps above closes the connection without reaching the commit.
            sqlCeDataBase.MsSqlCeDataBaseClose(SqlConnection, False, 0)
        End Try
    End Sub

End Module
