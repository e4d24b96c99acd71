' Sends SQL reads and updates to one of three backends: the web service object, the local SQL
' Server Compact helper, or a WCF_Server built from a host value. It also maintains the schema and
' organisation codes of the local compact database. The four DataBase* methods choose a backend
' from their ONLINE_MODE argument or, when that is -1, from GlobalInformation.InterfaceAccessMode,
' where only the value 1 selects the web service. DataBaseRead and DataBaseUpdate also check
' HOST_IP in the first DataUser row to choose between the local helper and WCF_Server, while the
' Local variants never use HOST_IP. SqlServerCeUpdate runs schema steps in a fixed chain, each
' step probing with SqlServerCeUpdateCheck before it sends DDL through MsSqlCeExecuteNonQuery.
' LocalDataReplace uses the same executor to rewrite codes table by table.
Imports System.Data.SqlServerCe
Public Class InterfaceMulti

    ''' <summary>
    ''' Connection string for the compact database file in the application's directory, built once
    ''' when each instance is created. Only SqlServerCeUpdateCheck and MsSqlCeExecuteNonQuery use
    ''' it; the routed read and update methods go through clsDataBaseLocal instead.
    ''' </summary>
    Dim SQLCE_CONNECTION As String = "Data Source=" & My.Application.Info.DirectoryPath & "\dalvaTec.sdf;Password=YOUR_PASSWORD;Persist Security Info=True;"

    ''' <summary>
    ''' Local compact database helper. Its MsSqlCeRead and MsSqlCeUpdate are used whenever the mode
    ''' is not 1 and the host value is null, empty or "localhost". The Local variants use it
    ''' whenever the mode is not 1.
    ''' </summary>
    Private clsDataBaseLocal As New MsSqlCeDataBase
    ''' <summary>
    ''' Web service proxy, created with the instance. Its MsSqlRead and MsSqlUpdate handle every
    ''' call whose effective mode is 1.
    ''' </summary>
    Private clsDataBaseServer As New com.dalvatec.www.WebService

    ''' <summary>
    ''' Returns whatever the chosen backend returns, or -1 when any exception escapes. The -1 covers
    ''' the routing step too, for example a DataUser table with no rows. dsRead and
    ''' SqlExceptionNumber are ByRef and go unchanged to the backend, so the caller receives the
    ''' filled DataSet and the error number the backend sets.
    ''' </summary>
    Public Function DataBaseRead(ByVal SQL As String, ByRef dsRead As DataSet, ByVal TableName As String, Optional ByVal ONLINE_MODE As Integer = -1, Optional ByVal SqlExceptionCheck As Boolean = False, Optional ByRef SqlExceptionNumber As Integer = 0) As Integer
        Try
            ' -1 means "use the global setting". Any other value overrides it for this call only.
            ' For example, ONLINE_MODE = 1 forces the web service even when InterfaceAccessMode is
            ' 0, and ONLINE_MODE = 0 forces the local or remote host path even when the global
            ' mode is 1.
            If ONLINE_MODE = -1 Then
                ' Only 1 is matched. Every other value, including 0, 2 or a negative number, takes
                ' the Case Else host-based path.
                Select Case GlobalInformation.InterfaceAccessMode
                    Case 1
                        '--------------
                        '本社サーバー、各店舗クラウドサーバー
                        '--------------
                        Return clsDataBaseServer.MsSqlRead(SQL, dsRead, TableName, SqlExceptionCheck, SqlExceptionNumber)
                    Case Else
                        ' DBNull is tested first, so the string comparisons that follow only see a
                        ' real value. Rows(0) assumes DataUser already holds at least one row; if
                        ' it is empty, the indexer throws and the Catch returns -1.
                        If IsDBNull(GlobalInformation.ds.Tables("DataUser").Rows(0).Item("HOST_IP")) Then
                            Return clsDataBaseLocal.MsSqlCeRead(SQL, dsRead, TableName, SqlExceptionCheck, SqlExceptionNumber)
                        ElseIf GlobalInformation.ds.Tables("DataUser").Rows(0).Item("HOST_IP") = "" Then
                            Return clsDataBaseLocal.MsSqlCeRead(SQL, dsRead, TableName, SqlExceptionCheck, SqlExceptionNumber)
                        ElseIf GlobalInformation.ds.Tables("DataUser").Rows(0).Item("HOST_IP") = "localhost" Then
                            Return clsDataBaseLocal.MsSqlCeRead(SQL, dsRead, TableName, SqlExceptionCheck, SqlExceptionNumber)
                        Else
                            ' Any other host value is converted to a string and passed to a new
                            ' WCF_Server, which is built again on every call. The read is then
                            ' made through its TChannel member with the same arguments, so the
                            ' caller's DataSet and error number come back through that channel.
                            Return New WCF_Server(CStr(GlobalInformation.ds.Tables("DataUser").Rows(0).Item("HOST_IP"))).TChannel.MsSqlCeRead(SQL, dsRead, TableName, SqlExceptionCheck, SqlExceptionNumber)
                        End If
                End Select
            Else
                ' This explicit-mode branch repeats the global-mode branch with ONLINE_MODE as the
                ' selector. The two branches must be changed together, or callers that pass a mode
                ' will route differently from callers that rely on the default.
                Select Case ONLINE_MODE
                    Case 1
                        '--------------
                        '本社サーバー、各店舗クラウドサーバー
                        '--------------
                        Return clsDataBaseServer.MsSqlRead(SQL, dsRead, TableName, SqlExceptionCheck, SqlExceptionNumber)
                    Case Else
                        ' The HOST_IP fallback is the same here: null, empty or "localhost" reads
                        ' locally, and anything else goes through WCF_Server.
                        If IsDBNull(GlobalInformation.ds.Tables("DataUser").Rows(0).Item("HOST_IP")) Then
                            Return clsDataBaseLocal.MsSqlCeRead(SQL, dsRead, TableName, SqlExceptionCheck, SqlExceptionNumber)
                        ElseIf GlobalInformation.ds.Tables("DataUser").Rows(0).Item("HOST_IP") = "" Then
                            Return clsDataBaseLocal.MsSqlCeRead(SQL, dsRead, TableName, SqlExceptionCheck, SqlExceptionNumber)
                        ElseIf GlobalInformation.ds.Tables("DataUser").Rows(0).Item("HOST_IP") = "localhost" Then
                            Return clsDataBaseLocal.MsSqlCeRead(SQL, dsRead, TableName, SqlExceptionCheck, SqlExceptionNumber)
                        Else
                            Return New WCF_Server(CStr(GlobalInformation.ds.Tables("DataUser").Rows(0).Item("HOST_IP"))).TChannel.MsSqlCeRead(SQL, dsRead, TableName, SqlExceptionCheck, SqlExceptionNumber)
                        End If
                End Select
            End If
        Catch ex As Exception
            ' A thrown exception and a backend that itself returns -1 look the same to the caller.
            ' SqlExceptionNumber keeps whatever value it had when the exception happened.
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Routes exactly as DataBaseRead does, but calls the update methods and passes ACTION_MODE
    ''' through unchanged. The Boolean result comes from the backend, and False is also returned
    ''' when routing or the call throws.
    ''' </summary>
    Public Function DataBaseUpdate(ByVal SQL As String, ByRef dsUpdate As DataSet, ByVal TableName As String, ByVal ACTION_MODE As Integer, Optional ByVal ONLINE_MODE As Integer = -1, Optional ByVal SqlExceptionCheck As Boolean = False, Optional ByRef SqlExceptionNumber As Integer = 0) As Boolean
        Try
            ' -1 again defers to GlobalInformation.InterfaceAccessMode. An explicit ONLINE_MODE
            ' overrides it for this call only.
            If ONLINE_MODE = -1 Then
                Select Case GlobalInformation.InterfaceAccessMode
                    Case 1
                        '--------------
                        '本社サーバー、各店舗クラウドサーバー
                        '--------------
                        Return clsDataBaseServer.MsSqlUpdate(SQL, dsUpdate, TableName, ACTION_MODE, SqlExceptionCheck, SqlExceptionNumber)
                    Case Else
                        ' The HOST_IP checks run in the same order as in DataBaseRead: DBNull
                        ' first, then empty, then "localhost", and each of these updates the local
                        ' compact database.
                        If IsDBNull(GlobalInformation.ds.Tables("DataUser").Rows(0).Item("HOST_IP")) Then
                            Return clsDataBaseLocal.MsSqlCeUpdate(SQL, dsUpdate, TableName, ACTION_MODE, SqlExceptionCheck, SqlExceptionNumber)
                        ElseIf GlobalInformation.ds.Tables("DataUser").Rows(0).Item("HOST_IP") = "" Then
                            Return clsDataBaseLocal.MsSqlCeUpdate(SQL, dsUpdate, TableName, ACTION_MODE, SqlExceptionCheck, SqlExceptionNumber)
                        ElseIf GlobalInformation.ds.Tables("DataUser").Rows(0).Item("HOST_IP") = "localhost" Then
                            Return clsDataBaseLocal.MsSqlCeUpdate(SQL, dsUpdate, TableName, ACTION_MODE, SqlExceptionCheck, SqlExceptionNumber)
                        Else
                            ' A non-local host value sends the update through a newly built
                            ' WCF_Server's TChannel, so the write lands wherever that channel
                            ' connects, not in the local file.
                            Return New WCF_Server(CStr(GlobalInformation.ds.Tables("DataUser").Rows(0).Item("HOST_IP"))).TChannel.MsSqlCeUpdate(SQL, dsUpdate, TableName, ACTION_MODE, SqlExceptionCheck, SqlExceptionNumber)
                        End If
                End Select
            Else
                Select Case ONLINE_MODE
                    Case 1
                        '--------------
                        '本社サーバー、各店舗クラウドサーバー
                        '--------------
                        Return clsDataBaseServer.MsSqlUpdate(SQL, dsUpdate, TableName, ACTION_MODE, SqlExceptionCheck, SqlExceptionNumber)
                    Case Else
                        ' This explicit-mode copy of the host checks must match the global-mode
                        ' copy above it.
                        If IsDBNull(GlobalInformation.ds.Tables("DataUser").Rows(0).Item("HOST_IP")) Then
                            Return clsDataBaseLocal.MsSqlCeUpdate(SQL, dsUpdate, TableName, ACTION_MODE, SqlExceptionCheck, SqlExceptionNumber)
                        ElseIf GlobalInformation.ds.Tables("DataUser").Rows(0).Item("HOST_IP") = "" Then
                            Return clsDataBaseLocal.MsSqlCeUpdate(SQL, dsUpdate, TableName, ACTION_MODE, SqlExceptionCheck, SqlExceptionNumber)
                        ElseIf GlobalInformation.ds.Tables("DataUser").Rows(0).Item("HOST_IP") = "localhost" Then
                            Return clsDataBaseLocal.MsSqlCeUpdate(SQL, dsUpdate, TableName, ACTION_MODE, SqlExceptionCheck, SqlExceptionNumber)
                        Else
                            Return New WCF_Server(CStr(GlobalInformation.ds.Tables("DataUser").Rows(0).Item("HOST_IP"))).TChannel.MsSqlCeUpdate(SQL, dsUpdate, TableName, ACTION_MODE, SqlExceptionCheck, SqlExceptionNumber)
                        End If
                End Select
            End If
        Catch ex As Exception
            ' Any exception during routing or the backend call becomes False, with no distinction
            ' between failure kinds.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Differs from DataBaseRead only in that HOST_IP is never read. Any mode other than 1 goes
    ''' straight to the local compact helper, even when DataUser names another host, and an empty
    ''' DataUser table does not cause a failure.
    ''' </summary>
    Public Function DataBaseLocalRead(ByVal SQL As String, ByRef dsRead As DataSet, ByVal TableName As String, Optional ByVal ONLINE_MODE As Integer = -1, Optional ByVal SqlExceptionCheck As Boolean = False, Optional ByRef SqlExceptionNumber As Integer = 0) As Integer
        Try
            If ONLINE_MODE = -1 Then
                Select Case GlobalInformation.InterfaceAccessMode
                    Case 1
                        '--------------
                        '本社サーバー、各店舗クラウドサーバー
                        '--------------
                        Return clsDataBaseServer.MsSqlRead(SQL, dsRead, TableName, SqlExceptionCheck, SqlExceptionNumber)
                    Case Else
                        ' The local helper is used here without regard to HOST_IP.
                        Return clsDataBaseLocal.MsSqlCeRead(SQL, dsRead, TableName, SqlExceptionCheck, SqlExceptionNumber)
                End Select
            Else
                Select Case ONLINE_MODE
                    Case 1
                        '--------------
                        '本社サーバー、各店舗クラウドサーバー
                        '--------------
                        Return clsDataBaseServer.MsSqlRead(SQL, dsRead, TableName, SqlExceptionCheck, SqlExceptionNumber)
                    Case Else
                        ' The explicit-mode path also reads the local compact database for any
                        ' value other than 1.
                        Return clsDataBaseLocal.MsSqlCeRead(SQL, dsRead, TableName, SqlExceptionCheck, SqlExceptionNumber)
                End Select
            End If
        Catch ex As Exception
            ' -1 on any exception, the same convention as DataBaseRead.
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Update counterpart of DataBaseLocalRead. Mode 1 goes to the web service; every other mode
    ''' writes to the local compact database, ignoring HOST_IP.
    ''' </summary>
    Public Function DataBaseLocalUpdate(ByVal SQL As String, ByRef dsUpdate As DataSet, ByVal TableName As String, ByVal ACTION_MODE As Integer, Optional ByVal ONLINE_MODE As Integer = -1, Optional ByVal SqlExceptionCheck As Boolean = False, Optional ByRef SqlExceptionNumber As Integer = 0) As Boolean
        Try
            If ONLINE_MODE = -1 Then
                Select Case GlobalInformation.InterfaceAccessMode
                    Case 1
                        '--------------
                        '本社サーバー、各店舗クラウドサーバー
                        '--------------
                        Return clsDataBaseServer.MsSqlUpdate(SQL, dsUpdate, TableName, ACTION_MODE, SqlExceptionCheck, SqlExceptionNumber)
                    Case Else
                        ' The local helper receives ACTION_MODE unchanged.
                        Return clsDataBaseLocal.MsSqlCeUpdate(SQL, dsUpdate, TableName, ACTION_MODE, SqlExceptionCheck, SqlExceptionNumber)
                End Select
            Else
                Select Case ONLINE_MODE
                    Case 1
                        '--------------
                        '本社サーバー、各店舗クラウドサーバー
                        '--------------
                        Return clsDataBaseServer.MsSqlUpdate(SQL, dsUpdate, TableName, ACTION_MODE, SqlExceptionCheck, SqlExceptionNumber)
                    Case Else
                        ' The explicit-mode path also updates the local compact database for any
                        ' value other than 1.
                        Return clsDataBaseLocal.MsSqlCeUpdate(SQL, dsUpdate, TableName, ACTION_MODE, SqlExceptionCheck, SqlExceptionNumber)
                End Select
            End If
        Catch ex As Exception
            ' False on any exception.
            Return False
        End Try
    End Function

    '-----------------------------------
    'データテーブル更新処理（メイン）
    '-----------------------------------

    Public Function SqlServerCeUpdate() As Boolean
        ' Runs the schema steps in a fixed order: the 0000 placeholder, the 2022_05_29 step, then
        ' the 9999 placeholder. The chain stops at the first step that returns False, so later
        ' steps never run against a schema that an earlier step failed to prepare. New dated steps
        ' belong between the two placeholders, in date order.
        Try
            ' Each nested If moves on only when the previous step returned True. For example, if
            ' the 2022_05_29 step fails to create MasterLineChannel, the 9999 step is skipped and
            ' the result is False.
            If SqlServerCeUpdate_0000_00_00_000() Then
                If SqlServerCeUpdate_2022_05_29_001() Then
                    If SqlServerCeUpdate_9999_99_99_999() Then
                        Return True
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
            Else
                Return False
            End If

        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Overwrites CORP_CODE, SECTYPE_CODE and SECTION_CODE in every row of 30 local tables. The
    ''' UPDATEs have no WHERE clause, so all rows change. For example, arguments 5, 2, 7 leave every
    ''' row of DataAttendance with CORP_CODE 5, SECTYPE_CODE 2 and SECTION_CODE 7. Each statement
    ''' commits in its own transaction, so a failure partway leaves the earlier tables already
    ''' changed and the later ones untouched.
    ''' </summary>
    Public Function LocalDataReplace(ByVal NewCORP_CODE As Integer, ByVal NewSECTYPE_CODE As Integer, ByVal NewSECTION_CODE As Integer) As Boolean
        Try
            ' The codes are Integers concatenated into the text, so they appear as plain numbers
            ' with no quoting. A table with zero rows still counts as success because the
            ' affected-row count is not checked.
            If MsSqlCeExecuteNonQuery("UPDATE DataAttendance SET CORP_CODE = " & NewCORP_CODE & ", SECTYPE_CODE = " & NewSECTYPE_CODE & ", SECTION_CODE = " & NewSECTION_CODE) Then
                If MsSqlCeExecuteNonQuery("UPDATE DataControl SET CORP_CODE = " & NewCORP_CODE & ", SECTYPE_CODE = " & NewSECTYPE_CODE & ", SECTION_CODE = " & NewSECTION_CODE) Then
                    If MsSqlCeExecuteNonQuery("UPDATE DataCustomerBottle SET CORP_CODE = " & NewCORP_CODE & ", SECTYPE_CODE = " & NewSECTYPE_CODE & ", SECTION_CODE = " & NewSECTION_CODE) Then
                        If MsSqlCeExecuteNonQuery("UPDATE DataDandW SET CORP_CODE = " & NewCORP_CODE & ", SECTYPE_CODE = " & NewSECTYPE_CODE & ", SECTION_CODE = " & NewSECTION_CODE) Then
                            If MsSqlCeExecuteNonQuery("UPDATE DataDetails SET CORP_CODE = " & NewCORP_CODE & ", SECTYPE_CODE = " & NewSECTYPE_CODE & ", SECTION_CODE = " & NewSECTION_CODE) Then
                                If MsSqlCeExecuteNonQuery("UPDATE DataExpenses SET CORP_CODE = " & NewCORP_CODE & ", SECTYPE_CODE = " & NewSECTYPE_CODE & ", SECTION_CODE = " & NewSECTION_CODE) Then
                                    If MsSqlCeExecuteNonQuery("UPDATE DataHeader SET CORP_CODE = " & NewCORP_CODE & ", SECTYPE_CODE = " & NewSECTYPE_CODE & ", SECTION_CODE = " & NewSECTION_CODE) Then
                                        If MsSqlCeExecuteNonQuery("UPDATE DataHostessReward SET CORP_CODE = " & NewCORP_CODE & ", SECTYPE_CODE = " & NewSECTYPE_CODE & ", SECTION_CODE = " & NewSECTION_CODE) Then
                                            If MsSqlCeExecuteNonQuery("UPDATE DataIndicator SET CORP_CODE = " & NewCORP_CODE & ", SECTYPE_CODE = " & NewSECTYPE_CODE & ", SECTION_CODE = " & NewSECTION_CODE) Then
                                                If MsSqlCeExecuteNonQuery("UPDATE DataReservation SET CORP_CODE = " & NewCORP_CODE & ", SECTYPE_CODE = " & NewSECTYPE_CODE & ", SECTION_CODE = " & NewSECTION_CODE) Then
                                                    If MsSqlCeExecuteNonQuery("UPDATE DataReservationDetails SET CORP_CODE = " & NewCORP_CODE & ", SECTYPE_CODE = " & NewSECTYPE_CODE & ", SECTION_CODE = " & NewSECTION_CODE) Then
                                                        If MsSqlCeExecuteNonQuery("UPDATE DataSalesDetails SET CORP_CODE = " & NewCORP_CODE & ", SECTYPE_CODE = " & NewSECTYPE_CODE & ", SECTION_CODE = " & NewSECTION_CODE) Then
                                                            If MsSqlCeExecuteNonQuery("UPDATE DataSalesHeader SET CORP_CODE = " & NewCORP_CODE & ", SECTYPE_CODE = " & NewSECTYPE_CODE & ", SECTION_CODE = " & NewSECTION_CODE) Then
                                                                If MsSqlCeExecuteNonQuery("UPDATE DataSalesSummary SET CORP_CODE = " & NewCORP_CODE & ", SECTYPE_CODE = " & NewSECTYPE_CODE & ", SECTION_CODE = " & NewSECTION_CODE) Then
                                                                    If MsSqlCeExecuteNonQuery("UPDATE DataStaffGrade SET CORP_CODE = " & NewCORP_CODE & ", SECTYPE_CODE = " & NewSECTYPE_CODE & ", SECTION_CODE = " & NewSECTION_CODE) Then
                                                                        If MsSqlCeExecuteNonQuery("UPDATE DataStaffSalary SET CORP_CODE = " & NewCORP_CODE & ", SECTYPE_CODE = " & NewSECTYPE_CODE & ", SECTION_CODE = " & NewSECTION_CODE) Then
                                                                            If MsSqlCeExecuteNonQuery("UPDATE MasterCategory SET CORP_CODE = " & NewCORP_CODE & ", SECTYPE_CODE = " & NewSECTYPE_CODE & ", SECTION_CODE = " & NewSECTION_CODE) Then
                                                                                If MsSqlCeExecuteNonQuery("UPDATE MasterCategoryPosition SET CORP_CODE = " & NewCORP_CODE & ", SECTYPE_CODE = " & NewSECTYPE_CODE & ", SECTION_CODE = " & NewSECTION_CODE) Then
                                                                                    If MsSqlCeExecuteNonQuery("UPDATE MasterCustomer SET CORP_CODE = " & NewCORP_CODE & ", SECTYPE_CODE = " & NewSECTYPE_CODE & ", SECTION_CODE = " & NewSECTION_CODE) Then
                                                                                        If MsSqlCeExecuteNonQuery("UPDATE MasterDescription SET CORP_CODE = " & NewCORP_CODE & ", SECTYPE_CODE = " & NewSECTYPE_CODE & ", SECTION_CODE = " & NewSECTION_CODE) Then
                                                                                            If MsSqlCeExecuteNonQuery("UPDATE MasterHostessReward SET CORP_CODE = " & NewCORP_CODE & ", SECTYPE_CODE = " & NewSECTYPE_CODE & ", SECTION_CODE = " & NewSECTION_CODE) Then
                                                                                                ' MasterIndustry gets only CORP_CODE. Its
                                                                                                ' SECTYPE_CODE and SECTION_CODE, if it has them, are
                                                                                                ' left as they were.
                                                                                                If MsSqlCeExecuteNonQuery("UPDATE MasterIndustry SET CORP_CODE = " & NewCORP_CODE) Then
                                                                                                    If MsSqlCeExecuteNonQuery("UPDATE MasterItem SET CORP_CODE = " & NewCORP_CODE & ", SECTYPE_CODE = " & NewSECTYPE_CODE & ", SECTION_CODE = " & NewSECTION_CODE) Then
                                                                                                        If MsSqlCeExecuteNonQuery("UPDATE MasterItemPosition SET CORP_CODE = " & NewCORP_CODE & ", SECTYPE_CODE = " & NewSECTYPE_CODE & ", SECTION_CODE = " & NewSECTION_CODE) Then
                                                                                                            If MsSqlCeExecuteNonQuery("UPDATE MasterPreset SET CORP_CODE = " & NewCORP_CODE & ", SECTYPE_CODE = " & NewSECTYPE_CODE & ", SECTION_CODE = " & NewSECTION_CODE) Then
                                                                                                                If MsSqlCeExecuteNonQuery("UPDATE MasterStaff SET CORP_CODE = " & NewCORP_CODE & ", SECTYPE_CODE = " & NewSECTYPE_CODE & ", SECTION_CODE = " & NewSECTION_CODE) Then
                                                                                                                    If MsSqlCeExecuteNonQuery("UPDATE MasterStaffSalary SET CORP_CODE = " & NewCORP_CODE & ", SECTYPE_CODE = " & NewSECTYPE_CODE & ", SECTION_CODE = " & NewSECTION_CODE) Then
                                                                                                                        If MsSqlCeExecuteNonQuery("UPDATE MasterSubscription SET CORP_CODE = " & NewCORP_CODE & ", SECTYPE_CODE = " & NewSECTYPE_CODE & ", SECTION_CODE = " & NewSECTION_CODE) Then
                                                                                                                            ' MasterLineChannel and MasterLineCustomer are
                                                                                                                            ' created by the 2022_05_29 schema step. If
                                                                                                                            ' SqlServerCeUpdate has not run first, these UPDATEs
                                                                                                                            ' fail and the method returns False after the
                                                                                                                            ' earlier tables have already been rewritten.
                                                                                                                            ' DataLinePointHistory and DataLineDeliveryMessage
                                                                                                                            ' are not in this chain.
                                                                                                                            If MsSqlCeExecuteNonQuery("UPDATE MasterLineChannel SET CORP_CODE = " & NewCORP_CODE & ", SECTYPE_CODE = " & NewSECTYPE_CODE & ", SECTION_CODE = " & NewSECTION_CODE) Then
                                                                                                                                If MsSqlCeExecuteNonQuery("UPDATE MasterLineCustomer SET CORP_CODE = " & NewCORP_CODE & ", SECTYPE_CODE = " & NewSECTYPE_CODE & ", SECTION_CODE = " & NewSECTION_CODE) Then
                                                                                                                                    ' True is reached only when all 30 statements
                                                                                                                                    ' returned True.
                                                                                                                                    Return True
                                                                                                                                Else
                                                                                                                                    Return False
                                                                                                                                End If
                                                                                                                            Else
                                                                                                                                Return False
                                                                                                                            End If
                                                                                                                        Else
                                                                                                                            Return False
                                                                                                                        End If
                                                                                                                    Else
                                                                                                                        Return False
                                                                                                                    End If
                                                                                                                Else
                                                                                                                    Return False
                                                                                                                End If
                                                                                                            Else
                                                                                                                Return False
                                                                                                            End If
                                                                                                        Else
                                                                                                            Return False
                                                                                                        End If
                                                                                                    Else
                                                                                                        Return False
                                                                                                    End If
                                                                                                Else
                                                                                                    Return False
                                                                                                End If
                                                                                            Else
                                                                                                Return False
                                                                                            End If
                                                                                        Else
                                                                                            Return False
                                                                                        End If
                                                                                    Else
                                                                                        Return False
                                                                                    End If
                                                                                Else
                                                                                    Return False
                                                                                End If
                                                                            Else
                                                                                Return False
                                                                            End If
                                                                        Else
                                                                            Return False
                                                                        End If
                                                                    Else
                                                                        Return False
                                                                    End If
                                                                Else
                                                                    Return False
                                                                End If
                                                            Else
                                                                Return False
                                                            End If
                                                        Else
                                                            Return False
                                                        End If
                                                    Else
                                                        Return False
                                                    End If
                                                Else
                                                    Return False
                                                End If
                                            Else
                                                Return False
                                            End If
                                        Else
                                            Return False
                                        End If
                                    Else
                                        Return False
                                    End If
                                Else
                                    Return False
                                End If
                            Else
                                Return False
                            End If
                        Else
                            Return False
                        End If
                    Else
                        Return False
                    End If
                Else
                    Return False
                End If
            Else
                ' The first UPDATE failed, so no table was changed.
                Return False
            End If

        Catch ex As Exception
            ' An exception can only come from this method's own flow, because
            ' MsSqlCeExecuteNonQuery catches its own errors and returns False.
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Brings the local database up to the LINE-related schema. It creates four tables and adds two
    ''' DataUser columns, each only when a probe query fails. Because every change is guarded by a
    ''' probe, running the step again on an updated database runs only the probes and returns True.
    ''' </summary>
    Private Function SqlServerCeUpdate_2022_05_29_001() As Boolean
        Dim dsExist As New DataSet

        Try
            Dim SQL As String
            Dim TableName As String

            'テーブル作成
            TableName = "MasterLineChannel"
            SQL = "SELECT *"
            SQL = SQL & " FROM " & TableName
            ' SqlServerCeUpdateCheck returns False for any failure, not only a missing table. If
            ' the probe fails for another reason, the CREATE is attempted, and when it also fails
            ' the step returns False.
            If SqlServerCeUpdateCheck(SQL, TableName) = False Then
                SQL = "CREATE TABLE [" & TableName & "]("
                SQL = SQL & " [CHANNEL_ID] [nvarchar](50) NOT NULL,"
                SQL = SQL & " [CHANNEL_NAME] [nvarchar](50) NULL,"
                SQL = SQL & " [ACCESS_TOKEN] [nvarchar](200) NULL,"
                SQL = SQL & " [CORP_CODE] [int] NULL,"
                SQL = SQL & " [SECTYPE_CODE] [int] NULL,"
                SQL = SQL & " [SECTION_CODE] [int] NULL,"
                SQL = SQL & " [MSG_UPPER_LIMIT] [int] NULL,"
                ' CHANNEL_ID alone is the key, so each channel can have only one row.
                SQL = SQL & " CONSTRAINT [PK_MasterLineChannel] PRIMARY KEY"
                SQL = SQL & " ("
                SQL = SQL & " [CHANNEL_ID]"
                SQL = SQL & " ));"
                If MsSqlCeExecuteNonQuery(SQL) = False Then
                    Return False
                End If
            End If

            'テーブル作成
            TableName = "MasterLineCustomer"
            SQL = "SELECT *"
            SQL = SQL & " FROM " & TableName
            If SqlServerCeUpdateCheck(SQL, TableName) = False Then
                SQL = "CREATE TABLE [" & TableName & "]("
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
                ' The composite key lets the same LINE_ID appear once under each channel.
                SQL = SQL & " CONSTRAINT [PK_MasterLineCustomer] PRIMARY KEY"
                SQL = SQL & " ("
                SQL = SQL & " [CHANNEL_ID],"
                SQL = SQL & " [LINE_ID]"
                SQL = SQL & " ));"
                If MsSqlCeExecuteNonQuery(SQL) = False Then
                    Return False
                End If
            End If

            'テーブル作成
            TableName = "DataLinePointHistory"
            SQL = "SELECT *"
            SQL = SQL & " FROM " & TableName
            If SqlServerCeUpdateCheck(SQL, TableName) = False Then
                SQL = "CREATE TABLE [" & TableName & "]("
                SQL = SQL & " [CHANNEL_ID] [nvarchar](50) NOT NULL,"
                SQL = SQL & " [LINE_ID] [nvarchar](100) NOT NULL,"
                SQL = SQL & " [ACCRUAL_DATE] [datetime] NOT NULL,"
                SQL = SQL & " [VOID_FLG] [int] NULL,"
                SQL = SQL & " [POINT_PLUS] [float] NULL,"
                SQL = SQL & " [POINT_MINUS] [float] NULL,"
                ' ACCRUAL_DATE is part of the key, so two history rows for the same channel and
                ' LINE_ID need different timestamps or the second insert is rejected.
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

            'テーブル作成
            TableName = "DataLineDeliveryMessage"
            SQL = "SELECT *"
            SQL = SQL & " FROM " & TableName
            If SqlServerCeUpdateCheck(SQL, TableName) = False Then
                SQL = "CREATE TABLE [" & TableName & "]("
                SQL = SQL & " [CHANNEL_ID] [nvarchar](50) NOT NULL,"
                SQL = SQL & " [ACCRUAL_DATE] [datetime] NOT NULL,"
                ' The message text column is much wider than the other nvarchar columns in this
                ' step.
                SQL = SQL & " [DELIVERY_MESSAGE] [nvarchar](3200) NULL,"
                SQL = SQL & " [IMAGE_URL] [nvarchar](100) NULL,"
                SQL = SQL & " CONSTRAINT [PK_DataLineDeliveryMessage] PRIMARY KEY"
                SQL = SQL & " ("
                SQL = SQL & " [CHANNEL_ID],"
                SQL = SQL & " [ACCRUAL_DATE]"
                SQL = SQL & " ));"
                If MsSqlCeExecuteNonQuery(SQL) = False Then
                    Return False
                End If
            End If

            'フィールド追加
            TableName = "DataUser"
            ' The probe selects the new column by name. It fails while the column is missing, so
            ' this detects the column rather than the table.
            SQL = "SELECT "
            SQL = SQL & " LINE_CHANNEL_ID"
            SQL = SQL & " FROM " & TableName
            If SqlServerCeUpdateCheck(SQL, TableName) = False Then
                SQL = "ALTER TABLE " & TableName
                ' The added column is null in existing rows, so the UPDATE that follows sets it to
                ' an empty string.
                SQL = SQL & " ADD COLUMN LINE_CHANNEL_ID nvarchar(50)"
                If MsSqlCeExecuteNonQuery(SQL) = False Then
                    Return False
                End If

                TableName = "DataUser"
                SQL = "UPDATE " & TableName
                SQL = SQL & " SET "
                ' No WHERE clause, so every existing DataUser row gets an empty LINE_CHANNEL_ID.
                ' This runs only in the same pass that adds the column.
                SQL = SQL & " LINE_CHANNEL_ID = ''"
                If MsSqlCeExecuteNonQuery(SQL) = False Then
                    Return False
                End If
            End If

            TableName = "DataUser"
            SQL = "SELECT "
            SQL = SQL & " SYSTEM_ADMIN"
            SQL = SQL & " FROM " & TableName
            ' Same probe-then-add pattern as for LINE_CHANNEL_ID.
            If SqlServerCeUpdateCheck(SQL, TableName) = False Then
                SQL = "ALTER TABLE " & TableName
                SQL = SQL & " ADD COLUMN SYSTEM_ADMIN INT"
                If MsSqlCeExecuteNonQuery(SQL) = False Then
                    Return False
                End If

                TableName = "DataUser"
                SQL = "UPDATE " & TableName
                SQL = SQL & " SET "
                ' Existing rows are set to 0 instead of being left null when the column is first
                ' added.
                SQL = SQL & " SYSTEM_ADMIN = 0"
                If MsSqlCeExecuteNonQuery(SQL) = False Then
                    Return False
                End If
            End If

            ' Reached only when every probe either passed or its DDL and any backfill succeeded.
            Return True

        Catch ex As Exception
            ' An exception thrown outside the helper calls also fails the step.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fixed opening step of the SqlServerCeUpdate chain. It makes no changes and always returns
    ''' True.
    ''' </summary>
    Private Function SqlServerCeUpdate_0000_00_00_000() As Boolean
        Try
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Fixed closing step of the chain. It likewise always returns True.
    ''' </summary>
    Private Function SqlServerCeUpdate_9999_99_99_999() As Boolean
        Try
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True when the given SELECT runs against the local file, and False when it throws,
    ''' which is how the schema step detects a missing table or column. It opens its own connection
    ''' each time. Fill reads every row the query returns into a local DataSet that is not used
    ''' afterwards, so a SELECT * on a large table reads all of its rows.
    ''' </summary>
    Private Function SqlServerCeUpdateCheck(ByVal SQL As String, ByVal TABLE_NAME As String) As Boolean
        Dim SqlCeConnection As New SqlCeConnection
        Dim SqlCeCommand As New SqlCeCommand

        Dim ds As New DataSet

        Try

            ' Uses SQLCE_CONNECTION, the same file MsSqlCeExecuteNonQuery writes to, so a probe
            ' made after a CREATE sees the new table.
            SqlCeConnection.ConnectionString = SQLCE_CONNECTION

            SqlCeCommand.Connection = SqlCeConnection
            SqlCeConnection.Open()

            SqlCeCommand.CommandText = SQL
            SqlCeCommand.Parameters.Clear()

            Dim sqlDA As New SqlCeDataAdapter
            sqlDA.SelectCommand = SqlCeCommand

            ' The named table is prepared in the local DataSet before Fill loads into it.
            If GlobalInformation.fncDataSetCheck(ds, TABLE_NAME) = True Then
                ds.Tables(TABLE_NAME).Clear()
            Else
                ds.Tables.Add(TABLE_NAME)
            End If
            ' Fill runs the query. A missing table or column throws here, and control goes to the
            ' Catch blocks, which close the connection.
            sqlDA.Fill(ds, TABLE_NAME)

            If IsNothing(SqlCeConnection) = False Then
                SqlCeConnection.Close()
            End If

            ' The connection has been closed before True is returned.
            Return True

        Catch SqlCeException As System.Data.SqlServerCe.SqlCeException

            If IsNothing(SqlCeConnection) = False Then
                SqlCeConnection.Close()
            End If
            Return False

        Catch Exception As System.Exception
            If IsNothing(SqlCeConnection) = False Then
                SqlCeConnection.Close()
            End If
            Return False

        End Try

    End Function

    ''' <summary>
    ''' Runs a single statement on a new connection inside its own transaction. It commits on
    ''' success and rolls back on any exception. Because every call is separate, a series of calls
    ''' is not atomic as a group. The affected-row count is discarded, so an UPDATE that matches no
    ''' rows still returns True.
    ''' </summary>
    Private Function MsSqlCeExecuteNonQuery(ByVal SQL As String) As Boolean
        Dim SqlCeConnection As New SqlCeConnection
        Dim SqlCeCommand As New SqlCeCommand
        Dim SqlCeTransaction As SqlCeTransaction = Nothing

        Try

            SqlCeConnection.ConnectionString = SQLCE_CONNECTION

            SqlCeCommand.Connection = SqlCeConnection
            SqlCeConnection.Open()

            ' The transaction covers only this statement. It begins after Open, so if Open fails
            ' the transaction is still Nothing.
            SqlCeTransaction = SqlCeConnection.BeginTransaction
            SqlCeCommand.Transaction = SqlCeTransaction

            SqlCeCommand.CommandText = SQL
            SqlCeCommand.Parameters.Clear()

            ' On success the transaction is committed before the connection is closed.
            SqlCeCommand.ExecuteNonQuery()

            SqlCeTransaction.Commit()

            If IsNothing(SqlCeConnection) = False Then
                SqlCeConnection.Close()
            End If

            Return True

        Catch SqlCeException As System.Data.SqlServerCe.SqlCeException
            ' Rollback is attempted only when BeginTransaction succeeded. A failure during Open
            ' leaves the transaction at Nothing, and this check skips the rollback.
            If SqlCeTransaction IsNot Nothing Then
                SqlCeTransaction.Rollback()
            End If

            If IsNothing(SqlCeConnection) = False Then
                SqlCeConnection.Close()
            End If

            Return False

        Catch Exception As System.Exception
            ' The general exception path follows the same rollback-then-close order as the compact
            ' database path.
            If SqlCeTransaction IsNot Nothing Then
                SqlCeTransaction.Rollback()
            End If

            If IsNothing(SqlCeConnection) = False Then
                SqlCeConnection.Close()
            End If

            ' Every failure ends as False, and the caller cannot see which error occurred.
            Return False

        End Try

    End Function

End Class
