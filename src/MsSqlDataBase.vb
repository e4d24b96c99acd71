' Wraps SQL Server access through ADO.NET: reads fill a named DataTable inside the caller's
' DataSet, and writes push the rows of the caller's table to the database through a SqlDataAdapter
' and a SqlCommandBuilder inside one transaction. MsSqlRead and MsSqlUpdate run the step methods
' in a fixed order: open, then for writes begin transaction, update and commit, and finally close.
' The connection, command and transaction are created by the caller and passed ByRef from one step
' to the next. Each step catches its own exceptions and reports failure through its return value,
' closing the connection on the way out and rolling back where a transaction is open. When
' SqlExceptionCheck is True, the number of a caught SqlException is copied into the ByRef
' SqlExceptionNumber; otherwise that argument keeps the caller's value. MsSqlDataBaseReadOnce and
' MsSqlDataBaseExecute are self-contained and open, work and close in one call.
Imports System.Data.SqlClient
Public Class MsSqlDataBase

    ''' <summary>
    ''' SQL SERVER CONNECT STRING SETTING
    ''' </summary>
    Private SQL_CONNECTION As String = "Data Source=192.168.184.54;Initial Catalog=WebPos;User ID=sa;Password=YOUR_PASSWORD"

    ' UPDATE ERROR MESSAGE
    Private EX_UPDATE As String = "UPDATE ERROR"


    '==============================================================================================================================================
    '===================================================== DB CLASS CODE START ====================================================================
    '==============================================================================================================================================

    '------------------------------------------------------------- NOTICE -----------------------------------------------------------------
    '[1] 종속 subRoutine 이 차체적으로 Exception 을 가지고 있으므로 Function 노 Exception 처리부는 간소함   
    '-------------------------------------------------------------------------------------------------------------------------------------

    ''' <summary>
    ''' DBAction 1 Process( Open - Read - Close - Exception(Close) )
    ''' </summary>
    Public Function MsSqlRead(ByVal SQL As String, ByRef ds As DataSet, _
                              ByVal TableName As String, _
                              ByVal SqlExceptionCheck As Boolean, ByRef SqlExceptionNumber As Integer) As Integer

        ' Declared outside the Try so the Catch can still reach and close the same connection.
        Dim con As New SqlConnection

        Try
            Dim cmd As New SqlCommand

            '---------------------------------------------------------------------------------------------------------------------------------
            '[1] SQL Open
            '---------------------------------------------------------------------------------------------------------------------------------
            If MsSqlDataBaseOpen(con, cmd, SqlExceptionCheck, SqlExceptionNumber) = False Then
                '[Exception]
                Return -1
            End If

            '---------------------------------------------------------------------------------------------------------------------------------
            '[3] SQL READ
            '---------------------------------------------------------------------------------------------------------------------------------
            If MsSqlDataBaseRead(con, cmd, SQL, ds, TableName, SqlExceptionCheck, SqlExceptionNumber) = -1 Then
                '[Exception]
                Return -1
            End If

            '---------------------------------------------------------------------------------------------------------------------------------
            '[4] SQL Close
            '---------------------------------------------------------------------------------------------------------------------------------
            MsSqlDataBaseClose(con, SqlExceptionCheck, SqlExceptionNumber)

            '^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^
            '[5] RETURN
            '^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^
            Return ds.Tables(TableName).Rows.Count

        Catch ex As Exception
            '---------------------------------------------------------------------------------------------------------------------------------
            '[6] SQL CLOSE
            '---------------------------------------------------------------------------------------------------------------------------------
            MsSqlDataBaseClose(con, SqlExceptionCheck, SqlExceptionNumber)

            ' A result of -1 means failure, while a successful query with no rows returns 0, so
            ' callers can tell the two apart.
            Return -1

        End Try


    End Function

    ''' <summary>
    ''' DBAction 1 Process( Open - BeginTransaction - Update - Commit - Close - Exception(Rollback -Close) 
    ''' ActionMode(DB_ACTION_MODE.INSERT =1,DB_ACTION_MODE.UPDATE=2,DB_ACTION_MODE.DELETE=3)
    ''' </summary>
    Public Function MsSqlUpdate(ByVal SQL As String, ByRef ds As DataSet, _
                             ByVal TableName As String, ByVal ActionMode As Integer, _
                             ByVal SqlExceptionCheck As Boolean, ByRef SqlExceptionNumber As Integer) As Boolean


        ' Declared outside the Try so the Catch can close it. When a step returns False, that step
        ' has already rolled back and closed, so the early Returns below skip the Close step.
        Dim con As New SqlConnection
        Try

            ' Starts as Nothing and is filled ByRef by MsSqlDataBaseBeginTransaction, then shared
            ' by the update and commit steps.
            Dim tx As SqlTransaction = Nothing
            Dim cmd As New SqlCommand

            '[1] SQL Open
            If MsSqlDataBaseOpen(con, cmd, SqlExceptionCheck, SqlExceptionNumber) = False Then
                '[Exception]
                Return False
            End If

            '[2] SQL Begin Tran 
            If MsSqlDataBaseBeginTransaction(con, tx, cmd, SqlExceptionCheck, SqlExceptionNumber) = False Then
                '[Exception]
                Return False
            End If

            '[3] SQL Update
            If MsSqlDataBaseUpdate(con, tx, cmd, SQL, ds, TableName, ActionMode, SqlExceptionCheck, SqlExceptionNumber) = False Then
                '[Exception]
                Return False
            End If

            '[4] SQL Commit
            If MsSqlDataBaseCommit(con, tx, SqlExceptionCheck, SqlExceptionNumber) = False Then
                '[Exception]
                Return False
            End If

            '[5] SQL Close
            MsSqlDataBaseClose(con, SqlExceptionCheck, SqlExceptionNumber)

            ' True only after the commit succeeded. Until then every change made by the update
            ' step is inside the transaction, so an earlier failure leaves the database unchanged.
            Return True


        Catch ex As Exception

            '[6] SQL CLOSE
            MsSqlDataBaseClose(con, SqlExceptionCheck, SqlExceptionNumber)

            ' Reached only if something throws outside the step methods' own handlers. Any open
            ' transaction is not rolled back here; closing the connection discards uncommitted
            ' work on the server side.
            Return False

        End Try


    End Function

    ''' <summary>
    ''' sql connection open
    ''' </summary>
    Public Function MsSqlDataBaseOpen(ByRef con As SqlConnection, ByRef cmd As SqlCommand, _
                                     Optional ByVal SqlExceptionCheck As Boolean = False, Optional ByRef SqlExceptionNumber As Integer = 0) As Boolean

        Try

            ' The connection string comes only from the class field. Callers cannot choose a
            ' server or database per call.
            con.ConnectionString = SQL_CONNECTION
            ' Binds the caller's command to this connection, so later steps can use cmd without
            ' setting its Connection again.
            cmd.Connection = con

            '-------------------------------------------------------------------------------------------------------------------------------------
            '[2-1] Open Connection 
            '-------------------------------------------------------------------------------------------------------------------------------------
            con.Open()

            ' On True the connection stays open, and the caller owns closing it, for example
            ' through MsSqlDataBaseClose.
            Return True

        Catch sqlex As SqlException


            ' Both branches close the connection and return False. The only difference is whether
            ' the server error number is handed back to the caller.
            If SqlExceptionCheck Then

                SqlExceptionNumber = sqlex.Number

                ' Close on a connection that never opened does nothing, so this also works when
                ' Open itself failed.
                If IsNothing(con) = False Then
                    con.Close()
                End If

                '[Exception]
                Return False
            Else
                '[Exception]
                If IsNothing(con) = False Then
                    con.Close()
                End If

                Return False
            End If

        Catch ex As Exception

            '[Exception]
            If IsNothing(con) = False Then

                '-------------------------------------------------------------------------------------------------------------------------------------
                '[2-2] Close Connection
                '-------------------------------------------------------------------------------------------------------------------------------------
                con.Close()

            End If

            Return False

        End Try

    End Function

    ''' <summary>
    ''' Begin transaction
    ''' </summary>
    Public Function MsSqlDataBaseBeginTransaction(ByRef con As SqlConnection, ByRef tx As SqlTransaction, ByRef cmd As SqlCommand, _
                                                 Optional ByVal SqlExceptionCheck As Boolean = False, Optional ByRef SqlExceptionNumber As Integer = 0) As Boolean

        ' Requires con to be open, as left by MsSqlDataBaseOpen. BeginTransaction on a closed
        ' connection throws and lands in the handlers below.
        Try

            '------------------------------------------------------------------------------------
            '[2-4] Begin Transaction
            '------------------------------------------------------------------------------------
            tx = con.BeginTransaction
            ' A SqlCommand on a connection with a pending local transaction must carry that
            ' transaction, or executing it throws, so the command is tied to tx here before the
            ' update step uses it.
            cmd.Transaction = tx

            Return True


        Catch sqlex As SqlException

            ' Rolls back and closes in both branches. The flag only decides whether sqlex.Number
            ' is written back.
            If SqlExceptionCheck Then

                SqlExceptionNumber = sqlex.Number

                '------------------------------------------------------------------------------------
                '[3-3ex] Rollback Transaction For Exception 
                '------------------------------------------------------------------------------------
                tx.Rollback()

                If Not (con Is Nothing) Then
                    con.Close()
                End If

                '[Exception]
                Return False
            Else
                '[Exception]
                '------------------------------------------------------------------------------------
                '[3-3ex] Rollback Transaction For Exception 
                '------------------------------------------------------------------------------------
                tx.Rollback()

                If IsNothing(con) = False Then
                    con.Close()
                End If

                Return False
            End If

        Catch ex As Exception

            '[Exception]
            '------------------------------------------------------------------------------------
            '[3-3ex] Rollback Transaction For Exception 
            '------------------------------------------------------------------------------------
            tx.Rollback()

            If IsNothing(con) = False Then
                con.Close()
            End If

            Return False
        End Try

    End Function

    ''' <summary>
    ''' sql server read connection(open,read,close,dispose)
    ''' </summary>
    Public Function MsSqlDataBaseReadOnce(ByVal SQL As String, ByRef ds As DataSet, _
                                        ByVal TableName As String) As Integer

        ' Self-contained read with its own connection and command. It has no exception-number
        ' output: every failure returns -1 and the reason is not passed back.
        Dim con As New SqlConnection
        Dim cmd As New SqlCommand
        '---------------------------------------------------------------------------------------------------------------------------------
        '[2] SQL Open
        '---------------------------------------------------------------------------------------------------------------------------------
        Try
            con.ConnectionString = SQL_CONNECTION
            cmd.Connection = con
            con.Open()

            cmd.CommandText = SQL
            ' Clears any parameters left on the command, so SQL must be complete text with no
            ' placeholders.
            cmd.Parameters.Clear()

            'UPDATE
            Dim da As SqlDataAdapter = New SqlDataAdapter
            ' The adapter runs the query through this command on the already open connection. Fill
            ' leaves a connection in the state it found it, so the connection stays open until the
            ' explicit Close below.
            da.SelectCommand = cmd

            '2nd 
            If fncDataSetCheck(ds, TableName) Then
                ' Fill appends to an existing table, so clearing it first makes the table hold
                ' only this query's rows. For example, two reads of 5 and 3 rows leave 3 rows, not
                ' 8.
                ds.Tables(TableName).Clear()
            Else
                'Add New Table to new Dataset (1st)
                ds.Tables.Add(TableName)
            End If

            ' Fills or extends the table's columns from the result set and loads every returned
            ' row under TableName.
            da.Fill(ds, TableName)

            If IsNothing(con) = False Then
                con.Close()
            End If

            ' Row count of the filled table; 0 means the query succeeded but matched nothing.
            Return ds.Tables(TableName).Rows.Count

        Catch ex As Exception

            If IsNothing(con) = False Then
                con.Close()
            End If

            ' -1 covers every failure: connection, SQL text, or a DataSet argument of Nothing.
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' SQL Server DB read connection
    ''' </summary>
    Public Function MsSqlDataBaseRead(ByRef con As SqlConnection, ByRef cmd As SqlCommand, _
                                     ByVal SQL As String, ByRef ds As DataSet, _
                                     ByVal TableName As String, _
                                     Optional ByVal SqlExceptionCheck As Boolean = False, Optional ByRef SqlExceptionNumber As Integer = 0) As Integer

        ' Unlike MsSqlDataBaseReadOnce, this step neither opens nor closes on success. It expects
        ' con to be open and cmd bound to it, as done by MsSqlDataBaseOpen.
        Dim da As SqlDataAdapter

        Try

            '---------------------------------------------------------------------------------------------------------------------------------
            '[3] SQL Read
            '---------------------------------------------------------------------------------------------------------------------------------
            cmd.CommandText = SQL
            ' Parameters from an earlier use of the same command are dropped, so SQL must be
            ' literal text.
            cmd.Parameters.Clear()

            'UPDATE
            da = New SqlDataAdapter
            da.SelectCommand = cmd

            '2nd 
            If fncDataSetCheck(ds, TableName) Then
                ' Same clear-or-add rule as in MsSqlDataBaseReadOnce: a repeated read with the
                ' same TableName replaces the rows instead of appending them.
                ds.Tables(TableName).Clear()
            Else
                'Add New Table to new Dataset (1st)
                ds.Tables.Add(TableName)
            End If

            ' The connection stays open after Fill, so the caller still has to close it. MsSqlRead
            ' does this in its Close step.
            da.Fill(ds, TableName)

            Return ds.Tables(TableName).Rows.Count

        Catch sqlex As SqlException


            ' On any failure this step closes the connection itself, which is why MsSqlRead
            ' returns at once on -1 without calling Close.
            If SqlExceptionCheck Then

                SqlExceptionNumber = sqlex.Number

                If IsNothing(con) = False Then
                    con.Close()
                End If

                '[Exception]
                Return -1
            Else
                '[Exception]
                If IsNothing(con) = False Then
                    con.Close()
                End If

                Return -1
            End If

        Catch ex As Exception


            If IsNothing(con) = False Then
                con.Close()
            End If

            Return -1

        End Try


    End Function

    ''' <summary>
    ''' sql server update connection
    ''' </summary>
    Public Function MsSqlDataBaseUpdate(ByRef con As SqlConnection, ByRef tx As SqlTransaction, ByRef cmd As SqlCommand, _
                                       ByVal SQL As String, ByRef ds As DataSet, ByVal TableName As String, ByVal ActionMode As Integer, _
                                       Optional ByVal SqlExceptionCheck As Boolean = False, Optional ByRef SqlExceptionNumber As Integer = 0) As Boolean

        ' Requires an open con, a tx started on it and cmd bound to both. MsSqlUpdate prepares all
        ' three through the earlier steps.
        Dim da As SqlDataAdapter

        Try

            '---------------------------------------------------------------------------------------------------------------------------------
            '[3] SQL Update
            '---------------------------------------------------------------------------------------------------------------------------------
            cmd.CommandText = SQL
            cmd.Parameters.Clear()

            'UPDATE
            da = New SqlDataAdapter
            ' The SELECT in SQL does two jobs. It fetches the current rows into a scratch table,
            ' and SqlCommandBuilder later derives the INSERT, UPDATE and DELETE commands from it.
            ' It must therefore name one table and include its key columns.
            da.SelectCommand = cmd

            'set temp data table
            Dim dsTemp As New DataSet
            ' The scratch DataSet is separate from ds, so ds itself is never modified or sent to
            ' the server. Only its values are copied across.
            da.Fill(dsTemp, TableName)

            '------------------------------------------------------------------------------------------------------------------------
            Select Case ActionMode

                ' INSERT mode: every row of ds becomes a new row in the database.
                Case DB_ACTION_MODE.INSERT

                    ' Clear removes the fetched rows outright instead of marking them Deleted, so
                    ' they produce no DELETE when Update runs. The fetch is used only for the
                    ' table schema.
                    dsTemp.Tables(TableName).Clear()

                    ' For example, three rows in ds produce three new rows in the scratch table,
                    ' and later three INSERT statements.
                    For Each DBRow As DataRow In ds.Tables(TableName).Rows

                        Dim dr As DataRow = dsTemp.Tables(TableName).NewRow()

                        For iLoop As Integer = 0 To ds.Tables(TableName).Columns.Count - 1

                            Dim col As DataColumn = ds.Tables(TableName).Columns(iLoop)
                            ' Columns are matched by name. A column in ds that the SELECT did not
                            ' return throws, and the update is rolled back.
                            dr(col.ColumnName) = DBRow(col.ColumnName)
                        Next

                        ' Rows added this way are in the Added state, which Update turns into
                        ' INSERT commands.
                        dsTemp.Tables(TableName).Rows.Add(dr)
                    Next

                ' UPDATE mode: values are copied by row position, not by key.
                Case DB_ACTION_MODE.UPDATE

                    ' An empty result is treated as an error. The plain Exception reaches the
                    ' general handler, which rolls back and returns False without setting
                    ' SqlExceptionNumber.
                    If dsTemp.Tables(TableName).Rows.Count = 0 Then
                        Throw New Exception(EX_UPDATE)
                    End If

                    ' Row i of ds overwrites fetched row i. The SELECT must return the target rows
                    ' in the same order and at least as many as ds holds. With 2 rows in ds and
                    ' only 1 fetched, the second write throws and everything is rolled back.
                    For iOuter As Integer = 0 To ds.Tables(TableName).Rows.Count - 1
                        For iLoop As Integer = 0 To ds.Tables(TableName).Columns.Count - 1
                            Dim col As DataColumn = ds.Tables(TableName).Columns(iLoop)

                            ' Assigning a value marks the fetched row Modified, so Update issues
                            ' an UPDATE keyed on that row's original values.
                            dsTemp.Tables(TableName).Rows(iOuter)(col.ColumnName) = ds.Tables(TableName).Rows(iOuter)(col.ColumnName)
                        Next
                    Next

                ' DELETE mode: every row returned by SQL is deleted. ds is not read in this mode,
                ' so the WHERE clause of SQL alone selects what is removed.
                Case DB_ACTION_MODE.DELETE

                    ' For example, a SELECT that matches 4 rows marks all 4 as Deleted, and Update
                    ' then sends 4 DELETE statements.
                    For Each DBRow As DataRow In dsTemp.Tables(TableName).Rows

                        '----------------------------------------------------------------------
                        'DB pk delete 가 duplicate 되는 문항제거
                        '----------------------------------------------------------------------
                        If DBRow.RowState <> DataRowState.Deleted Then
                            DBRow.Delete()
                        End If

                    Next

                ' Any other ActionMode leaves every scratch row Unchanged, so Update sends nothing
                ' and the method still returns True.
                Case Else
                    ' no action

            End Select

            '------------------------------------------------------------------------------------------------------------------------

            'Get the update command generated for the DataAdapter.
            Dim cb As SqlCommandBuilder = New SqlCommandBuilder(da)
            ' Creating the builder attaches it to the adapter, which then generates the INSERT,
            ' UPDATE and DELETE commands from the SELECT. Update sends one command per changed
            ' row, inside the transaction tx bound to cmd.
            da.Update(dsTemp, TableName)


            ' The changes are still uncommitted here. MsSqlDataBaseCommit has to follow, and the
            ' connection stays open for it.
            Return True

        Catch sqlex As SqlException

            ' Whatever the error, this handler rolls back the whole transaction and closes the
            ' connection, so MsSqlUpdate must not call Commit after a False result. It returns at
            ' once.
            If SqlExceptionCheck Then

                SqlExceptionNumber = sqlex.Number

                Select Case SqlExceptionNumber
                    ' Only when SqlExceptionCheck is True, a duplicate-key error (2627) returns
                    ' here after its own rollback and close.
                    Case SQL_EXCEPTION_NUMBER.DUPLICATE_KEY
                        tx.Rollback()
                        If IsNothing(con) = False Then
                            con.Close()
                        End If
                        Return False
                End Select

                '------------------------------------------------------------------------------------
                '[3-3ex] Exception (Rollback &Exit)
                '------------------------------------------------------------------------------------
                tx.Rollback()

                If Not (con Is Nothing) Then
                    con.Close()
                End If

                '[Exception]
                Return False
            Else
                '------------------------------------------------------------------------------------
                '[3-3ex] Exception (Rollback &Exit)
                '------------------------------------------------------------------------------------
                tx.Rollback()
                If IsNothing(con) = False Then
                    con.Close()

                End If

                '[Exception]
                Return False
            End If

        Catch ex As Exception


            '------------------------------------------------------------------------------------
            '[3-3ex] Exception (Rollback &Exit)
            '------------------------------------------------------------------------------------
            tx.Rollback()
            If IsNothing(con) = False Then
                con.Close()
            End If

            '[Exception]
            Return False
        End Try


    End Function

    ''' <summary>
    ''' sql server commit action
    ''' </summary>
    Public Function MsSqlDataBaseCommit(ByRef con As SqlConnection, ByRef tx As SqlTransaction, _
                                       Optional ByVal SqlExceptionCheck As Boolean = False, Optional ByRef SqlExceptionNumber As Integer = 0) As Boolean

        ' Commits the work done through tx. On success the connection stays open, so the caller
        ' closes it next, as MsSqlUpdate does.
        Try
            '------------------------------------------------------------------------------------
            '[4] SQL Commit
            '------------------------------------------------------------------------------------
            tx.Commit()

            ' After a successful commit the transaction is finished and cannot be rolled back.
            Return True

        Catch sqlex As SqlException

            ' Both branches try to roll back the failed commit and close the connection. The flag
            ' only decides whether the error number is passed back.
            If SqlExceptionCheck Then

                SqlExceptionNumber = sqlex.Number

                '------------------------------------------------------------------------------------
                '[3-3ex] Exception (Rollback &Exit)
                '------------------------------------------------------------------------------------
                tx.Rollback()

                If IsNothing(con) = False Then
                    con.Close()
                End If

                '[Exception]
                Return False
            Else
                '------------------------------------------------------------------------------------
                '[3-3ex] Rollback Transaction For Exception 
                '------------------------------------------------------------------------------------
                tx.Rollback()

                If IsNothing(con) = False Then
                    con.Close()
                End If

                '[Exception]
                Return False
            End If

        Catch ex As Exception

            '------------------------------------------------------------------------------------
            '[3-3ex] Rollback Transaction For Exception 
            '------------------------------------------------------------------------------------
            tx.Rollback()

            If IsNothing(con) = False Then
                con.Close()
            End If

            '[Exception]
            Return False
        End Try


    End Function

    ''' <summary>
    ''' sql rollback connection
    ''' </summary>
    Public Function MsSqlDataBaseRollback(ByRef con As SqlConnection, ByRef tx As SqlTransaction, _
                                         Optional ByVal SqlExceptionCheck As Boolean = False, Optional ByRef SqlExceptionNumber As Integer = 0) As Boolean

        ' Rolls back tx on request. On success the connection stays open, and the caller must
        ' still close it.
        Try
            '------------------------------------------------------------------------------------
            '[4] SQL Rollback
            '------------------------------------------------------------------------------------
            tx.Rollback()

            ' True means the rollback ran. On failure the connection is closed, and no second
            ' rollback is attempted.
            Return True

        Catch sqlex As SqlException

            If SqlExceptionCheck Then

                SqlExceptionNumber = sqlex.Number

                '------------------------------------------------------------------------------------
                '[3-3ex] Exception (Close &Exit)
                '------------------------------------------------------------------------------------
                If IsNothing(con) = False Then
                    con.Close()
                End If

                '[Exception]
                Return False
            Else
                '------------------------------------------------------------------------------------
                '[3-3ex] Close Connection For Exception 
                '------------------------------------------------------------------------------------
                If IsNothing(con) = False Then
                    con.Close()
                End If

                '[Exception]
                Return False
            End If

        Catch ex As Exception

            '------------------------------------------------------------------------------------
            '[3-3ex] Close Connection For Exception 
            '------------------------------------------------------------------------------------
            If IsNothing(con) = False Then
                con.Close()
            End If

            '[Exception]
            Return False
        End Try


    End Function

    ''' <summary>
    ''' sql server connect close
    ''' </summary>
    Public Function MsSqlDataBaseClose(ByRef con As SqlConnection, Optional ByVal SqlExceptionCheck As Boolean = False, Optional ByRef SqlExceptionNumber As Integer = 0) As Boolean


        ' Safe to call more than once: Close on an already closed connection does nothing, and a
        ' Nothing connection is skipped.
        Try

            '------------------------------------------------------------------------------------
            '[5] SQL Close
            '------------------------------------------------------------------------------------
            If IsNothing(con) = False Then

                ' Closing the connection also ends any transaction that was not committed, without
                ' applying its work.
                con.Close()


            End If

            Return True

        Catch sqlex As SqlException

            If SqlExceptionCheck Then

                SqlExceptionNumber = sqlex.Number

                '[Exception]
                Return False
            Else
                '[Exception]
                Return False
            End If

        Catch ex As Exception

            '[Exception]
            Return False
        End Try


    End Function

    ''' <summary>
    ''' sql server execute
    ''' </summary>
    Public Function MsSqlDataBaseExecute(ByVal SQL As String) As Boolean

        ' Self-contained write: it opens its own connection, runs SQL in its own transaction,
        ' commits and closes. SqlException numbers are not passed back.
        Dim con As New SqlConnection
        Dim cmd As New SqlCommand
        Dim tx As SqlTransaction = Nothing
        '---------------------------------------------------------------------------------------------------------------------------------
        '[2] SQL Open
        '---------------------------------------------------------------------------------------------------------------------------------
        Try
            con.ConnectionString = SQL_CONNECTION
            cmd.Connection = con
            con.Open()

            ' The command must carry this transaction, or ExecuteNonQuery throws on a connection
            ' with a pending transaction.
            tx = con.BeginTransaction
            cmd.Transaction = tx

            cmd.CommandText = SQL
            cmd.Parameters.Clear()
            ' The count of affected rows is discarded. A statement that matches nothing still
            ' counts as success and returns True.
            cmd.ExecuteNonQuery()

            ' Only after this commit do the changes become visible to other connections.
            tx.Commit()

            If IsNothing(con) = False Then
                con.Close()
            End If

            Return True

        Catch sqlex As SqlException

            ' Connection becomes Nothing once a transaction has completed, whether committed or
            ' already rolled back by the server. This check skips a rollback that would itself
            ' throw.
            If tx IsNot Nothing AndAlso tx.Connection IsNot Nothing Then
                tx.Rollback()
            End If


            If IsNothing(con) = False Then
                con.Close()
            End If

            '[Exception]
            Return False

        Catch ex As Exception

            ' tx is Nothing when opening or beginning the transaction failed, so there is nothing
            ' to roll back in that case.
            If tx IsNot Nothing Then
                tx.Rollback()
            End If


            If IsNothing(con) = False Then
                con.Close()
            End If


            '[Exception]
            Return False
        End Try


    End Function

    '==============================================================================================================================================
    '===================================================== Algorithm Code Start ====================================================================
    '==============================================================================================================================================

    '-----------------------------------------------------------------------------------------------------------
    ' fncDataSetCheck
    '
    ' return true if the dataset already holds a table with the given name
    '-----------------------------------------------------------------------------------------------------------
    Private Function fncDataSetCheck(ByRef ds As DataSet, ByVal dtName As String) As Boolean

        ' Looks the table up by exact name comparison over ds.Tables. A DataSet argument of
        ' Nothing throws inside the Try and yields False.
        Try

            For Each datatableobj As DataTable In ds.Tables
                ' A match means the caller's table already exists and is cleared rather than added
                ' again.
                If datatableobj.TableName.ToString = dtName Then
                    Return True
                End If
            Next

            ' False leads the read methods to add a new, empty table under dtName before filling
            ' it.
            Return False

        Catch ex As Exception
            '[Error]
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The values match the Integer ActionMode argument of MsSqlUpdate and MsSqlDataBaseUpdate. The
    ''' enum is private, so outside callers pass the plain numbers 1, 2 or 3.
    ''' </summary>
    Private Enum DB_ACTION_MODE As Integer
        INSERT = 1
        UPDATE = 2
        DELETE = 3
    End Enum

    ''' <summary>
    ''' 2627 is the SQL Server error number for a violation of a primary key or unique constraint.
    ''' MsSqlDataBaseUpdate compares SqlException.Number against it.
    ''' </summary>
    Private Enum SQL_EXCEPTION_NUMBER As Integer
        DUPLICATE_KEY = 2627
    End Enum

End Class
