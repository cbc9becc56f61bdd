' Wraps a language group whose availability and language qualifications come from its Calendar's
' current appointment data. Construction copies the definition through Update, and Open and
' Languages read the calendar's current data on demand. When the calendar reports changed
' appointment data, the group traces the new window and its languages. It then recomputes every
' agent's effective languages in parallel and sends the whole agent dictionary through
' Admin_SendAll.
Imports VellaTo.AgentMessaging
Imports VellaTo.GeneralDefinitions
Imports wellevex.Messaging

Public Class LanguageGroup
    Inherits Struct_LanguageGroup

    Dim _TraceHead As String

    Private Property TraceHead As String
        Get
            ' Builds the default prefix on each read until a value is assigned, so it follows
            ' renames; Name "Nordic" gives "LanguageGroup Nordic: ".
            Return If(_TraceHead, "LanguageGroup " & MyBase.Name & ": ")
        End Get
        Set(value As String)
            _TraceHead = value
        End Set
    End Property

    ''' <summary>
    ''' Copies the fields from Data; Nothing leaves every field unchanged, and errors are logged
    ''' rather than thrown. Replacing Calendar also moves the Handles subscription to the new
    ''' calendar's events.
    ''' </summary>
    Public Sub Update(Data As Struct_LanguageGroup)
        Try
            If Data IsNot Nothing Then
                With Data
                    MyBase.ID = .ID
                    Me.Active = .Active
                    Me.Calendar = .Calendar
                    Me.Description = .Description
                    Me.Name = .Name
                End With
            End If
        Catch ex As Exception
            ServerTrace.Error(TraceHead, ex)
        End Try
    End Sub

    Public Sub New(Data As Struct_LanguageGroup)
        Update(Data)
    End Sub

    Public ReadOnly Property Open As Boolean
        Get
            ' A group with no calendar, or a calendar without current appointment data, counts as
            ' closed.
            If Calendar Is Nothing Then Return False
            Return Calendar.CurrentAppointmentData IsNot Nothing
        End Get
    End Property

    Private Sub TraceLanguages(LanguageSet As Dictionary(Of Integer, Struct_LanguageQualificationEntry))
        Try
            If LanguageSet IsNot Nothing Then
                For Each LanguageEntry As Struct_LanguageQualificationEntry In LanguageSet.Values
                    ServerTrace.Info(TraceHead, "LanguageID: ", LanguageEntry.LanguageID, " Level: ", LanguageEntry.Qualification)
                Next
            Else
                ServerTrace.Info(TraceHead, "No active Language Set")
            End If
        Catch ex As Exception
            ServerTrace.[Error](TraceHead, ex)
        End Try
    End Sub

    Public ReadOnly Property Languages As Dictionary(Of Integer, Struct_LanguageQualificationEntry)
        Get
            ' Returns Nothing for an inactive group or a missing calendar; otherwise it returns
            ' the current appointment data, which may itself be Nothing.
            If MyBase.Active Then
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

    Private Sub Calendar_OnAppointmentDataChanged(sender As Object, e As Dictionary(Of Integer, Struct_LanguageQualificationEntry)) Handles Calendar.OnAppointmentDataChanged
        Try
            If Calendar IsNot Nothing AndAlso Calendar.HasActiveAppointment Then
                ServerTrace.Info(TraceHead, "Language Group ", Name, " Changed StartTime: ", Calendar.GetAppointment().Start, " EndTime: ", Calendar.GetAppointment().End, " with state CLOSE (", Active, ")")
                TraceLanguages(Calendar.CurrentAppointmentData)
            Else
                ServerTrace.Info(TraceHead, "Language Group ", Name, " Changed StartTime: ", Nothing, " EndTime: ", Nothing, " with state OPEN (", Active, ")")
            End If

            ' Runs on both branches, so a window that opens or closes refreshes the agents.
            UpdateAgents()
        Catch ex As Exception
            ServerTrace.[Error](TraceHead, ex)
        End Try
    End Sub

    Private Sub UpdateAgents()
        Try
            ' The inner Try keeps a failure in the parallel pass from skipping the broadcast
            ' below.
            Try
                If Not GlobalElements.ServerStopped Then

                    ' Each agent is recalculated independently, and a failing agent is only
                    ' logged. Parallel.ForEach returns only after all iterations finish, so the
                    ' broadcast sees the updated languages.
                    Parallel.ForEach(AgentAdminTasks.GetAgents(), Sub(Agent As Agent)
                                                                      Try
                                                                          Dim EffectiveLanguages As Dictionary(Of Integer, Struct_LanguageQualificationEntry) = AgentAdminTasks.CalculateEffectiveLanguages(Agent)
                                                                          AgentAdminTasks.UpdateEffectiveLanguages(Agent, EffectiveLanguages)
                                                                      Catch ex As Exception
                                                                          ServerTrace.[Error](ex)
                                                                      End Try

                                                                  End Sub)
                End If
            Catch ex As Exception
                ServerTrace.Error(ex)
            End Try

            ' ServerStopped is checked again because it may change while the agents are being
            ' recalculated.
            If Not GlobalElements.ServerStopped Then
                SendMessagesToAll.Admin_SendAll(New MSG_Agents With {.Agents = AgentAdminTasks.GetAgentDict()})
            End If

        Catch ex As Exception
            ServerTrace.[Error](TraceHead, ex)
        End Try
    End Sub

End Class
