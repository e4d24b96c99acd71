' Adds default hostess reward rows for active staff in the current user's corporation, section
' type and section who have no reward row yet. It opens the SQL CE database and starts one
' transaction. It reads the staff list, left-joined to the reward master, into a work table. For
' each staff member missing a reward row and with no EXT_DAY, it builds a single default row in a
' fresh copy of the MasterHostessReward table and writes it through the update helper. The
' transaction is committed once the loop ends, and the connection is closed on both the success
' and exception paths.
Partial Module ModuleGlobalAttendance
    Public Sub HostessRewardMasterInit()
        Dim MsSqlCeDataBase As New MsSqlCeDataBase
        Dim SqlCeConnection As New System.Data.SqlServerCe.SqlCeConnection
        Dim SqlCeTransaction As System.Data.SqlServerCe.SqlCeTransaction
        Dim SqlCeCommand As System.Data.SqlServerCe.SqlCeCommand

        Dim sSql As String
        Dim intRecord As Integer
        Dim intRecord2 As Integer
        Dim intResult As Integer

        Try

            'ビジネス日付取得
            Dim dtmBusinessDate = Now()

            'トランザクション設定
            SqlCeTransaction = Nothing

            SqlCeCommand = New System.Data.SqlServerCe.SqlCeCommand

            'DBオープン
            If MsSqlCeDataBase.MsSqlCeDataBaseOpen(SqlCeConnection, SqlCeCommand, False, 0) = False Then
                Exit Sub
            End If

            ' All inserts below run inside this one transaction, and nothing is committed until
            ' the loop has finished.
            If MsSqlCeDataBase.MsSqlCeDataBaseBeginTransaction(SqlCeConnection, SqlCeTransaction, SqlCeCommand, False, 0) = False Then
                Exit Sub
            End If

            '基本データの取得------------------------------------------------------------------------------------
            sSql = "Select MasterStaff.STAFF_CODE, MasterStaff.STAFF_NAME, MasterStaff.STAFF_FLG, MasterStaff.EXT_DAY, MasterHostessReward.支給サイクル"
            sSql = sSql & " FROM MasterStaff LEFT JOIN"
            sSql = sSql & " MasterHostessReward ON"
            sSql = sSql & " MasterStaff.CORP_CODE = MasterHostessReward.CORP_CODE"
            sSql = sSql & " AND MasterStaff.SECTYPE_CODE = MasterHostessReward.SECTYPE_CODE"
            sSql = sSql & " AND MasterStaff.SECTION_CODE = MasterHostessReward.SECTION_CODE"
            sSql = sSql & " AND MasterStaff.STAFF_CODE = MasterHostessReward.STAFF_CODE"
            ' Codes from the first DataUser row are joined in without quotes, so they enter the
            ' SQL as numeric literals.
            sSql = sSql & " WHERE MasterStaff.CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            sSql = sSql & " AND MasterStaff.SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            sSql = sSql & " AND MasterStaff.SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            sSql = sSql & " AND MasterStaff.STAFF_FLG = 1"

            intRecord = MsSqlCeDataBase.MsSqlCeDataBaseRead(SqlCeConnection, SqlCeCommand, sSql, ds, "MasterHostessRewardNotExist", False, 0)
            ' A result of -1 is treated as a read failure and 0 as no active staff; in either case
            ' the connection is closed and nothing is written.
            If intRecord = -1 OrElse intRecord = 0 Then
                MsSqlCeDataBase.MsSqlCeDataBaseClose(SqlCeConnection, False, 0)
                Exit Sub
            End If

            ' Rows with STAFF_CODE 0 are loaded into MasterHostessReward, and the loop uses this
            ' table only as the source of its column schema.
            sSql = "SELECT *"
            sSql = sSql & " FROM MasterHostessReward"
            sSql = sSql & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
            sSql = sSql & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
            sSql = sSql & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
            sSql = sSql & " AND STAFF_CODE = 0"

            intRecord2 = MsSqlCeDataBase.MsSqlCeDataBaseRead(SqlCeConnection, SqlCeCommand, sSql, ds, "MasterHostessReward", False, 0)
            If intRecord2 = -1 Then
                Exit Sub
            End If

            'レコード数分取得
            For Each dRow In ds.Tables("MasterHostessRewardNotExist").Rows

                ' For example, an active staff member with no matching reward row and a null
                ' EXT_DAY gets a new row, while one who already has a reward row or has EXT_DAY
                ' set is skipped.
                If (IsDBNull(dRow("支給サイクル")) = True AndAlso Not dRow("STAFF_FLG") = 9 AndAlso IsDBNull(dRow("EXT_DAY"))) Then

                    'レコードが無いのでScheme作成
                    Dim tableRewardCheck As DataTable = ds.Tables("MasterHostessReward").Clone()

                    '同名TABLEがあった場合は削除する
                    If fncDataSetCheck(ds, "MasterHostessReward") = True Then
                        ds.Tables.Remove("MasterHostessReward")
                    End If

                    'TABLE名設定
                    tableRewardCheck.TableName = "MasterHostessReward"

                    'TABLE追加
                    ds.Tables.Add(tableRewardCheck)

                    Dim drReward As DataRow
                    drReward = ds.Tables("MasterHostessReward").NewRow
                    drReward("CORP_CODE") = ds.Tables("DataUser").Rows(0)("CORP_CODE")
                    drReward("SECTYPE_CODE") = ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
                    drReward("SECTION_CODE") = ds.Tables("DataUser").Rows(0)("SECTION_CODE")
                    drReward("STAFF_CODE") = dRow("STAFF_CODE")
                    drReward("STAFF_NAME") = dRow("STAFF_NAME")
                    ' These are fixed defaults for a new staff member; only the keys, the name and
                    ' LAST_UPDATE_DAY come from the data.
                    drReward("支給サイクル") = 2
                    drReward("就業種別") = 3
                    drReward("時給単価") = 0
                    drReward("HOSTESS_DEDUCTION") = 1
                    drReward("HOSTESS_DEDUCTION_AMOUNT") = 5000
                    drReward("HOSTESS_TAX_RATE") = 10.21
                    drReward("LAST_UPDATE_DAY") = BUSINESS_TODAY(ds)
                    'DataSetへ追加
                    ds.Tables("MasterHostessReward").Rows.Add(drReward)

                    sSql = "SELECT *"
                    sSql = sSql & " FROM MasterHostessReward"
                    sSql = sSql & " WHERE CORP_CODE = " & ds.Tables("DataUser").Rows(0)("CORP_CODE")
                    sSql = sSql & " AND SECTYPE_CODE = " & ds.Tables("DataUser").Rows(0)("SECTYPE_CODE")
                    sSql = sSql & " AND SECTION_CODE = " & ds.Tables("DataUser").Rows(0)("SECTION_CODE")
                    sSql = sSql & " AND STAFF_CODE = " & dRow("STAFF_CODE")

                    ' The select names only this staff member's row, and the update writes the
                    ' pending row in MasterHostessReward through the open transaction; a False
                    ' result ends the method before the commit.
                    If MsSqlCeDataBase.MsSqlCeDataBaseUpdate(SqlCeConnection, SqlCeTransaction, SqlCeCommand, sSql, ds, "MasterHostessReward", 1, False, 0) = False Then
                        Exit Sub
                    End If
                End If
            Next

            'トランザクション コミット
            If MsSqlCeDataBase.MsSqlCeDataBaseCommit(SqlCeConnection, SqlCeTransaction, False, 0) = False Then
                Exit Sub
            End If

            ' データベースのクローズ-------------------------------------------------------------------------------
            MsSqlCeDataBase.MsSqlCeDataBaseClose(SqlCeConnection, False, 0)

        Catch ex As Exception
            ' データベースのクローズ
            MsSqlCeDataBase.MsSqlCeDataBaseClose(SqlCeConnection, False, 0)
        End Try
    End Sub
End Module
