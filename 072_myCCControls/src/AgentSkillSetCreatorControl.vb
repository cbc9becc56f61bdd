' Feeds a skill set editor inherited from SkillSetCreatorControl with the skills, qualifications
' and effective skills of the current agent, all taken from an AgentAPI. The constructor
' subscribes UpdateSkillSetCreate to the four change events of the API's skill collection. The
' agent configuration change event routes to the same method, so each of these changes rebuilds
' all three inputs. The Disposed handler detaches the four skill handlers again. SerializedLayout
' lets a caller store and restore the grid layout as a byte array.
Imports System.ComponentModel
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports wellevex.Client
Imports wellevex.Agent

Public Class AgentSkillSetCreatorControl : Inherits SkillSetCreatorControl

    Private WithEvents _api As AgentAPI

    Sub New(agentApi As AgentAPI)
        _api = agentApi
        ' One handler serves reset, add, change and remove, so any change to the skill collection
        ' triggers a full rebuild rather than an incremental update.
        AddHandler agentApi.Skills.Reset, AddressOf UpdateSkillSetCreate
        AddHandler agentApi.Skills.ValueAdded, AddressOf UpdateSkillSetCreate
        AddHandler agentApi.Skills.ValueChanged, AddressOf UpdateSkillSetCreate
        AddHandler agentApi.Skills.ValueRemoved, AddressOf UpdateSkillSetCreate
    End Sub

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property SerializedLayout() As Byte()
        Get
            Using ms As New System.IO.MemoryStream
                ms.Seek(0, System.IO.SeekOrigin.Begin)
                GridView.SaveLayoutToStream(ms)
                ms.Flush()
                ' ToArray copies the whole buffer whatever the stream position is, so the returned
                ' bytes hold the complete saved layout.
                Return ms.ToArray
            End Using
        End Get
        Set(ByVal value As Byte())
            ' Restoring runs through InvokeIfRequired so the grid is touched on its UI thread.
            ' Null or empty input leaves the current layout unchanged, and restore errors are
            ' traced instead of being raised to the caller.
            InvokeIfRequired(
                Sub()
                    Try
                        If ReferenceEquals(value, Nothing) = False AndAlso value.Count > 0 Then
                            Using ms As New System.IO.MemoryStream(value)
                                Try
                                    ms.Seek(0, System.IO.SeekOrigin.Begin)
                                    ms.Flush()
                                    GridView.RestoreLayoutFromStream(ms)
                                Catch ex As Exception
                                    Trace.Error(ex)
                                End Try
                            End Using
                        End If
                    Catch ex As Exception
                        Trace.Error(ex)
                    End Try
                End Sub)
        End Set
    End Property

    Private Sub UpdateSkillSetCreate(sender As Object, e As EventArgs)
        If ReferenceEquals(_api, Nothing) = False Then
            Skills = getVisibleSkills()
            Qualifications = _api.SkillQualifications
            ' Without an agent the previous effective skill entries are kept, while Skills has
            ' already been replaced by the empty list from getVisibleSkills.
            If ReferenceEquals(_api.Agent, Nothing) = False Then
                SkillQualificationEntries = _api.Agent.EffectiveSkills
            End If
        End If
    End Sub

    Private Sub API_AgentConfigChanged(sender As Object, e As wellevex.Client.AgentEventArgs) Handles _api.my_AgentConfigChanged
        UpdateSkillSetCreate(sender, e)
    End Sub

    Private Sub AgentSkillSetCreatorControl_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        If ReferenceEquals(_api, Nothing) = False Then
            RemoveHandler _api.Skills.Reset, AddressOf UpdateSkillSetCreate
            RemoveHandler _api.Skills.ValueAdded, AddressOf UpdateSkillSetCreate
            RemoveHandler _api.Skills.ValueChanged, AddressOf UpdateSkillSetCreate
            RemoveHandler _api.Skills.ValueRemoved, AddressOf UpdateSkillSetCreate
        End If
    End Sub

    ''' <summary>
    ''' Supervisors get the API's full skill collection itself, not a copy. Other agents get a new
    ''' list holding each skill unless their profile's SkillVisibility maps its ID to False; skills
    ''' with no entry stay visible. Example: skills A, B and C with visibility A False and B True
    ''' yield B and C.
    ''' </summary>
    Private Function getVisibleSkills() As KeyedList(Of Struct_Skill)
        If ReferenceEquals(_api.Agent, Nothing) Then
            Return New KeyedList(Of Struct_Skill)
        End If
        If _api.Agent.EffectiveAgentProfile.IsSupervisor Then
            Return _api.Skills
        Else
            Dim _Skills As New KeyedList(Of Struct_Skill)
            For Each itSkillKVP As Struct_Skill In _api.Skills.Values
                If _api.Agent.EffectiveAgentProfile.SkillVisibility.ContainsKey(itSkillKVP.ID) Then
                    If _api.Agent.EffectiveAgentProfile.SkillVisibility(itSkillKVP.ID) Then
                        _Skills.Add(itSkillKVP)
                    End If
                Else
                    _Skills.Add(itSkillKVP)
                End If
            Next
            Return _Skills
        End If
    End Function

End Class
