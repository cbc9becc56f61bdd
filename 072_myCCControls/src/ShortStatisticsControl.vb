' Shows an agent's realtime statistics as a column of progress bars: shares of handling, activity
' and wrap-up time, and connected-versus-presented counts for calls, faxes, e-mails and web chats.
' When the agent logs on, MakeProgressBars rebuilds the column from the visibility settings of the
' effective agent profile. When realtime statistics first arrive, the control subscribes to the
' statistics object's data-added events. Those events, TranslateUI, Stop and handle destruction
' only signal a shared AutoResetEvent; a background worker started on handle creation waits on it,
' or on a timeout, and then calls UpdateData, which recomputes all seven bars whether they are
' shown or not. Stop ends the worker by clearing Running before it signals.
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports wellevex.Agent
Imports wellevex.Client
Imports wellevex.Localization
Imports VellaTo
Imports System.ComponentModel
Imports System.Threading

Public Class ShortStatisticsControl
    Inherits myCCLayoutControl
    Implements IUITranslation
    Implements IStopHandling

#Region "Control"

    ''' <summary>
    ''' WithEvents lets the Handles clauses below bind to this field, so assigning a new object
    ''' through API moves the logon and statistics-received handlers from the old object to the new
    ''' one.
    ''' </summary>
    Private WithEvents _API As AgentAPI
    Property API As wellevex.Agent.AgentAPI
        Get
            Return _API
        End Get
        Set(value As wellevex.Agent.AgentAPI)
            _API = value
        End Set
    End Property


#End Region

#Region "Support"
    ''' <summary>
    ''' The handling, activity and wrap-up bars all read the same AgentTimeUsageStatisticsVisibility
    ''' flag, so the three are shown or hidden together. Every Show property returns False when API,
    ''' its Agent or the effective profile is Nothing, and also when reading them throws, after the
    ''' error has been traced.
    ''' </summary>
    Private ReadOnly Property ShowHandlingTime As Boolean
        Get
            Try
                If Me.API IsNot Nothing AndAlso Me.API.Agent IsNot Nothing AndAlso Me.API.Agent.EffectiveAgentProfile IsNot Nothing Then Return Me.API.Agent.EffectiveAgentProfile.AgentTimeUsageStatisticsVisibility
            Catch ex As Exception
                ControlsTrace.Trace.Error(ex)
            End Try

            Return False
        End Get
    End Property

    ''' <summary>
    ''' Reads the same flag as ShowHandlingTime, so the activity bar cannot be toggled on its own.
    ''' </summary>
    Private ReadOnly Property ShowActivityTime As Boolean
        Get
            Try
                If Me.API IsNot Nothing AndAlso Me.API.Agent IsNot Nothing AndAlso Me.API.Agent.EffectiveAgentProfile IsNot Nothing Then Return Me.API.Agent.EffectiveAgentProfile.AgentTimeUsageStatisticsVisibility
            Catch ex As Exception
                ControlsTrace.Trace.Error(ex)
            End Try

            Return False
        End Get
    End Property

    ''' <summary>
    ''' Reads the same flag as ShowHandlingTime, so the wrap-up bar cannot be toggled on its own.
    ''' </summary>
    Private ReadOnly Property ShowWrapupTime As Boolean
        Get
            Try
                If Me.API IsNot Nothing AndAlso Me.API.Agent IsNot Nothing AndAlso Me.API.Agent.EffectiveAgentProfile IsNot Nothing Then Return Me.API.Agent.EffectiveAgentProfile.AgentTimeUsageStatisticsVisibility
            Catch ex As Exception
                ControlsTrace.Trace.Error(ex)
            End Try

            Return False
        End Get
    End Property
    ''' <summary>
    ''' True when any entry of ConversationStatisticsVisibility has Value True and a key among
    ''' Calls, VoiceMail, Callback, OutboundService or WindowsWorkItem. An empty map, or matching
    ''' entries that are all False, gives False. For example, {Calls: False, VoiceMail: True} shows
    ''' the call bar.
    ''' </summary>
    Private ReadOnly Property ShowCallCount As Boolean
        Get
            Try
                If Me.API IsNot Nothing AndAlso Me.API.Agent IsNot Nothing AndAlso Me.API.Agent.EffectiveAgentProfile IsNot Nothing Then Return Me.API.Agent.EffectiveAgentProfile.ConversationStatisticsVisibility.Any(Function(S) S.Value AndAlso (S.Key = SeriesType.Calls OrElse S.Key = SeriesType.VoiceMail OrElse S.Key = SeriesType.Callback OrElse S.Key = SeriesType.OutboundService OrElse S.Key = SeriesType.WindowsWorkItem))
            Catch ex As Exception
                ControlsTrace.Trace.Error(ex)
            End Try

            Return False
        End Get
    End Property

    ''' <summary>
    ''' Only an entry for the Faxes key with Value True shows the fax bar.
    ''' </summary>
    Private ReadOnly Property ShowFaxCount As Boolean
        Get
            Try
                If Me.API IsNot Nothing AndAlso Me.API.Agent IsNot Nothing AndAlso Me.API.Agent.EffectiveAgentProfile IsNot Nothing Then Return Me.API.Agent.EffectiveAgentProfile.ConversationStatisticsVisibility.Any(Function(S) S.Value AndAlso S.Key = SeriesType.Faxes)
            Catch ex As Exception
                ControlsTrace.Trace.Error(ex)
            End Try

            Return False
        End Get
    End Property

    ''' <summary>
    ''' Only an entry for the eMails key with Value True shows the e-mail bar.
    ''' </summary>
    Private ReadOnly Property ShowEMailCount As Boolean
        Get
            Try
                If Me.API IsNot Nothing AndAlso Me.API.Agent IsNot Nothing AndAlso Me.API.Agent.EffectiveAgentProfile IsNot Nothing Then Return Me.API.Agent.EffectiveAgentProfile.ConversationStatisticsVisibility.Any(Function(S) S.Value AndAlso S.Key = SeriesType.eMails)
            Catch ex As Exception
                ControlsTrace.Trace.Error(ex)
            End Try

            Return False
        End Get
    End Property

    ''' <summary>
    ''' Only an entry for the Chat key with Value True shows the web chat bar.
    ''' </summary>
    Private ReadOnly Property ShowWebChatCount As Boolean
        Get
            Try
                If Me.API IsNot Nothing AndAlso Me.API.Agent IsNot Nothing AndAlso Me.API.Agent.EffectiveAgentProfile IsNot Nothing Then Return Me.API.Agent.EffectiveAgentProfile.ConversationStatisticsVisibility.Any(Function(S) S.Value AndAlso S.Key = SeriesType.Chat)
            Catch ex As Exception
                ControlsTrace.Trace.Error(ex)
            End Try

            Return False
        End Get
    End Property


    ''' <summary>
    ''' Rebuilds the column from scratch, so calling it again on each logon does not stack extra
    ''' copies of the bars. Bars are added top to bottom in a fixed order, and each is placed at
    ''' Controls.Count times its own height. This stacks them without gaps only while all bars share
    ''' one height. For example, if the time-usage flag is off but calls and e-mails are on, the
    ''' call bar lands at y=0 and the e-mail bar at y=1×height.
    ''' </summary>
    Private Sub MakeProgressBars()
        Me.BeginInvokeIfRequired(
            Sub()
                Try
                    ' Clearing first makes Controls.Count equal to the number of bars already
                    ' placed, which the Y positions below depend on.
                    Me.Controls.Clear()

                    If ShowHandlingTime = True Then
                        ' The handling bar is always the first one added, so its Y is fixed at 0
                        ' instead of being derived from the count.
                        Bar_HandlingTime.Location = New Point(5, 0)
                        ' Leaves a 5-pixel margin on each side; the anchor then keeps that margin
                        ' as the control is resized.
                        Bar_HandlingTime.Width = Me.ClientRectangle.Width - 10
                        Bar_HandlingTime.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                        Me.Controls.Add(Bar_HandlingTime)
                    End If
                    If ShowActivityTime = True Then
                        Bar_ActivityTime.Location = New Point(5, Me.Controls.Count * Bar_ActivityTime.Height)
                        Bar_ActivityTime.Width = Me.ClientRectangle.Width - 10
                        Bar_ActivityTime.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                        Me.Controls.Add(Bar_ActivityTime)
                    End If
                    If ShowWrapupTime = True Then
                        Bar_WrapupTime.Location = New Point(5, Me.Controls.Count * Bar_WrapupTime.Height)
                        Bar_WrapupTime.Width = Me.ClientRectangle.Width - 10
                        Bar_WrapupTime.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                        Me.Controls.Add(Bar_WrapupTime)
                    End If
                    If ShowCallCount = True Then
                        Bar_CallCount.Location = New Point(5, Me.Controls.Count * Bar_CallCount.Height)
                        Bar_CallCount.Width = Me.ClientRectangle.Width - 10
                        Bar_CallCount.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                        Me.Controls.Add(Bar_CallCount)
                    End If
                    If ShowFaxCount = True Then
                        Bar_FaxCount.Location = New Point(5, Me.Controls.Count * Bar_FaxCount.Height)
                        Bar_FaxCount.Width = Me.ClientRectangle.Width - 10
                        Bar_FaxCount.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                        Me.Controls.Add(Bar_FaxCount)
                    End If
                    If ShowEMailCount = True Then
                        Bar_EMailCount.Location = New Point(5, Me.Controls.Count * Bar_EMailCount.Height)
                        Bar_EMailCount.Width = Me.ClientRectangle.Width - 10
                        Bar_EMailCount.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                        Me.Controls.Add(Bar_EMailCount)
                    End If
                    If ShowWebChatCount = True Then
                        Bar_WebChatCount.Location = New Point(5, Me.Controls.Count * Bar_WebChatCount.Height)
                        Bar_WebChatCount.Width = Me.ClientRectangle.Width - 10
                        Bar_WebChatCount.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                        Me.Controls.Add(Bar_WebChatCount)
                    End If

                    ' Docking is applied after the bars are laid out, so each later resize
                    ' stretches them through their anchors.
                    Me.Dock = DockStyle.Fill
                Catch ex As Exception
                    ControlsTrace.Trace.Error(ex)
                End Try
            End Sub)
    End Sub

#End Region

#Region "Progressbar"

    ''' <summary>
    ''' The shared wake-up signal starts unsignalled. Each Set releases one WaitOne in Updater and
    ''' then resets itself, so several Sets made before the worker wakes collapse into a single
    ''' refresh.
    ''' </summary>
    Private updateAutoresetEvent As AutoResetEvent = New AutoResetEvent(False)

    ''' <summary>
    ''' The worker started by HandleCreated; a new one is started only when this one has ended.
    ''' </summary>
    Private updaterThread As System.Threading.Thread

    ''' <summary>
    ''' This handler refreshes at once by calling UpdateData directly instead of signalling the
    ''' worker.
    ''' </summary>
    Private Sub AgentStatisticsChanged(sender As Object, e As EventArgs) Handles _API.my_RealtimeAgentStatisticsReceived
        Try
            UpdateData()
        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' These four overloads are what the AddHandler calls below bind to; VB picks, for each event,
    ''' the overload whose signature matches its delegate. They only signal the worker, so a burst
    ''' of data-added events arriving while it waits or works is coalesced.
    ''' </summary>
    Private Sub UpdateData(sender As Object, e As RealtimeAgentIdleStatisticsDataAddedEventArgs)
        updateAutoresetEvent.Set()
    End Sub
    Private Sub UpdateData(sender As Object, e As RealtimeAgentActivityStatisticsDataAddedEventArgs)
        updateAutoresetEvent.Set()
    End Sub
    Private Sub UpdateData(sender As Object, e As RealtimeAgentWrapupStatisticsDataAddedEventArgs)
        updateAutoresetEvent.Set()
    End Sub
    Private Sub UpdateData(sender As Object, e As RealtimeAgentConversationStatisticsDataAddedEventArgs)
        updateAutoresetEvent.Set()
    End Sub

    ''' <summary>
    ''' Updater reads this after each pass. It starts True, so the loop keeps running until Stop
    ''' clears it.
    ''' </summary>
    Property Running As Boolean = True
    ''' <summary>
    ''' Clearing Running before Set matters. The worker wakes, runs one last UpdateData and then
    ''' sees False at the loop test. If Set came first, the worker could finish that pass and wait
    ''' again before Running changed, sleeping until the next timeout.
    ''' </summary>
    Public Sub [Stop]() Implements IStopHandling.Stop
        Running = False
        updateAutoresetEvent.Set()
    End Sub

    ''' <summary>
    ''' WaitOne returns either on a signal or after the span from
    ''' FormHelper.getNextUpdateTimespan(API), which is recomputed on every pass. UpdateData runs in
    ''' both cases, so the bars also refresh periodically without events. The post-test loop runs at
    ''' least one pass even when Running is already False. An exception anywhere ends the loop and
    ''' the thread, and HandleCreated starts a replacement only on the next handle creation.
    ''' </summary>
    Private Sub Updater()
        Try
            Do
                updateAutoresetEvent.WaitOne(CInt(FormHelper.getNextUpdateTimespan(API).TotalMilliseconds))
                UpdateData()
            Loop While Running
        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads counts and durations from API.RealtimeAgentStatistics and writes all seven bars inside
    ''' one BeginInvokeIfRequired body. It returns without changes when no agent is set. Any
    ''' exception, for instance when API itself is Nothing, is traced, and the bars not yet written
    ''' keep their old values.
    ''' </summary>
    Private Sub UpdateData()
        Me.BeginInvokeIfRequired(Sub()
                                     Try
                                         If Me.API.Agent Is Nothing Then Return
                                         With Me.API.RealtimeAgentStatistics
                                             ' The outgoing call figure merges outbound calls,
                                             ' outbound service, internal calls and consultations.
                                             ' The incoming figure merges inbound calls,
                                             ' callbacks, Fax2Service and voice mail.
                                             Dim outgoingPresentedSum = .UniquePresented(Me.API.Agent, ConversationType.OutboundCall) +
                                                                        .UniquePresented(Me.API.Agent, ConversationType.OutboundService) +
                                                                        .UniquePresented(Me.API.Agent, ConversationType.InternalCall) +
                                                                        .UniquePresented(Me.API.Agent, ConversationType.Consultation)

                                             Dim outgoingConnectedSum = .UniqueConnected(Me.API.Agent, ConversationType.OutboundCall) +
                                                                        .UniqueConnected(Me.API.Agent, ConversationType.OutboundService) +
                                                                        .UniqueConnected(Me.API.Agent, ConversationType.InternalCall) +
                                                                        .UniqueConnected(Me.API.Agent, ConversationType.Consultation)

                                             Dim incomingPresentedSum = .UniquePresented(Me.API.Agent, ConversationType.InboundCall) +
                                                                        .UniquePresented(Me.API.Agent, ConversationType.Callback) +
                                                                        .UniquePresented(Me.API.Agent, ConversationType.Fax2Service) +
                                                                        .UniquePresented(Me.API.Agent, ConversationType.VoiceMail)

                                             Dim incomingConnectedSum = .UniqueConnected(Me.API.Agent, ConversationType.InboundCall) +
                                                                        .UniqueConnected(Me.API.Agent, ConversationType.Callback) +
                                                                        .UniqueConnected(Me.API.Agent, ConversationType.Fax2Service) +
                                                                        .UniqueConnected(Me.API.Agent, ConversationType.VoiceMail)

                                             ' In the empty case, Maximum 1 with Position 0 draws
                                             ' an empty bar instead of a 0-to-0 range. Example for
                                             ' the other branch: outgoing connected 2 of 3
                                             ' presented and incoming 4 of 5 give Maximum 8,
                                             ' Position 6 and the text "CallCount 2(3) / 4(5)".
                                             If outgoingPresentedSum + incomingPresentedSum = 0 Then
                                                 Me.Bar_CallCount.Minimum = 0
                                                 Me.Bar_CallCount.Maximum = 1
                                                 Me.Bar_CallCount.Position = 0
                                                 Me.Bar_CallCount.BarText = $"{Localizer.Localize("CallCount")} 0(0) / 0(0)"

                                             Else
                                                 Me.Bar_CallCount.Minimum = 0
                                                 Me.Bar_CallCount.Maximum = outgoingPresentedSum + incomingPresentedSum
                                                 Me.Bar_CallCount.BarText = $"{Localizer.Localize("CallCount")} {outgoingConnectedSum}({outgoingPresentedSum}) / {incomingConnectedSum}({incomingPresentedSum})"
                                                 Me.Bar_CallCount.Position = outgoingConnectedSum + incomingConnectedSum

                                             End If

                                             Dim outgoingFaxPresentedSum = .UniquePresented(Me.API.Agent, ConversationType.OutboundFax)
                                             Dim outgoingFaxConnectedSum = .UniqueConnected(Me.API.Agent, ConversationType.OutboundFax)
                                             Dim incomingFaxPresentedSum = .UniquePresented(Me.API.Agent, ConversationType.InboundFax)
                                             Dim incomingFaxConnectedSum = .UniqueConnected(Me.API.Agent, ConversationType.InboundFax)
                                             ' Unlike the call bar, the zero test here adds the
                                             ' connected counts to the presented counts of both
                                             ' directions. The text follows the same outgoing
                                             ' connected(presented) / incoming
                                             ' connected(presented) pattern.
                                             If outgoingFaxPresentedSum + incomingFaxPresentedSum + outgoingFaxConnectedSum + incomingFaxConnectedSum = 0 Then
                                                 Me.Bar_FaxCount.Minimum = 0
                                                 Me.Bar_FaxCount.Maximum = 1
                                                 Me.Bar_FaxCount.Position = 0
                                                 Me.Bar_FaxCount.BarText = $"{Localizer.Localize("FaxCount")} 0(0) / 0(0)"
                                             Else
                                                 Me.Bar_FaxCount.Minimum = 0
                                                 Me.Bar_FaxCount.Maximum = outgoingFaxPresentedSum + incomingFaxPresentedSum
                                                 Me.Bar_FaxCount.BarText = $"{Localizer.Localize("FaxCount")} {outgoingFaxConnectedSum}({outgoingFaxPresentedSum}) / {incomingFaxConnectedSum}({incomingFaxPresentedSum})"
                                                 Me.Bar_FaxCount.Position = outgoingFaxConnectedSum + incomingFaxConnectedSum
                                             End If

                                             Dim outgoingEMailPresentedSum = .UniquePresented(Me.API.Agent, ConversationType.OutboundEMail)
                                             Dim outgoingEMailConnectedSum = .UniqueConnected(Me.API.Agent, ConversationType.OutboundEMail)
                                             Dim incomingEMailPresentedSum = .UniquePresented(Me.API.Agent, ConversationType.InboundEMail)
                                             Dim incomingEMailConnectedSum = .UniqueConnected(Me.API.Agent, ConversationType.InboundEMail)
                                             ' Mirrors the fax bar, using the inbound and outbound
                                             ' e-mail conversation types.
                                             If outgoingEMailPresentedSum + incomingEMailPresentedSum + outgoingEMailConnectedSum + incomingEMailConnectedSum = 0 Then
                                                 Me.Bar_EMailCount.Minimum = 0
                                                 Me.Bar_EMailCount.Maximum = 1
                                                 Me.Bar_EMailCount.Position = 0
                                                 Me.Bar_EMailCount.BarText = $"{Localizer.Localize("EMailCount")} 0(0) / 0(0)"
                                             Else
                                                 Me.Bar_EMailCount.Minimum = 0
                                                 Me.Bar_EMailCount.Maximum = outgoingEMailPresentedSum + incomingEMailPresentedSum
                                                 Me.Bar_EMailCount.BarText = $"{Localizer.Localize("EMailCount")} {outgoingEMailConnectedSum}({outgoingEMailPresentedSum}) / {incomingEMailConnectedSum}({incomingEMailPresentedSum})"
                                                 Me.Bar_EMailCount.Position = outgoingEMailConnectedSum + incomingEMailConnectedSum
                                             End If

                                             Dim WebChatPresentedSum = .UniquePresented(Me.API.Agent, ConversationType.WebChat)
                                             Dim WebChatConnectedSum = .UniqueConnected(Me.API.Agent, ConversationType.WebChat)
                                             ' Web chat has no direction, so its text holds a
                                             ' single connected(presented) pair and its range is
                                             ' the presented count alone.
                                             If WebChatPresentedSum + WebChatConnectedSum = 0 Then
                                                 Me.Bar_WebChatCount.Minimum = 0
                                                 Me.Bar_WebChatCount.Maximum = 1
                                                 Me.Bar_WebChatCount.Position = 0
                                                 Me.Bar_WebChatCount.BarText = $"{Localizer.Localize("WebChatCount")} 0(0) / 0(0)"
                                             Else
                                                 Me.Bar_WebChatCount.Minimum = 0
                                                 Me.Bar_WebChatCount.Maximum = WebChatPresentedSum
                                                 Me.Bar_WebChatCount.BarText = $"{Localizer.Localize("WebChatCount")} {WebChatConnectedSum}({WebChatPresentedSum})"
                                                 Me.Bar_WebChatCount.Position = WebChatConnectedSum
                                             End If

                                             Dim wrapup = .WrapupDuration(Me.API.Agent)
                                             Dim activity = .ActivityDuration(Me.API.Agent)
                                             Dim Presented = .PresentedDuration(Me.API.Agent)
                                             Dim connected = .ConnectedDuration(Me.API.Agent)

                                             ' The three time bars share this total, and each
                                             ' shows its own part of the sum. Example: connected
                                             ' 10 min, wrap-up 2 min and activity 3 min give 900
                                             ' s, so handling shows 600/900, wrap-up 120/900 and
                                             ' activity 180/900.
                                             Dim total = connected + wrapup + activity
                                             ' Comparing a TimeSpan with Nothing tests it against
                                             ' its default value, TimeSpan.Zero, so this branch
                                             ' runs only when the three durations sum to zero.
                                             If total = Nothing Then
                                                 Me.Bar_WrapupTime.Minimum = 0
                                                 Me.Bar_WrapupTime.Maximum = 1
                                                 Me.Bar_WrapupTime.Position = 0
                                                 Me.Bar_WrapupTime.BarText = $"{Localizer.Localize("WrapupTime")} 0.00:00:00 / 0.00:00:00"

                                             Else
                                                 Me.Bar_WrapupTime.Minimum = 0
                                                 ' The bar counts whole seconds; CInt rounds
                                                 ' TotalSeconds to the nearest integer.
                                                 Me.Bar_WrapupTime.Maximum = CInt(total.TotalSeconds)
                                                 Me.Bar_WrapupTime.Position = CInt(wrapup.TotalSeconds)
                                                 ' The durations are rendered through the TimeSpan
                                                 ' overload of Localizer.Localize, while the empty
                                                 ' branch above uses a fixed zero literal.
                                                 Me.Bar_WrapupTime.BarText = $"{Localizer.Localize("WrapupTime")} {Localizer.Localize(wrapup)} / {Localizer.Localize(total)}"

                                             End If

                                             If total = Nothing Then
                                                 Me.Bar_ActivityTime.Minimum = 0
                                                 Me.Bar_ActivityTime.Maximum = 1
                                                 Me.Bar_ActivityTime.Position = 0
                                                 Me.Bar_ActivityTime.BarText = $"{Localizer.Localize("ActivityTime")} 0.00:00:00 / 0.00:00:00"
                                             Else
                                                 Me.Bar_ActivityTime.Minimum = 0
                                                 Me.Bar_ActivityTime.Maximum = CInt(total.TotalSeconds)
                                                 Me.Bar_ActivityTime.Position = CInt(activity.TotalSeconds)
                                                 Me.Bar_ActivityTime.BarText = $"{Localizer.Localize("ActivityTime")} {Localizer.Localize(activity)} / {Localizer.Localize(total)}"

                                             End If

                                             If total = Nothing Then
                                                 Me.Bar_HandlingTime.Minimum = 0
                                                 Me.Bar_HandlingTime.Maximum = 1
                                                 Me.Bar_HandlingTime.Position = 0
                                                 Me.Bar_HandlingTime.BarText = $"{Localizer.Localize("HandlingTime")} 0.00:00:00 / 0.00:00:00"
                                             Else
                                                 Me.Bar_HandlingTime.Minimum = 0
                                                 Me.Bar_HandlingTime.Maximum = CInt(total.TotalSeconds)
                                                 Me.Bar_HandlingTime.Position = CInt(connected.TotalSeconds)
                                                 Me.Bar_HandlingTime.BarText = $"{Localizer.Localize("HandlingTime")} {Localizer.Localize(connected)} / {Localizer.Localize(total)}"

                                             End If
                                         End With
                                     Catch ex As Exception
                                         ControlsTrace.Trace.Error(ex)
                                     End Try
                                 End Sub)

    End Sub
#End Region

#Region "Translate"
    ''' <summary>
    ''' Rewrites no text itself; it signals the worker, whose next UpdateData rebuilds every BarText
    ''' through Localizer. With no API or agent there is nothing to render, so no signal is sent.
    ''' </summary>
    Public Sub TranslateUI() Implements IUITranslation.TranslateUI

        Me.BeginInvokeIfRequired(Sub()
                                     Try
                                         If Me.API Is Nothing OrElse Me.API.Agent Is Nothing Then Return

                                         updateAutoresetEvent.Set()
                                     Catch ex As Exception
                                         ControlsTrace.Trace.Error(ex)
                                     End Try
                                 End Sub)

    End Sub
#End Region

#Region "events - AgentLogonRecieved"
    ''' <summary>
    ''' The layout is rebuilt on logon because which bars appear depends on the effective profile of
    ''' the agent who logged on.
    ''' </summary>
    Private Sub _API_AgentLogOn(sender As Object, e As AgentLogonEventArgs) Handles _API.my_AgentLoggedOn
        MakeProgressBars()
    End Sub

    ''' <summary>
    ''' Once statistics have been received, this connects the statistics object's four data-added
    ''' events to the matching UpdateData overloads. HandleDestroyed removes the same four.
    ''' </summary>
    Private Sub _API_RealtimeStatisticsReceived(sender As Object, e As EventArgs) Handles _API.RealtimeAgentStatisticsReceived
        If _API IsNot Nothing Then
            AddHandler Me.API.RealtimeAgentStatistics.RealtimeAgentActivityStatisticsDataAdded, AddressOf UpdateData
            AddHandler Me.API.RealtimeAgentStatistics.RealtimeAgentIdleStatisticsDataAdded, AddressOf UpdateData
            AddHandler Me.API.RealtimeAgentStatistics.RealtimeAgentConversationStatisticsDataAdded, AddressOf UpdateData
            AddHandler Me.API.RealtimeAgentStatistics.RealtimeAgentWrapupStatisticsDataAdded, AddressOf UpdateData
        End If

    End Sub
#End Region

#Region "events - controls"


    ''' <summary>
    ''' If API or its statistics object is Nothing, the exception is traced and the signal below
    ''' still runs, waking the worker for one more pass.
    ''' </summary>
    Private Sub ShortStatisticsControl_HandleDestroyed(sender As Object, e As EventArgs) Handles Me.HandleDestroyed
        Try
            RemoveHandler Me.API.RealtimeAgentStatistics.RealtimeAgentActivityStatisticsDataAdded, AddressOf UpdateData
            RemoveHandler Me.API.RealtimeAgentStatistics.RealtimeAgentIdleStatisticsDataAdded, AddressOf UpdateData
            RemoveHandler Me.API.RealtimeAgentStatistics.RealtimeAgentConversationStatisticsDataAdded, AddressOf UpdateData
            RemoveHandler Me.API.RealtimeAgentStatistics.RealtimeAgentWrapupStatisticsDataAdded, AddressOf UpdateData
        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try
        updateAutoresetEvent.Set()
    End Sub
    Private Sub ShortStatisticsControl_HandleCreated(sender As Object, e As EventArgs) Handles Me.HandleCreated
        Try

            ' Windows Forms can recreate a control's handle, so a worker starts only when none is
            ' still running. The thread is a background thread, so it does not keep the process
            ' alive.
            If updaterThread Is Nothing OrElse Not updaterThread.IsAlive Then
                ' Updater keeps running until Stop clears Running or an exception ends its loop.
                Dim myThread As System.Threading.Thread = New System.Threading.Thread(AddressOf Updater)
                myThread.IsBackground = True
                updaterThread = myThread
                myThread.Start()
            End If
        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try

    End Sub
#End Region


End Class
