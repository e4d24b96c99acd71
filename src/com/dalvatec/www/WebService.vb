' Wraps remote SOAP operations in one client class built on SoapHttpClientProtocol. The operations
' cover SQL reads, updates and execution, a connection check, data upload, attendance and daily
' data creation, and staff salary and hostess reward setup and calculation. Each operation has a
' blocking form, which passes its arguments to Invoke and casts the returned object array. It also
' has an event-based form, which passes them to InvokeAsync and later raises a matching Completed
' event from a private callback. The constructor reads the endpoint from application settings and
' turns on default credentials for a local endpoint. A private flag shared by the constructor, Url
' and UseDefaultCredentials decides whether a later URL change may turn those credentials off
' again.
Namespace com.dalvatec.www
    
    ''' <summary>
    ''' The binding attribute fixes the SOAP binding name and XML namespace, and each
    ''' SoapDocumentMethod attribute below repeats that namespace with its own action, so these must
    ''' agree with the service's description. DebuggerStepThrough makes the debugger step over these
    ''' members instead of into them.
    ''' </summary>
    <System.CodeDom.Compiler.GeneratedCodeAttribute("System.Web.Services", "4.8.4161.0"),  _
     System.Diagnostics.DebuggerStepThroughAttribute(),  _
     System.ComponentModel.DesignerCategoryAttribute("code"),  _
     System.Web.Services.WebServiceBindingAttribute(Name:="WebServiceSoap", [Namespace]:="https://www.dalvatec.com")>  _
    Public Class WebService
        Inherits System.Web.Services.Protocols.SoapHttpClientProtocol
        
        ''' <summary>
        ''' Callback handed to InvokeAsync for MsSqlRead. It stays Nothing until the first
        ''' asynchronous read, is created once there and reused, so every read completion runs the
        ''' same OnMsSqlReadOperationCompleted method; the fields below follow the same pattern for
        ''' their own operations.
        ''' </summary>
        Private MsSqlReadOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MsSqlUpdateOperationCompleted As System.Threading.SendOrPostCallback
        
        Private MsSqlExecuteOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ServerConnectionCheckOperationCompleted As System.Threading.SendOrPostCallback
        
        Private LocalToServerUpLoadOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AttendanceUpdateOperationCompleted As System.Threading.SendOrPostCallback
        
        Private AttendanceDaliyDataCreateOperationCompleted As System.Threading.SendOrPostCallback
        
        Private SummaryDaliyDataCreateOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ServerStaffSalaryMasterInitOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ServerStaffSalaryCalculationOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ServerStaffSalaryReCalculationOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ServerHostessRewardMasterInitOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ServerHostessRewardCalculationOperationCompleted As System.Threading.SendOrPostCallback
        
        Private ServerHostessRewardReCalculationOperationCompleted As System.Threading.SendOrPostCallback
        
        ''' <summary>
        ''' Records whether the current UseDefaultCredentials value came from a caller rather than
        ''' from the constructor's local-endpoint rule. It starts False, is set True by the
        ''' UseDefaultCredentials setter and by the constructor for non-local endpoints, and is read
        ''' only by the Url setter.
        ''' </summary>
        Private useDefaultCredentialsSetExplicitly As Boolean
        
        Public Sub New()
            MyBase.New
            ' Assigning through Me.Url runs the shadowed setter below, so its credential rule
            ' already applies to this first assignment of the endpoint stored in the application's
            ' settings.
            Me.Url = My.MySettings.Default.dalvaTec_com_dalvatec_www_WebService
            ' A URL on host localhost with port 8080 passes this test and switches default
            ' credentials on; a remote host, or localhost on port 80, takes the Else branch.
            If (Me.IsLocalFileSystemWebService(Me.Url) = true) Then
                Me.UseDefaultCredentials = true
                ' The shadowed UseDefaultCredentials setter on the line above has just set the
                ' flag True, so it must be cleared after that call, not before. Left True, the Url
                ' setter would treat the credentials as chosen by a caller and keep them when the
                ' client is pointed at a remote host.
                Me.useDefaultCredentialsSetExplicitly = false
            Else
                ' For a non-local endpoint the flag is set True at once, so later Url changes
                ' never touch UseDefaultCredentials; whatever value the base class holds stays
                ' until a caller changes it.
                Me.useDefaultCredentialsSetExplicitly = true
            End If
        End Sub
        
        ''' <summary>
        ''' Shadows the base Url so that changing the endpoint can undo credentials the constructor
        ''' switched on automatically. Reads go straight to the base property.
        ''' </summary>
        Public Shadows Property Url() As String
            Get
                Return MyBase.Url
            End Get
            Set
                ' All three conditions must hold: the current URL is local, the flag says no
                ' caller chose the credentials, and the new URL is not local. Example: built with
                ' localhost on port 8080 (credentials on, flag False), then set to another host,
                ' the credentials go off. Moving between two local URLs, or any change after an
                ' explicit UseDefaultCredentials assignment, leaves them as they are.
                If (((Me.IsLocalFileSystemWebService(MyBase.Url) = true)  _
                            AndAlso (Me.useDefaultCredentialsSetExplicitly = false))  _
                            AndAlso (Me.IsLocalFileSystemWebService(value) = false)) Then
                    ' Written through MyBase so the flag stays False; the shadowed property would
                    ' mark the change as explicit. Moving back to a local URL later does not
                    ' switch the credentials on again, because only the constructor does that.
                    MyBase.UseDefaultCredentials = false
                End If
                ' The base URL is replaced only after the check, because the check needs the old
                ' value in MyBase.Url to tell whether the client is leaving a local endpoint.
                MyBase.Url = value
            End Set
        End Property
        
        ''' <summary>
        ''' Shadows the base property only to record that a caller chose the value. Any assignment
        ''' here, even of the value already held, stops the Url setter from changing it later.
        ''' </summary>
        Public Shadows Property UseDefaultCredentials() As Boolean
            Get
                Return MyBase.UseDefaultCredentials
            End Get
            Set
                MyBase.UseDefaultCredentials = value
                ' From here on the flag stays True for the life of this instance, since only the
                ' constructor ever clears it.
                Me.useDefaultCredentialsSetExplicitly = true
            End Set
        End Property
        
        ''' <summary>
        ''' Each Completed event is raised from its private On...OperationCompleted callback once
        ''' the asynchronous call ends, whether it succeeded, failed or was cancelled.
        ''' </summary>
        Public Event MsSqlReadCompleted As MsSqlReadCompletedEventHandler
        
        Public Event MsSqlUpdateCompleted As MsSqlUpdateCompletedEventHandler
        
        Public Event MsSqlExecuteCompleted As MsSqlExecuteCompletedEventHandler
        
        Public Event ServerConnectionCheckCompleted As ServerConnectionCheckCompletedEventHandler
        
        Public Event LocalToServerUpLoadCompleted As LocalToServerUpLoadCompletedEventHandler
        
        Public Event AttendanceUpdateCompleted As AttendanceUpdateCompletedEventHandler
        
        Public Event AttendanceDaliyDataCreateCompleted As AttendanceDaliyDataCreateCompletedEventHandler
        
        Public Event SummaryDaliyDataCreateCompleted As SummaryDaliyDataCreateCompletedEventHandler
        
        Public Event ServerStaffSalaryMasterInitCompleted As ServerStaffSalaryMasterInitCompletedEventHandler
        
        Public Event ServerStaffSalaryCalculationCompleted As ServerStaffSalaryCalculationCompletedEventHandler
        
        Public Event ServerStaffSalaryReCalculationCompleted As ServerStaffSalaryReCalculationCompletedEventHandler
        
        Public Event ServerHostessRewardMasterInitCompleted As ServerHostessRewardMasterInitCompletedEventHandler
        
        Public Event ServerHostessRewardCalculationCompleted As ServerHostessRewardCalculationCompletedEventHandler
        
        Public Event ServerHostessRewardReCalculationCompleted As ServerHostessRewardReCalculationCompletedEventHandler
        
        ''' <summary>
        ''' The action, namespaces, literal use and wrapped parameter style in this attribute
        ''' control how Invoke builds the SOAP envelope; Invoke finds this method's attribute
        ''' through the operation name passed as its first argument.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.dalvatec.com/MsSqlRead", RequestNamespace:="https://www.dalvatec.com", ResponseNamespace:="https://www.dalvatec.com", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MsSqlRead(ByVal SQL As String, ByRef ds As System.Data.DataSet, ByVal TableName As String, ByVal SqlExceptionCheck As Boolean, ByRef SqlExceptionNumber As Integer) As Integer
            ' The argument array must list the values in this method's parameter order, because
            ' Invoke serializes them by position against this signature. The ByRef ds and
            ' SqlExceptionNumber are sent too, with their current values. If Invoke throws on a
            ' SOAP fault or transport error, neither ByRef argument is overwritten.
            Dim results() As Object = Me.Invoke("MsSqlRead", New Object() {SQL, ds, TableName, SqlExceptionCheck, SqlExceptionNumber})
            ' The returned array holds the return value first, then the ByRef values in parameter
            ' order: index 0 the Integer result, 1 the DataSet, 2 the exception number. Example: a
            ' response carrying 5, a DataSet and 0 returns 5 and replaces the caller's ds and
            ' SqlExceptionNumber with the other two.
            ds = CType(results(1),System.Data.DataSet)
            SqlExceptionNumber = CType(results(2),Integer)
            Return CType(results(0),Integer)
        End Function
        
        ''' <summary>
        ''' Starts the read with userState Nothing, so its completion cannot be told apart from
        ''' other pending reads by a state object.
        ''' </summary>
        Public Overloads Sub MsSqlReadAsync(ByVal SQL As String, ByVal ds As System.Data.DataSet, ByVal TableName As String, ByVal SqlExceptionCheck As Boolean, ByVal SqlExceptionNumber As Integer)
            Me.MsSqlReadAsync(SQL, ds, TableName, SqlExceptionCheck, SqlExceptionNumber, Nothing)
        End Sub
        
        ''' <summary>
        ''' Unlike MsSqlRead, ds and SqlExceptionNumber are ByVal here. The caller's variables are
        ''' never updated, and the returned values arrive only inside the results array handed to
        ''' the MsSqlReadCompleted event args. userState is passed to InvokeAsync and comes back on
        ''' that event.
        ''' </summary>
        Public Overloads Sub MsSqlReadAsync(ByVal SQL As String, ByVal ds As System.Data.DataSet, ByVal TableName As String, ByVal SqlExceptionCheck As Boolean, ByVal SqlExceptionNumber As Integer, ByVal userState As Object)
            If (Me.MsSqlReadOperationCompleted Is Nothing) Then
                Me.MsSqlReadOperationCompleted = AddressOf Me.OnMsSqlReadOperationCompleted
            End If
            ' InvokeAsync returns at once. The callback runs later, posted to the synchronization
            ' context current when the call started, so for a call started on a UI thread the
            ' handler runs on that thread.
            Me.InvokeAsync("MsSqlRead", New Object() {SQL, ds, TableName, SqlExceptionCheck, SqlExceptionNumber}, Me.MsSqlReadOperationCompleted, userState)
        End Sub
        
        ''' <summary>
        ''' Receives the base class's InvokeCompletedEventArgs as a plain Object and rebuilds it as
        ''' this operation's own event args, copying results, error, cancel flag and user state.
        ''' </summary>
        Private Sub OnMsSqlReadOperationCompleted(ByVal arg As Object)
            ' MsSqlReadCompletedEvent is the delegate field Visual Basic creates behind the
            ' MsSqlReadCompleted event and is Nothing while no handler is attached, so a
            ' completion with no listeners is dropped. Not binds looser than Is, so the test reads
            ' as "is not Nothing".
            If (Not (Me.MsSqlReadCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                ' The results array passes through unchanged, keeping the blocking call's layout:
                ' index 0 the return value, 1 the DataSet, 2 the exception number. A failed or
                ' cancelled call still raises the event, with Error or Cancelled set.
                RaiseEvent MsSqlReadCompleted(Me, New MsSqlReadCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' ActionMode and SqlExceptionCheck are forwarded as given; any Integer is sent with no
        ''' check here.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.dalvatec.com/MsSqlUpdate", RequestNamespace:="https://www.dalvatec.com", ResponseNamespace:="https://www.dalvatec.com", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MsSqlUpdate(ByVal SQL As String, ByRef ds As System.Data.DataSet, ByVal TableName As String, ByVal ActionMode As Integer, ByVal SqlExceptionCheck As Boolean, ByRef SqlExceptionNumber As Integer) As Boolean
            ' ActionMode sits fourth in the array, matching its place in the signature. The two
            ' ByRef values still come back at indexes 1 and 2, because only ByRef parameters
            ' follow the return value in the response.
            Dim results() As Object = Me.Invoke("MsSqlUpdate", New Object() {SQL, ds, TableName, ActionMode, SqlExceptionCheck, SqlExceptionNumber})
            ' As with the read, ds and SqlExceptionNumber take the returned values only when
            ' Invoke returns normally, and the Boolean result comes from index 0.
            ds = CType(results(1),System.Data.DataSet)
            SqlExceptionNumber = CType(results(2),Integer)
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub MsSqlUpdateAsync(ByVal SQL As String, ByVal ds As System.Data.DataSet, ByVal TableName As String, ByVal ActionMode As Integer, ByVal SqlExceptionCheck As Boolean, ByVal SqlExceptionNumber As Integer)
            Me.MsSqlUpdateAsync(SQL, ds, TableName, ActionMode, SqlExceptionCheck, SqlExceptionNumber, Nothing)
        End Sub
        
        ''' <summary>
        ''' ds and SqlExceptionNumber are ByVal here, so an updated DataSet or exception number must
        ''' be taken from the event's results, not from the caller's variables.
        ''' </summary>
        Public Overloads Sub MsSqlUpdateAsync(ByVal SQL As String, ByVal ds As System.Data.DataSet, ByVal TableName As String, ByVal ActionMode As Integer, ByVal SqlExceptionCheck As Boolean, ByVal SqlExceptionNumber As Integer, ByVal userState As Object)
            If (Me.MsSqlUpdateOperationCompleted Is Nothing) Then
                Me.MsSqlUpdateOperationCompleted = AddressOf Me.OnMsSqlUpdateOperationCompleted
            End If
            Me.InvokeAsync("MsSqlUpdate", New Object() {SQL, ds, TableName, ActionMode, SqlExceptionCheck, SqlExceptionNumber}, Me.MsSqlUpdateOperationCompleted, userState)
        End Sub
        
        Private Sub OnMsSqlUpdateOperationCompleted(ByVal arg As Object)
            ' A failed update started here is not thrown to the caller that started it; it reaches
            ' handlers through the event's Error.
            If (Not (Me.MsSqlUpdateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent MsSqlUpdateCompleted(Me, New MsSqlUpdateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' Sends only the SQL text, with no DataSet or exception outputs, and reads nothing but the
        ''' Boolean at index 0.
        ''' </summary>
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.dalvatec.com/MsSqlExecute", RequestNamespace:="https://www.dalvatec.com", ResponseNamespace:="https://www.dalvatec.com", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function MsSqlExecute(ByVal SQL As String) As Boolean
            Dim results() As Object = Me.Invoke("MsSqlExecute", New Object() {SQL})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub MsSqlExecuteAsync(ByVal SQL As String)
            Me.MsSqlExecuteAsync(SQL, Nothing)
        End Sub
        
        Public Overloads Sub MsSqlExecuteAsync(ByVal SQL As String, ByVal userState As Object)
            If (Me.MsSqlExecuteOperationCompleted Is Nothing) Then
                Me.MsSqlExecuteOperationCompleted = AddressOf Me.OnMsSqlExecuteOperationCompleted
            End If
            ' The SQL string is the one array element and is passed along as given.
            Me.InvokeAsync("MsSqlExecute", New Object() {SQL}, Me.MsSqlExecuteOperationCompleted, userState)
        End Sub
        
        Private Sub OnMsSqlExecuteOperationCompleted(ByVal arg As Object)
            If (Not (Me.MsSqlExecuteCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent MsSqlExecuteCompleted(Me, New MsSqlExecuteCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.dalvatec.com/ServerConnectionCheck", RequestNamespace:="https://www.dalvatec.com", ResponseNamespace:="https://www.dalvatec.com", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ServerConnectionCheck() As Boolean
            ' New Object(-1) {} has upper bound -1, that is zero elements, matching the zero
            ' parameters of this signature.
            Dim results() As Object = Me.Invoke("ServerConnectionCheck", New Object(-1) {})
            ' A reachable service answers with its Boolean, but an unreachable one makes Invoke
            ' throw rather than return False, so a caller wanting False on failure must catch the
            ' exception.
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub ServerConnectionCheckAsync()
            Me.ServerConnectionCheckAsync(Nothing)
        End Sub
        
        Public Overloads Sub ServerConnectionCheckAsync(ByVal userState As Object)
            If (Me.ServerConnectionCheckOperationCompleted Is Nothing) Then
                Me.ServerConnectionCheckOperationCompleted = AddressOf Me.OnServerConnectionCheckOperationCompleted
            End If
            ' Through the asynchronous form, a network failure reaches
            ' ServerConnectionCheckCompleted as Error instead of being thrown.
            Me.InvokeAsync("ServerConnectionCheck", New Object(-1) {}, Me.ServerConnectionCheckOperationCompleted, userState)
        End Sub
        
        Private Sub OnServerConnectionCheckOperationCompleted(ByVal arg As Object)
            If (Not (Me.ServerConnectionCheckCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ServerConnectionCheckCompleted(Me, New ServerConnectionCheckCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.dalvatec.com/LocalToServerUpLoad", RequestNamespace:="https://www.dalvatec.com", ResponseNamespace:="https://www.dalvatec.com", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function LocalToServerUpLoad(ByVal ds As System.Data.DataSet) As Boolean
            ' The DataSet is serialized into the request. Only index 0 is read back, so nothing
            ' besides the Boolean returns from this call.
            Dim results() As Object = Me.Invoke("LocalToServerUpLoad", New Object() {ds})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub LocalToServerUpLoadAsync(ByVal ds As System.Data.DataSet)
            Me.LocalToServerUpLoadAsync(ds, Nothing)
        End Sub
        
        Public Overloads Sub LocalToServerUpLoadAsync(ByVal ds As System.Data.DataSet, ByVal userState As Object)
            If (Me.LocalToServerUpLoadOperationCompleted Is Nothing) Then
                Me.LocalToServerUpLoadOperationCompleted = AddressOf Me.OnLocalToServerUpLoadOperationCompleted
            End If
            Me.InvokeAsync("LocalToServerUpLoad", New Object() {ds}, Me.LocalToServerUpLoadOperationCompleted, userState)
        End Sub
        
        Private Sub OnLocalToServerUpLoadOperationCompleted(ByVal arg As Object)
            If (Not (Me.LocalToServerUpLoadCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent LocalToServerUpLoadCompleted(Me, New LocalToServerUpLoadCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.dalvatec.com/AttendanceUpdate", RequestNamespace:="https://www.dalvatec.com", ResponseNamespace:="https://www.dalvatec.com", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AttendanceUpdate(ByVal ds As System.Data.DataSet) As Boolean
            ' Same one-DataSet shape as the upload: the whole ds goes out, and only the Boolean at
            ' index 0 comes back.
            Dim results() As Object = Me.Invoke("AttendanceUpdate", New Object() {ds})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub AttendanceUpdateAsync(ByVal ds As System.Data.DataSet)
            Me.AttendanceUpdateAsync(ds, Nothing)
        End Sub
        
        Public Overloads Sub AttendanceUpdateAsync(ByVal ds As System.Data.DataSet, ByVal userState As Object)
            If (Me.AttendanceUpdateOperationCompleted Is Nothing) Then
                Me.AttendanceUpdateOperationCompleted = AddressOf Me.OnAttendanceUpdateOperationCompleted
            End If
            Me.InvokeAsync("AttendanceUpdate", New Object() {ds}, Me.AttendanceUpdateOperationCompleted, userState)
        End Sub
        
        Private Sub OnAttendanceUpdateOperationCompleted(ByVal arg As Object)
            If (Not (Me.AttendanceUpdateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent AttendanceUpdateCompleted(Me, New AttendanceUpdateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.dalvatec.com/AttendanceDaliyDataCreate", RequestNamespace:="https://www.dalvatec.com", ResponseNamespace:="https://www.dalvatec.com", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function AttendanceDaliyDataCreate(ByVal ds As System.Data.DataSet, ByVal DATE_FROM As Integer, ByVal DATE_TO As Integer, ByVal STAFF_CODE As Integer) As Boolean
            ' Sent in the order ds, DATE_FROM, DATE_TO, STAFF_CODE. Swapping two Integer arguments
            ' at a call site still compiles and silently sends them to the wrong parameters.
            Dim results() As Object = Me.Invoke("AttendanceDaliyDataCreate", New Object() {ds, DATE_FROM, DATE_TO, STAFF_CODE})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub AttendanceDaliyDataCreateAsync(ByVal ds As System.Data.DataSet, ByVal DATE_FROM As Integer, ByVal DATE_TO As Integer, ByVal STAFF_CODE As Integer)
            Me.AttendanceDaliyDataCreateAsync(ds, DATE_FROM, DATE_TO, STAFF_CODE, Nothing)
        End Sub
        
        Public Overloads Sub AttendanceDaliyDataCreateAsync(ByVal ds As System.Data.DataSet, ByVal DATE_FROM As Integer, ByVal DATE_TO As Integer, ByVal STAFF_CODE As Integer, ByVal userState As Object)
            If (Me.AttendanceDaliyDataCreateOperationCompleted Is Nothing) Then
                Me.AttendanceDaliyDataCreateOperationCompleted = AddressOf Me.OnAttendanceDaliyDataCreateOperationCompleted
            End If
            Me.InvokeAsync("AttendanceDaliyDataCreate", New Object() {ds, DATE_FROM, DATE_TO, STAFF_CODE}, Me.AttendanceDaliyDataCreateOperationCompleted, userState)
        End Sub
        
        Private Sub OnAttendanceDaliyDataCreateOperationCompleted(ByVal arg As Object)
            If (Not (Me.AttendanceDaliyDataCreateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent AttendanceDaliyDataCreateCompleted(Me, New AttendanceDaliyDataCreateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.dalvatec.com/SummaryDaliyDataCreate", RequestNamespace:="https://www.dalvatec.com", ResponseNamespace:="https://www.dalvatec.com", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function SummaryDaliyDataCreate(ByVal ds As System.Data.DataSet, ByVal DATE_FROM As Integer, ByVal DATE_TO As Integer) As Boolean
            ' Same as the attendance call without STAFF_CODE: three values, ds, DATE_FROM,
            ' DATE_TO.
            Dim results() As Object = Me.Invoke("SummaryDaliyDataCreate", New Object() {ds, DATE_FROM, DATE_TO})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub SummaryDaliyDataCreateAsync(ByVal ds As System.Data.DataSet, ByVal DATE_FROM As Integer, ByVal DATE_TO As Integer)
            Me.SummaryDaliyDataCreateAsync(ds, DATE_FROM, DATE_TO, Nothing)
        End Sub
        
        Public Overloads Sub SummaryDaliyDataCreateAsync(ByVal ds As System.Data.DataSet, ByVal DATE_FROM As Integer, ByVal DATE_TO As Integer, ByVal userState As Object)
            If (Me.SummaryDaliyDataCreateOperationCompleted Is Nothing) Then
                Me.SummaryDaliyDataCreateOperationCompleted = AddressOf Me.OnSummaryDaliyDataCreateOperationCompleted
            End If
            Me.InvokeAsync("SummaryDaliyDataCreate", New Object() {ds, DATE_FROM, DATE_TO}, Me.SummaryDaliyDataCreateOperationCompleted, userState)
        End Sub
        
        Private Sub OnSummaryDaliyDataCreateOperationCompleted(ByVal arg As Object)
            If (Not (Me.SummaryDaliyDataCreateCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent SummaryDaliyDataCreateCompleted(Me, New SummaryDaliyDataCreateCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.dalvatec.com/ServerStaffSalaryMasterInit", RequestNamespace:="https://www.dalvatec.com", ResponseNamespace:="https://www.dalvatec.com", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ServerStaffSalaryMasterInit(ByVal ds As System.Data.DataSet) As Boolean
            ' One DataSet argument and a Boolean at index 0.
            Dim results() As Object = Me.Invoke("ServerStaffSalaryMasterInit", New Object() {ds})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub ServerStaffSalaryMasterInitAsync(ByVal ds As System.Data.DataSet)
            Me.ServerStaffSalaryMasterInitAsync(ds, Nothing)
        End Sub
        
        Public Overloads Sub ServerStaffSalaryMasterInitAsync(ByVal ds As System.Data.DataSet, ByVal userState As Object)
            If (Me.ServerStaffSalaryMasterInitOperationCompleted Is Nothing) Then
                Me.ServerStaffSalaryMasterInitOperationCompleted = AddressOf Me.OnServerStaffSalaryMasterInitOperationCompleted
            End If
            Me.InvokeAsync("ServerStaffSalaryMasterInit", New Object() {ds}, Me.ServerStaffSalaryMasterInitOperationCompleted, userState)
        End Sub
        
        Private Sub OnServerStaffSalaryMasterInitOperationCompleted(ByVal arg As Object)
            If (Not (Me.ServerStaffSalaryMasterInitCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ServerStaffSalaryMasterInitCompleted(Me, New ServerStaffSalaryMasterInitCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.dalvatec.com/ServerStaffSalaryCalculation", RequestNamespace:="https://www.dalvatec.com", ResponseNamespace:="https://www.dalvatec.com", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ServerStaffSalaryCalculation(ByVal ds As System.Data.DataSet, ByVal WriteMode As Boolean, ByVal DataPeriod As Integer, ByVal FROM_DATE As Integer, ByVal TO_DATE As Integer) As Boolean
            ' WriteMode goes second, then DataPeriod, FROM_DATE and TO_DATE. With the wrapped
            ' parameter style the parameter names become XML element names, so FROM_DATE here and
            ' DATE_FROM in the daily data calls are different on the wire, and renaming either
            ' changes the request.
            Dim results() As Object = Me.Invoke("ServerStaffSalaryCalculation", New Object() {ds, WriteMode, DataPeriod, FROM_DATE, TO_DATE})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub ServerStaffSalaryCalculationAsync(ByVal ds As System.Data.DataSet, ByVal WriteMode As Boolean, ByVal DataPeriod As Integer, ByVal FROM_DATE As Integer, ByVal TO_DATE As Integer)
            Me.ServerStaffSalaryCalculationAsync(ds, WriteMode, DataPeriod, FROM_DATE, TO_DATE, Nothing)
        End Sub
        
        Public Overloads Sub ServerStaffSalaryCalculationAsync(ByVal ds As System.Data.DataSet, ByVal WriteMode As Boolean, ByVal DataPeriod As Integer, ByVal FROM_DATE As Integer, ByVal TO_DATE As Integer, ByVal userState As Object)
            If (Me.ServerStaffSalaryCalculationOperationCompleted Is Nothing) Then
                Me.ServerStaffSalaryCalculationOperationCompleted = AddressOf Me.OnServerStaffSalaryCalculationOperationCompleted
            End If
            Me.InvokeAsync("ServerStaffSalaryCalculation", New Object() {ds, WriteMode, DataPeriod, FROM_DATE, TO_DATE}, Me.ServerStaffSalaryCalculationOperationCompleted, userState)
        End Sub
        
        Private Sub OnServerStaffSalaryCalculationOperationCompleted(ByVal arg As Object)
            If (Not (Me.ServerStaffSalaryCalculationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ServerStaffSalaryCalculationCompleted(Me, New ServerStaffSalaryCalculationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.dalvatec.com/ServerStaffSalaryReCalculation", RequestNamespace:="https://www.dalvatec.com", ResponseNamespace:="https://www.dalvatec.com", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ServerStaffSalaryReCalculation(ByVal ds As System.Data.DataSet, ByVal DataPeriod As Integer, ByVal FROM_DATE As Integer, ByVal TO_DATE As Integer) As Boolean
            ' No WriteMode here, so the array has four elements; the calculation's five-element
            ' layout would not match this signature.
            Dim results() As Object = Me.Invoke("ServerStaffSalaryReCalculation", New Object() {ds, DataPeriod, FROM_DATE, TO_DATE})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub ServerStaffSalaryReCalculationAsync(ByVal ds As System.Data.DataSet, ByVal DataPeriod As Integer, ByVal FROM_DATE As Integer, ByVal TO_DATE As Integer)
            Me.ServerStaffSalaryReCalculationAsync(ds, DataPeriod, FROM_DATE, TO_DATE, Nothing)
        End Sub
        
        Public Overloads Sub ServerStaffSalaryReCalculationAsync(ByVal ds As System.Data.DataSet, ByVal DataPeriod As Integer, ByVal FROM_DATE As Integer, ByVal TO_DATE As Integer, ByVal userState As Object)
            If (Me.ServerStaffSalaryReCalculationOperationCompleted Is Nothing) Then
                Me.ServerStaffSalaryReCalculationOperationCompleted = AddressOf Me.OnServerStaffSalaryReCalculationOperationCompleted
            End If
            Me.InvokeAsync("ServerStaffSalaryReCalculation", New Object() {ds, DataPeriod, FROM_DATE, TO_DATE}, Me.ServerStaffSalaryReCalculationOperationCompleted, userState)
        End Sub
        
        Private Sub OnServerStaffSalaryReCalculationOperationCompleted(ByVal arg As Object)
            If (Not (Me.ServerStaffSalaryReCalculationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ServerStaffSalaryReCalculationCompleted(Me, New ServerStaffSalaryReCalculationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.dalvatec.com/ServerHostessRewardMasterInit", RequestNamespace:="https://www.dalvatec.com", ResponseNamespace:="https://www.dalvatec.com", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ServerHostessRewardMasterInit(ByVal ds As System.Data.DataSet) As Boolean
            ' Mirrors ServerStaffSalaryMasterInit: one DataSet out, one Boolean back.
            Dim results() As Object = Me.Invoke("ServerHostessRewardMasterInit", New Object() {ds})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub ServerHostessRewardMasterInitAsync(ByVal ds As System.Data.DataSet)
            Me.ServerHostessRewardMasterInitAsync(ds, Nothing)
        End Sub
        
        Public Overloads Sub ServerHostessRewardMasterInitAsync(ByVal ds As System.Data.DataSet, ByVal userState As Object)
            If (Me.ServerHostessRewardMasterInitOperationCompleted Is Nothing) Then
                Me.ServerHostessRewardMasterInitOperationCompleted = AddressOf Me.OnServerHostessRewardMasterInitOperationCompleted
            End If
            Me.InvokeAsync("ServerHostessRewardMasterInit", New Object() {ds}, Me.ServerHostessRewardMasterInitOperationCompleted, userState)
        End Sub
        
        Private Sub OnServerHostessRewardMasterInitOperationCompleted(ByVal arg As Object)
            If (Not (Me.ServerHostessRewardMasterInitCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ServerHostessRewardMasterInitCompleted(Me, New ServerHostessRewardMasterInitCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.dalvatec.com/ServerHostessRewardCalculation", RequestNamespace:="https://www.dalvatec.com", ResponseNamespace:="https://www.dalvatec.com", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ServerHostessRewardCalculation(ByVal ds As System.Data.DataSet, ByVal WriteMode As Boolean, ByVal DataPeriod As Integer, ByVal FROM_DATE As Integer, ByVal TO_DATE As Integer) As Boolean
            ' Same layout as ServerStaffSalaryCalculation: ds, WriteMode, DataPeriod, FROM_DATE,
            ' TO_DATE.
            Dim results() As Object = Me.Invoke("ServerHostessRewardCalculation", New Object() {ds, WriteMode, DataPeriod, FROM_DATE, TO_DATE})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub ServerHostessRewardCalculationAsync(ByVal ds As System.Data.DataSet, ByVal WriteMode As Boolean, ByVal DataPeriod As Integer, ByVal FROM_DATE As Integer, ByVal TO_DATE As Integer)
            Me.ServerHostessRewardCalculationAsync(ds, WriteMode, DataPeriod, FROM_DATE, TO_DATE, Nothing)
        End Sub
        
        Public Overloads Sub ServerHostessRewardCalculationAsync(ByVal ds As System.Data.DataSet, ByVal WriteMode As Boolean, ByVal DataPeriod As Integer, ByVal FROM_DATE As Integer, ByVal TO_DATE As Integer, ByVal userState As Object)
            If (Me.ServerHostessRewardCalculationOperationCompleted Is Nothing) Then
                Me.ServerHostessRewardCalculationOperationCompleted = AddressOf Me.OnServerHostessRewardCalculationOperationCompleted
            End If
            Me.InvokeAsync("ServerHostessRewardCalculation", New Object() {ds, WriteMode, DataPeriod, FROM_DATE, TO_DATE}, Me.ServerHostessRewardCalculationOperationCompleted, userState)
        End Sub
        
        Private Sub OnServerHostessRewardCalculationOperationCompleted(ByVal arg As Object)
            If (Not (Me.ServerHostessRewardCalculationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ServerHostessRewardCalculationCompleted(Me, New ServerHostessRewardCalculationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        <System.Web.Services.Protocols.SoapDocumentMethodAttribute("https://www.dalvatec.com/ServerHostessRewardReCalculation", RequestNamespace:="https://www.dalvatec.com", ResponseNamespace:="https://www.dalvatec.com", Use:=System.Web.Services.Description.SoapBindingUse.Literal, ParameterStyle:=System.Web.Services.Protocols.SoapParameterStyle.Wrapped)>  _
        Public Function ServerHostessRewardReCalculation(ByVal ds As System.Data.DataSet, ByVal DataPeriod As Integer, ByVal FROM_DATE As Integer, ByVal TO_DATE As Integer) As Boolean
            ' Mirrors the staff recalculation: four values, no WriteMode.
            Dim results() As Object = Me.Invoke("ServerHostessRewardReCalculation", New Object() {ds, DataPeriod, FROM_DATE, TO_DATE})
            Return CType(results(0),Boolean)
        End Function
        
        Public Overloads Sub ServerHostessRewardReCalculationAsync(ByVal ds As System.Data.DataSet, ByVal DataPeriod As Integer, ByVal FROM_DATE As Integer, ByVal TO_DATE As Integer)
            Me.ServerHostessRewardReCalculationAsync(ds, DataPeriod, FROM_DATE, TO_DATE, Nothing)
        End Sub
        
        Public Overloads Sub ServerHostessRewardReCalculationAsync(ByVal ds As System.Data.DataSet, ByVal DataPeriod As Integer, ByVal FROM_DATE As Integer, ByVal TO_DATE As Integer, ByVal userState As Object)
            If (Me.ServerHostessRewardReCalculationOperationCompleted Is Nothing) Then
                Me.ServerHostessRewardReCalculationOperationCompleted = AddressOf Me.OnServerHostessRewardReCalculationOperationCompleted
            End If
            Me.InvokeAsync("ServerHostessRewardReCalculation", New Object() {ds, DataPeriod, FROM_DATE, TO_DATE}, Me.ServerHostessRewardReCalculationOperationCompleted, userState)
        End Sub
        
        Private Sub OnServerHostessRewardReCalculationOperationCompleted(ByVal arg As Object)
            If (Not (Me.ServerHostessRewardReCalculationCompletedEvent) Is Nothing) Then
                Dim invokeArgs As System.Web.Services.Protocols.InvokeCompletedEventArgs = CType(arg,System.Web.Services.Protocols.InvokeCompletedEventArgs)
                RaiseEvent ServerHostessRewardReCalculationCompleted(Me, New ServerHostessRewardReCalculationCompletedEventArgs(invokeArgs.Results, invokeArgs.Error, invokeArgs.Cancelled, invokeArgs.UserState))
            End If
        End Sub
        
        ''' <summary>
        ''' The base CancelAsync is Protected, so this public member exposes it. It finds the
        ''' pending call by the userState given to its ...Async method, so each concurrent call
        ''' needs its own state object to be cancelled on its own.
        ''' </summary>
        Public Shadows Sub CancelAsync(ByVal userState As Object)
            MyBase.CancelAsync(userState)
        End Sub
        
        ''' <summary>
        ''' Counts a URL as local only when its host is localhost, in any letter case, and its port
        ''' is 1024 or higher.
        ''' </summary>
        Private Function IsLocalFileSystemWebService(ByVal serviceUrl As String) As Boolean
            ' Nothing, or the String.Empty instance, returns False before the Uri constructor,
            ' which would throw on either.
            If ((serviceUrl Is Nothing)  _
                        OrElse (serviceUrl Is String.Empty)) Then
                Return false
            End If
            ' Any other string must be an absolute URI, or the Uri constructor throws, and the
            ' exception leaves the constructor or Url setter that called this.
            Dim wsUri As System.Uri = New System.Uri(serviceUrl)
            If ((wsUri.Port >= 1024)  _
                        AndAlso (String.Compare(wsUri.Host, "localHost", System.StringComparison.OrdinalIgnoreCase) = 0)) Then
                Return true
            End If
            Return false
        End Function
    End Class
    
End Namespace
