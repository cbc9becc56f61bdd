' A user control that hosts an agent switch board and a skill switch board for transfers, and
' hands both the same API object and current conversation. Setting the API pushes it to both
' boards and sets their visibility from the agent's effective profile. A config-change event for
' this API's own agent repeats that visibility refresh. Setting a ticket-system conversation
' disables both boards. Exceptions are traced rather than rethrown.
Imports VellaTo
Imports wellevex.Agent

Public Class ExtendedSwitchBoardControl
    Inherits myCCLayoutControl

    Private Trace As New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.AgentTraceFacility, wellevex.Tracing.TraceSwitches.AgentTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetCallingAssembly))

    Public Event OnEMailTransfer As EventHandler
    Public Property Conversation() As GeneralDefinitions.Struct_Conversation
        Get
            Try
                ' The setter gives both boards the same value, so reading it back from the agent
                ' board alone is enough; if that read throws, Nothing is returned.
                Return AgentSwitchBoard.CurrentConversation
            Catch ex As Exception
                Trace.Error(ex)
            End Try
            Return Nothing
        End Get
        Set(ByVal value As GeneralDefinitions.Struct_Conversation)
            Try
                ' The enable toggling runs through InvokeIfRequired so it happens on the control's
                ' UI thread. If value or its Campaign is Nothing, the null-conditional comparison
                ' yields Nothing, which If treats as False, so both boards end up enabled.
                VellaTo.ControlExtensions.InvokeIfRequired(Me, Sub()
                                                                          If value?.Campaign?.ContactDatasourceType = GeneralEnums.ContactDatasourceType.TicketSystem Then
                                                                              AgentSwitchBoard.Enabled = False
                                                                              SkillSwitchBoard.Enabled = False
                                                                          Else
                                                                              AgentSwitchBoard.Enabled = True
                                                                              SkillSwitchBoard.Enabled = True
                                                                          End If
                                                                      End Sub)

                AgentSwitchBoard.CurrentConversation = value
                SkillSwitchBoard.CurrentConversation = value
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Set
    End Property

    Private WithEvents _API As wellevex.Agent.AgentAPI
    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property API() As wellevex.Agent.AgentAPI
        Get
            Return _API
        End Get
        Set(ByVal value As wellevex.Agent.AgentAPI)
            ' The field is stored before the Try, so the getter and the config-change handler see
            ' the new API even if handing it to a board fails.
            _API = value
            Try
                AgentSwitchBoard.API = value
                SkillSwitchBoard.API = value
                ShowSwitchBoards()
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Set
    End Property

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' The agent board is put into its transfer-only mode as soon as the designer has created
        ' it.
        AgentSwitchBoard.ForTransferOnly = True
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub _API_AgentConfigChanged(ByVal sender As System.Object, ByVal e As wellevex.Client.AgentEventArgs) Handles _API.my_AgentConfigChanged
        Try
            ' Config changes for any agent other than the one this API holds are ignored.
            If Not API Is Nothing AndAlso Not API.Agent Is Nothing AndAlso e.Agent = API.Agent Then
                ShowSwitchBoards()
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub ShowSwitchBoards()
        VellaTo.ControlExtensions.InvokeIfRequired(Me, Sub()
                                                                  Try
                                                                      ' If the API, its agent or the effective profile is
                                                                      ' Nothing, visibility is left as it was.
                                                                      If Not API Is Nothing AndAlso Not API.Agent Is Nothing AndAlso Not API.Agent.EffectiveAgentProfile Is Nothing Then
                                                                          AgentSwitchBoard.Visible = API.Agent.EffectiveAgentProfile.AllowQuickAgentTransfer
                                                                          SkillSwitchBoard.Visible = API.Agent.EffectiveAgentProfile.AllowQuickACDTransfer
                                                                          SkillSwitchBoard.AutoScroll = True
                                                                      End If
                                                                  Catch ex As Exception
                                                                      Trace.Error(ex)

                                                                  End Try
                                                              End Sub)
    End Sub

    Private Sub AgentSwitchBoard_OnEMailTransfer(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AgentSwitchBoard.OnEMailTransfer
        ' The original sender is passed on, so handlers see the agent board as the sender instead
        ' of this control.
        RaiseEvent OnEMailTransfer(sender, e)
    End Sub

End Class
