' A stand-in for SQL Server Compact 4.0's System.Data.SqlServerCe, which has no Linux build.
' Only the classes and members dalvaTec calls are here; each hands the work to Mono.Data.Sqlite.
' The file named by Data Source= (dalvaTec.sdf) is an SQLite database, not an SQL CE one.
' The SQL CE forms SQLite lacks are rewritten in SqlCeDialect.vb.
Option Strict Off
Option Explicit On

Imports System.Data.Common
Imports System.IO
Imports Mono.Data.Sqlite

Namespace System.Data.SqlServerCe

    ''' <summary>
    ''' The error every failure from SQLite arrives as, so the program's Catch ex As SqlCeException
    ''' blocks see it. ErrorCode is the HRESULT E_FAIL (-2147467259), as SQL CE gives for
    ''' engine errors; the SQLite message is kept in Message and InnerException.
    ''' </summary>
    <Serializable>
    Public Class SqlCeException
        Inherits DbException

        Friend Sub New(ByVal message As String, Optional ByVal inner As Exception = Nothing)
            MyBase.New(message, inner)
            HResult = -2147467259
        End Sub

        Friend Shared Function Wrap(ByVal ex As Exception) As SqlCeException
            Return New SqlCeException(ex.Message, ex)
        End Function
    End Class

    Public Class SqlCeConnection
        Implements IDisposable

        Friend ReadOnly Inner As New SqliteConnection()
        Private _connectionString As String = ""
        Private _path As String = ""

        Public Sub New()
        End Sub

        ''' <summary>
        ''' Takes the SQL CE string (Data Source=...\dalvaTec.sdf;Password=...;Persist Security
        ''' Info=...). Only Data Source is kept: backslashes become slashes off Windows, and the
        ''' file must exist (FailIfMissing), since SQL CE does not create a database on Open.
        ''' </summary>
        Public Property ConnectionString As String
            Get
                Return _connectionString
            End Get
            Set(ByVal value As String)
                If value Is Nothing Then value = ""
                Dim b As New DbConnectionStringBuilder()
                b.ConnectionString = value
                Dim dataSource As String = ""
                If b.ContainsKey("Data Source") Then dataSource = CStr(b("Data Source"))
                If Path.DirectorySeparatorChar <> "\"c Then dataSource = dataSource.Replace("\"c, "/"c)
                Dim s As New DbConnectionStringBuilder()
                s("Data Source") = dataSource
                s("FailIfMissing") = "True"
                Inner.ConnectionString = s.ConnectionString
                _path = dataSource
                _connectionString = value
            End Set
        End Property

        Public Sub Open()
            If Not File.Exists(_path) Then
                Throw New SqlCeException("The database file cannot be found. Check the path to the database. [ Data Source = " & _path & " ]")
            End If
            Try
                Inner.Open()
            Catch ex As SqliteException
                Throw SqlCeException.Wrap(ex)
            End Try
        End Sub

        Public ReadOnly Property State As ConnectionState
            Get
                Return Inner.State
            End Get
        End Property

        Public Sub Close()
            Try
                Inner.Close()
            Catch ex As SqliteException
                Throw SqlCeException.Wrap(ex)
            End Try
        End Sub

        Public Function BeginTransaction() As SqlCeTransaction
            Try
                Return New SqlCeTransaction(Inner.BeginTransaction())
            Catch ex As SqliteException
                Throw SqlCeException.Wrap(ex)
            End Try
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Inner.Dispose()
        End Sub
    End Class

    Public Class SqlCeTransaction
        Implements IDisposable

        Friend ReadOnly Inner As SqliteTransaction

        Friend Sub New(ByVal tx As SqliteTransaction)
            Inner = tx
        End Sub

        Public Sub Commit()
            Try
                Inner.Commit()
            Catch ex As SqliteException
                Throw SqlCeException.Wrap(ex)
            End Try
        End Sub

        Public Sub Rollback()
            Try
                Inner.Rollback()
            Catch ex As SqliteException
                Throw SqlCeException.Wrap(ex)
            End Try
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Inner.Dispose()
        End Sub
    End Class

    Public Class SqlCeCommand
        Implements IDisposable

        Friend ReadOnly Inner As New SqliteCommand()
        Private _commandText As String = ""
        Private _connection As SqlCeConnection
        Private _transaction As SqlCeTransaction

        Public Sub New()
        End Sub

        ''' <summary>The SQL as the program wrote it; SQLite is given SqlCeDialect.Rewrite of it.</summary>
        Public Property CommandText As String
            Get
                Return _commandText
            End Get
            Set(ByVal value As String)
                _commandText = value
                Inner.CommandText = SqlCeDialect.Rewrite(value)
            End Set
        End Property

        Public Property Connection As SqlCeConnection
            Get
                Return _connection
            End Get
            Set(ByVal value As SqlCeConnection)
                _connection = value
                Inner.Connection = If(value Is Nothing, Nothing, value.Inner)
            End Set
        End Property

        Public Property Transaction As SqlCeTransaction
            Get
                Return _transaction
            End Get
            Set(ByVal value As SqlCeTransaction)
                _transaction = value
                Inner.Transaction = If(value Is Nothing, Nothing, value.Inner)
            End Set
        End Property

        ''' <summary>The program only clears it: all its SQL is concatenated text.</summary>
        Public ReadOnly Property Parameters As DbParameterCollection
            Get
                Return Inner.Parameters
            End Get
        End Property

        Public Function ExecuteNonQuery() As Integer
            Try
                Return Inner.ExecuteNonQuery()
            Catch ex As SqliteException
                Throw SqlCeException.Wrap(ex)
            End Try
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Inner.Dispose()
        End Sub
    End Class

    Public Class SqlCeDataAdapter
        Implements IDisposable

        Friend ReadOnly Inner As New SqliteDataAdapter()
        Private _selectCommand As SqlCeCommand

        Public Sub New()
        End Sub

        Public Property SelectCommand As SqlCeCommand
            Get
                Return _selectCommand
            End Get
            Set(ByVal value As SqlCeCommand)
                _selectCommand = value
                Inner.SelectCommand = If(value Is Nothing, Nothing, value.Inner)
            End Set
        End Property

        ''' <summary>
        ''' Column types follow the declared types: int → Int32, bit → Boolean, datetime →
        ''' DateTime, money/numeric/decimal → Decimal, float → Double, nvarchar → String.
        ''' An expression has no declared type (MAX(START_TIME) comes as the stored text): in a
        ''' column this Fill adds, text whose values are all stored datetimes becomes DateTime,
        ''' as SQL CE types it. Returns the number of rows added.
        ''' </summary>
        Public Function Fill(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Try
                Dim before As Integer = If(dataSet.Tables.Contains(srcTable), dataSet.Tables(srcTable).Columns.Count, 0)
                Dim n As Integer = Inner.Fill(dataSet, srcTable)
                TypeDateTimeTexts(dataSet.Tables(srcTable), before)
                Return n
            Catch ex As SqliteException
                Throw SqlCeException.Wrap(ex)
            End Try
        End Function

        Private Shared Sub TypeDateTimeTexts(ByVal table As DataTable, ByVal before As Integer)
            Dim formats() As String = {SqlCeDialect.DateTimeStorageFormat, SqlCeDialect.DateTimeStorageFormat & ".FFFFFFF"}
            For Each c As DataColumn In table.Columns.Cast(Of DataColumn)().Skip(before).Where(Function(col) col.DataType Is GetType(String)).ToArray()
                Dim values As New Dictionary(Of DataRow, DateTime)
                Dim d As DateTime
                For Each r As DataRow In table.Rows
                    If r.IsNull(c) Then Continue For
                    If Not DateTime.TryParseExact(CStr(r(c)), formats, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, d) Then
                        values.Clear()
                        Exit For
                    End If
                    values(r) = d
                Next
                If values.Count = 0 Then Continue For
                Dim typed As DataColumn = table.Columns.Add(c.ColumnName & "_", GetType(DateTime))
                For Each pair As KeyValuePair(Of DataRow, DateTime) In values
                    pair.Key(typed) = pair.Value
                    pair.Key.AcceptChanges()
                Next
                typed.SetOrdinal(c.Ordinal)
                table.Columns.Remove(c)
                typed.ColumnName = c.ColumnName
            Next
        End Sub

        ''' <summary>Runs the commands of the SqlCeCommandBuilder made on this adapter.</summary>
        Public Function Update(ByVal dataSet As DataSet, ByVal srcTable As String) As Integer
            Try
                Return Inner.Update(dataSet, srcTable)
            Catch ex As SqliteException
                Throw SqlCeException.Wrap(ex)
            End Try
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            Inner.Dispose()
        End Sub
    End Class

    ''' <summary>
    ''' Derives INSERT, UPDATE and DELETE from the adapter's single-table SELECT through
    ''' SqliteCommandBuilder. The derived commands take the select command's connection and
    ''' transaction. Their WHERE uses the primary key alone (ConflictOption.OverwriteChanges):
    ''' the program writes inside its own transaction right after reading, so comparing every
    ''' original value would only add false concurrency errors from datetime, float and NULL
    ''' round trips.
    ''' </summary>
    Public Class SqlCeCommandBuilder
        Implements IDisposable

        Private ReadOnly Inner As SqliteCommandBuilder

        Public Sub New(ByVal adapter As SqlCeDataAdapter)
            Inner = New SqliteCommandBuilder(adapter.Inner)
            Inner.ConflictOption = ConflictOption.OverwriteChanges
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Inner.Dispose()
        End Sub
    End Class

End Namespace
