' Replacement of the head office's SOAP web service (com.dalvatec.www.WebService), which cannot be
' had: SOAP 1.1 document/literal, namespace https://www.dalvatec.com, served to the program's own
' ASMX proxy (src/com/dalvatec/www/WebService.vb) on 127.0.0.1 by a self-hosted WCF service.
' Its database is its own dalvaTec.sdf (the program's schema, the program's upgrade, and the head
' office's VersionTable), read and written through the program's MsSqlCeDataBase. The salary,
' reward, attendance and summary operations, server-side twins of the program's own routines,
' are stand-ins that accept the call.
'   mono HeadOffice.exe [port, default 8731] [pid: stop when that process ends]
Imports System.Data.SqlServerCe
Imports System.ServiceModel
Imports dalvaTec

<ServiceContract(Namespace:="https://www.dalvatec.com"), XmlSerializerFormat>
Public Interface IHeadOffice
    <OperationContract(Action:="https://www.dalvatec.com/MsSqlRead")>
    Function MsSqlRead(ByVal SQL As String, ByRef ds As DataSet, ByVal TableName As String, ByVal SqlExceptionCheck As Boolean, ByRef SqlExceptionNumber As Integer) As Integer
    <OperationContract(Action:="https://www.dalvatec.com/MsSqlUpdate")>
    Function MsSqlUpdate(ByVal SQL As String, ByRef ds As DataSet, ByVal TableName As String, ByVal ActionMode As Integer, ByVal SqlExceptionCheck As Boolean, ByRef SqlExceptionNumber As Integer) As Boolean
    <OperationContract(Action:="https://www.dalvatec.com/MsSqlExecute")>
    Function MsSqlExecute(ByVal SQL As String) As Boolean
    <OperationContract(Action:="https://www.dalvatec.com/ServerConnectionCheck")>
    Function ServerConnectionCheck() As Boolean
    <OperationContract(Action:="https://www.dalvatec.com/LocalToServerUpLoad")>
    Function LocalToServerUpLoad(ByVal ds As DataSet) As Boolean
    <OperationContract(Action:="https://www.dalvatec.com/AttendanceUpdate")>
    Function AttendanceUpdate(ByVal ds As DataSet) As Boolean
    <OperationContract(Action:="https://www.dalvatec.com/AttendanceDaliyDataCreate")>
    Function AttendanceDaliyDataCreate(ByVal ds As DataSet, ByVal DATE_FROM As Integer, ByVal DATE_TO As Integer, ByVal STAFF_CODE As Integer) As Boolean
    <OperationContract(Action:="https://www.dalvatec.com/SummaryDaliyDataCreate")>
    Function SummaryDaliyDataCreate(ByVal ds As DataSet, ByVal DATE_FROM As Integer, ByVal DATE_TO As Integer) As Boolean
    <OperationContract(Action:="https://www.dalvatec.com/ServerStaffSalaryMasterInit")>
    Function ServerStaffSalaryMasterInit(ByVal ds As DataSet) As Boolean
    <OperationContract(Action:="https://www.dalvatec.com/ServerStaffSalaryCalculation")>
    Function ServerStaffSalaryCalculation(ByVal ds As DataSet, ByVal WriteMode As Boolean, ByVal DataPeriod As Integer, ByVal FROM_DATE As Integer, ByVal TO_DATE As Integer) As Boolean
    <OperationContract(Action:="https://www.dalvatec.com/ServerStaffSalaryReCalculation")>
    Function ServerStaffSalaryReCalculation(ByVal ds As DataSet, ByVal DataPeriod As Integer, ByVal FROM_DATE As Integer, ByVal TO_DATE As Integer) As Boolean
    <OperationContract(Action:="https://www.dalvatec.com/ServerHostessRewardMasterInit")>
    Function ServerHostessRewardMasterInit(ByVal ds As DataSet) As Boolean
    <OperationContract(Action:="https://www.dalvatec.com/ServerHostessRewardCalculation")>
    Function ServerHostessRewardCalculation(ByVal ds As DataSet, ByVal WriteMode As Boolean, ByVal DataPeriod As Integer, ByVal FROM_DATE As Integer, ByVal TO_DATE As Integer) As Boolean
    <OperationContract(Action:="https://www.dalvatec.com/ServerHostessRewardReCalculation")>
    Function ServerHostessRewardReCalculation(ByVal ds As DataSet, ByVal DataPeriod As Integer, ByVal FROM_DATE As Integer, ByVal TO_DATE As Integer) As Boolean
End Interface

'　呼出しは一つずつ処理する（SQLite への同時書込みを避ける）
<ServiceBehavior(InstanceContextMode:=InstanceContextMode.Single, ConcurrencyMode:=ConcurrencyMode.Single)>
Public Class HeadOffice
    Implements IHeadOffice

    '　本部だけが持つ表：プログラムの版（Menu の更新通知が読む）
    Private Const VERSION_TABLE As String =
        "CREATE TABLE VersionTable (VersionKey nvarchar(50) NOT NULL, Major int, Minor int, Build int, Revision int, PRIMARY KEY (VersionKey));"

    Public Shared Sub Main(ByVal args() As String)
        Dim version As Version = GetType(MsSqlCeDataBase).Assembly.GetName().Version
        ServiceHosting.PrepareDatabase(VERSION_TABLE & " INSERT INTO VersionTable VALUES ('dalvaTec', " & CInt(version.Major) & ", " & CInt(version.Minor) & ", " & CInt(version.Build) & ", " & CInt(version.Revision) & ");")
        ServiceHosting.Run(New HeadOffice, GetType(IHeadOffice), "http://127.0.0.1:" & ServiceHosting.Port(args, 8731) & "/WebServiceRW/WebService.asmx", args)
    End Sub

    Public Function MsSqlRead(ByVal SQL As String, ByRef ds As DataSet, ByVal TableName As String, ByVal SqlExceptionCheck As Boolean, ByRef SqlExceptionNumber As Integer) As Integer Implements IHeadOffice.MsSqlRead
        Return New MsSqlCeDataBase().MsSqlCeRead(SQL, ds, TableName, SqlExceptionCheck, SqlExceptionNumber)
    End Function

    Public Function MsSqlUpdate(ByVal SQL As String, ByRef ds As DataSet, ByVal TableName As String, ByVal ActionMode As Integer, ByVal SqlExceptionCheck As Boolean, ByRef SqlExceptionNumber As Integer) As Boolean Implements IHeadOffice.MsSqlUpdate
        Return New MsSqlCeDataBase().MsSqlCeUpdate(SQL, ds, TableName, ActionMode, SqlExceptionCheck, SqlExceptionNumber)
    End Function

    Public Function MsSqlExecute(ByVal SQL As String) As Boolean Implements IHeadOffice.MsSqlExecute
        Return InTransaction(Function(db, con, tx, cmd)
                                 cmd.CommandText = SQL
                                 cmd.ExecuteNonQuery()
                                 Return True
                             End Function)
    End Function

    Public Function ServerConnectionCheck() As Boolean Implements IHeadOffice.ServerConnectionCheck
        Return True
    End Function

    '　CTRL の各行（TABLE_NAME, SQL）：SQL が選ぶ行を消して、送られた行を入れる（全体で一つのトランザクション）
    Public Function LocalToServerUpLoad(ByVal ds As DataSet) As Boolean Implements IHeadOffice.LocalToServerUpLoad
        Return InTransaction(Function(db, con, tx, cmd)
                                 For Each ctrl As DataRow In ds.Tables("CTRL").Rows
                                     Dim table As String = CStr(ctrl("TABLE_NAME")), sql As String = CStr(ctrl("SQL"))
                                     If Not db.MsSqlCeDataBaseUpdate(con, tx, cmd, sql, ds, table, 3) Then Return False
                                     If Not db.MsSqlCeDataBaseUpdate(con, tx, cmd, sql, ds, table, 1) Then Return False
                                 Next
                                 Return True
                             End Function)
    End Function

    '　MsSqlCeDataBase の手順で開き、work が True なら確定する（False ならそこで巻き戻し済み）
    Private Function InTransaction(ByVal work As Func(Of MsSqlCeDataBase, SqlCeConnection, SqlCeTransaction, SqlCeCommand, Boolean)) As Boolean
        Dim db As New MsSqlCeDataBase, con As New SqlCeConnection, cmd As New SqlCeCommand, tx As SqlCeTransaction = Nothing
        If Not db.MsSqlCeDataBaseOpen(con, cmd) Then Return False
        If Not db.MsSqlCeDataBaseBeginTransaction(con, tx, cmd) Then Return False
        Try
            If Not work(db, con, tx, cmd) Then Return False
        Catch ex As Exception
            db.MsSqlCeDataBaseRollback(con, tx)
            Throw
        End Try
        If Not db.MsSqlCeDataBaseCommit(con, tx) Then Return False
        db.MsSqlCeDataBaseClose(con)
        Return True
    End Function

    Public Function AttendanceUpdate(ByVal ds As DataSet) As Boolean Implements IHeadOffice.AttendanceUpdate
        Return True
    End Function

    Public Function AttendanceDaliyDataCreate(ByVal ds As DataSet, ByVal DATE_FROM As Integer, ByVal DATE_TO As Integer, ByVal STAFF_CODE As Integer) As Boolean Implements IHeadOffice.AttendanceDaliyDataCreate
        Return True
    End Function

    Public Function SummaryDaliyDataCreate(ByVal ds As DataSet, ByVal DATE_FROM As Integer, ByVal DATE_TO As Integer) As Boolean Implements IHeadOffice.SummaryDaliyDataCreate
        Return True
    End Function

    Public Function ServerStaffSalaryMasterInit(ByVal ds As DataSet) As Boolean Implements IHeadOffice.ServerStaffSalaryMasterInit
        Return True
    End Function

    Public Function ServerStaffSalaryCalculation(ByVal ds As DataSet, ByVal WriteMode As Boolean, ByVal DataPeriod As Integer, ByVal FROM_DATE As Integer, ByVal TO_DATE As Integer) As Boolean Implements IHeadOffice.ServerStaffSalaryCalculation
        Return True
    End Function

    Public Function ServerStaffSalaryReCalculation(ByVal ds As DataSet, ByVal DataPeriod As Integer, ByVal FROM_DATE As Integer, ByVal TO_DATE As Integer) As Boolean Implements IHeadOffice.ServerStaffSalaryReCalculation
        Return True
    End Function

    Public Function ServerHostessRewardMasterInit(ByVal ds As DataSet) As Boolean Implements IHeadOffice.ServerHostessRewardMasterInit
        Return True
    End Function

    Public Function ServerHostessRewardCalculation(ByVal ds As DataSet, ByVal WriteMode As Boolean, ByVal DataPeriod As Integer, ByVal FROM_DATE As Integer, ByVal TO_DATE As Integer) As Boolean Implements IHeadOffice.ServerHostessRewardCalculation
        Return True
    End Function

    Public Function ServerHostessRewardReCalculation(ByVal ds As DataSet, ByVal DataPeriod As Integer, ByVal FROM_DATE As Integer, ByVal TO_DATE As Integer) As Boolean Implements IHeadOffice.ServerHostessRewardReCalculation
        Return True
    End Function

End Class
