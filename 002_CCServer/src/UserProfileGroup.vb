' Wraps one stored profile group and exposes the agent profile currently in effect from its
' appointment calendar. It also reacts when that calendar's appointment data changes. On such a
' change it traces the new appointment window. It then recomputes and saves every agent's
' effective profile in parallel and sends the agent dictionary to all admin clients. Update is the
' single place where fields are copied from a plain record, and both the constructor and the admin
' module go through it.
Imports DevExpress.XtraScheduler
Imports wellevex.Localization
Imports VellaTo
Imports VellaTo.AgentMessaging
Imports VellaTo.GeneralDefinitions
Imports RentaRen
#If enableSNMP Then
Imports SNMPAgent
#End If
Public Class UserProfileGroup
    Inherits Struct_UserProfileGroup

    ''' <summary>
    ''' Prefix for every trace line of this group, built once in the constructor from the group
    ''' name; empty until then.
    ''' </summary>
    Private TraceHead As String = String.Empty

    ''' <summary>
    ''' Returns the calendar's current appointment data whether or not the group is Active, unlike
    ''' AgentProfile.
    ''' </summary>
    Public ReadOnly Property CurrentProfile As Struct_AgentProfile
        Get
            If Not Calendar Is Nothing Then
                Return Calendar.CurrentAppointmentData
            Else
                Return Nothing
            End If
        End Get
    End Property

    ''' <summary>
    ''' Copies the fields one by one; a Nothing argument leaves the object unchanged. Because
    ''' OnAppointmentDataChanged uses Handles Calendar, assigning Calendar here moves that event
    ''' wiring to the new calendar.
    ''' </summary>
    Public Sub Update(Data As Struct_UserProfileGroup)
        Try
            If Not Data Is Nothing Then
                With Data
                    Me.ID = .ID
                    Me.Active = .Active
                    Me.Calendar = .Calendar
                    Me.Description = .Description
                    Me.Name = .Name
                End With
            End If
        Catch ex As Exception
            ServerTrace.[Error](TraceHead, ex)
        End Try
    End Sub

    Public Sub New(Data As Struct_UserProfileGroup)
        ' Built before Update so errors traced inside Update already carry the group name;
        ' Data.Name is read directly, so a Nothing argument throws here instead of being skipped
        ' as Update would.
        TraceHead = wellevex.Tracing.Trace.CreateString("Agent Profile ", Data.Name, ": ")
        Update(Data)
    End Sub

    ''' <summary>
    ''' True only when a calendar is set and it currently has appointment data; Active is not
    ''' considered.
    ''' </summary>
    Public ReadOnly Property Open As Boolean
        Get
            If Calendar Is Nothing Then Return False
            Return Not Calendar.CurrentAppointmentData Is Nothing
        End Get
    End Property

    Public ReadOnly Property AgentProfile As Struct_AgentProfile
        Get
            ' Nested single-line If: the data is returned only when the group is Active and has a
            ' calendar. For example, an inactive group with an open appointment gives Nothing here
            ' while CurrentProfile still returns the data.
            If Active Then If Not Calendar Is Nothing Then Return Calendar.CurrentAppointmentData Else Return Nothing Else Return Nothing
        End Get
    End Property

    Public Sub OnAppointmentDataChanged(sender As Object, e As Struct_AgentProfile) Handles Calendar.OnAppointmentDataChanged
        Try
            ' Start and End are read only when the calendar reports an active appointment;
            ' otherwise Nothing is traced for both times.
            If Not Calendar Is Nothing AndAlso Calendar.HasActiveAppointment Then ServerTrace.Info(TraceHead, "Profile Group ", Name, " Changed StartTime: ", Calendar.GetAppointment.Start, " EndTime: ", Calendar.GetAppointment.[End], " with state CLOSE (", Active, ")") Else ServerTrace.Info(TraceHead, "Profile Group ", Name, " Changed StartTime: ", Nothing, " EndTime: ", Nothing, " with state CLOSE (", Active, ")")

            ' The event argument is not used; every agent is recalculated from the agent list
            ' instead.
            UpdateAgents()
        Catch ex As Exception
            ServerTrace.[Error](TraceHead, ex)
        End Try
    End Sub

    Private Sub UpdateAgents()
        Try
            Try
                ' Skipped once the server is stopping; each agent has its own Try, so one failing
                ' agent does not stop the others.
                If Not ServerStopped Then Parallel.ForEach(Of Struct_Agent)(AgentAdminTasks.GetAgents(), Sub(Agent As Struct_Agent)
                                                                                                             Try
                                                                                                                 AgentAdminTasks.UpdateEffectiveProfile(Agent, AgentAdminTasks.CalculateEffectiveProfile(Agent))
                                                                                                             Catch ex As Exception
                                                                                                                 ServerTrace.[Error](ex)
                                                                                                             End Try
                                                                                                         End Sub)
            Catch ex As Exception
                ServerTrace.[Error](ex)
            End Try

            ' Parallel.ForEach blocks until all iterations finish, so the broadcast carries the
            ' already recalculated agents.
            If Not ServerStopped Then SendMessagesToAll.Admin_SendAll(New VellaTo.AgentMessaging.MSG_Agents() With {.Agents = AgentAdminTasks.GetAgentDict()})
        Catch ex As Exception
            ServerTrace.[Error](TraceHead, ex)
        End Try
    End Sub
End Class
