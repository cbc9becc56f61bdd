' Caches one value of type T per combination of an agent's display state, so agents in the same
' state share one entry. Each method first turns the DisplayAgent into an AgentBitmapStoreKey.
' Exceptions are swallowed and show up as a miss, False or Nothing.
Imports System.Collections.Concurrent
Imports wellevex.Client.GeneralDefinitions
Public Class AgentImagesCache(Of T)

    ''' <summary>
    ''' The new key instance serves only as the comparer, so keys match by their field values rather
    ''' than by reference.
    ''' </summary>
    Private ReadOnly _icons As ConcurrentDictionary(Of AgentBitmapStoreKey, T) = New ConcurrentDictionary(Of AgentBitmapStoreKey, T)(New AgentBitmapStoreKey())

    Public Function ContainsIcon(ByVal agent As DisplayAgent) As Boolean
        Try
            ' A key of Nothing from a failed key build makes ContainsKey throw, which is caught
            ' and reported as False.
            Return If(agent IsNot Nothing, _icons.ContainsKey(GetAgentIconCacheKey(agent)), False)
        Catch ex As Exception
            ' ignored
        End Try

        Return False
    End Function

    Public Function GetIcon(ByVal agent As DisplayAgent) As T
        Try
            If agent IsNot Nothing Then
                Dim key As AgentBitmapStoreKey = GetAgentIconCacheKey(agent)
                Return If(Not _icons.ContainsKey(key), Nothing, _icons(key))
            End If
        Catch ex As Exception
            ' ignored
        End Try

        Return Nothing
    End Function

    Public Sub AddIcon(ByVal agent As DisplayAgent, ByVal icon As T)
        Try
            If agent IsNot Nothing Then
                Dim key As AgentBitmapStoreKey = GetAgentIconCacheKey(agent)
                If key Is Nothing Then Return
                ' The first value stored for a key wins, and later values for the same key are
                ' ignored.
                If Not _icons.ContainsKey(key) Then _icons.TryAdd(key, icon)
            End If
        Catch ex As Exception
            ' ignored
        End Try
    End Sub

    Private Shared Function GetAgentIconCacheKey(ByVal agent As DisplayAgent) As AgentBitmapStoreKey
        Try
            ' DynamicWrapup is true while WrapupUntil has not passed the server time, so one
            ' agent's key can change as time passes. A missing ActivityType counts as False for
            ' both of its flags.
            Return New AgentBitmapStoreKey() With {
                .ChannelState = agent.EffectiveState,
                .Activity = agent.Activity,
                .AutomaticRelease = If(agent.ActivityType IsNot Nothing, agent.ActivityType.AutomaticRelease, False),
                .AllowCalls = If(agent.ActivityType IsNot Nothing, agent.ActivityType.AllowCalls, False),
                .Wrapup = agent.Wrapup,
                .Login = agent.Login,
                .DynamicWrapup = (agent.WrapupUntil >= wellevex.ServerTime.Now)
            }
        Catch ex As Exception
            ' ignored
        End Try

        Return Nothing
    End Function
End Class
