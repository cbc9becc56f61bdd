Imports VellaTo
Imports System.Runtime.InteropServices
Imports IpPbx.CLMgrLib
Imports wellevex.Tracing

''' <summary>
''' Pool of booked dialer lines, handed out by GetLine and returned by ReuseLine, plus the
''' registered line state change handlers.
''' </summary>
Public Class PowerDialerLines

#Region "Variables"
    Private PowerDialerLinesPool As New Collections.Concurrent.ConcurrentQueue(Of DialerLine)
    Public HandlerList As New Collections.Concurrent.ConcurrentDictionary(Of IHandleLineStateChange, IHandleLineStateChange)
    Public Shared DTMFDetectionMode As GeneralEnums.DTMFMode = GeneralEnums.DTMFMode.Undefined
#End Region

#Region "Methods"
    Public Sub AddLineChangeHandler(ByVal Handler As IHandleLineStateChange)
        If HandlerList.ContainsKey(Handler) = False Then
            HandlerList.TryAdd(Handler, Handler)
        End If
    End Sub
    Public Sub RemoveLineChangeHandler(ByVal Handler As IHandleLineStateChange)
        If HandlerList.ContainsKey(Handler) = True Then
            HandlerList.TryRemove(Handler, Handler)
        End If
    End Sub

    'Das CLMgr Modul unter Windows 7 gibt einen Fehler aus, dass dem ausführende Thread kein Message-Loop gerechtfertigt.
    'Dieser kann im Synch Mode auch nicht implementiert werden, sodass auf den AsycnhMode umgestellt wird. Das ist länger
    'als Synch Mode realisierbar für CLMgr. Lt. Dokumentation geht das nur bis 6.19 (Xp SP3)
    'Da CCServer im Windows 7+ Mode laufen kann muss die KAV mit Async erfolgen un dals Consequence sind die LineEvents auch
    'als Async Events umgesetzt.

    Private Function LineManagerSynchronusEvents() As Boolean
        Try

            ' Returns True for 6.21 and up or any major above 6, so 6.20 gives False. A failure
            ' while reading the version also gives False.
            If PowerDialerGeneral.LineManagerVersion.dwMajorVersion = 6 And PowerDialerGeneral.LineManagerVersion.dwMinorVersion > 20 Then
                Return True
            End If

            If PowerDialerGeneral.LineManagerVersion.dwMajorVersion > 6 Then
                Return True
            End If

        Catch ex As Exception
            If TraceSwitches.PowerDialerTraceSwitch.TraceError Then
                PowerDialerTrace.Error(ex)
            End If
        End Try
        Return False

    End Function

    Public Function GetLine() As DialerLine
        Try

            Dim Line As DialerLine = Nothing

            ' Lines whose DispState is not 0 go back to the tail so the other lines get tried, and
            ' the loop ends once a line with DispState 0 is dequeued or every queued line was tried once.
            Dim Tries As Integer = PowerDialerLinesPool.Count
            Do While Tries > 0
                Tries -= 1
                If PowerDialerLinesPool.TryDequeue(Line) = True Then
                    If Line.Line.DispState = 0 Then
                        Exit Do
                    End If
                    PowerDialerLinesPool.Enqueue(Line)
                End If
                Line = Nothing
            Loop
            If Line IsNot Nothing Then
                ' UseRFC2833 maps to 1 and every other mode, Undefined included, to 0. This is set
                ' on each hand-out, so a change to the shared mode takes effect on the next line.
                Line.Line.DispSetDtmfDetectionMode(If(DTMFDetectionMode = GeneralEnums.DTMFMode.RFC2833, 1, 0))
            End If
            Return Line

        Catch ex As Exception
            If TraceSwitches.PowerDialerTraceSwitch.TraceError Then
                PowerDialerTrace.Error(ex)
            End If
        End Try
        Return Nothing
    End Function

    Public Sub ReuseLine(dialerLine As DialerLine)
        Try

            If dialerLine Is Nothing Then

            Else
                ' Clearing the streaming link keeps the next user of this line from inheriting the
                ' previous one.
                dialerLine.Line?.DispSetMediastreamingLink(String.Empty)
                PowerDialerLinesPool.Enqueue(dialerLine)

            End If

        Catch ex As Exception
            If TraceSwitches.PowerDialerTraceSwitch.TraceError Then
                PowerDialerTrace.Error(ex)
            End If
        End Try
    End Sub

    Public Sub Reset()
        Try

            Do
                PowerDialerLinesPool.TryDequeue(Nothing)
            Loop Until PowerDialerLinesPool.Count = 0

        Catch ex As Exception
            If TraceSwitches.PowerDialerTraceSwitch.TraceError Then
                PowerDialerTrace.Error(ex)
            End If
        End Try
    End Sub

    Public Function Count() As Integer
        Return PowerDialerLinesPool.Count
    End Function

    Public Sub BookLines()
        Try

            If PowerDialerGeneral.Dialer IsNot Nothing Then
                ' Indexes run from 1023 down to 0, and every index that yields a line is queued,
                ' so the highest index is dequeued first.
                For i As Integer = 1023 To 0 Step -1
                    Try
                        Dim ComLine As ClientLine = CType(PowerDialerGeneral.Dialer.DispGetLine(i), ClientLine)

                        If ComLine IsNot Nothing Then
                            ComLine.DispSetDtmfDetectionMode(4)
                            Dim dialerLine As New DialerLine With {.Line = ComLine, .LineNumber = i}

                            PowerDialerLinesPool.Enqueue(dialerLine)

                        End If
                    Catch ex As COMException
                        PowerDialerTrace.Error(ex)
                        PowerDialerGeneral.LogoffPowerDialer(True) 'Reset Dialer to avoid Operation aborted; throw 0x80010002 (RPC_E_CALL_CANCELED)
                        Exit For

                    End Try
                Next

            End If

            PowerDialerTrace.Info("New Lines Created ", PowerDialerLinesPool.Count)

            ' With no line booked, the phone is marked logged off and logged on again.
            If PowerDialerLinesPool.Count = 0 Then
                PowerDialerGeneral.PowerDialerPhoneLoggedOn = False
                PowerDialerGeneral.LogonPowerDialer(Nothing)
            End If

        Catch ex As Exception
            If TraceSwitches.PowerDialerTraceSwitch.TraceError Then
                PowerDialerTrace.Error(ex)
            End If
        End Try
    End Sub


#End Region

    ''' <summary>
    ''' Booking runs at construction, so PowerDialerGeneral.Dialer must already be set, or the pool
    ''' stays empty and a logon is started.
    ''' </summary>
    Public Sub New()
        Me.BookLines()
    End Sub
End Class
