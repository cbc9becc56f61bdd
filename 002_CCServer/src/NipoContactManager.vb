' Keeps a phone-number cache for one campaign, filled from the nipo master through a
' NipoChannelHandler and emptied back to it. A timer block calls TriggerCacheRefill at a fixed
' interval. That method sizes each request from GetNumberOfContactsToRefill minus the numbers
' still awaited. AddContactToCache adds each number as it arrives and lowers that awaited count,
' so the two methods share the pending count and its timestamp. Used numbers go back with a reason
' code from UpdateContact, and while the campaign is closed every cached number goes back as
' unused.
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports System.Collections.Concurrent
Imports wellevex
Imports wellevex.Netty.Nipo

Public Class NipoContactManager
    Inherits ContactManagerBase
    Implements IDisposable

    Private Property _cacheRefillActionBlock As wellevex.DataFlow.TimerTriggeredActionBlock

    Private Const _cacheRefillActionBlockInterval As Double = 1000

    ''' <summary>
    ''' Numbers already requested from the master but not yet received. It is raised when a request
    ''' goes out and lowered by one per arriving number, never below zero.
    ''' </summary>
    Private _currentCountOfPendingNumbers As Integer = 0
    ''' <summary>
    ''' Starts far in the future. The first refill finds nothing pending and overwrites it, so the
    ''' negative difference it gives is never compared against the timeout.
    ''' </summary>
    Private _lastTimeANumberWasReceivedOrNoNumbersWerePending As Date = Date.MaxValue
    ''' <summary>
    ''' Longest silence allowed while numbers are pending before the request is written off.
    ''' </summary>
    Private _timeoutPeriod As TimeSpan = TimeSpan.FromSeconds(20)

    Private _disposed As Boolean = False

    Private _nipoChannelHandler As NipoChannelHandler

    Public Sub New(channelHandler As NipoChannelHandler, campaign As Campaign)
        MyBase.New(campaign)

        ' The campaign comes from the base constructor, so the trace head can already show its
        ' name and ID.
        UpdateTraceHead()

        _nipoChannelHandler = channelHandler

        InitCacheRefillActionBlock()
    End Sub

    Private Sub InitCacheRefillActionBlock()
        ' The constant is passed to the timer block as its interval. Every tick runs
        ' TriggerCacheRefill.
        _cacheRefillActionBlock = New wellevex.DataFlow.TimerTriggeredActionBlock(_cacheRefillActionBlockInterval, False, Function() False, GlobalElements.CampaignTrace, True, True)
        _cacheRefillActionBlock.Action = Sub()
                                             TriggerCacheRefill()
                                         End Sub
    End Sub

    Private Sub UpdateTraceHead()
        Try
            If Campaign Is Nothing Then
                Trace.Head = "NipoContactManager: "
            Else
                Trace.Head = String.Format("NipoContactManager {0} ({1}): ", Campaign.Name, Campaign.ID)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub TriggerCacheRefill()
        Try
            ' A closed campaign requests nothing and hands all cached numbers back on every tick.
            If Not Campaign.Open Then
                FlushCache()
                Exit Sub
            End If

            ' While numbers are pending, a refill waits until 20 seconds pass with no number
            ' arriving. After that the master is treated as timed out, the pending count is
            ' cleared and the clock restarts, so a new request can go out.
            Dim timeSinceLastTimeANumberWasReceivedOrNoNumbersWerePending As TimeSpan = ServerTime.Now - _lastTimeANumberWasReceivedOrNoNumbersWerePending

            If _currentCountOfPendingNumbers > 0 Then
                If timeSinceLastTimeANumberWasReceivedOrNoNumbersWerePending <= _timeoutPeriod Then
                    Trace.Verbose("No refill executed because there are still ", _currentCountOfPendingNumbers, " pending numbers from nipo master")
                    Exit Sub
                Else
                    Trace.Verbose("Nipo master timed out while sending numbers.")
                    _currentCountOfPendingNumbers = 0
                    _lastTimeANumberWasReceivedOrNoNumbersWerePending = ServerTime.Now
                End If
            Else
                _lastTimeANumberWasReceivedOrNoNumbersWerePending = ServerTime.Now
            End If

            ' Example: if GetNumberOfContactsToRefill gives 10 and 4 are pending, 6 are requested
            ' and pending becomes 10. If it gives 3 with 4 pending, the result is -1 and nothing
            ' is requested. If it gives exactly 4, zero is added and RefillContacts sends nothing.
            Dim numberOfContactsToRefill As Integer = GetNumberOfContactsToRefill() - _currentCountOfPendingNumbers

            If numberOfContactsToRefill >= 0 Then
                ' Pending is raised before the send. If the send throws, the count stays raised
                ' until the 20-second timeout clears it.
                _currentCountOfPendingNumbers += numberOfContactsToRefill

                RefillContacts(numberOfContactsToRefill)
            Else
                Trace.Verbose("CurrentCountOfPendingNumbers: ", _currentCountOfPendingNumbers)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Async Sub, so the timer tick does not wait for the send. Errors are only traced.
    ''' </summary>
    Private Async Sub RefillContacts(numberOfContactsToRefill As Integer)
        Try
            If numberOfContactsToRefill > 0 Then
                Await _nipoChannelHandler.SendMessageAsync(New GetTelephoneNumbersNipoMessage(Campaign.ExternalCampaignName, numberOfContactsToRefill))

                Trace.Verbose("Requested ", numberOfContactsToRefill, " numbers from nipo master.")

                ' Set only after the request message has been sent without error.
                _lastCacheRefillTime = ServerTime.Now
            End If
        Catch ex As Exception
            Trace.Error(ex)

        End Try
    End Sub

    Public Sub AddContactToCache(numberId As Integer, receivedNumber As String, receivedAlternativeNumber As String)
        Try
            Trace.Info("Add contact with ID ", numberId)

            Dim contactToCache As New Struct_Contact With {
                .ID = numberId.ToString,
                .Phone = receivedNumber,
                .AlternativeNumberToPresent = receivedAlternativeNumber,
                .ConversationSuccessful = OutboundConversationSuccessState.NotUsed
            }

            _cachedContacts.Add(contactToCache)

            ' Numbers that arrive after a timeout has reset pending to zero are still cached. The
            ' count just stays at zero.
            If _currentCountOfPendingNumbers > 0 Then
                _currentCountOfPendingNumbers -= 1
            End If

            ' Each arrival restarts the 20-second window, so a slow but steady stream never times
            ' out.
            _lastTimeANumberWasReceivedOrNoNumbersWerePending = ServerTime.Now
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Overrides Sub ForceCacheFill()
        ' Runs the refill action at once instead of waiting for the next tick.
        _cacheRefillActionBlock.Invoke()
    End Sub

    Public Sub StopAutomaticCacheRefilling()
        _cacheRefillActionBlock.StopTimer()
    End Sub

    Public Overrides Sub Close()
        Trace.Info("Closing cache")

        FlushCache()
    End Sub

    ''' <summary>
    ''' Async Sub: callers cannot await it, and any failure to send is only traced.
    ''' </summary>
    Public Overrides Async Sub UpdateContact(contact As Struct_Contact)
        Try
            Trace.Info("Update ", contact)

            'Do not send successful conversations back 
            If contact.ConversationSuccessful = OutboundConversationSuccessState.Successful Then
                Trace.Info("Do not send contact with ID ", contact.ID, " back")
                Exit Sub
            End If

            Dim sendingBackReason As NipoSendingNumberBackReason

            ' Each final call state maps to the reason code reported to the master. Any unlisted
            ' state reports OtherReasons.
            Select Case contact.LastState
                Case OutboundContactState.AnsweringMaschine
                    sendingBackReason = NipoSendingNumberBackReason.AnswerDevice
                Case OutboundContactState.AUFGELEGT__unterbrochen, OutboundContactState.UNBEKANNT_NICHT_GEHALTEN
                    sendingBackReason = NipoSendingNumberBackReason.AbandonedCall
                Case OutboundContactState.WrongNumber
                    sendingBackReason = NipoSendingNumberBackReason.WrongNumber
                Case OutboundContactState.KEIN_ANRUF_MAZ
                    sendingBackReason = NipoSendingNumberBackReason.OtherReasons
                Case OutboundContactState.AUSSERHALB_ZYKLUS_MAZ
                    sendingBackReason = NipoSendingNumberBackReason.OtherReasons
                Case Else
                    sendingBackReason = NipoSendingNumberBackReason.OtherReasons
            End Select

            ' Example: a contact whose last state was AnsweringMaschine goes back with
            ' AnswerDevice.
            Await _nipoChannelHandler.SendMessageAsync(New SendBackTelephoneNumberNipoMessage(Campaign.ExternalCampaignName, Int32.Parse(contact.ID), sendingBackReason))

            Trace.Info("Sent contact with ID ", contact.ID, " back to nipo master with reason ", sendingBackReason)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Async Sub, so Close and TriggerCacheRefill return before the numbers have been sent back.
    ''' </summary>
    Public Overrides Async Sub FlushCache()
        Try
            If CachedContacts.Count > 0 Then
                Trace.Verbose("Flushing")

                Await SendBackAllUnusedContacts()
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Overrides Sub MoveContactToCampaign(contact As Struct_Contact, campaignName As String)
    End Sub

    Public Overrides Sub ResetReachedContacts()
    End Sub

    Public Async Function SendBackAllUnusedContacts() As Task
        Dim contact As Struct_Contact = Nothing

        ' Numbers are dequeued one at a time, and each send is awaited before the next number is
        ' taken. If a send throws, the remaining numbers stay in the cache.
        Do While CachedContacts.TryDequeue(contact)
            ' Every number sent back here is reported as NumberNotUsed, whatever state it was in.
            Await _nipoChannelHandler.SendMessageAsync(
                New SendBackTelephoneNumberNipoMessage(Campaign.ExternalCampaignName, Int32.Parse(contact.ID), NipoSendingNumberBackReason.NumberNotUsed)
            )
        Loop

        Trace.Info("Sent back ", _cachedContacts.Values.Count, " unused numbers back to nipo master.")
    End Function

    Public Overrides Function ToString() As String
        Return Campaign.ToString() & "-Cache"
    End Function

#Region "IDisposable Support"
    ''' <summary>
    ''' Exceptions from cleanup are swallowed, so Dispose never throws to its caller.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            ' Dieser Code wird hinzugefügt, um das Dispose-Muster richtig zu implementieren.
            Dispose(True)
            GC.SuppressFinalize(Me)
        Catch ex As Exception
            'ignore
        End Try
    End Sub

    ' Dieser Code wird hinzugefügt, um das Dispose-Muster richtig zu implementieren.
    Protected Overridable Sub Dispose(disposing As Boolean)
        Try
            ' The flag is set first, so later calls do nothing even if this cleanup fails.
            If Not _disposed Then
                _disposed = True

                If disposing Then
                    If _cacheRefillActionBlock IsNot Nothing Then
                        ' Stops automatic refills. The cache is not flushed here; Close does that.
                        _cacheRefillActionBlock.Dispose()
                        _cacheRefillActionBlock = Nothing
                    End If
                End If
            End If
        Catch ex As Exception
            'ignore
        End Try
    End Sub
#End Region

End Class
