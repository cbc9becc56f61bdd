' Defines the protobuf data contracts for VIP classes, VIP class filters, skill-to-holiday links
' and SQL parameters. The VIP class and filter types expose their integer ID as a string key.
' Struct_VIPClass can also be sorted by Name and shows its Name as text. The other types are plain
' carriers with no logic.
Namespace GeneralDefinitions

<ProtoBuf.ProtoContract()>
Public Class Struct_SkillVIPClassFilter
    Public Sub New()

    End Sub
    <ProtoBuf.ProtoMember(1)>
    Public Property ID As Integer
    <ProtoBuf.ProtoMember(2)>
    Public Property SkillID As Integer
    <ProtoBuf.ProtoMember(3)>
    Public Property RegExpression As String
    ''' <summary>
    ''' The wire tag is 7, not 4. Protobuf matches fields by number, so this number must stay as it
    ''' is for stored data to still fill AppliesTo.
    ''' </summary>
    <ProtoBuf.ProtoMember(7)>
    Public Property AppliesTo As New Dictionary(Of GeneralEnums.ChannelType, Boolean)
End Class

<Serializable()>
<ProtoBuf.ProtoContract()>
Public Class Struct_SkillHoliday
    <ProtoBuf.ProtoMember(1)>
    Public ID As Integer
    <ProtoBuf.ProtoMember(2)>
    Public HolidayID As Integer
    <ProtoBuf.ProtoMember(3)>
    Public SkillID As Integer
End Class

<Serializable()>
<ProtoBuf.ProtoContract()>
Public Class Struct_SQLParameter
    <ProtoBuf.ProtoMember(1)>
    Public Property Name As String
    <ProtoBuf.ProtoMember(2)>
    Public Property DataType As String
    <ProtoBuf.ProtoMember(3)>
    Public Property Value As String
End Class

<ProtoBuf.ProtoContractAttribute()>
<ProtoBuf.ProtoSerializeInheritedAsBase()>
Public Class Struct_VIPClassFilter
    Implements wellevex.IHasStringKey
    <ProtoBuf.ProtoMember(1)>
    Public Property ID As Integer
    <ProtoBuf.ProtoMember(2)>
    Public Property RegExpression As String
    <ProtoBuf.ProtoMember(3)>
    Public Property Name As String
    <ProtoBuf.ProtoMember(4)>
    Public Property Description As String
    <ProtoBuf.ProtoMember(5)>
    Public Property VIPClass As Integer

    ''' <summary>
    ''' The key is the ID as decimal text; for example, ID 12 gives "12".
    ''' </summary>
    Public ReadOnly Property Key As String Implements wellevex.IHasStringKey.Key
        Get
            Return CStr(ID)
        End Get
    End Property

End Class

<Serializable()>
<ProtoBuf.ProtoContractAttribute()>
<ProtoBuf.ProtoSerializeInheritedAsBase()>
Public Class Struct_VIPClass
    Implements IComparable
    Implements wellevex.IHasStringKey
    <ProtoBuf.ProtoMember(1)>
    Public Property ID As Integer
    <ProtoBuf.ProtoMember(2)>
    Public Property Name As String
    <ProtoBuf.ProtoMember(3)>
    Public Property Description As String
    <ProtoBuf.ProtoMember(4)>
    Public Property Priority As Integer
    ''' <summary>
    ''' Instances are ordered by Name using VB string comparison. For example, "Gold" against
    ''' "Silver" returns -1.
    ''' </summary>
    Public Overloads Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
        Try
            If Not obj Is Nothing Then
                Dim compareData As Struct_VIPClass = TryCast(obj, Struct_VIPClass)
                If Not compareData Is Nothing Then
                    If Name = compareData.Name Then
                        Return 0
                    ElseIf Name < compareData.Name Then
                        Return -1
                    Else
                        Return 1
                    End If
                End If
            Else
                ' A Nothing argument returns -1, so Nothing sorts after every instance.
                Return -1
            End If
        Catch ex As Exception

        End Try
        ' This is reached when obj is not a Struct_VIPClass or the comparison threw; such cases
        ' count as equal.
        Return 0
    End Function

    Public ReadOnly Property Key As String Implements wellevex.IHasStringKey.Key
        Get
            Return CStr(ID)
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return Name
    End Function

End Class

End Namespace
