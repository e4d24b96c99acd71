' Brings the SQL Server Compact database file beside the executable up to the current schema, and
' constructing the class runs the whole chain. ExecuteUpdate calls the step functions in a fixed
' order and stops at the first one that returns False. Each step probes for a table or column with
' a SELECT through SqlServerCeUpdateCheck. Only when that probe fails does it issue a CREATE
' TABLE, or an ALTER TABLE followed by an UPDATE that fills the new column, through
' MsSqlCeExecuteNonQuery. As a result, running again on a file that is already updated changes
' nothing. Every database call opens and closes its own connection, sharing only the connection
' string, and all errors become a False result rather than an exception.
Imports System.Data.SqlServerCe

Public Class SqlServerCeUpdate
    ''' <summary>
    ''' Shared by both helpers, each of which builds a fresh connection from it.
    ''' </summary>
    Private SQLCE_CONNECTION As String = "Data Source=" & My.Application.Info.DirectoryPath & "\dalvaTec.sdf;Password=YOUR_DB_PASSWORD;Persist Security Info=True;"

    ''' <summary>
    ''' The migration runs as soon as the object is constructed; ExecuteUpdate's Boolean is
    ''' discarded, so construction completes whether or not every step applied.
    ''' </summary>
    Public Sub New()
        ExecuteUpdate()
    End Sub

    Private Function ExecuteUpdate() As Boolean
        Try

            ' Order matters: 2022_06_07_001 adds MEMO to DataLinePointHistory, which
            ' 2022_05_29_001 creates, so a False from any step skips all later steps and the
            ' method returns False.
            If SqlServerCeUpdate_0000_00_00_000() = True Then
                If SqlServerCeUpdate_2022_05_29_001() = True Then
                    If SqlServerCeUpdate_2022_06_05_001() = True Then
                        If SqlServerCeUpdate_2022_06_07_001() = True Then
                            If SqlServerCeUpdate_9999_99_99_999() = True Then
                                Return True
                            End If
                        End If
                    End If
                End If
            End If
            Return False

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True unconditionally, so the chain always goes on to the dated steps.
    ''' </summary>
    Private Function SqlServerCeUpdate_0000_00_00_000() As Boolean
        Try

            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Creates four tables and adds two DataUser columns, probing each object separately, so a run
    ''' that stopped partway resumes at the first object still missing.
    ''' </summary>
    Private Function SqlServerCeUpdate_2022_05_29_001() As Boolean
        Try

            Dim TABLE_NAME As String
            Dim SQL As String

            '.******************************
            '.* チャネルマスタの存在確認
            '.******************************
            TABLE_NAME = "MasterLineChannel"
            ' Selecting from a table that does not exist raises a SqlCeException, so the probe
            ' returns False exactly when the table must be created.
            SQL = "SELECT *"
            SQL = SQL & " FROM " & TABLE_NAME
            If SqlServerCeUpdateCheck(SQL, TABLE_NAME) = False Then
                '.******************************
                '.* チャネルマスタの追加
                '.******************************
                SQL = "CREATE TABLE [" & TABLE_NAME & "]("
                SQL = SQL & " [CHANNEL_ID] [nvarchar](50) NOT NULL,"
                SQL = SQL & " [CHANNEL_NAME] [nvarchar](50) NULL,"
                SQL = SQL & " [ACCESS_TOKEN] [nvarchar](200) NULL,"
                SQL = SQL & " [CORP_CODE] [int] NULL,"
                SQL = SQL & " [SECTYPE_CODE] [int] NULL,"
                SQL = SQL & " [SECTION_CODE] [int] NULL,"
                SQL = SQL & " [MSG_UPPER_LIMIT] [int] NULL,"
                ' Single-column key, so each CHANNEL_ID appears once.
                SQL = SQL & " CONSTRAINT [PK_MasterLineChannel] PRIMARY KEY"
                SQL = SQL & " ("
                SQL = SQL & " [CHANNEL_ID]"
                SQL = SQL & " ));"
                If MsSqlCeExecuteNonQuery(SQL) = False Then
                    Return False
                End If
            End If

            '.******************************
            '.* ラインプラットフォームの存在確認
            '.******************************
            TABLE_NAME = "MasterLineCustomer"
            SQL = "SELECT *"
            SQL = SQL & " FROM " & TABLE_NAME
            If SqlServerCeUpdateCheck(SQL, TABLE_NAME) = False Then
                '.******************************
                '.* ラインプラットフォームの追加
                '.******************************
                SQL = "CREATE TABLE [" & TABLE_NAME & "]("
                SQL = SQL & " [CHANNEL_ID] [nvarchar](50) NOT NULL,"
                SQL = SQL & " [LINE_ID] [nvarchar](100) NOT NULL,"
                SQL = SQL & " [DISPLAY_NAME] [nvarchar](100) NULL,"
                SQL = SQL & " [STATUS] [nvarchar](20) NULL,"
                SQL = SQL & " [POINT_BALANCE] [float] NULL,"
                SQL = SQL & " [POINT_DATE] [datetime] NULL,"
                SQL = SQL & " [CORP_CODE] [int] NULL,"
                SQL = SQL & " [SECTYPE_CODE] [int] NULL,"
                SQL = SQL & " [SECTION_CODE] [int] NULL,"
                SQL = SQL & " [CUSTOMER_CODE] [int] NULL,"
                SQL = SQL & " [CUSTOMER_NAME] [nvarchar](50) NULL,"
                SQL = SQL & " [RETRIEVAL_KEY] [nvarchar](50) NULL,"
                SQL = SQL & " [CUSTOMER_FLG] [int] NULL,"
                SQL = SQL & " [ZIP] [nvarchar](50) NULL,"
                SQL = SQL & " [ADDRESS1] [nvarchar](50) NULL,"
                SQL = SQL & " [ADDRESS2] [nvarchar](50) NULL,"
                SQL = SQL & " [ADDRESS3] [nvarchar](50) NULL,"
                SQL = SQL & " [PHONE_NO1] [nvarchar](50) NULL,"
                SQL = SQL & " [PHONE_NO2] [nvarchar](50) NULL,"
                SQL = SQL & " [E_MAIL] [nvarchar](50) NULL,"
                SQL = SQL & " [BIRTHDAY] [nvarchar](50) NULL,"
                SQL = SQL & " [SEX] [int] NULL,"
                SQL = SQL & " [JOB] [nvarchar](50) NULL,"
                SQL = SQL & " [MEMO] [nvarchar](100) NULL,"
                SQL = SQL & " [REGISTRATION_DATE] [datetime] NULL,"
                SQL = SQL & " [LAST_UPDATE_DAY] [datetime] NULL,"
                SQL = SQL & " CONSTRAINT [PK_MasterLineCustomer] PRIMARY KEY"
                SQL = SQL & " ("
                ' Composite key: one customer row per LINE_ID within each channel; the same
                ' LINE_ID may recur under another channel.
                SQL = SQL & " [CHANNEL_ID],"
                SQL = SQL & " [LINE_ID]"
                SQL = SQL & " ));"
                If MsSqlCeExecuteNonQuery(SQL) = False Then
                    Return False
                End If
            End If

            '.******************************
            '.* ライン顧客ポイント履歴データの存在確認
            '.******************************
            TABLE_NAME = "DataLinePointHistory"
            SQL = "SELECT *"
            SQL = SQL & " FROM " & TABLE_NAME
            If SqlServerCeUpdateCheck(SQL, TABLE_NAME) = False Then
                '.******************************
                '.* ライン顧客ポイント履歴データの追加
                '.******************************
                SQL = "CREATE TABLE [" & TABLE_NAME & "]("
                SQL = SQL & " [CHANNEL_ID] [nvarchar](50) NOT NULL,"
                SQL = SQL & " [LINE_ID] [nvarchar](100) NOT NULL,"
                SQL = SQL & " [ACCRUAL_DATE] [datetime] NOT NULL,"
                SQL = SQL & " [VOID_FLG] [int] NULL,"
                SQL = SQL & " [POINT_PLUS] [float] NULL,"
                SQL = SQL & " [POINT_MINUS] [float] NULL,"
                ' Three-part key, so two history rows for the same customer in one channel must
                ' differ in ACCRUAL_DATE.
                SQL = SQL & " CONSTRAINT [PK_DataLinePointHistory] PRIMARY KEY"
                SQL = SQL & " ("
                SQL = SQL & " [CHANNEL_ID],"
                SQL = SQL & " [LINE_ID],"
                SQL = SQL & " [ACCRUAL_DATE]"
                SQL = SQL & " ));"
                If MsSqlCeExecuteNonQuery(SQL) = False Then
                    Return False
                End If
            End If

            '.******************************
            '.* ライン送信済メッセージデータの存在確認
            '.******************************
            TABLE_NAME = "DataLineDeliveryMessage"
            SQL = "SELECT *"
            SQL = SQL & " FROM " & TABLE_NAME
            If SqlServerCeUpdateCheck(SQL, TABLE_NAME) = False Then
                '.******************************
                '.* ライン送信済メッセージデータの追加
                '.******************************
                SQL = "CREATE TABLE [" & TABLE_NAME & "]("
                SQL = SQL & " [CHANNEL_ID] [nvarchar](50) NOT NULL,"
                SQL = SQL & " [ACCRUAL_DATE] [datetime] NOT NULL,"
                SQL = SQL & " [DELIVERY_MESSAGE] [nvarchar](3200) NULL,"
                SQL = SQL & " [IMAGE_URL] [nvarchar](100) NULL,"
                ' One delivered-message row per channel per ACCRUAL_DATE value.
                SQL = SQL & " CONSTRAINT [PK_DataLineDeliveryMessage] PRIMARY KEY"
                SQL = SQL & " ("
                SQL = SQL & " [CHANNEL_ID],"
                SQL = SQL & " [ACCRUAL_DATE]"
                SQL = SQL & " ));"
                If MsSqlCeExecuteNonQuery(SQL) = False Then
                    Return False
                End If
            End If


            '.******************************
            '.* ユーザーデータ
            '.******************************
            '.******************************
            '.* ラインチャネルID【追加】
            '.******************************
            TABLE_NAME = "DataUser"
            ' Naming the column makes the probe fail when only that column is missing, which
            ' detects it without reading schema views.
            SQL = "SELECT "
            SQL = SQL & " LINE_CHANNEL_ID"
            SQL = SQL & " FROM " & TABLE_NAME
            If SqlServerCeUpdateCheck(SQL, TABLE_NAME) = False Then
                ' ALTER and the following UPDATE are separate calls, each committed on its own;
                ' once the column exists, later runs pass the probe and do not repeat the UPDATE.
                SQL = "ALTER TABLE " & TABLE_NAME
                SQL = SQL & " ADD COLUMN LINE_CHANNEL_ID nvarchar(50)"
                If MsSqlCeExecuteNonQuery(SQL) = False Then
                    Return False
                End If

                TABLE_NAME = "DataUser"
                ' No WHERE clause, so every existing DataUser row gets an empty string instead of
                ' NULL.
                SQL = "UPDATE " & TABLE_NAME
                SQL = SQL & " SET "
                SQL = SQL & " LINE_CHANNEL_ID = ''"
                If MsSqlCeExecuteNonQuery(SQL) = False Then
                    Return False
                End If
            End If
            '.******************************
            '.* システム管理者【追加】
            '.******************************
            TABLE_NAME = "DataUser"
            SQL = "SELECT "
            SQL = SQL & " SYSTEM_ADMIN"
            SQL = SQL & " FROM " & TABLE_NAME
            ' Same probe pattern as LINE_CHANNEL_ID; this block runs even when that one was
            ' skipped because the column already existed.
            If SqlServerCeUpdateCheck(SQL, TABLE_NAME) = False Then
                SQL = "ALTER TABLE " & TABLE_NAME
                SQL = SQL & " ADD COLUMN SYSTEM_ADMIN INT"
                If MsSqlCeExecuteNonQuery(SQL) = False Then
                    Return False
                End If

                TABLE_NAME = "DataUser"
                SQL = "UPDATE " & TABLE_NAME
                SQL = SQL & " SET "
                ' Existing users start with SYSTEM_ADMIN 0.
                SQL = SQL & " SYSTEM_ADMIN = 0"
                If MsSqlCeExecuteNonQuery(SQL) = False Then
                    Return False
                End If
            End If

            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Adds MasterDiscount when it is absent; its four-column key combines the three organisation
    ''' codes with DISCOUNT_CODE.
    ''' </summary>
    Private Function SqlServerCeUpdate_2022_06_05_001() As Boolean
        Try

            Dim TABLE_NAME As String
            Dim SQL As String

            '.******************************
            '.* 割引マスタの存在確認
            '.******************************
            TABLE_NAME = "MasterDiscount"
            SQL = "SELECT *"
            SQL = SQL & " FROM " & TABLE_NAME
            If SqlServerCeUpdateCheck(SQL, TABLE_NAME) = False Then
                '.******************************
                '.* 割引マスタの追加
                '.******************************
                SQL = "CREATE TABLE [" & TABLE_NAME & "]("
                SQL = SQL & " [CORP_CODE] [int] NOT NULL,"
                SQL = SQL & " [SECTYPE_CODE] [int] NOT NULL,"
                SQL = SQL & " [SECTION_CODE] [int] NOT NULL,"
                SQL = SQL & " [DISCOUNT_CODE] [int] NOT NULL,"
                SQL = SQL & " [DISCOUNT_NAME] [nvarchar](50) NULL,"
                SQL = SQL & " [DISCOUNT_FLG] [int] NULL,"
                SQL = SQL & " [DISCOUNT_RATE] [float] NULL,"
                SQL = SQL & " [DISCOUNT_AMOUNT] [int] NULL,"
                SQL = SQL & " [LAST_UPDATE_DAY] [int] NULL,"
                SQL = SQL & " CONSTRAINT [PK_MasterDiscount] PRIMARY KEY"
                SQL = SQL & " ("
                SQL = SQL & " [CORP_CODE],"
                SQL = SQL & " [SECTYPE_CODE],"
                SQL = SQL & " [SECTION_CODE],"
                SQL = SQL & " [DISCOUNT_CODE]"
                SQL = SQL & " ));"
                If MsSqlCeExecuteNonQuery(SQL) = False Then
                    Return False
                End If
            End If

            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Extends the history table created by the 2022_05_29_001 step, so it relies on running after
    ''' that step.
    ''' </summary>
    Private Function SqlServerCeUpdate_2022_06_07_001() As Boolean
        Try

            Dim TABLE_NAME As String
            Dim SQL As String

            '.******************************
            '.* ライン顧客ポイント履歴データ
            '.******************************
            '.******************************
            '.* メモ【追加】
            '.******************************
            TABLE_NAME = "DataLinePointHistory"
            SQL = "SELECT "
            SQL = SQL & " MEMO"
            SQL = SQL & " FROM " & TABLE_NAME
            If SqlServerCeUpdateCheck(SQL, TABLE_NAME) = False Then
                SQL = "ALTER TABLE " & TABLE_NAME
                ' Uses the same probe-then-alter pattern; existing rows are then set to an empty
                ' MEMO rather than NULL.
                SQL = SQL & " ADD COLUMN MEMO [nvarchar](3200)"
                If MsSqlCeExecuteNonQuery(SQL) = False Then
                    Return False
                End If

                TABLE_NAME = "DataLinePointHistory"
                SQL = "UPDATE " & TABLE_NAME
                SQL = SQL & " SET "
                SQL = SQL & " MEMO = ''"
                If MsSqlCeExecuteNonQuery(SQL) = False Then
                    Return False
                End If
            End If

            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Final link in the chain and returns True, so a full pass through every step makes
    ''' ExecuteUpdate return True.
    ''' </summary>
    Private Function SqlServerCeUpdate_9999_99_99_999() As Boolean
        Try

            Return True

        Catch ex As Exception
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Serves as an existence test: True when the SELECT runs, False on any exception. The rows
    ''' loaded into the local DataSet are never read.
    ''' </summary>
    Private Function SqlServerCeUpdateCheck(ByVal SQL As String, ByVal TABLE_NAME As String) As Boolean
        Dim cn = New SqlCeConnection
        Dim cm = New SqlCeCommand
        Dim da As SqlCeDataAdapter
        Dim ds = New DataSet
        Try
            cn.ConnectionString = SQLCE_CONNECTION
            cm.Connection = cn
            cn.Open()
            cm.CommandText = SQL
            ' The SQL is a literal string with no parameters; clearing is harmless on a new
            ' command.
            cm.Parameters.Clear()

            da = New SqlCeDataAdapter
            da.SelectCommand = cm
            ' Prepares a DataTable named TABLE_NAME in ds, clearing it when
            ' GlobalInformation.fncDataSetCheck returns True and adding it otherwise, so that Fill
            ' has a target.
            If GlobalInformation.fncDataSetCheck(ds, TABLE_NAME) = True Then
                ds.Tables(TABLE_NAME).Clear()
            Else
                ds.Tables.Add(TABLE_NAME)
            End If
            ' The probe's outcome is decided here: a missing table or column makes Fill throw,
            ' which routes to the catch blocks.
            da.Fill(ds, TABLE_NAME)

            ' Every exit path closes the connection before returning, so the caller's next helper
            ' call can reopen the file.
            If IsNothing(cn) = False Then cn.Close()
            Return True

        Catch ex As System.Data.SqlServerCe.SqlCeException
            If IsNothing(cn) = False Then cn.Close()
            Return False
        Catch ex As Exception
            If IsNothing(cn) = False Then cn.Close()
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Runs one statement inside its own transaction and returns True after the commit. On any
    ''' exception it rolls back when a transaction exists, closes the connection and returns False.
    ''' </summary>
    Private Function MsSqlCeExecuteNonQuery(ByVal SQL As String) As Boolean
        Dim cn = New SqlCeConnection
        Dim cm = New SqlCeCommand
        ' Starts as Nothing so the catch blocks can tell whether BeginTransaction was reached.
        Dim tr As SqlCeTransaction = Nothing
        Try
            cn.ConnectionString = SQLCE_CONNECTION
            cm.Connection = cn
            cn.Open()

            'トランザクション開始
            tr = cn.BeginTransaction()
            cm.Transaction = tr
            cm.CommandText = SQL
            cm.Parameters.Clear()

            cm.ExecuteNonQuery()
            tr.Commit()
            If IsNothing(cn) = False Then cn.Close()

            Return True

        Catch ex As System.Data.SqlServerCe.SqlCeException
            ' When Open or BeginTransaction failed, tr is still Nothing, so the rollback is
            ' skipped and only the connection is closed.
            If IsNothing(tr) = False Then tr.Rollback()
            If IsNothing(cn) = False Then cn.Close()

            Return False

        Catch ex As Exception
            If IsNothing(tr) = False Then tr.Rollback()
            If IsNothing(cn) = False Then cn.Close()

            Return False

        End Try
    End Function

End Class
