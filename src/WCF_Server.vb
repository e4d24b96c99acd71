Imports System.ServiceModel

''' <summary>
''' The store PC's data service: a terminal whose DataUser.HOST_IP names another machine reads
''' and writes that machine's dalvaTec.sdf through it (InterfaceMulti). The host serves
''' IWCF_Server with the program's own MsSqlCeDataBase.
''' </summary>
<ServiceContract()>
Public Interface IWCF_Server
    <OperationContract()>
    Function MsSqlCeRead(ByVal SQL As String, ByRef ds As DataSet, ByVal TableName As String, ByVal SqlExceptionCheck As Boolean, ByRef SqlExceptionNumber As Integer) As Integer

    <OperationContract()>
    Function MsSqlCeUpdate(ByVal SQL As String, ByRef ds As DataSet, ByVal TableName As String, ByVal ActionMode As Integer, ByVal SqlExceptionCheck As Boolean, ByRef SqlExceptionNumber As Integer) As Boolean
End Interface

Public Class WCF_Server
    Public ReadOnly TChannel As IWCF_Server

    Public Sub New(ByVal HOST_IP As String)
        Dim address As String = String.Format(My.MySettings.Default.WCF_ServerAddress, HOST_IP)
        TChannel = New ChannelFactory(Of IWCF_Server)(CreateBinding(), New EndpointAddress(address)).CreateChannel()
    End Sub

    '　DataSet をそのまま送れるよう受信サイズを最大にする
    Public Shared Function CreateBinding() As BasicHttpBinding
        Dim binding As New BasicHttpBinding(BasicHttpSecurityMode.None)
        binding.MaxReceivedMessageSize = Integer.MaxValue
        binding.MaxBufferSize = Integer.MaxValue
        binding.ReaderQuotas = Xml.XmlDictionaryReaderQuotas.Max
        Return binding
    End Function
End Class
