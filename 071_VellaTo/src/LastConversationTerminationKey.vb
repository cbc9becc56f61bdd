' Value key for a combination of conversation type, agent, skill and language, built either from
' raw IDs or from the agent, skill and language structures, whose ID values are taken. The four
' values sit in one tuple that protobuf serializes as member 1, with reference tracking on by
' default. Equality and hashing both go through the same four tuple items, so keys built
' separately from equal values find each other in hash-based collections.
Imports VellaTo.GeneralDefinitions
Imports ProtoBuf

<ProtoContract(AsReferenceDefault:=True)>
Public Class LastConversationTerminationKey

    <ProtoMember(1)>
    Public Property key As Tuple(Of ConversationType, Long, Integer, Integer)

    ''' <summary>
    ''' Parameterless constructor used for deserialization; key stays Nothing until the serializer
    ''' fills it.
    ''' </summary>
    Private Sub New()
    End Sub

    Public Sub New(conversationType As ConversationType, agentId As Long, skillId As Integer, languageID As Integer)
        Me.key = New Tuple(Of ConversationType, Long, Integer, Integer)(conversationType, agentId, skillId, languageID)
    End Sub

    Public Sub New(conversationType As ConversationType, agent As VellaTo.GeneralDefinitions.Struct_Agent, skillId As Integer, languageID As Integer)
        Me.key = New Tuple(Of ConversationType, Long, Integer, Integer)(conversationType, agent.ID, skillId, languageID)
    End Sub

    Public Sub New(conversationType As ConversationType, agent As VellaTo.GeneralDefinitions.Struct_Agent, skill As VellaTo.GeneralDefinitions.Struct_Skill, language As VellaTo.GeneralDefinitions.Struct_Language)
        Me.key = New Tuple(Of ConversationType, Long, Integer, Integer)(conversationType, agent.ID, skill.ID, language.ID)
    End Sub

    Public ReadOnly Property ConversationType As ConversationType
        Get
            Return Me.key.Item1
        End Get
    End Property

    Public ReadOnly Property AgentID As Long
        Get
            Return Me.key.Item2
        End Get
    End Property
    Public ReadOnly Property SkillID As Integer
        Get
            Return Me.key.Item3
        End Get
    End Property
    Public ReadOnly Property LanguageID As Integer
        Get
            Return Me.key.Item4
        End Get
    End Property

    Public Overrides Function Equals(obj As Object) As Boolean
        ' An argument of any other type, or Nothing, returns False.
        If obj IsNot Nothing AndAlso GetType(LastConversationTerminationKey) Is obj.GetType Then
            Dim key As LastConversationTerminationKey = DirectCast(obj, LastConversationTerminationKey)
            Return Me = key
        Else
            Return False
        End If
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return Me.key.GetHashCode
    End Function

    ''' <summary>
    ''' Compares the four items one by one; both operands and their key tuples are dereferenced, so
    ''' none of them may be Nothing.
    ''' </summary>
    Public Shared Operator =(KeyA As LastConversationTerminationKey, KeyB As LastConversationTerminationKey) As Boolean
        Return (KeyA.key.Item1 = KeyB.key.Item1 AndAlso
               KeyA.key.Item2 = KeyB.key.Item2 AndAlso
               KeyA.key.Item3 = KeyB.key.Item3 AndAlso
               KeyA.key.Item4 = KeyB.key.Item4)
    End Operator

    Public Shared Operator <>(KeyA As LastConversationTerminationKey, KeyB As LastConversationTerminationKey) As Boolean
        Return Not (KeyA = KeyB)
    End Operator

End Class
