Imports System.Collections.Concurrent
Imports ProtoBuf
Imports VellaTo.GeneralDefinitions
Imports wellevex.Messaging

Namespace Global.SkillLanguageTargetsClass

    ''' <summary>
    ''' Identifies one target: a PBX cluster member (its offset), a skill and a language. Skill and
    ''' language are compared by ID.
    ''' </summary>
    Public Class SkillLanguageTargetsKey
        Implements IEquatable(Of SkillLanguageTargetsKey)

        Public Sub New(clusterID As Long, skill As Struct_Skill, language As Struct_Language)
            Me.ClusterID = clusterID
            Me.Skill = skill
            Me.Language = language
        End Sub

        Public ReadOnly Property ClusterID As Long
        Public ReadOnly Property Skill As Struct_Skill
        Public ReadOnly Property Language As Struct_Language

        Public Overloads Function Equals(other As SkillLanguageTargetsKey) As Boolean Implements IEquatable(Of SkillLanguageTargetsKey).Equals
            If other Is Nothing Then Return False
            Return ClusterID = other.ClusterID AndAlso SkillID = other.SkillID AndAlso LanguageID = other.LanguageID
        End Function

        Public Overrides Function Equals(obj As Object) As Boolean
            Return Equals(TryCast(obj, SkillLanguageTargetsKey))
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return (ClusterID.GetHashCode() * 397 Xor SkillID) * 397 Xor LanguageID
        End Function

        Private ReadOnly Property SkillID As Integer
            Get
                Return If(Skill Is Nothing, 0, Skill.ID)
            End Get
        End Property

        Private ReadOnly Property LanguageID As Integer
            Get
                Return If(Language Is Nothing, 0, Language.ID)
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return String.Format("Cluster:{0}, Skill:{1}, Language:{2}", ClusterID, If(Skill Is Nothing, "", Skill.Name), If(Language Is Nothing, "", Language.Name))
        End Function
    End Class

    ''' <summary>
    ''' One entry as it travels in a message.
    ''' </summary>
    <ProtoContract>
    Public Class SkillLanguageTarget
        <ProtoMember(1)> Public ClusterID As Long
        <ProtoMember(2)> Public Skill As Struct_Skill
        <ProtoMember(3)> Public Language As Struct_Language
        <ProtoMember(4)> Public Target As String
    End Class

    ''' <summary>
    ''' The matrix of targets (extension, address) per PBX cluster member, skill and language that the
    ''' server learns from the calls it routes and hands to the agents. The server's class saves it
    ''' and sends it to the agents by overriding save, sendFull and sendUpdate. Derived classes are
    ''' written as this class.
    ''' </summary>
    <ProtoContract>
    <ProtoSerializeInheritedAsBase>
    Public Class SkillLanguageTargets

        Protected Trace As New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.GeneralTraceFacility, wellevex.Tracing.TraceSwitches.GeneralTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion())

        Public Property Data As New ConcurrentDictionary(Of SkillLanguageTargetsKey, String)

        <ProtoMember(1)> Private _entries As List(Of SkillLanguageTarget)

        <ProtoBeforeSerialization>
        Private Sub BeforeSerialization()
            _entries = Data.Select(Function(entry) New SkillLanguageTarget With {.ClusterID = entry.Key.ClusterID, .Skill = entry.Key.Skill, .Language = entry.Key.Language, .Target = entry.Value}).ToList()
        End Sub

        <ProtoAfterSerialization>
        Private Sub AfterSerialization()
            _entries = Nothing
        End Sub

        <ProtoAfterDeserialization>
        Private Sub AfterDeserialization()
            Dim newData As New ConcurrentDictionary(Of SkillLanguageTargetsKey, String)
            If _entries IsNot Nothing Then
                For Each entry In _entries
                    newData(New SkillLanguageTargetsKey(entry.ClusterID, entry.Skill, entry.Language)) = entry.Target
                Next
            End If
            Data = newData
            _entries = Nothing
        End Sub

        ''' <summary>
        ''' Sets the target of cluster, skill and language. True when it was added or changed.
        ''' </summary>
        Public Function AddOrUpdate(clusterID As Long, skill As Struct_Skill, language As Struct_Language, target As String) As Boolean
            Dim key As New SkillLanguageTargetsKey(clusterID, skill, language)
            Dim changed As Boolean = False
            Data.AddOrUpdate(key, Function(k)
                                      changed = True
                                      Return target
                                  End Function,
                             Function(k, old)
                                 changed = Not String.Equals(old, target)
                                 Return target
                             End Function)
            If changed Then save()
            Return changed
        End Function

        ''' <summary>
        ''' The target of cluster, skill and language, or Nothing.
        ''' </summary>
        Default Public ReadOnly Property Item(clusterID As Long, skill As Struct_Skill, language As Struct_Language) As String
            Get
                Dim target As String = Nothing
                Data.TryGetValue(New SkillLanguageTargetsKey(clusterID, skill, language), target)
                Return target
            End Get
        End Property

        ''' <summary>
        ''' The languages of a skill in a cluster, each with its target.
        ''' </summary>
        Public Function Items(clusterID As Long, skill As Struct_Skill) As Dictionary(Of Struct_Language, String)
            Dim result As New Dictionary(Of Struct_Language, String)
            For Each entry In Data.Where(Function(e) e.Key.ClusterID = clusterID AndAlso e.Key.Skill IsNot Nothing AndAlso skill IsNot Nothing AndAlso e.Key.Skill.ID = skill.ID)
                result(entry.Key.Language) = entry.Value
            Next
            Return result
        End Function

        ''' <summary>
        ''' True when the target is the target of some skill and language in the cluster.
        ''' </summary>
        Public Function Any(clusterID As Long, target As String) As Boolean
            Return Data.Any(Function(e) e.Key.ClusterID = clusterID AndAlso String.Equals(e.Value, target))
        End Function

        ''' <summary>
        ''' Puts the changed skill in place of the old one (same ID), keeping the targets.
        ''' </summary>
        Public Sub Replace(oldSkill As Struct_Skill, newSkill As Struct_Skill)
            For Each entry In Data.Where(Function(e) e.Key.Skill IsNot Nothing AndAlso e.Key.Skill.ID = oldSkill.ID).ToList()
                Dim target As String = Nothing
                If Data.TryRemove(entry.Key, target) Then Data(New SkillLanguageTargetsKey(entry.Key.ClusterID, newSkill, entry.Key.Language)) = target
            Next
            save()
        End Sub

        ''' <summary>
        ''' Puts the changed language in place of the old one (same ID), keeping the targets.
        ''' </summary>
        Public Sub Replace(oldLanguage As Struct_Language, newLanguage As Struct_Language)
            For Each entry In Data.Where(Function(e) e.Key.Language IsNot Nothing AndAlso e.Key.Language.ID = oldLanguage.ID).ToList()
                Dim target As String = Nothing
                If Data.TryRemove(entry.Key, target) Then Data(New SkillLanguageTargetsKey(entry.Key.ClusterID, entry.Key.Skill, newLanguage)) = target
            Next
            save()
        End Sub

        ''' <summary>
        ''' Drops every target of the skill and sends the whole matrix.
        ''' </summary>
        Public Sub Delete(skill As Struct_Skill)
            For Each entry In Data.Where(Function(e) e.Key.Skill IsNot Nothing AndAlso e.Key.Skill.ID = skill.ID).ToList()
                Data.TryRemove(entry.Key, Nothing)
            Next
            save()
            sendFull()
        End Sub

        ''' <summary>
        ''' Drops every target of the language and sends the whole matrix.
        ''' </summary>
        Public Sub Delete(language As Struct_Language)
            For Each entry In Data.Where(Function(e) e.Key.Language IsNot Nothing AndAlso e.Key.Language.ID = language.ID).ToList()
                Data.TryRemove(entry.Key, Nothing)
            Next
            save()
            sendFull()
        End Sub

        ''' <summary>
        ''' Keeps the matrix; nothing here, the server writes it to its file.
        ''' </summary>
        Public Overridable Sub save()
        End Sub

        ''' <summary>
        ''' Sends the whole matrix; nothing here, the server sends it to its agents.
        ''' </summary>
        Public Overridable Sub sendFull()
        End Sub

        ''' <summary>
        ''' Sends one target; nothing here, the server sends it to its agents.
        ''' </summary>
        Public Overridable Sub sendUpdate(key As SkillLanguageTargetsKey, target As String)
        End Sub

        Public Overrides Function ToString() As String
            Return String.Join(Environment.NewLine, Data.Select(Function(e) e.Key.ToString() & " -> " & e.Value))
        End Function
    End Class

    Namespace Messages

        ''' <summary>
        ''' The whole matrix, to the agents.
        ''' </summary>
        <ProtoContract>
        Public Class MSG_Agent_SkillLanguageTargets
            Inherits MessageBase
            <ProtoMember(1)> Public SkillLanguageTargets As SkillLanguageTargets
        End Class

        ''' <summary>
        ''' One target of a cluster, skill and language, to the agents.
        ''' </summary>
        <ProtoContract>
        Public Class MSG_Agent_SkillLanguageTargetUpdate
            Inherits MessageBase
            <ProtoMember(1)> Public ClusterID As Long
            <ProtoMember(2)> Public SkillID As Integer
            <ProtoMember(3)> Public LanguageID As Integer
            <ProtoMember(4)> Public Target As String
        End Class

    End Namespace

End Namespace
