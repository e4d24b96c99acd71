' The completion delegates and event-argument classes that the WebService proxy (WebService.vb)
' declares its events with, in the form wsdl.exe generates them.
Namespace com.dalvatec.www

    ''' <summary>
    ''' Each of the fourteen delegate and args pairs here matches one operation of the same name in
    ''' the head-office contract (the IHeadOffice operations). A handler receives the proxy as
    ''' sender and the completion details as e.
    ''' </summary>
    Public Delegate Sub MsSqlReadCompletedEventHandler(ByVal sender As Object, ByVal e As MsSqlReadCompletedEventArgs)

    ''' <summary>
    ''' The base AsyncCompletedEventArgs carries Error, Cancelled and UserState; a handler should
    ''' check Error and Cancelled before treating the call as done.
    ''' </summary>
    Public Class MsSqlReadCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Friend means only code in this assembly can create these args; handlers elsewhere only
        ''' receive them.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            ' The exception passed here becomes e.Error. RaiseExceptionIfNecessary then throws a
            ' TargetInvocationException wrapping it, or an InvalidOperationException when
            ' cancelled is True.
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Delegate Sub MsSqlUpdateCompletedEventHandler(ByVal sender As Object, ByVal e As MsSqlUpdateCompletedEventArgs)

    Public Class MsSqlUpdateCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Delegate Sub MsSqlExecuteCompletedEventHandler(ByVal sender As Object, ByVal e As MsSqlExecuteCompletedEventArgs)

    Public Class MsSqlExecuteCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Delegate Sub ServerConnectionCheckCompletedEventHandler(ByVal sender As Object, ByVal e As ServerConnectionCheckCompletedEventArgs)

    Public Class ServerConnectionCheckCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' userState comes back unchanged as e.UserState, so a caller that starts several
        ''' connection checks can tell their completions apart.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Delegate Sub LocalToServerUpLoadCompletedEventHandler(ByVal sender As Object, ByVal e As LocalToServerUpLoadCompletedEventArgs)

    Public Class LocalToServerUpLoadCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' As with every pair, an upload that failed on the service arrives here as a non-null
        ''' exception rather than as a thrown error.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Delegate Sub AttendanceUpdateCompletedEventHandler(ByVal sender As Object, ByVal e As AttendanceUpdateCompletedEventArgs)

    Public Class AttendanceUpdateCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Delegate Sub AttendanceDaliyDataCreateCompletedEventHandler(ByVal sender As Object, ByVal e As AttendanceDaliyDataCreateCompletedEventArgs)

    Public Class AttendanceDaliyDataCreateCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Delegate Sub SummaryDaliyDataCreateCompletedEventHandler(ByVal sender As Object, ByVal e As SummaryDaliyDataCreateCompletedEventArgs)

    Public Class SummaryDaliyDataCreateCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Delegate Sub ServerStaffSalaryMasterInitCompletedEventHandler(ByVal sender As Object, ByVal e As ServerStaffSalaryMasterInitCompletedEventArgs)

    Public Class ServerStaffSalaryMasterInitCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Delegate Sub ServerStaffSalaryCalculationCompletedEventHandler(ByVal sender As Object, ByVal e As ServerStaffSalaryCalculationCompletedEventArgs)

    Public Class ServerStaffSalaryCalculationCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' Cancelled and Error are independent in the base class; a handler that only tests Error
        ''' would treat a cancelled calculation as finished.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Delegate Sub ServerStaffSalaryReCalculationCompletedEventHandler(ByVal sender As Object, ByVal e As ServerStaffSalaryReCalculationCompletedEventArgs)

    Public Class ServerStaffSalaryReCalculationCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Delegate Sub ServerHostessRewardMasterInitCompletedEventHandler(ByVal sender As Object, ByVal e As ServerHostessRewardMasterInitCompletedEventArgs)

    Public Class ServerHostessRewardMasterInitCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Delegate Sub ServerHostessRewardCalculationCompletedEventHandler(ByVal sender As Object, ByVal e As ServerHostessRewardCalculationCompletedEventArgs)

    Public Class ServerHostessRewardCalculationCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

    Public Delegate Sub ServerHostessRewardReCalculationCompletedEventHandler(ByVal sender As Object, ByVal e As ServerHostessRewardReCalculationCompletedEventArgs)

    Public Class ServerHostessRewardReCalculationCompletedEventArgs
        Inherits System.ComponentModel.AsyncCompletedEventArgs

        ''' <summary>
        ''' This constructor also just forwards exception, cancelled and userState to the base
        ''' class, like every other args class in this file.
        ''' </summary>
        Friend Sub New(ByVal results() As Object, ByVal exception As System.Exception, ByVal cancelled As Boolean, ByVal userState As Object)
            MyBase.New(exception, cancelled, userState)
        End Sub
    End Class

End Namespace
