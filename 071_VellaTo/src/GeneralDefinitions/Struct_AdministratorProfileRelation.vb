' Links an administrator, a skill profile and a skill by their IDs in one protobuf-net record,
' whose own ID serves as its string key.
Imports wellevex

Namespace GeneralDefinitions
<Serializable()>
<ProtoBuf.ProtoContract()>
Public Class Struct_AdministratorProfileRelation
    Implements IHasStringKey

    <ProtoBuf.ProtoMember(1)>
    Public Property ID As Integer
    <ProtoBuf.ProtoMember(2)>
    Public Property SkillProfileID As Integer
    <ProtoBuf.ProtoMember(3)>
    Public Property AdminID As Integer
    <ProtoBuf.ProtoMember(4)>
    Public Property SkillID As Integer

    ''' <summary>
    ''' Returns the unique key or id of the object.
    ''' </summary>
    Public ReadOnly Property Key As String Implements wellevex.IHasStringKey.Key
        Get
            ' The Integer converts to its decimal text, e.g. 5 gives "5".
            Return ID
        End Get
    End Property
End Class
End Namespace
