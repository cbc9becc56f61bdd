' Keeps a skill group record whose skill set comes from an attached calendar's current appointment
' data. The constructor and Update copy the record's fields, and Open and Skills read the calendar
' at call time. When the calendar raises OnAppointmentDataChanged, the handler traces the new
' skill set, recalculates effective skills for every member agent in parallel, and then broadcasts
' the full agent list to admin clients.
Imports System.Threading.Tasks
Imports VellaTo.AgentMessaging
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums

Public Class SkillGroup
    Inherits Struct_SkillGroup

    Public Sub New(ByVal Data As Struct_SkillGroup)
        Update(Data)
    End Sub

    Public Sub Update(ByVal Data As Struct_SkillGroup)
        Try
            ' A Nothing record leaves every field unchanged and raises no error.
            If Not Data Is Nothing Then
                With Data
                    ID = .ID
                    Active = .Active
                    ' The change handler below is bound to Calendar through its Handles clause, so
                    ' the calendar assigned here is the one whose changes drive agent updates.
                    Calendar = .Calendar   'einhängen des Kalenders der Skillgroup
                    Description = .Description
                    Name = .Name
                End With
            End If
        Catch ex As Exception
            ServerTrace.Error(TraceHead, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Open ignores Active and is True only while a calendar exists and has current appointment
    ''' data.
    ''' </summary>
    Public ReadOnly Property Open As Boolean
        Get
            If Calendar Is Nothing Then
                Return False
            Else
                Return Calendar.CurrentAppointmentData IsNot Nothing
            End If
        End Get
    End Property

    Private Property TraceHead As String
        Set
            ' The getter builds the prefix from Name on every read, so the stored value is never
            ' returned.
            _TraceHead = ("SkillGroup " & Name & ": ")
        End Set
        Get
            ' For example, a Name of "Sales" gives "SkillGroup Sales: ", which follows any later
            ' rename.
            Return ("SkillGroup " & Name & ": ")
        End Get
    End Property
    Private _TraceHead As String




    ''' <summary>
    ''' Writes one trace line per skill, giving its knowledge level for each of the eight
    ''' qualification types, or a single "No active Skill Set" line when given Nothing.
    ''' </summary>
    Private Sub TraceSkills(ByVal SkillSet As Dictionary(Of Integer, Struct_SkillQualificationEntry))

        Try
            If SkillSet IsNot Nothing Then
                For Each Skill As Struct_SkillQualificationEntry In SkillSet.Values
                    ServerTrace.Info(TraceHead, "SkillID: " & Skill.SkillID & " Inbound(" & Skill.Qualification.KnowledgeLevel(SkillQualificationType.InboundCall) & ") PredictiveCall(" & Skill.Qualification.KnowledgeLevel(SkillQualificationType.PredictiveCall) & ") Fax(" & Skill.Qualification.KnowledgeLevel(SkillQualificationType.FAX) & ") EMail(" & Skill.Qualification.KnowledgeLevel(SkillQualificationType.eMail) & ") PreviewCall(" & Skill.Qualification.KnowledgeLevel(SkillQualificationType.PreviewCall) & ") VirtualQueuedCalls(" & Skill.Qualification.KnowledgeLevel(SkillQualificationType.VirtualCall) & ") WebCallback(" & Skill.Qualification.KnowledgeLevel(SkillQualificationType.WebCallback) & ") Chat(" & Skill.Qualification.KnowledgeLevel(SkillQualificationType.WebChat) & ")")
                Next
            Else
                ServerTrace.Info(TraceHead, "No active Skill Set")
            End If
        Catch ex As Exception
            ServerTrace.Error(TraceHead, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing when the group is inactive or has no calendar; otherwise it returns the
    ''' calendar's current data, which can itself be Nothing outside an appointment.
    ''' </summary>
    Public ReadOnly Property Skills As Dictionary(Of Integer, Struct_SkillQualificationEntry)
        Get
            If Active Then
                If Calendar Is Nothing Then
                    Return Nothing
                Else
                    Return Calendar.CurrentAppointmentData
                End If
            Else
                Return Nothing
            End If
        End Get
    End Property


    ''' <summary>
    ''' Runs on any change to the appointment data. It ignores e and re-reads everything from
    ''' Calendar.
    ''' </summary>
    Private Sub Calendar_OnAppointmentEnded(sender As Object, e As Dictionary(Of Integer, Struct_SkillQualificationEntry)) Handles Calendar.OnAppointmentDataChanged
        Try
            If Not Calendar Is Nothing AndAlso Calendar.HasActiveAppointment Then
                ServerTrace.Info(TraceHead, "Skill Group ", Name, " Changed StartTime: ", Calendar.GetAppointment.Start, " EndTime: ", Calendar.GetAppointment.End, " with state CLOSE (", Active, ")")
                TraceSkills(Calendar.CurrentAppointmentData)
            Else
                ServerTrace.Info(TraceHead, "Skill Group ", Name, " Changed StartTime: ", Nothing, " EndTime: ", Nothing, " with state CLOSE (", Active, ")")
            End If

            ' Called in both branches, so member agents are recalculated when an appointment ends
            ' as well as when one starts.
            UpdateAgents()
        Catch ex As Exception
            ServerTrace.Error(TraceHead, ex)
        End Try

    End Sub

    Private Sub UpdateAgents()
        'aktualisiere alle Agenten, welche zur Skillgruppe gehören
        Try
            Try
                If ServerStopped = False Then
                    ' Parallel.ForEach blocks until every member agent is processed, in no fixed
                    ' order. The inner catch lets the remaining agents finish when one of them
                    ' fails.
                    Parallel.ForEach(GetAgents.Where(Function(AG) AG.isMemberOf(Me)), Sub(Agent)
                                                                                          Try
                                                                                              AgentAdminTasks.UpdateEffectiveSkills(Agent, AgentAdminTasks.CalculateEffectiveSkills(Agent))
                                                                                          Catch ex As Exception
                                                                                              ServerTrace.Error(ex)
                                                                                          End Try
                                                                                      End Sub)
                End If

            Catch ex As Exception
                ServerTrace.Error(ex)
            End Try

            ' Runs after the parallel pass, even if that pass threw, so admins receive the agent
            ' dictionary after recalculation.
            If ServerStopped = False Then
                Dim ME_Agents As New MSG_Agents With {.Agents = GetAgentDict()}
                SendMessagesToAll.Admin_SendAll(ME_Agents)

            End If

        Catch ex As Exception
            ServerTrace.Error(TraceHead, ex)
        End Try
    End Sub


End Class
