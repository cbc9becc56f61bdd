' Binds the inherited language-set editor to an agent API: whenever the API's language collection
' resets or changes, or the agent configuration changes, the editor's languages, qualifications
' and the agent's effective language entries are copied again from the API. The grid layout can be
' saved and restored as a byte array. When the handle is destroyed, the control detaches from the
' collection events and drops its API reference.
Imports System.IO
Imports VellaTo

Public Class AgentLanguageSetCreatorControl
    Inherits LanguageSetCreatorControl

    Private WithEvents API As wellevex.Agent.AgentAPI
    Public Sub New(API As wellevex.Agent.AgentAPI)
        Me.API = API
        ' Nothing is loaded here; the editor stays empty until one of these events or a
        ' configuration change fires.
        AddHandler API.Languages.Reset, AddressOf UpdateLanguageSetCreate
        AddHandler API.Languages.ValueAdded, AddressOf UpdateLanguageSetCreate
        AddHandler API.Languages.ValueChanged, AddressOf UpdateLanguageSetCreate
        AddHandler API.Languages.ValueRemoved, AddressOf UpdateLanguageSetCreate
    End Sub

    ''' <summary>
    ''' Hidden from the designer so the layout bytes are not written into designer-generated code.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property SerializedLayout() As Byte()
        Get
            Using mStream As MemoryStream = New MemoryStream()
                mStream.Seek(0, SeekOrigin.Begin)
                GridView.SaveLayoutToStream(mStream)
                mStream.Flush()
                Return mStream.ToArray
            End Using
        End Get
        Set(ByVal value As Byte())
            Me.InvokeIfRequired(Sub()
                                    Try
                                        ' Null or empty input leaves the current layout untouched;
                                        ' an exception from a malformed stream is caught and
                                        ' traced instead of reaching the caller.
                                        If Not value Is Nothing AndAlso value.Count > 0 Then
                                            Using mStream As MemoryStream = New MemoryStream((value))
                                                mStream.Seek(0, SeekOrigin.Begin)
                                                mStream.Flush()
                                                GridView.RestoreLayoutFromStream(mStream)
                                            End Using
                                        End If
                                    Catch ex As Exception
                                        ControlsTrace.Trace.Error(ex)
                                    End Try
                                End Sub)
        End Set
    End Property
    Private Sub UpdateLanguageSetCreate(ByVal sender As Object, ByVal e As EventArgs)
        If Not API Is Nothing Then
            Languages = API.Languages
            Qualifications = API.LanguageQualifications
            ' With no agent, the previous entries are kept rather than cleared.
            If Not API.Agent Is Nothing Then
                LanguageQualificationEntries = API.Agent.EffectiveLanguages
            End If
        End If
    End Sub

    Private Sub API_AgentConfigChanged(ByVal sender As Object, ByVal e As wellevex.Client.AgentEventArgs) Handles API.my_AgentConfigChanged
        UpdateLanguageSetCreate(sender, e)
    End Sub

    Private Sub AgentLanguageSetCreatorControl_HandleDestroyed(sender As Object, e As EventArgs) Handles Me.HandleDestroyed
        If Not API Is Nothing Then
            RemoveHandler API.Languages.Reset, AddressOf UpdateLanguageSetCreate
            RemoveHandler API.Languages.ValueAdded, AddressOf UpdateLanguageSetCreate
            RemoveHandler API.Languages.ValueChanged, AddressOf UpdateLanguageSetCreate
            RemoveHandler API.Languages.ValueRemoved, AddressOf UpdateLanguageSetCreate
        End If
        ' Clearing the WithEvents field also detaches API_AgentConfigChanged.
        API = Nothing
    End Sub
End Class
