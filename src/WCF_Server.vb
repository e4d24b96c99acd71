Imports System.ServiceModel

''' <summary>
''' The store PC's data service: a terminal whose DataUser.HOST_IP names another machine reads
''' and writes that machine's dalvaTec.sdf through it (InterfaceMulti). The host serves
''' IWCF_Server with the program's own MsSqlCeDataBase.
''' </summary>
<ServiceContract()>
Public Interface IWCF_Server
    ''' <summary>
    ''' Both operations return the service's ds and SqlExceptionNumber to the caller, because a
    ''' ByRef parameter of an operation contract is sent back in the reply.
    ''' </summary>
    <OperationContract()>
    Function MsSqlCeRead(ByVal SQL As String, ByRef ds As DataSet, ByVal TableName As String, ByVal SqlExceptionCheck As Boolean, ByRef SqlExceptionNumber As Integer) As Integer

    <OperationContract()>
    Function MsSqlCeUpdate(ByVal SQL As String, ByRef ds As DataSet, ByVal TableName As String, ByVal ActionMode As Integer, ByVal SqlExceptionCheck As Boolean, ByRef SqlExceptionNumber As Integer) As Boolean
End Interface

''' <summary>
''' Despite its name, this class is the client side: it builds a channel to the service at HOST_IP,
''' and callers use it only through TChannel.
''' </summary>
Public Class WCF_Server
    Public ReadOnly TChannel As IWCF_Server

    Public Sub New(ByVal HOST_IP As String)
        ' String.Format puts HOST_IP into the {0} placeholder of the WCF_ServerAddress setting; if
        ' the setting has no {0}, HOST_IP is ignored.
        Dim address As String = String.Format(My.MySettings.Default.WCF_ServerAddress, HOST_IP)
        ' Every call on TChannel goes through OutsideSynchronizationContext. The binding must
        ' match the host's, and the stub hosts in ServiceHosting.Run use this same CreateBinding.
        TChannel = New OutsideSynchronizationContext(New ChannelFactory(Of IWCF_Server)(CreateBinding(), New EndpointAddress(address)).CreateChannel())
    End Sub

    '　DataSet をそのまま送れるよう受信サイズを最大にする
    Public Shared Function CreateBinding() As BasicHttpBinding
        ' With BasicHttpSecurityMode.None, messages travel as plain SOAP over HTTP with no
        ' transport or message security.
        Dim binding As New BasicHttpBinding(BasicHttpSecurityMode.None)
        binding.MaxReceivedMessageSize = Integer.MaxValue
        ' In buffered transfer mode, WCF requires MaxBufferSize to equal MaxReceivedMessageSize,
        ' so both are raised together.
        binding.MaxBufferSize = Integer.MaxValue
        ' Max removes the XML depth, string-length and array-length limits that a large serialized
        ' DataSet would otherwise exceed.
        binding.ReaderQuotas = Xml.XmlDictionaryReaderQuotas.Max
        Return binding
    End Function

    '　Mono の WCF は応答の続きを呼んだスレッドの SynchronizationContext へ送ることがあり、画面のスレッドから
    '　呼ぶとそのスレッドが応答を待っているためタイムアウト（1 分）まで止まる。呼出しの間だけ外す
    Private Class OutsideSynchronizationContext
        Implements IWCF_Server

        Private ReadOnly channel As IWCF_Server

        Public Sub New(ByVal channel As IWCF_Server)
            Me.channel = channel
        End Sub

        ''' <summary>
        ''' The context is captured before it is cleared, and the Finally block restores it even
        ''' when the call throws (a fault or timeout); on a thread without a context, Nothing is
        ''' simply restored.
        ''' </summary>
        Private Shared Function Run(Of T)(ByVal work As Func(Of T)) As T
            Dim context As Threading.SynchronizationContext = Threading.SynchronizationContext.Current
            Threading.SynchronizationContext.SetSynchronizationContext(Nothing)
            Try
                Return work()
            Finally
                Threading.SynchronizationContext.SetSynchronizationContext(context)
            End Try
        End Function

        Public Function MsSqlCeRead(ByVal SQL As String, ByRef ds As DataSet, ByVal TableName As String, ByVal SqlExceptionCheck As Boolean, ByRef SqlExceptionNumber As Integer) As Integer Implements IWCF_Server.MsSqlCeRead
            ' A VB lambda cannot use ByRef parameters, so they are copied into locals, passed by
            ' reference inside the lambda, and copied back afterwards. If the call throws, the
            ' caller's ds and SqlExceptionNumber stay unchanged.
            Dim dsCall As DataSet = ds, number As Integer = SqlExceptionNumber
            Dim result As Integer = Run(Function() channel.MsSqlCeRead(SQL, dsCall, TableName, SqlExceptionCheck, number))
            ds = dsCall : SqlExceptionNumber = number
            Return result
        End Function

        Public Function MsSqlCeUpdate(ByVal SQL As String, ByRef ds As DataSet, ByVal TableName As String, ByVal ActionMode As Integer, ByVal SqlExceptionCheck As Boolean, ByRef SqlExceptionNumber As Integer) As Boolean Implements IWCF_Server.MsSqlCeUpdate
            ' Same copy-in and copy-back as in MsSqlCeRead.
            Dim dsCall As DataSet = ds, number As Integer = SqlExceptionNumber
            Dim result As Boolean = Run(Function() channel.MsSqlCeUpdate(SQL, dsCall, TableName, ActionMode, SqlExceptionCheck, number))
            ds = dsCall : SqlExceptionNumber = number
            Return result
        End Function
    End Class
End Class
