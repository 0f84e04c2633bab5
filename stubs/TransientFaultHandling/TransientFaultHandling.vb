' Stand-in for Enterprise Library's Transient Fault Handling block (not served by any registry here):
' only the members that LogicFunctions.ReliableSQLFunctions calls, written from those callers.
Imports System.Data.SqlClient
Imports System.Net.Sockets
Imports System.Runtime.CompilerServices
Imports System.Threading

Namespace Microsoft.Practices.EnterpriseLibrary.TransientFaultHandling

    Public Interface ITransientErrorDetectionStrategy
        Function IsTransient(ByVal ex As Exception) As Boolean
    End Interface

    ''' <summary>SQL errors that may pass: timeouts, dropped or refused connections, throttling.</summary>
    Public Class SqlDatabaseTransientErrorDetectionStrategy
        Implements ITransientErrorDetectionStrategy

        Private Shared ReadOnly TransientNumbers As Integer() = {-2, 20, 64, 233, 1205, 10053, 10054, 10060, 10061, 10928, 10929, 40143, 40197, 40501, 40540, 40613, 49918, 49919, 49920}

        Public Function IsTransient(ByVal ex As Exception) As Boolean Implements ITransientErrorDetectionStrategy.IsTransient
            While ex IsNot Nothing
                If TypeOf ex Is TimeoutException Then Return True
                Dim sqlEx = TryCast(ex, SqlException)
                If sqlEx IsNot Nothing Then
                    For Each err As SqlError In sqlEx.Errors
                        If Array.IndexOf(TransientNumbers, err.Number) >= 0 Then Return True
                    Next
                    If Array.IndexOf(TransientNumbers, sqlEx.Number) >= 0 Then Return True
                End If
                Dim sockEx = TryCast(ex, SocketException)
                If sockEx IsNot Nothing Then
                    Select Case sockEx.SocketErrorCode
                        Case SocketError.ConnectionRefused, SocketError.ConnectionReset, SocketError.ConnectionAborted, SocketError.TimedOut
                            Return True
                    End Select
                    Return False
                End If
                ex = ex.InnerException
            End While
            Return False
        End Function
    End Class

    Public MustInherit Class RetryStrategy
        Protected Sub New(ByVal name As String, ByVal retryCount As Integer)
            Me.Name = name
            Me.RetryCount = retryCount
        End Sub

        Public ReadOnly Property Name As String
        Public ReadOnly Property RetryCount As Integer

        ''' <summary>The wait before the given retry (1 for the first).</summary>
        Public MustOverride Function GetInterval(ByVal retry As Integer) As TimeSpan
    End Class

    Public Class FixedInterval
        Inherits RetryStrategy

        Private ReadOnly _interval As TimeSpan

        Public Sub New(ByVal name As String, ByVal retryCount As Integer, ByVal retryInterval As TimeSpan)
            MyBase.New(name, retryCount)
            _interval = retryInterval
        End Sub

        Public Overrides Function GetInterval(ByVal retry As Integer) As TimeSpan
            Return _interval
        End Function
    End Class

    Public Class RetryManager
        Private Shared _default As RetryManager
        Private ReadOnly _strategies As New Dictionary(Of String, RetryStrategy)
        Private ReadOnly _defaultName As String

        Public Sub New(ByVal retryStrategies As IEnumerable(Of RetryStrategy), ByVal defaultRetryStrategyName As String)
            For Each s In retryStrategies
                _strategies(s.Name) = s
            Next
            _defaultName = defaultRetryStrategyName
        End Sub

        Public Shared Sub SetDefault(ByVal retryManager As RetryManager, ByVal throwIfSet As Boolean)
            If _default IsNot Nothing AndAlso throwIfSet Then Throw New InvalidOperationException("The default RetryManager is already set.")
            _default = retryManager
        End Sub

        ''' <summary>The default manager's default strategy, or Nothing.</summary>
        Friend Shared Function DefaultStrategy() As RetryStrategy
            Dim s As RetryStrategy = Nothing
            If _default IsNot Nothing AndAlso _default._defaultName IsNot Nothing Then _default._strategies.TryGetValue(_default._defaultName, s)
            Return s
        End Function
    End Class

    Public Class RetryPolicy
        Private ReadOnly _strategy As ITransientErrorDetectionStrategy
        Private ReadOnly _retryCount As Integer

        Public Sub New(ByVal errorDetectionStrategy As ITransientErrorDetectionStrategy, ByVal retryCount As Integer)
            _strategy = errorDetectionStrategy
            _retryCount = retryCount
        End Sub

        Public Function ExecuteAction(Of TResult)(ByVal func As Func(Of TResult)) As TResult
            Dim attempt As Integer = 0
            Do
                Try
                    Return func()
                Catch ex As Exception When attempt < _retryCount AndAlso _strategy.IsTransient(ex)
                    attempt += 1
                    ' The wait comes from the default RetryManager's default strategy, or one
                    ' second when there is none, and not from this policy. The library's
                    ' RetryPolicy built from a detection strategy and a count waits its own fixed
                    ' interval between retries.
                    Thread.Sleep(CurrentInterval(attempt))
                End Try
            Loop
        End Function

        Public Sub ExecuteAction(ByVal action As Action)
            ExecuteAction(Function()
                              action()
                              Return True
                          End Function)
        End Sub

        Private Shared Function CurrentInterval(ByVal attempt As Integer) As TimeSpan
            Dim s = RetryManager.DefaultStrategy()
            Return If(s Is Nothing, TimeSpan.FromSeconds(1), s.GetInterval(attempt))
        End Function

        ''' <summary>
        ''' With no default RetryManager set, this stub runs the command once with zero retries. The
        ''' library's extensions go through RetryManager.Instance, which throws
        ''' InvalidOperationException until SetDefault has been called.
        ''' </summary>
        Friend Shared ReadOnly Property DefaultPolicy As RetryPolicy
            Get
                Dim s = RetryManager.DefaultStrategy()
                Return New RetryPolicy(New SqlDatabaseTransientErrorDetectionStrategy(), If(s Is Nothing, 0, s.RetryCount))
            End Get
        End Property
    End Class

    Public Class ReliableSqlConnection
        Implements IDisposable

        Private ReadOnly _connection As SqlConnection

        Public Sub New(ByVal connectionString As String)
            _connection = New SqlConnection(connectionString)
        End Sub

        Public ReadOnly Property Current As SqlConnection
            Get
                Return _connection
            End Get
        End Property

        Public Sub Open(ByVal retryPolicy As RetryPolicy)
            retryPolicy.ExecuteAction(Sub() If _connection.State <> ConnectionState.Open Then _connection.Open())
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            _connection.Dispose()
        End Sub
    End Class

    Public Module SqlCommandExtensions
        <Extension()>
        Public Function ExecuteNonQueryWithRetry(ByVal command As SqlCommand) As Integer
            Return RetryPolicy.DefaultPolicy.ExecuteAction(Function() command.ExecuteNonQuery())
        End Function

        <Extension()>
        Public Function ExecuteScalarWithRetry(ByVal command As SqlCommand) As Object
            Return RetryPolicy.DefaultPolicy.ExecuteAction(Function() command.ExecuteScalar())
        End Function
    End Module

End Namespace
