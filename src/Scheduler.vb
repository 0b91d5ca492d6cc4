Imports Microsoft.VisualBasic
Imports System
''' <summary>
''' Background thread that requests a page of the site every _CheckFrequency seconds until StopMe is
''' called.
''' </summary>
Public Class Scheduler
    Implements IDisposable

    ''' <summary>
    ''' The interval is in seconds. Start replaces this default of 180.
    ''' </summary>
    Private _CheckFrequency As Integer = 180
    Private Waithandle As New System.Threading.AutoResetEvent(False)
    Private _Cancelled As Boolean = False
    Private internalSyncLock As New Object
    Private disposedValue As Boolean = False        ' To detect redundant calls

    Public Property Cancelled() As Boolean
        Get
            Return _Cancelled
        End Get
        Set(ByVal Value As Boolean)
            _Cancelled = Value
        End Set
    End Property

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then
                StopMe()
            End If
        End If
        Me.disposedValue = True
    End Sub

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Each call starts a new thread. A checkFrequency of 180 waits 180000 ms between requests.
    ''' </summary>
    Public Sub Start(ByVal checkFrequency As Integer)
        Me._CheckFrequency = checkFrequency
        Cancelled = False
        Dim t As New System.Threading.Thread(AddressOf Run)
        t.Name = "t_Schedule(Run)"
        t.Start()
    End Sub

    Private Sub Run()
        Debug.Print("-- Running Job --")
        ' The first ping happens only after one full interval. Values above 2147483 seconds
        ' overflow the Integer product.
        Waithandle.WaitOne((_CheckFrequency * 1000), True)

        Do While Cancelled = False
            'Perform the ping
            PingServer()
            Debug.Print("-- Interval --")
            'Wait until the next interval
            Waithandle.WaitOne((_CheckFrequency * 1000), True)
        Loop
    End Sub


    Public Sub StopMe()
        ' The lock lets only one of several concurrent StopMe calls set Cancelled and signal the
        ' handle.
        SyncLock (internalSyncLock)
            If Cancelled Then
                GoTo AlreadyStopped
            End If
            Cancelled = True
            ' Wakes Run straight away, so stopping does not wait out the rest of the interval.
            Waithandle.Set()
        End SyncLock
        Return

AlreadyStopped:
        Return
    End Sub


    Private Sub PingServer()
        ' Any request failure is swallowed so the loop keeps running. The page content is not
        ' used.
        Try
            Debug.Print("--- Pinging Server ---")
            Using wc As New Net.WebClient
                wc.DownloadString("Http://localhost:49447/default.aspx")
            End Using


        Catch ex As Exception
        End Try
    End Sub

End Class
