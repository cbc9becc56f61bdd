' Collects administrator error reports in a queue and, on each run of a triggered action block,
' merges them into a store keyed by error type and identifier. It sends each due entry to all
' administrators and then drops entries whose severity is disabled or that first occurred more
' than a day ago. The InformAdmin overloads only enqueue, while Update invokes the block, whose
' action always runs HandleErrorQueue, SendMessages and DeleteObsoleteMessages in that order. The
' queue and the store are concurrent collections, shared between callers and the block's action.
Imports wellevex.Messaging.Mappings
Imports wellevex.Tracing
Imports VellaTo

Public Class AdminErrorManager
    Implements IDisposable

    ''' <summary>
    ''' Every trace line from this class is prefixed with the Head text so its entries can be told
    ''' apart in the server trace.
    ''' </summary>
    Private ReadOnly trace As New Trace(TraceFacilities.ServerTraceFacility, TraceSwitches.ServerTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion()) With {.Head = "AdminErrorManager: "}

    ''' <summary>
    ''' Passed to the timer block as its due time in milliseconds, so a one-minute span becomes
    ''' 60000.
    ''' </summary>
    Private ReadOnly _timerUpdateInverval As New TimeSpan(0, 1, 0)
    ''' <summary>
    ''' Floor on the resend interval: with a per-severity update time of 30 s,
    ''' ErrorMessageShouldBeSend still waits Math.Max(60, 30) = 60 s between sends.
    ''' </summary>
    Private ReadOnly _minimumUpdateTime As New TimeSpan(0, 1, 0)
    ''' <summary>
    ''' Age limit measured from an entry's first occurrence; older entries are removed by
    ''' DeleteObsoleteMessages.
    ''' </summary>
    Private ReadOnly _maximumUpdateTime As New TimeSpan(24, 0, 0)

    ''' <summary>
    ''' Both constructors set its Action to the same three-step run, and Update invokes it.
    ''' </summary>
    Private ReadOnly _handleQueueAndSendMessagesActionBlock As wellevex.DataFlow.ITriggeredActionBlock
    ''' <summary>
    ''' Used by the MessageBase overload of TrySendMessageToAllAdmins; the public constructor points
    ''' it at SendMessagesToAll.TrySendMessageToAllAdmins.
    ''' </summary>
    Private ReadOnly _trySendMessageToAllAdminsMethod As Func(Of wellevex.Messaging.MessageBase, Boolean) = Nothing

    Private _disposed As Boolean = False

    ''' <summary>
    ''' One entry per (error type, identifier) pair, so repeated reports of the same error merge
    ''' into a single message instead of piling up.
    ''' </summary>
    Friend ReadOnly _errorMessages As New Concurrent.ConcurrentDictionary(Of Tuple(Of GeneralEnums.AdminErrorType, String), GeneralDefinitions.AdminErrorMessage)
    ''' <summary>
    ''' Filled by AddErrorToQueue from any caller and drained only inside the block's action by
    ''' HandleErrorQueue.
    ''' </summary>
    Friend ReadOnly _errorQueue As New Concurrent.ConcurrentQueue(Of GeneralDefinitions.AdminError)

    Public Sub New()
        ' The timer block is created paused with immediate set to False, and its start handling is
        ' given the GlobalElements.ServerStopped flag.
        _handleQueueAndSendMessagesActionBlock = New wellevex.DataFlow.TimerTriggeredActionBlock(
            dueTime:=_timerUpdateInverval.TotalMilliseconds,
            immediate:=False, How_To_Handle_Start:=Function() GlobalElements.ServerStopped,
            trace:=Nothing, must_run_immediate_after_awake_from_paused:=True, paused:=True) With
            {
                .Action =
                Sub()
                    ' Merging the queue first lets occurrences reported since the last run be sent
                    ' in this same run; deletion comes last so it sees the entries just rebuilt by
                    ' SendMessages.
                    Try
                        trace.Verbose("Execute started at ", wellevex.ServerTime.Now, ", QueueCount ", _errorQueue.Count, ", StoreCount ", _errorMessages.Count)
                        HandleErrorQueue()
                        SendMessages()
                        DeleteObsoleteMessages()
                        trace.Verbose("Execute finished at ", wellevex.ServerTime.Now, ", QueueCount ", _errorQueue.Count, ", StoreCount ", _errorMessages.Count)
                    Catch e As Exception
                        ' Exceptions are traced here so a failing run does not escape the block's
                        ' action.
                        trace.Error(e)
                    End Try
                End Sub
            }
        _trySendMessageToAllAdminsMethod = AddressOf SendMessagesToAll.TrySendMessageToAllAdmins
    End Sub

    ''' <summary>
    ''' Lets the block and the send delegate be supplied from outside; a Nothing block throws
    ''' ArgumentNullException, while the delegate is stored as given.
    ''' </summary>
    Friend Sub New(triggeredActionBlock As wellevex.DataFlow.ITriggeredActionBlock, trySendMessageToAllAdminsDelegate As Func(Of wellevex.Messaging.MessageBase, Boolean))
        If triggeredActionBlock Is Nothing Then
            Throw New ArgumentNullException("triggeredActionBlock")
        Else
            _handleQueueAndSendMessagesActionBlock = triggeredActionBlock
        End If

        ' Same action as in the public constructor, so both construction paths process the queue
        ' and store identically.
        _handleQueueAndSendMessagesActionBlock.Action =
            Sub()
                Try
                    trace.Verbose("Execute started at ", wellevex.ServerTime.Now, ", QueueCount ", _errorQueue.Count, ", StoreCount ", _errorMessages.Count)
                    HandleErrorQueue()
                    SendMessages()
                    DeleteObsoleteMessages()
                    trace.Verbose("Execute finished at ", wellevex.ServerTime.Now, ", QueueCount ", _errorQueue.Count, ", StoreCount ", _errorMessages.Count)
                Catch e As Exception
                    trace.Error(e)
                End Try
            End Sub
        _trySendMessageToAllAdminsMethod = trySendMessageToAllAdminsDelegate
    End Sub

    ''' <summary>
    ''' Standard dispose pattern: only an explicit dispose releases the block and empties the store,
    ''' but the disposed flag is set in either case and any exception is swallowed.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        Try
            If Not Me._disposed Then
                If disposing Then
                    If _handleQueueAndSendMessagesActionBlock IsNot Nothing Then
                        _handleQueueAndSendMessagesActionBlock.Dispose()
                    End If

                    _errorMessages.Clear()
                End If

                Me._disposed = True
            End If
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' After this, Update and every InformAdmin overload throw ObjectDisposedException.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            Me.Dispose(disposing:=True)
            GC.SuppressFinalize(Me)
        Catch

        End Try
    End Sub

    ''' <summary>
    ''' Builds the store key from the message's type and identifier; on an exception it returns
    ''' Nothing, which makes the dictionary calls in TryAddErrorMessage and TryRemoveErrorMessage
    ''' throw and return False.
    ''' </summary>
    Private Function GetKey(adminErrorMessage As GeneralDefinitions.AdminErrorMessage) As Tuple(Of GeneralEnums.AdminErrorType, String)
        Try
            Return Tuple.Create(adminErrorMessage.ErrorType, adminErrorMessage.ErrorIdentifier)
        Catch ex As Exception
            trace.Error(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' Copies a stored entry into an MSG_Admin_Error, turning the text and additional-info
    ''' sequences into lists; any exception during the copy yields False and the entry stays unsent.
    ''' </summary>
    Private Function TrySendMessageToAllAdmins(errorMessage As GeneralDefinitions.AdminErrorMessage) As Boolean
        Try
            trace.Verbose("TrySendMessageToAllAdmins ", errorMessage)

            Dim Message_Admin_Error = New VellaTo.AdministratorMessaging.MSG_Admin_Error() With
                {
                    .ErrorType = errorMessage.ErrorType,
                    .ErrorIdentifier = errorMessage.ErrorIdentifier,
                    .Severity = errorMessage.ErrorSeverity,
                    .FirstOccurrenceTimeStamp = errorMessage.FirstOccurrenceTimeStamp,
                    .LastOccurrenceTimeStamp = errorMessage.LastOccurrenceTimeStamp,
                    .ErrorText = errorMessage.ErrorText.ToList(),
                    .AdditionalInfoAboutLastOccurence = errorMessage.AdditionalInfoAboutLastOccurence.ToList(),
                    .NumberOfOccurrences = errorMessage.NumberOfOccurrences
                }


            Return TrySendMessageToAllAdmins(Message_Admin_Error)
        Catch ex As Exception
            trace.Error(ex)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Returns whatever the delegate reports; an exception thrown by or while invoking it is traced
    ''' and reported as False.
    ''' </summary>
    Private Function TrySendMessageToAllAdmins(message As wellevex.Messaging.MessageBase) As Boolean
        Try
            Return _trySendMessageToAllAdminsMethod.Invoke(message)
        Catch ex As Exception
            trace.Error(ex)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' False when an entry with the same key already exists, since TryAdd never overwrites.
    ''' </summary>
    Private Function TryAddErrorMessage(adminErrorMessage As GeneralDefinitions.AdminErrorMessage) As Boolean
        Try
            Return _errorMessages.TryAdd(GetKey(adminErrorMessage), adminErrorMessage)
        Catch ex As Exception
            trace.Error(ex)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Removal goes by key alone, so whichever entry currently holds the message's type and
    ''' identifier is removed.
    ''' </summary>
    Private Function TryRemoveErrorMessage(adminErrorMessage As GeneralDefinitions.AdminErrorMessage) As Boolean
        Try
            Dim dummy As GeneralDefinitions.AdminErrorMessage = Nothing
            Return _errorMessages.TryRemove(GetKey(adminErrorMessage), dummy)
        Catch ex As Exception
            trace.Error(ex)
        End Try

        Return False
    End Function

    Private Sub SendMessages()
        Try
            ' ConcurrentDictionary.Values is a snapshot, so removing and re-adding entries inside
            ' the loop does not disturb the enumeration.
            Dim messages = From value In _errorMessages.Values Where ErrorMessageShouldBeSend(value)
            For Each message In messages
                If TrySendMessageToAllAdmins(message) Then
                    Dim now = wellevex.ServerTime.Now
                    trace.Info("All administrators are informed about <", message.ErrorType, ", ", message.ErrorIdentifier, "> with severity ", message.ErrorSeverity, " at ", now)

                    ' After a successful send, the entry is replaced by a new one built only from
                    ' type, identifier, first-occurrence time and the send time; text, additional
                    ' info and occurrence count of the sent entry are not passed on.
                    If TryRemoveErrorMessage(message) Then
                        trace.Verbose("Removed from store: ", message)
                        If TryAddErrorMessage(New GeneralDefinitions.AdminErrorMessage(message.ErrorType, message.ErrorIdentifier, message.FirstOccurrenceTimeStamp, now)) Then
                            trace.Verbose("Added to store: ", message)
                        Else
                            trace.Error("FAILED to add to store: ", message)
                        End If
                    Else
                        trace.Error("FAILED to remove from store: ", message)
                    End If
                Else
                    ' A failed send leaves the entry untouched, so it is tried again on the next
                    ' run.
                    trace.Error("Can NOT inform any administrator about error message <", message.ErrorType, ", ", message.ErrorIdentifier, "> with severity ", message.ErrorSeverity, " at ", wellevex.ServerTime.Now)
                End If
            Next
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    Private Sub DeleteObsoleteMessages()
        Try
            ' Evaluated over a snapshot of the store, like the query in SendMessages.
            Dim messages = From value In _errorMessages.Values Where ErrorMessageShouldBeRemoved(value)
            For Each message In messages
                If TryRemoveErrorMessage(message) Then
                    trace.Info("Removed obsolete administrator error message <", message.ErrorType, ", ", message.ErrorIdentifier, "> with severity ", message.ErrorSeverity, " at ", wellevex.ServerTime.Now)
                Else
                    trace.Verbose("Can NOT removed obsolete administrator error message <", message.ErrorType, ", ", message.ErrorIdentifier, "> with severity ", message.ErrorSeverity, " at ", wellevex.ServerTime.Now)
                End If
            Next
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sends only when the severity is enabled, at least one administrator is logged in, the entry
    ''' has occurrences and enough time has passed since the last send. Example: with a severity
    ''' time of 300 s and a last send 240 s ago, 240 &lt; Math.Max(60, 300), so the entry waits.
    ''' </summary>
    Private Function ErrorMessageShouldBeSend(adminErrorMessage As GeneralDefinitions.AdminErrorMessage) As Boolean
        Try
            Return IsSeverityTypeEnabled(adminErrorMessage.ErrorSeverity) AndAlso
                Not AdministrationAdminTasks.LoggedinAdmins.IsEmpty AndAlso
                adminErrorMessage.NumberOfOccurrences > 0 AndAlso
                (wellevex.ServerTime.Now - adminErrorMessage.LastSentTimeStamp).TotalSeconds >= Math.Max(_minimumUpdateTime.TotalSeconds, GlobalElements.AdminSeverityUpdateTime(adminErrorMessage.ErrorSeverity).TotalSeconds)
        Catch ex As Exception
            trace.Error(ex)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Example: an entry first seen 25 hours ago is 90000 s old, which exceeds 86400 s, so it is
    ''' removed even if it was sent recently.
    ''' </summary>
    Private Function ErrorMessageShouldBeRemoved(adminErrorMessage As GeneralDefinitions.AdminErrorMessage) As Boolean
        Try
            Return Not IsSeverityTypeEnabled(adminErrorMessage.ErrorSeverity) OrElse
                (wellevex.ServerTime.Now - adminErrorMessage.FirstOccurrenceTimeStamp).TotalSeconds > _maximumUpdateTime.TotalSeconds
        Catch ex As Exception
            trace.Error(ex)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Runs the whole queue-merge, send and delete cycle through the block instead of waiting for
    ''' its timer.
    ''' </summary>
    Public Sub Update()
        If Me._disposed Then Throw New ObjectDisposedException("AdminErrorManager object is already disposed.")

        Try
            _handleQueueAndSendMessagesActionBlock.Invoke()
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Drains until the queue reports empty; GetOrAdd creates a bare entry for a new key, and
    ''' AddError then merges the occurrence into it. Under concurrent calls GetOrAdd may run its
    ''' factory more than once, but only one entry is stored.
    ''' </summary>
    Private Sub HandleErrorQueue()
        Try
            Do
                Dim adminError As GeneralDefinitions.AdminError = Nothing
                If _errorQueue.TryDequeue(adminError) Then
                    Dim adminMessage As GeneralDefinitions.AdminErrorMessage = _errorMessages.GetOrAdd(
                        key:=Tuple.Create(adminError.ErrorType, adminError.ErrorIdentifier),
                        valueFactory:=Function() New GeneralDefinitions.AdminErrorMessage(adminError.ErrorType, adminError.ErrorIdentifier))
                    adminMessage.AddError(adminError)
                End If
            Loop While _errorQueue.Count <> 0
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' A severity counts as enabled only when its configured update time is above zero; a zero time
    ''' or a failing lookup disables it.
    ''' </summary>
    Private Function IsSeverityTypeEnabled(errorSeverity As GeneralEnums.AdminSeverity) As Boolean
        Try
            Return GlobalElements.AdminSeverityUpdateTime(errorSeverity).TotalSeconds > 0
        Catch ex As Exception
            trace.Error(ex)
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Uses an empty identifier and text, so all calls with the same error type merge into one
    ''' store entry.
    ''' </summary>
    Public Sub InformAdmin(errorSeverity As GeneralEnums.AdminSeverity, errorType As GeneralEnums.AdminErrorType)
        If Me._disposed Then Throw New ObjectDisposedException("AdminErrorManager object is already disposed.")

        Try
            InformAdmin(errorSeverity, errorType, String.Empty, String.Empty, Nothing)
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' The identifier is empty here too, so distinct texts of the same error type share one entry.
    ''' </summary>
    Public Sub InformAdmin(errorSeverity As GeneralEnums.AdminSeverity, errorType As GeneralEnums.AdminErrorType, errorText As String, Optional additionalInfo As IEnumerable(Of String) = Nothing)
        If Me._disposed Then Throw New ObjectDisposedException("AdminErrorManager object is already disposed.")

        Try
            InformAdmin(errorSeverity, errorType, String.Empty, errorText, additionalInfo)
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The severity is checked at report time as well as in the block's run, so a disabled severity
    ''' is traced and dropped without entering the queue.
    ''' </summary>
    Public Sub InformAdmin(errorSeverity As GeneralEnums.AdminSeverity, errorType As GeneralEnums.AdminErrorType, errorIdentifier As String, errorText As String, additionalInfo As IEnumerable(Of String))
        If Me._disposed Then Throw New ObjectDisposedException("AdminErrorManager object is already disposed.")

        Try
            If IsSeverityTypeEnabled(errorSeverity) Then
                AddErrorToQueue(errorSeverity, errorType, errorIdentifier, errorText, additionalInfo)
            Else
                trace.Error("Severity ", errorSeverity.ToString(), " is disabled. Administrators will NOT be informed about an error ", errorType)
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The time stamp is taken when the error is queued, not when the block's action later merges
    ''' it.
    ''' </summary>
    Private Sub AddErrorToQueue(errorSeverity As GeneralEnums.AdminSeverity, errorType As GeneralEnums.AdminErrorType, errorIdentifier As String, errorText As String, additionalInfo As IEnumerable(Of String))
        Try
            If GlobalElements.SendPort6007Errors OrElse errorType <> 0 Then 'don't send error for port 6007 (port is already in use, otherwise this will throw huge amounts of administrator errors if the system is busy)
                Dim adminError As New GeneralDefinitions.AdminError With {
                    .ErrorSeverity = errorSeverity,
                    .ErrorType = errorType,
                    .ErrorIdentifier = errorIdentifier,
                    .ErrorText = errorText,
                    .AdditionalInfo = additionalInfo,
                    .TimeStamp = wellevex.ServerTime.Now
                }
                _errorQueue.Enqueue(adminError)
                trace.Info("Enqueue an administrator error ", adminError.ToString())
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

End Class
