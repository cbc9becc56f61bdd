' Runs a server form that receives system notifications and closes itself once the server stops.
' On load it subscribes to system time and user-preference change events, and it unsubscribes
' while closing. A time change broadcasts the current server time to every connection. A
' one-second repeating timer polls GlobalElements.ServerStopped and, when that is set, stops
' itself and closes the form on the form's own thread. Most handlers only trace lifecycle steps
' and log any exception.
Option Explicit On
Option Strict Off
Option Infer Off

Imports wellevex.Extensions.Logging
Imports System.Windows.Forms
Imports System.Timers
Imports wellevex.Messaging
Imports VellaTo.GeneralMessaging

Public Class HiddenForm

    ''' <summary>
    ''' A System.Timers.Timer raises Elapsed on a pool thread every 1000 ms, which is why
    ''' Timer_Elapsed must marshal to the form's thread.
    ''' </summary>
    Private WithEvents Timer As New Timers.Timer(1000)

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Try
            Timer.AutoReset = True
            Timer.Start()
        Catch ex As Exception
            Call ServerTrace.Error(ex)
        End Try
    End Sub


    Private Sub HiddenForm_HandleCreated(sender As Object, e As EventArgs) Handles Me.HandleCreated
        Try
            Call ServerTrace.Info("Hidden Form HandleCreated")
        Catch ex As Exception
            Call ServerTrace.Error(ex)
        End Try
    End Sub

    Private Sub HiddenForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Call ServerTrace.Info("Hidden Form Loaded")
            ' SystemEvents are static events that hold the form through these delegates. The
            ' matching RemoveHandler calls in FormClosing detach the same method and target.
            AddHandler Microsoft.Win32.SystemEvents.TimeChanged, AddressOf SystemEvents_TimeChanged
            AddHandler Microsoft.Win32.SystemEvents.UserPreferenceChanged, AddressOf SystemEvents_UPCChanged
        Catch ex As Exception
            Call ServerTrace.Error(ex)
        End Try
    End Sub

    Private Sub HiddenForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            Call ServerTrace.Info("Hidden Form Closing")
            RemoveHandler Microsoft.Win32.SystemEvents.TimeChanged, AddressOf SystemEvents_TimeChanged
            RemoveHandler Microsoft.Win32.SystemEvents.UserPreferenceChanged, AddressOf SystemEvents_UPCChanged
        Catch ex As Exception
            Call ServerTrace.Error(ex)
        End Try
    End Sub

    Private Sub SystemEvents_TimeChanged(sender As Object, e As EventArgs)
        Try
            ServerTrace.Info("System time changed, reload time sensitive elements")
            Try
                Dim Message As New MSG_ServerTime
                ' The server clock is taken after the change, so clients can resynchronise to it.
                Message.Time = wellevex.ServerTime.Now
                SendMessagesToAll.SendAll(Message)
            Catch ex As Exception
                Call ServerTrace.Error(ex)
            End Try
        Catch ex As Exception
            Call ServerTrace.Error(ex)
        End Try
    End Sub

    Private Sub SystemEvents_UPCChanged(sender As Object, e As Microsoft.Win32.UserPreferenceChangedEventArgs)
        Try
            Call ServerTrace.Info("Hidden Form UserPreferencesChanged")
        Catch ex As Exception
            Call ServerTrace.Error(ex)
        End Try
    End Sub

    Private Sub Timer_Elapsed(sender As Object, e As ElapsedEventArgs) Handles Timer.Elapsed
        Try
            ' Invoke runs the check on the thread that owns the form, which Close requires, and
            ' waits until it finishes.
            Me.Invoke(Sub()
                          Try
                              If GlobalElements.ServerStopped = True Then
                                  Timer.Stop()
                                  Me.Close()
                              End If
                          Catch ex As Exception
                              Call ServerTrace.Error(ex)
                          End Try
                      End Sub)
        Catch ex As InvalidOperationException
            If Timer IsNot Nothing Then Timer.Stop()
        Catch ex As Exception
            Call ServerTrace.Error(ex)
        End Try
    End Sub

    Private Sub HiddenForm_HandleDestroyed(sender As Object, e As EventArgs) Handles Me.HandleDestroyed
        Try
            Call ServerTrace.Info("Hidden Form HandleDestroyed")
        Catch ex As Exception
            Call ServerTrace.Error(ex)
        End Try
    End Sub

    Private Sub HiddenForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            Call ServerTrace.Info("Hidden Form Shown")
        Catch ex As Exception
            Call ServerTrace.Error(ex)
        End Try
    End Sub

    Protected Overrides Sub Finalize()
        Try
            ' Exceptions are swallowed here so that the base finalizer below always runs.
            If Timer IsNot Nothing Then Timer.Stop()
        Catch ex As Exception

        End Try
        MyBase.Finalize()
    End Sub
End Class
