Imports ProtoBuf

Namespace GeneralDefinitions

    ''' <summary>
    ''' Qualification level of one skill for each channel type. A type never set has no
    ''' qualification (-1, SkillQualification.Unknown), as KnowledgeLevel reads it.
    ''' </summary>
    <ProtoContract()>
    Public Class Struct_SkillQualificationLevel

        <ProtoMember(1)> Private Levels As New Dictionary(Of GeneralEnums.SkillQualificationType, Integer)

        Default Public Property KnowledgeLevel(skillQualificationType As GeneralEnums.SkillQualificationType) As Integer
            Get
                Dim level As Integer
                If Levels IsNot Nothing AndAlso Levels.TryGetValue(skillQualificationType, level) Then Return level
                Return GeneralEnums.SkillQualification.Unknown
            End Get
            Set(value As Integer)
                If Levels Is Nothing Then Levels = New Dictionary(Of GeneralEnums.SkillQualificationType, Integer)
                Levels(skillQualificationType) = value
            End Set
        End Property

        ''' <summary>Removes every level, so each type counts as unqualified.</summary>
        Public Sub Clear()
            If Levels IsNot Nothing Then Levels.Clear()
        End Sub

        ''' <summary>Another name of the default property KnowledgeLevel.</summary>
        Public Property Item(skillQualificationType As GeneralEnums.SkillQualificationType) As Integer
            Get
                Return KnowledgeLevel(skillQualificationType)
            End Get
            Set(value As Integer)
                KnowledgeLevel(skillQualificationType) = value
            End Set
        End Property

        ''' <summary>Equal when every type has the same level (an unset type counts as SkillQualification.Unknown); two Nothing are equal.</summary>
        Public Shared Operator =(A As Struct_SkillQualificationLevel, B As Struct_SkillQualificationLevel) As Boolean
            If A Is Nothing OrElse B Is Nothing Then Return A Is B
            Dim types = If(A.Levels, New Dictionary(Of GeneralEnums.SkillQualificationType, Integer)).Keys.Union(If(B.Levels, New Dictionary(Of GeneralEnums.SkillQualificationType, Integer)).Keys)
            Return types.All(Function(t) A.KnowledgeLevel(t) = B.KnowledgeLevel(t))
        End Operator

        Public Shared Operator <>(A As Struct_SkillQualificationLevel, B As Struct_SkillQualificationLevel) As Boolean
            Return Not A = B
        End Operator

        Public Function HasAnyKnowledge(minQualificationLevel As Integer) As Boolean
            Return HasKnowledge(Function(t) True, minQualificationLevel)
        End Function

        Public Function HasAnyAcdKnowledge(minQualificationLevel As Integer) As Boolean
            Return HasKnowledge(AddressOf Struct_Conversation.IsAcdSkillQualificationType, minQualificationLevel)
        End Function

        Public Function HasAnyCampaignKnowledge(minQualificationLevel As Integer) As Boolean
            Return HasKnowledge(AddressOf Struct_Conversation.IsCampaignSkillQualificationType, minQualificationLevel)
        End Function

        Private Function HasKnowledge(ofType As Func(Of GeneralEnums.SkillQualificationType, Boolean), minQualificationLevel As Integer) As Boolean
            If Levels Is Nothing Then Return False
            Return Levels.Any(Function(l) l.Key <> GeneralEnums.SkillQualificationType.Undefined AndAlso ofType(l.Key) AndAlso VellaTo.KnowledgeLevel.IsQualified(l.Value, minQualificationLevel))
        End Function

    End Class

End Namespace
