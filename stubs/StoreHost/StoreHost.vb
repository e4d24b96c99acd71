' Replacement of the store PC that other terminals read and write through (InterfaceMulti, when
' DataUser.HOST_IP names a host): serves the program's own IWCF_Server contract (src/WCF_Server.vb)
' on 127.0.0.1 over its own dalvaTec.sdf, through the program's MsSqlCeDataBase.
'   mono StoreHost.exe [port, default 8733] [pid: stop when that process ends]
Imports System.ServiceModel
Imports dalvaTec

'　呼出しは一つずつ処理する（SQLite への同時書込みを避ける）
<ServiceBehavior(InstanceContextMode:=InstanceContextMode.Single, ConcurrencyMode:=ConcurrencyMode.Single)>
Public Class StoreHost
    Implements IWCF_Server

    Public Shared Sub Main(ByVal args() As String)
        ServiceHosting.PrepareDatabase("")
        ServiceHosting.Run(New StoreHost, GetType(IWCF_Server), "http://127.0.0.1:" & ServiceHosting.Port(args, 8733) & "/dalvaTec/WCF_Server", args)
    End Sub

    Public Function MsSqlCeRead(ByVal SQL As String, ByRef ds As DataSet, ByVal TableName As String, ByVal SqlExceptionCheck As Boolean, ByRef SqlExceptionNumber As Integer) As Integer Implements IWCF_Server.MsSqlCeRead
        Return New MsSqlCeDataBase().MsSqlCeRead(SQL, ds, TableName, SqlExceptionCheck, SqlExceptionNumber)
    End Function

    Public Function MsSqlCeUpdate(ByVal SQL As String, ByRef ds As DataSet, ByVal TableName As String, ByVal ActionMode As Integer, ByVal SqlExceptionCheck As Boolean, ByRef SqlExceptionNumber As Integer) As Boolean Implements IWCF_Server.MsSqlCeUpdate
        Return New MsSqlCeDataBase().MsSqlCeUpdate(SQL, ds, TableName, ActionMode, SqlExceptionCheck, SqlExceptionNumber)
    End Function

End Class
