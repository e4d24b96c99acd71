' Wraps SQL Server Compact access to one database file. Reads fill a named DataTable in the
' caller's DataSet, and writes push the caller's rows to the database through a data adapter
' inside a transaction. MsSqlCeRead and MsSqlCeUpdate call the public step helpers in a fixed
' order (open, begin transaction, read or update, commit, close), and all steps share one
' connection and one command. The step helpers catch their own exceptions and report failure by
' return value, after closing the connection and, where a transaction exists, rolling it back.
' When SqlExceptionCheck is True, a SqlCeException's ErrorCode is passed back through the ByRef
' SqlExceptionNumber.
Imports System.Data.SqlServerCe

Public Class MsSqlCeDataBase
    ''' <summary>
    ''' Every open in this class uses this string, which points at dalvaTec.sdf in the folder the
    ''' application runs from.
    ''' </summary>
    Private SQLCE_CONNECTION As String = "Data Source=" + My.Application.Info.DirectoryPath + "\" + "dalvaTec.sdf;Password=YOUR_DB_PASSWORD;Persist Security Info=True;"
    ''' <summary>
    ''' Used as the message of the exception thrown in UPDATE mode when the SELECT finds no rows.
    ''' The generic Catch absorbs it, so the caller only sees False.
    ''' </summary>
    Private EX_UPDATE As String = "UPDATE ERROR"

    ''' <summary>
    ''' MsSqlCeDataBaseUpdate compares its Integer ActionMode against these values. Any other number
    ''' matches no case, leaves the fetched rows unchanged and so writes nothing.
    ''' </summary>
    Private Enum DB_ACTION_MODE
        INSERT = 1
        UPDATE = 2
        DELETE = 3
    End Enum

    Private Enum SQL_EXCEPTION_NUMBER
        DUPLICATE_KEY = 2627
    End Enum

    ''' <summary>
    ''' Returns the number of rows loaded into ds.Tables(TableName), or -1 on any failure.
    ''' </summary>
    Public Function MsSqlCeRead(ByVal SQL As String, ByRef ds As DataSet, ByVal TableName As String, _
                             ByVal SqlExceptionCheck As Boolean, ByRef SqlExceptionNumber As Integer) As Integer
        ' Created outside the Try so that the Catch can still close it.
        Dim con As New SqlCeConnection
        Try
            Dim cmd As New SqlCeCommand

            'DB Open
            If (MsSqlCeDataBaseOpen(con, cmd, SqlExceptionCheck, SqlExceptionNumber) = False) Then
                ' A failing helper has already closed con itself, so an early return needs no
                ' extra close.
                Return -1
            End If

            'DB Read
            If (MsSqlCeDataBaseRead(con, cmd, SQL, ds, TableName, SqlExceptionCheck, SqlExceptionNumber) = -1) Then
                Return -1
            End If

            'DB Close
            MsSqlCeDataBaseClose(con, SqlExceptionCheck, SqlExceptionNumber)

            ' The DataSet is disconnected, so the rows stay readable after the connection is
            ' closed.
            Return ds.Tables(TableName).Rows.Count

        Catch ex As Exception
            'DB Close
            MsSqlCeDataBaseClose(con, SqlExceptionCheck, SqlExceptionNumber)
            Return -1
        End Try
    End Function


    ''' <summary>
    ''' Returns True only if open, begin, update and commit all succeed on one connection. A False
    ''' at any step means that step's helper has already rolled back and closed.
    ''' </summary>
    Public Function MsSqlCeUpdate(ByVal SQL As String, ByRef ds As DataSet, ByVal TableName As String, _
                               ByVal ActionMode As Integer, ByVal SqlExceptionCheck As Boolean, _
                               ByRef SqlExceptionNumber As Integer) As Boolean
        Dim con As New SqlCeConnection
        Try
            ' Starts as Nothing and is assigned ByRef by MsSqlCeDataBaseBeginTransaction; that
            ' same instance is later committed.
            Dim tx As SqlCeTransaction = Nothing
            Dim cmd As New SqlCeCommand

            'DB Open
            If (MsSqlCeDataBaseOpen(con, cmd, SqlExceptionCheck, SqlExceptionNumber) = False) Then
                Return False
            End If

            'DB Transaction Begin
            If (MsSqlCeDataBaseBeginTransaction(con, tx, cmd, SqlExceptionCheck, SqlExceptionNumber) = False) Then
                Return False
            End If

            'DB Update
            If (MsSqlCeDataBaseUpdate(con, tx, cmd, SQL, ds, TableName, ActionMode, SqlExceptionCheck, SqlExceptionNumber) = False) Then
                Return False
            End If

            'DB Transaction Commit
            If (MsSqlCeDataBaseCommit(con, tx, SqlExceptionCheck, SqlExceptionNumber) = False) Then
                ' If the commit fails, MsSqlCeDataBaseCommit has already rolled back and closed
                ' the connection.
                Return False
            End If

            'DB Close
            MsSqlCeDataBaseClose(con, SqlExceptionCheck, SqlExceptionNumber)

            Return True

        Catch ex As Exception
            'DB Close
            MsSqlCeDataBaseClose(con, SqlExceptionCheck, SqlExceptionNumber)
            Return False
        End Try
    End Function

    ' ***************************************************************************************
    ' * MsSqlCeDataBaseOpen 함수
    ' ***************************************************************************************
    Public Function MsSqlCeDataBaseOpen(ByRef con As SqlCeConnection, _
                                      ByRef cmd As SqlCeCommand, _
                               Optional ByVal SqlExceptionCheck As Boolean = False, _
                               Optional ByRef SqlExceptionNumber As Integer = 0) As Boolean
        ' con and cmd must already be instantiated. Binding cmd to con here means later steps only
        ' need to set CommandText.
        Try
            'SqlCeConnection객체에 연결문자열 할당
            con.ConnectionString = SQLCE_CONNECTION
            cmd.Connection = con
            'DB Open
            con.Open()
            Return True
        Catch ex As SqlCeException
            If SqlExceptionCheck Then
                ' The code is recorded only when the caller asked for it; otherwise
                ' SqlExceptionNumber keeps its incoming value.
                SqlExceptionNumber = ex.ErrorCode
                If Not IsNothing(con) Then
                    con.Close()
                End If
                Return False
            Else
                If Not IsNothing(con) Then
                    con.Close()
                End If
                Return False
            End If
        Catch ex As Exception
            If Not IsNothing(con) Then
                con.Close()
            End If
            Return False
        End Try
    End Function

    ' ***************************************************************************************
    ' * MsSqlCeDataBaseBeginTransaction 함수
    ' ***************************************************************************************
    Public Function MsSqlCeDataBaseBeginTransaction(ByRef con As SqlCeConnection, _
                                                  ByRef tx As SqlCeTransaction, _
                                                  ByRef cmd As SqlCeCommand, _
                                           Optional ByVal SqlExceptionCheck As Boolean = False, _
                                           Optional ByRef SqlExceptionNumber As Integer = 0) As Boolean
        Try
            'DB Transaction Begin
            tx = con.BeginTransaction
            ' The SELECT in MsSqlCeDataBaseUpdate runs through this cmd, so cmd must carry the
            ' transaction while one is pending on the connection.
            cmd.Transaction = tx

            Return True
        Catch ex As SqlCeException
            If SqlExceptionCheck Then
                SqlExceptionNumber = ex.ErrorCode
                ' tx is only non-Nothing if BeginTransaction returned before the failure, so a
                ' rollback happens only for a transaction that actually started.
                If Not IsNothing(tx) Then tx.Rollback()
                If Not IsNothing(con) Then
                    con.Close()
                End If
                Return False
            Else
                If Not IsNothing(tx) Then tx.Rollback()
                If Not IsNothing(con) Then
                    con.Close()
                End If
                Return False
            End If
        Catch ex As Exception
            If Not IsNothing(tx) Then tx.Rollback()
            If Not IsNothing(con) Then
                con.Close()
            End If
            Return False
        End Try
    End Function


    ' ***************************************************************************************
    ' * MsSqlCeDataBaseReadOnce 함수
    ' ***************************************************************************************
    Public Function MsSqlCeDataBaseReadOnce(ByVal SQL As String, ByRef ds As DataSet, ByVal TableName As String) As Integer
        ' A standalone read that opens and closes its own connection and command, with no
        ' error-code reporting. Returns the row count or -1.
        Dim con As New SqlCeConnection
        Dim cmd As New SqlCeCommand
        Try
            'SqlCeConnection객체에 연결문자열 할당
            con.ConnectionString = SQLCE_CONNECTION
            cmd.Connection = con
            'DB connection Open
            con.Open()

            'SELECT 문장 실행
            cmd.CommandText = SQL
            ' The SQL is sent as complete text, so no parameters are bound.
            cmd.Parameters.Clear()
            ' The adapter only fills; no write commands are built here.
            Dim adapter As New SqlCeDataAdapter
            adapter.SelectCommand = cmd
            'DataSet 객체 체크
            If (fncDataSetCheck(ds, TableName) = True) Then
                'DataSet 객체 속에 DataTable 객체가 존재하면 Clear 메소드를 사용해서 이전데이터 삭제
                ds.Tables(TableName).Clear()
            Else
                'DataSet 객체 속에 DataTable 객체가 존재하지 않으면 Add 메소드를 사용하여 추가
                ds.Tables.Add(TableName)
            End If
            'SELECT 문장 실행결과 DataSet 객체에 저장
            adapter.Fill(ds, TableName)

            ' Closed before counting, because the count comes from the disconnected DataSet.
            If Not IsNothing(con) Then
                con.Close()
            End If
            'SELECT 문장 실행결과 레코드수 리턴
            Return ds.Tables(TableName).Rows.Count
        Catch ex As Exception
            If Not IsNothing(con) Then
                con.Close()
            End If
            Return -1
        End Try
    End Function


    ' ***************************************************************************************
    ' * MsSqlCeDataBaseRead 함수
    ' ***************************************************************************************
    Public Function MsSqlCeDataBaseRead(ByRef con As SqlCeConnection, _
                                      ByRef cmd As SqlCeCommand, _
                                        ByVal SQL As String, ByRef ds As DataSet, ByVal TableName As String, _
                               Optional ByVal SqlExceptionCheck As Boolean = False, _
                               Optional ByRef SqlExceptionNumber As Integer = 0) As Integer
        ' Uses a connection the caller has already opened. On success it leaves the connection
        ' open for the caller to close; on failure it closes the connection and returns -1.
        Try
            cmd.CommandText = SQL
            ' Clears any parameters left on the caller's reused command so they do not attach to
            ' this SQL.
            cmd.Parameters.Clear()

            Dim adapter As New SqlCeDataAdapter
            adapter.SelectCommand = cmd
            ' When fncDataSetCheck returns True, the existing table is emptied so the old rows
            ' don't mix with the new ones. Otherwise an empty table named TableName is added for
            ' Fill to populate.
            If (fncDataSetCheck(ds, TableName) = True) Then
                ds.Tables(TableName).Clear()
            Else
                ds.Tables.Add(TableName)
            End If

            ' Fill adds any columns the result needs, so the table added empty above ends up with
            ' the query's schema.
            adapter.Fill(ds, TableName)


            Return ds.Tables(TableName).Rows.Count

        Catch ex As SqlCeException
            If SqlExceptionCheck Then
                SqlExceptionNumber = ex.ErrorCode
                If Not IsNothing(con) Then
                    con.Close()
                End If
                Return -1
            Else
                If Not IsNothing(con) Then
                    con.Close()
                End If
                Return -1
            End If
        Catch ex As Exception
            If Not IsNothing(con) Then
                con.Close()
            End If
            Return -1
        End Try
    End Function

    ' ***************************************************************************************
    ' * MsSqlCeDataBaseUpdate 함수
    ' ***************************************************************************************
    Public Function MsSqlCeDataBaseUpdate(ByRef con As SqlCeConnection, ByRef tx As SqlCeTransaction, _
                                        ByRef cmd As SqlCeCommand, ByVal SQL As String, ByRef ds As DataSet, ByVal TableName As String, _
                                        ByVal ActionMode As Integer, Optional ByVal SqlExceptionCheck As Boolean = False, _
                                        Optional ByRef SqlExceptionNumber As Integer = 0) As Boolean
        ' SQL must be a SELECT. Its result gives the target schema and current rows in ds_temp,
        ' those rows are changed according to ActionMode, and the adapter writes the changes
        ' inside tx.
        Try
            cmd.CommandText = SQL
            cmd.Parameters.Clear()

            Dim adapter As New SqlCeDataAdapter
            adapter.SelectCommand = cmd

            Dim ds_temp As New DataSet
            ' ds_temp is filled inside the transaction, so the write-back works against rows read
            ' under that same transaction.
            adapter.Fill(ds_temp, TableName)

            Select Case ActionMode
                Case DB_ACTION_MODE.INSERT
                    ' Clear removes the fetched rows outright instead of marking them Deleted, so
                    ' they cause no DELETEs. For example, 3 rows in ds become 3 Added rows here
                    ' and 3 INSERTs at Update.
                    ds_temp.Tables(TableName).Clear()
                    For Each dr_org As DataRow In ds.Tables(TableName).Rows
                        Dim dr_new As DataRow
                        dr_new = ds_temp.Tables(TableName).NewRow
                        ' Values are copied by column name, so every column in ds must also exist
                        ' in the SELECT result. A missing column throws, which leads to rollback.
                        For i As Integer = 0 To ds.Tables(TableName).Columns.Count - 1
                            Dim dc As DataColumn = ds.Tables(TableName).Columns(i)
                            dr_new(dc.ColumnName) = dr_org(dc.ColumnName)
                        Next
                        ds_temp.Tables(TableName).Rows.Add(dr_new)
                    Next
                Case DB_ACTION_MODE.UPDATE
                    ' The SELECT must return the rows to be changed. With 0 rows, EX_UPDATE is
                    ' thrown and the generic Catch rolls back.
                    If ds_temp.Tables(TableName).Rows.Count = 0 Then
                        Throw New Exception(EX_UPDATE)
                    End If
                    ' Rows are paired by position: row i of ds overwrites row i of the SELECT
                    ' result. The SQL should therefore return the same rows in the same order, and
                    ' at least as many as ds holds.
                    For i As Integer = 0 To ds.Tables(TableName).Rows.Count - 1
                        For j As Integer = 0 To ds.Tables(TableName).Columns.Count - 1
                            Dim dc As DataColumn = ds.Tables(TableName).Columns(j)
                            ds_temp.Tables(TableName).Rows(i)(dc.ColumnName) = ds.Tables(TableName).Rows(i)(dc.ColumnName)
                        Next
                    Next
                Case DB_ACTION_MODE.DELETE
                    ' The contents of ds are ignored here. Every row the SELECT returns is marked
                    ' for deletion, so the SQL's WHERE clause alone chooses which rows go.
                    For Each dr_temp As DataRow In ds_temp.Tables(TableName).Rows
                        ' Delete on an unchanged row only marks it Deleted and does not remove it,
                        ' so this enumeration keeps going. The check skips rows that are already
                        ' marked.
                        If Not (dr_temp.RowState = DataRowState.Deleted) Then
                            dr_temp.Delete()
                        End If
                    Next
            End Select
            ' The builder derives INSERT, UPDATE and DELETE commands from the adapter's SELECT, so
            ' that query must read a single table.
            Dim scb As New SqlCeCommandBuilder(adapter)
            ' Only rows whose RowState changed are sent. With 2 modified rows, 2 UPDATE statements
            ' run in the transaction.
            adapter.Update(ds_temp, TableName)

            Return True

        Catch ex As SqlCeException
            If SqlExceptionCheck Then
                SqlExceptionNumber = ex.ErrorCode
                ' Both branches roll back, close and return False. The duplicate-key value is
                ' compared against ErrorCode in its own case.
                Select Case SqlExceptionNumber
                    Case SQL_EXCEPTION_NUMBER.DUPLICATE_KEY
                        tx.Rollback()
                        If Not IsNothing(con) Then
                            con.Close()
                        End If
                        Return False
                    Case Else
                        tx.Rollback()
                        If Not IsNothing(con) Then
                            con.Close()
                        End If
                        Return False
                End Select
            Else
                tx.Rollback()
                If Not IsNothing(con) Then
                    con.Close()
                End If
                Return False
            End If
        Catch ex As Exception
            ' This also catches EX_UPDATE and column or row lookup errors from the copy loops.
            tx.Rollback()
            If Not IsNothing(con) Then
                con.Close()
            End If
            Return False
        End Try
    End Function

    ' ***************************************************************************************
    ' * MsSqlCeDataBaseCommit 함수
    ' ***************************************************************************************
    Public Function MsSqlCeDataBaseCommit(ByRef con As SqlCeConnection, ByRef tx As SqlCeTransaction, _
                              Optional ByVal SqlExceptionCheck As Boolean = False, _
                              Optional ByRef SqlExceptionNumber As Integer = 0) As Boolean
        ' Commits the transaction but leaves the connection open; MsSqlCeUpdate closes it
        ' afterwards.
        Try
            '커밋(Commit)
            tx.Commit()

            Return True
        Catch ex As SqlCeException
            If SqlExceptionCheck Then
                SqlExceptionNumber = ex.ErrorCode
                ' A failed commit leaves the transaction pending, so it is rolled back before the
                ' connection is closed.
                tx.Rollback()
                If Not IsNothing(con) Then
                    con.Close()
                End If
                Return False
            Else
                tx.Rollback()
                If Not IsNothing(con) Then
                    con.Close()
                End If
                Return False
            End If
        Catch ex As Exception
            tx.Rollback()
            If Not IsNothing(con) Then
                con.Close()
            End If
            Return False
        End Try
    End Function

    ' ***************************************************************************************
    ' * MsSqlCeDataBaseRollback 함수
    ' ***************************************************************************************
    Public Function MsSqlCeDataBaseRollback(ByRef con As SqlCeConnection, ByRef tx As SqlCeTransaction, _
                              Optional ByVal SqlExceptionCheck As Boolean = False, _
                              Optional ByRef SqlExceptionNumber As Integer = 0) As Boolean
        ' Rolls back tx and, on failure, closes con. On success the connection stays open and the
        ' caller still has to close it.
        Try
            '롤백(Rollback)
            tx.Rollback()

            Return True
        Catch ex As SqlCeException
            If SqlExceptionCheck Then
                SqlExceptionNumber = ex.ErrorCode
                If Not IsNothing(con) Then
                    con.Close()
                End If
                Return False
            Else
                If Not IsNothing(con) Then
                    con.Close()
                End If
                Return False
            End If
        Catch ex As Exception
            If Not IsNothing(con) Then
                con.Close()
            End If
            Return False
        End Try
    End Function

    ' ***************************************************************************************
    ' * MsSqlCeDataBaseClose 함수
    ' ***************************************************************************************
    Public Function MsSqlCeDataBaseClose(ByRef con As SqlCeConnection, _
                              Optional ByVal SqlExceptionCheck As Boolean = False, _
                              Optional ByRef SqlExceptionNumber As Integer = 0) As Boolean
        ' Called both after success and from callers' Catch blocks. A connection a helper has
        ' already closed can be closed again without effect.
        Try
            If Not IsNothing(con) Then
                con.Close()
            End If
            Return True
        Catch ex As SqlCeException
            If SqlExceptionCheck Then
                SqlExceptionNumber = ex.ErrorCode
                Return False
            Else
                Return False
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function
End Class
