''' <summary>
''' Records a history of channel states as entries with start and stop times, kept in the order they
''' were added. It answers when a state first or last began and how long ago that was. Add closes
''' the most recent entry of the previous state and appends an open entry for the new one. The query
''' methods scan the same list and return extreme sentinel values when a state never occurred or a
''' lookup fails. The list is also exposed through enumeration.
''' </summary>
Public Class PastChannelStates
    Implements IEnumerable(Of GeneralDefinitions.Struct_ChannelStateEntry)

    Private ReadOnly _trace As wellevex.Tracing.Trace

#Region "PRIVATE VARIABLE DECLARATIONS"

    ''' <summary>
    ''' The list is Friend, so code in the same assembly can read or change the history directly;
    ''' nothing here removes entries.
    ''' </summary>
    Friend ReadOnly _channelStateEntries As New List(Of GeneralDefinitions.Struct_ChannelStateEntry)

#End Region


    Sub New(Optional ByVal trace As wellevex.Tracing.Trace = Nothing)
        Try
            Me._trace = If(trace, New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.DefaultTraceFacility, wellevex.Tracing.TraceSwitches.DefaultTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetExecutingAssembly)))


            'required to get rid of timing issues 
            Dim now = wellevex.ServerTime.Now
            ' The history starts with an Inactive entry at construction time, so a later Add whose
            ' previous state is Inactive finds an entry to close.
            Me.Add(now, SwyxWareRelated.ChannelState.Inactive, SwyxWareRelated.ChannelState.Inactive)
            Me._trace.Verbose("Construction at time: ", now)

        Catch ex As Exception
            'for debugging only
        End Try
    End Sub

    Public Sub Add(timestamp As DateTime, channelState As SwyxWareRelated.ChannelState, previousChannelState As SwyxWareRelated.ChannelState)
        Try
            ' Negative state values are rejected and only logged.
            If channelState > -1 Then
                ' This picks the latest entry having the previous state, not necessarily the last
                ' entry. For example, after the initial Inactive entry, Add(t1, X, Inactive) sets
                ' that entry's stop time to t1 and appends X running from t1 to t1.
                Dim matchingEntry As GeneralDefinitions.Struct_ChannelStateEntry = Me._channelStateEntries.
                    Where(Function(Entry) Entry.State = previousChannelState).
                    LastOrDefault
                If matchingEntry IsNot Nothing Then matchingEntry.stopTimeStamp = timestamp
                ' The new entry's stop time equals its start until a later Add closes it.
                Me._channelStateEntries.Add(New GeneralDefinitions.Struct_ChannelStateEntry() With {.startTimeStamp = timestamp, .stopTimeStamp = timestamp, .State = channelState})
                Me._trace.Verbose("Add channel state ", channelState, " at time: ", timestamp)
            Else
                Me._trace.Error("Unable to add channel state ", channelState, " at time: ", timestamp)
            End If
        Catch ex As Exception
            Me._trace.Error("Unable to add channel state ", channelState, " at time: ", timestamp)

        End Try
    End Sub

    Public Function GetFirstOccurrence(channelState As SwyxWareRelated.ChannelState) As DateTime
        Try
            Dim matchingEntry As GeneralDefinitions.Struct_ChannelStateEntry = Me._channelStateEntries.
                First(Function(entry) entry.State = channelState)
            If matchingEntry IsNot Nothing Then
                Return matchingEntry.startTimeStamp
            Else
                Return DateTime.MaxValue
            End If
        Catch ex As Exception
            Me._trace.Error("Unable to get first occurrence for channel state: ", channelState)

        End Try
        Return DateTime.MaxValue
    End Function

    Public Function GetFirstOccurrenceTimeSpan(channelState As SwyxWareRelated.ChannelState) As TimeSpan
        Try
            ' This is the time elapsed since the first start: a first occurrence at 10:00:00 with
            ' server time 10:05:00 gives 5 minutes. No occurrence gives the negated
            ' TimeSpan.MaxValue.
            Return If(Me.GetFirstOccurrence(channelState) < DateTime.MaxValue, wellevex.ServerTime.Now - Me.GetFirstOccurrence(channelState), -TimeSpan.MaxValue)
        Catch ex As Exception
            Me._trace.Error("Unable to get first occurrence time span for channel state: ", channelState)

        End Try
        Return -TimeSpan.MaxValue
    End Function

    Public Function GetLastOccurrence(channelState As SwyxWareRelated.ChannelState) As DateTime
        Try
            Dim matchingEntry As GeneralDefinitions.Struct_ChannelStateEntry = Me._channelStateEntries.
                Last(Function(entry) entry.State = channelState)
            If matchingEntry IsNot Nothing Then
                Return matchingEntry.startTimeStamp
            Else
                Return DateTime.MinValue
            End If
        Catch ex As Exception
            Me._trace.Error("Unable to get last occurrence for channel state: ", channelState)

        End Try
        Return DateTime.MinValue
    End Function

    Public Function GetLastOccurrenceTimeSpan(channelState As SwyxWareRelated.ChannelState) As TimeSpan
        Try
            ' No occurrence gives TimeSpan.MaxValue here, the opposite sign to the
            ' first-occurrence variant.
            Return If(Me.GetLastOccurrence(channelState) > DateTime.MinValue, wellevex.ServerTime.Now - Me.GetLastOccurrence(channelState), TimeSpan.MaxValue)

        Catch ex As Exception
            Me._trace.Error("Unable to get last occurrence time span for channel state: ", channelState)
        End Try
        Return TimeSpan.MaxValue
    End Function

    Public Function GetEnumerator() As IEnumerator(Of GeneralDefinitions.Struct_ChannelStateEntry) Implements IEnumerable(Of GeneralDefinitions.Struct_ChannelStateEntry).GetEnumerator
        ' This hands out the list's own enumerator, so an Add during enumeration makes the
        ' enumeration fail.
        Return Me._channelStateEntries.GetEnumerator
    End Function

    Public Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Me._channelStateEntries.GetEnumerator
    End Function

End Class
