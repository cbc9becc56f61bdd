' A splash form that fills a progress bar once and then closes itself. Shown sets the bar range to
' 0..100 and starts a 100 ms System.Timers timer. Each tick marshals onto the UI thread and
' advances the bar by one. The tick after the bar is full counts one lap and closes the form, so
' it stays up for about ten seconds. FormClosed and the finalizer stop the timer.
Imports System.Timers
Imports wellevex
Imports CCAdministrationShared.SharedFunctions
Imports wellevex.Localization.Localizer
Imports VellaTo.ControlExtensions

Public Class SplashScreen

    Private WithEvents API As AdminAPI
    ''' <summary>
    ''' This timer raises Elapsed on a thread-pool thread, which is why PBarTimer_Elapsed marshals
    ''' to the form.
    ''' </summary>
    Private WithEvents PBarTimer As New Timer(100)
    ''' <summary>
    ''' i is the bar position and lp counts completed fills; only lp = 1 closes the form.
    ''' </summary>
    Dim i As Integer = 0
    Dim lp As Integer

    Private Sub SplashScreen_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            If PBarTimer IsNot Nothing Then PBarTimer.Stop()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub Splash_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            ApplicationTitle.Text = "Administration"

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Public Property BarMax As Integer
        Get
            Return PBar.Properties.Maximum
        End Get
        Set(ByVal value As Integer)
            Try
                PBar.Properties.Maximum = value
                PBar.Properties.Minimum = 0
            Catch ex As Exception
                AdminTrace.Error(ex)
            End Try
        End Set
    End Property

    Public Sub New(server As AdminAPI)

        Try

            Me.API = server

            InitializeComponent()
            Text = Localize("Splash")
            TopMost = True

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub PBarTimer_Elapsed(sender As Object, e As ElapsedEventArgs) Handles PBarTimer.Elapsed
        Try

            ' Ticks that arrive before the window handle exists are dropped, since there is
            ' nothing to invoke on yet.
            If IsHandleCreated Then
                BeginInvokeIfRequired(Me, Sub()
                                              Try
                                                  _Elapsed()
                                              Catch ex As Exception
                                                  AdminTrace.Error(ex)
                                              End Try
                                          End Sub)
            End If
        Catch obj As ObjectDisposedException
            AdminTrace.Info("Splash closing or closed")
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub _Elapsed()
        Try

            ' With Maximum 100, ticks 1 to 100 raise i from 1 to 100. On tick 101 the test fails,
            ' so i is reset, lp becomes 1 and the form closes.
            If (i <= PBar.Properties.Maximum - 1) And i >= PBar.Properties.Minimum Then
                i += 1
                PBar.Position = i
            Else
                lp += 1
                i = 0
            End If

            If IsDisposed = False Then
                If lp = 1 Then
                    Me.Close()
                End If
            End If

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub Splash_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try

            Text = Localize("Splash")
            PBar.Properties.Minimum = 0
            PBar.Properties.Maximum = 100
            PBarTimer.Start()

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Protected Overrides Sub Finalize()
        Try
            If PBarTimer IsNot Nothing Then
                PBarTimer.Stop()
            End If
        Catch
        Finally
            MyBase.Finalize()
        End Try
    End Sub

End Class
