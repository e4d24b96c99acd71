' Hosting shared by the two replacements of outside hosts, stubs/HeadOffice and stubs/StoreHost
' (StoreHost links this file): each serves its own dalvaTec.sdf, the file beside its exe that the
' program's own MsSqlCeDataBase opens, with a self-hosted WCF service on 127.0.0.1.
Imports System.ServiceModel
Imports System.ServiceModel.Channels
Imports System.ServiceModel.Description
Imports System.ServiceModel.Dispatcher
Imports Mono.Data.Sqlite

Public Module ServiceHosting

    '　MsSqlCeDataBase と同じく実行ファイルのフォルダーの dalvaTec.sdf
    Public ReadOnly DataDirectory As String = IO.Path.GetDirectoryName(Reflection.Assembly.GetEntryAssembly().Location)

    '　無ければスキーマスクリプト（＋ extraSql）から作り、プログラム自身の SqlServerCeUpdate で更新する
    Public Sub PrepareDatabase(ByVal extraSql As String)
        Dim path As String = IO.Path.Combine(DataDirectory, "dalvaTec.sdf")
        If Not IO.File.Exists(path) Then
            Using con As New SqliteConnection("Data Source=" & path)
                con.Open()
                Using cmd As New SqliteCommand(IO.File.ReadAllText(IO.Path.Combine(DataDirectory, "dalvaTec.sql")) & extraSql, con)
                    cmd.ExecuteNonQuery()
                End Using
            End Using
        End If
        Dim upgrade As New dalvaTec.SqlServerCeUpdate()
    End Sub

    '　args: ポート [親プロセス ID]。開いたら "ready" を出し、親が終わるまで（無ければ無期限に）応答する
    Public Sub Run(ByVal service As Object, ByVal contract As Type, ByVal address As String, ByVal args() As String)
        Dim binding As BasicHttpBinding = dalvaTec.WCF_Server.CreateBinding()
        binding.HostNameComparisonMode = HostNameComparisonMode.Exact   '　127.0.0.1 だけで受ける
        Dim host As New ServiceHost(service)
        host.AddServiceEndpoint(contract, binding, address)
        host.Description.Behaviors.Add(New PlainFaults)
        host.Open()
        Console.WriteLine("ready " & address)
        If args.Length > 1 Then
            Dim parent As Integer = CInt(args(1))
            Do While IO.Directory.Exists("/proc/" & parent)
                Threading.Thread.Sleep(500)
            Loop
        Else
            Threading.Thread.Sleep(Threading.Timeout.Infinite)
        End If
        host.Close()
    End Sub

    Public Function Port(ByVal args() As String, ByVal defaultPort As Integer) As Integer
        Return If(args.Length > 0, CInt(args(0)), defaultPort)
    End Function

    ''' <summary>
    ''' Mono's WCF puts a header into the faults it sends that the ASMX client rejects; this sends
    ''' a plain SOAP fault carrying the exception's message instead.
    ''' </summary>
    Private Class PlainFaults
        Implements IServiceBehavior, IErrorHandler

        Public Sub AddBindingParameters(ByVal description As ServiceDescription, ByVal host As ServiceHostBase, ByVal endpoints As ObjectModel.Collection(Of ServiceEndpoint), ByVal parameters As BindingParameterCollection) Implements IServiceBehavior.AddBindingParameters
        End Sub

        Public Sub ApplyDispatchBehavior(ByVal description As ServiceDescription, ByVal host As ServiceHostBase) Implements IServiceBehavior.ApplyDispatchBehavior
            For Each dispatcher As ChannelDispatcher In host.ChannelDispatchers
                dispatcher.ErrorHandlers.Add(Me)
            Next
        End Sub

        Public Sub Validate(ByVal description As ServiceDescription, ByVal host As ServiceHostBase) Implements IServiceBehavior.Validate
        End Sub

        Public Function HandleError(ByVal ex As Exception) As Boolean Implements IErrorHandler.HandleError
            Return True
        End Function

        Public Sub ProvideFault(ByVal ex As Exception, ByVal version As MessageVersion, ByRef fault As Message) Implements IErrorHandler.ProvideFault
            fault = Message.CreateMessage(version, MessageFault.CreateFault(FaultCode.CreateReceiverFaultCode("Server", ""), ex.Message), Nothing)
        End Sub
    End Class

End Module
