' Detects screen saver and monitor power changes and raises events for them. A one-second timer
' polls SystemParametersInfo and raises ScreenSaver only when the running state changes.
' PreFilterMessage, once registered as a message filter, raises ScreenPower for SC_MONITORPOWER
' system commands. SetScreenSaverActive turns the screen saver setting on or off.
Imports System.Runtime.InteropServices
Imports System.Windows.Forms

Public Class ScreenSaver
    Implements IMessageFilter

    Public Const SPI_GETSCREENSAVERRUNNING As Integer = &H72
    Private Const SPI_SETSCREENSAVERACTIVE As Integer = 17
    Private Const SPIF_SENDWININICHANGE As Integer = 2

    <DllImport("user32.dll", EntryPoint:="SystemParametersInfo", CharSet:=CharSet.Auto, SetLastError:=True)>
    Public Shared Function SystemParametersInfo(ByVal uiAction As Integer, ByVal uiParam As Integer, ByRef pvParam As Boolean, ByVal fWinIni As Integer) As Integer

    End Function

    ''' <summary>
    ''' Elapsed fires on a thread-pool thread, so handlers of ScreenSaver run off the UI thread.
    ''' </summary>
    Private WithEvents Timer As Timers.Timer = New Timers.Timer(1000)

    Public Event ScreenSaver(State As Boolean)
    Public Event ScreenPower(State As MonitorPowerState)
    Private _ScreenSaverState As Boolean = False
    Public ReadOnly Property ScreenSaverState As Boolean
        Get
            Return _ScreenSaverState
        End Get
    End Property
    ''' <summary>
    ''' Starts False, so no event is raised while the screen saver stays off after construction.
    ''' </summary>
    Private OldState As Boolean = False

    Public Sub New()
        StartPolling(Timer, New WeakReference(Me))
    End Sub

    ''' <summary>
    ''' Shared, and it captures only a WeakReference, so the timer does not keep the instance alive.
    ''' After the instance is collected, the next tick disposes the timer.
    ''' </summary>
    Private Shared Sub StartPolling(pollTimer As Timers.Timer, owner As WeakReference)
        AddHandler pollTimer.Elapsed, Sub(sender As Object, e As Timers.ElapsedEventArgs)
                                          Dim target As ScreenSaver = TryCast(owner.Target, ScreenSaver)
                                          If target Is Nothing Then
                                              pollTimer.Dispose()
                                          Else
                                              target.Timer_Elapsed(sender, e)
                                          End If
                                      End Sub
        pollTimer.Start()
    End Sub

    Private Sub Timer_Elapsed(sender As Object, e As Timers.ElapsedEventArgs)
        Try
            ' The running state is written straight into _ScreenSaverState through the ByRef
            ' parameter.
            SystemParametersInfo(SPI_GETSCREENSAVERRUNNING, 0, _ScreenSaverState, 0)

            If OldState <> ScreenSaverState Then
                OldState = ScreenSaverState
                RaiseEvent ScreenSaver(ScreenSaverState)
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Sub SetScreenSaverActive(Active As Boolean)
        Try
            ' SPIF_SENDWININICHANGE broadcasts the changed setting to other windows.
            SystemParametersInfo(SPI_SETSCREENSAVERACTIVE, If(Active, 1, 0), False, SPIF_SENDWININICHANGE)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Receives messages only after the instance is added with Application.AddMessageFilter.
    ''' </summary>
    Public Function PreFilterMessage(ByRef m As Message) As Boolean Implements IMessageFilter.PreFilterMessage
        Try

            ' For SC_MONITORPOWER, LParam carries the monitor power state.
            If m.Msg = WindowsMessageCodes.WindowsSystemMessage.WM_SYSCOMMAND Then
                Dim command As WindowsMessageCodes.WM_SYSCOMMAND = CType(CInt(m.WParam), WindowsMessageCodes.WM_SYSCOMMAND)

                Select Case command
                    Case WindowsMessageCodes.WM_SYSCOMMAND.SC_MONITORPOWER
                        ' LParam is cast to MonitorPowerState unchecked.
                        RaiseEvent ScreenPower(CType(CInt(m.LParam), MonitorPowerState))
                End Select
            End If

        Catch ex As Exception

        End Try

        ' Returning False lets every message continue on to its target window.
        Return False
    End Function


    ''' <summary>
    ''' Stops the poll timer if the instance is finalized before the timer handler disposes it.
    ''' </summary>
    Protected Overrides Sub Finalize()
        Try
            If Timer IsNot Nothing Then
                Timer.Stop()
            End If
        Catch ex As Exception

        End Try

        MyBase.Finalize()

    End Sub
End Class
