Imports ProtoBuf

''' <summary>
''' The ProtoMember numbers are the wire tags. Renumbering them would stop existing serialized data
''' from reading back correctly.
''' </summary>
<ProtoContract>
Public Class ConstraintReason
    ''' <summary>
    ''' The Permission of the contraint
    ''' </summary>
    <ProtoMember(1)>
    Public Property Permission As ConstraintPermission

    ''' <summary>
    ''' Defines if the constraint is for the ACD
    ''' </summary>
    <ProtoMember(2)>
    Public Property ForACD As Boolean
    ''' <summary>
    ''' Defines if the constraint is for the campaign... This property is just negating the ForACD property
    ''' </summary>
    Public ReadOnly Property ForCampaign As Boolean
        Get
            ' This property is not serialized and is always the opposite of ForACD.
            Return Not ForACD
        End Get
    End Property

    <ProtoMember(3)>
    Public Property Skill As GeneralDefinitions.Struct_Skill

    ''' <summary>
    ''' The formatted Treshold used for the Overload Permission
    ''' </summary>
    <ProtoMember(4)>
    Public Property Threshold As String

    ''' <summary>
    ''' Used to determine the Precision Type of the Treshold
    ''' </summary>
    <ProtoMember(5)>
    Public Property ThresholdType As ThresholdType
    ''' <summary>
    ''' The constraint as text (skill, threshold and its type).
    ''' </summary>
    Public ReadOnly Property Text As String
        Get
            Return ToString()
        End Get
    End Property

    ''' <summary>
    ''' What the constraint is about: the threshold's type.
    ''' </summary>
    Public ReadOnly Property Reason As ThresholdType
        Get
            Return ThresholdType
        End Get
    End Property

    ''' <summary>
    ''' The change is rejected: the permission becomes Deny. Returns this constraint.
    ''' </summary>
    Public Function Reject() As ConstraintReason
        Permission = ConstraintPermission.Deny
        Return Me
    End Function

    Public Overrides Function ToString() As String
        ' If Skill is Nothing, the name before the colon is empty.
        Return String.Format("{0}: T {1} {2}", Skill?.Name, Threshold, ThresholdType.ToString)
    End Function
End Class
