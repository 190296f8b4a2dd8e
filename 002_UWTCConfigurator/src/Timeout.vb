' Wraps a one-shot System.Timers.Timer as a flag for polling loops. After construction,
' StartTiming must be called; Done then turns True once the interval passes, set by the Elapsed
' handler on a timer thread. Reset clears Done and restarts the full interval. Both serial helpers
' create it in a Using block, so Dispose stops and releases the timer.
#Region "Imports"
Imports System
Imports System.Timers
#End Region

Friend NotInheritable Class Timeout
    Implements IDisposable
    Private _disposed As Boolean = False
    Private _done As Boolean = False
    Private _running As Boolean = False
    Private _timer As System.Timers.Timer

    Friend Sub New(ByVal timeoutMilliseconds As Double)
        _timer = New System.Timers.Timer(timeoutMilliseconds)
        _timer.AutoReset = False    'one shot event
        AddHandler _timer.Elapsed, AddressOf Me.TimerElapsedHandler
    End Sub

    Friend ReadOnly Property Done() As Boolean
        Get
            Return _done
        End Get
    End Property

    Friend Sub Dispose() Implements IDisposable.Dispose
        If Not _disposed Then
            _timer.Stop()
            _timer.Dispose()
            _disposed = True
        End If

        GC.SuppressFinalize(Me)
    End Sub

    Friend Sub Reset()
        _timer.Stop()
        _done = False
        _timer.Start()
    End Sub

    Friend Sub StartTiming()
        _timer.Start()
    End Sub

    Private Sub TimerElapsedHandler(ByVal sender As Object, ByVal e As System.Timers.ElapsedEventArgs)
        _done = True
        _timer.Stop()
    End Sub
End Class
