' Collects one conversation's tracking entries in memory, keeps shared fields in step across them,
' and hands them to ConversationTrackingStatementCreator in one batch. Callers add entries with
' AddEntry or AddRange and may rewrite reason, abandonment or conversation type on all held
' entries. They then call WriteEntries with a classifier, which stamps it on each entry, derives
' summary flags and passes both on; Clear empties the set for reuse. SetClassification is shared
' and updates rows already stored, keyed by GUID.
Imports VellaTo.GeneralEnums

Imports wellevex.LicensingFramework

Public Class ConversationTrackingWriter
    Private ReadOnly _tableName As String
    ''' <summary>
    ''' When False, WriteEntries does nothing at all, not even stamping the classifier, while
    ''' entries keep accumulating.
    ''' </summary>
    Public WriteEntriesToDatabase As Boolean = True

    Private _trackingEntries As New VellaTo.KeyedCollection(Of ConversationTrackingDatabaseEntry)
    ''' <summary>
    ''' Built without bunches; it is the only writer WriteEntries uses.
    ''' </summary>
    Private _conversationTrackingStatementCreator As New ConversationTrackingStatementCreator(withBunches:=False)

    Public Sub New(ByVal tableName As String)
        _tableName = tableName
    End Sub

    Public Sub AddEntry(ByVal trackingEntry As ConversationTrackingDatabaseEntry)
        Try
            For Each entry In _trackingEntries.Values
                ' Every held entry takes the new entry's isAbandoned before it is added, so the
                ' latest entry decides abandonment for the whole set; e.g. two held entries with
                ' False plus a new one with True leave all three True. Any exception from the loop
                ' or the Add is logged and swallowed, and the entry may then be missing.
                entry.isAbandoned = trackingEntry.isAbandoned
            Next
            _trackingEntries.Add(trackingEntry)
        Catch ex As Exception
            GlobalElements.StatisticsTrace.Error(ex)
        End Try
    End Sub

    Public Sub AddRange(ByVal trackingEntries As IEnumerable(Of ConversationTrackingDatabaseEntry))
        For Each entry In trackingEntries
            AddEntry(entry)
        Next
    End Sub

    Public Sub UpdateTrackingEntries(ByVal unregisterReason As wellevex.UnregisterReason, ByVal isAbandoned As Boolean)
        For Each entry In _trackingEntries.Values
            entry.UnregisterReason = unregisterReason
            entry.isAbandoned = isAbandoned
        Next
    End Sub

    Public Sub UpdateEntriesConversationType(ByVal conversationType As VellaTo.ConversationType)
        For Each entry In _trackingEntries.Values
            ' Entries already of the requested type are skipped; afterwards every entry carries
            ' conversationType.
            If entry.ConversationType = conversationType Then Continue For
            entry.ConversationType = conversationType
        Next

    End Sub

    Public Sub WriteEntries(ByVal classifier As String)
        Try
            If WriteEntriesToDatabase Then
                ' Each flag starts False and turns True once any entry matches; none is reset in
                ' the loop, so entry order doesn't matter.
                Dim hasCallbackWithoutArrival As Boolean = False
                Dim hasInterdetion As Boolean = False
                Dim hasDisconnectByCaller As Boolean = False
                Dim hasCallbackByAgent As Boolean = False
                Dim hasCallbackByAgentWithoutArrival As Boolean = False
                Dim hasManuallyCreated As Boolean = False
                Dim hasCallback As Boolean = False

                For Each entry In _trackingEntries.Values
                    Select Case entry.Action
                        Case ConversationState.Call_Initiating_Callback_AgentClicksYes.ToString()
                            If Not hasCallbackByAgent Then hasCallbackByAgent = True
                        Case ConversationState.Call_Queue_Callback_AgentDontAnswer.ToString()
                            If Not hasCallbackByAgentWithoutArrival Then hasCallbackByAgentWithoutArrival = True
                        Case ConversationState.Call_Ringing_Agent.ToString()
                            If Not hasCallbackWithoutArrival Then hasCallbackWithoutArrival = True
                        ' Any of these states sets hasCallback; unlisted states leave all four
                        ' action flags unchanged.
                        Case ConversationState.Call_Alerting.ToString(), ConversationState.Call_Removed.ToString(), ConversationState.Call_UnknownDialingEvent.ToString(), ConversationState.Call_Unregistered.ToString(), ConversationState.Call_Destroy.ToString(), ConversationState.Predictive_Call_Initiating.ToString(), ConversationState.Call_Initiating_Callback_UserConfirmation.ToString(), ConversationState.Call_Destroy_NoAnswer.ToString(), ConversationState.Call_Queue_Callback_NoAnswer.ToString()
                            If Not hasCallback Then hasCallback = True
                    End Select
                    If Not hasManuallyCreated Then hasManuallyCreated = entry.isManuallyCreated
                    If Not hasDisconnectByCaller Then hasDisconnectByCaller = entry.isDisconnectByCaller
                    ' Follows isAbandoned, which AddEntry and UpdateTrackingEntries already keep
                    ' equal across entries.
                    If Not hasInterdetion Then hasInterdetion = entry.isAbandoned
                    entry.Classification = classifier
                Next

                _conversationTrackingStatementCreator.WriteToConversationTrackingDetails(_trackingEntries.Values, hasInterdetion, hasCallbackWithoutArrival, hasDisconnectByCaller, hasCallbackByAgent, hasCallbackByAgentWithoutArrival, hasManuallyCreated, hasCallback)
            End If
        Catch ex As Exception
            GlobalElements.StatisticsTrace.Error(ex)
        End Try

    End Sub

    Public Shared Sub SetClassification(ByVal Classification As VellaTo.GeneralDefinitions.Struct_Classifier, ByVal GUID As String)
        Try
            ' A classifier named "-" writes nothing.
            If Classification.Name <> "-" Then
                Dim Table = "ConversationTrackingDetails"
                ' Details are updated before statistics; an exception here skips the statistics
                ' update because both share one handler.
                Dim SQL As New SQLBuilder(Table, SQLBuilder.SQLType.Update)
                With SQL
                    .Add("Classification", Classification.Name)
                    .AddWhere("GUID", GUID, SQLBuilder.SQLLogic.SQL_AND)
                    .Run()
                End With

                Dim TableStatistics = "ConversationTrackingStatistics"
                Dim SQLStatistics As New SQLBuilder(TableStatistics, SQLBuilder.SQLType.Update)
                With SQLStatistics
                    .Add("Classification", Classification.Name)
                    .AddWhere("GUID", GUID, SQLBuilder.SQLLogic.SQL_AND)
                    .Run()
                End With
            End If
        Catch ex As Exception
            GlobalElements.StatisticsTrace.Error(ex)
        End Try
    End Sub

    Public Sub Clear()
        _trackingEntries.Clear()
    End Sub
End Class
