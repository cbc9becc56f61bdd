' Describes one user of a feature by a user type, an identifier and a display name, and can be
' serialized with protobuf-net through the numbered members. Equality and hashing use only the
' type and the identifier, so two instances that differ only in name count as the same user. The
' booked and unbooked hooks do nothing here and exist for subclasses to override.
Imports wellevex.Util
Imports ProtoBuf

<ProtoContract>
<ProtoSerializeInheritedAsBase>
Public Class FeatureUser
    Implements IFeatureUser
    <ProtoMember(1)>
    Private ReadOnly _userType As UserType
    <ProtoMember(2)>
    Private ReadOnly _userIdentifier As String
    <ProtoMember(3)>
    Private ReadOnly _userName As String

    ''' <summary>
    ''' Leaves all three fields at their defaults (Nothing), so an instance made this way, for
    ''' example by the serializer, skips the checks of the other constructor.
    ''' </summary>
    Public Sub New()
    End Sub

    Public Sub New(userType As UserType, userIdentifier As String, userName As String)
        ' Null and empty strings are rejected with ArgumentOutOfRangeException rather than
        ' ArgumentNullException, the same exception used for an out-of-range user type.
        If userType < userType.GetMinValue() OrElse userType > userType.GetMaxAllowedValue() Then Throw New ArgumentOutOfRangeException(NameOf(userType))
        If String.IsNullOrEmpty(userIdentifier) Then Throw New ArgumentOutOfRangeException(NameOf(userIdentifier))
        If String.IsNullOrEmpty(userName) Then Throw New ArgumentOutOfRangeException(NameOf(userName))

        _userType = userType
        _userIdentifier = userIdentifier
        _userName = userName
    End Sub

    Public ReadOnly Property UserType As UserType Implements IFeatureUser.UserType
        Get
            Return _userType
        End Get
    End Property

    Public ReadOnly Property UserIdentifier As String Implements IFeatureUser.UserIdentifier
        Get
            Return _userIdentifier
        End Get
    End Property

    Public ReadOnly Property UserName As String Implements IFeatureUser.UserName
        Get
            Return _userName
        End Get
    End Property

    Public Overrides Function Equals(obj As Object) As Boolean
        Dim other = TryCast(obj, FeatureUser)
        ' The name is ignored. VB string equality treats Nothing and an empty string as equal, so
        ' two identifiers that are each either Nothing or empty compare equal.
        Return other IsNot Nothing AndAlso Me.UserType = other.UserType AndAlso UserIdentifier = other.UserIdentifier
    End Function

    Public Overrides Function GetHashCode() As Integer
        Try
            ' This uses the same two values as Equals. An instance whose identifier is Nothing
            ' throws NullReferenceException here, and the catch turns that into 0.
            Return HashCodeCombiner.CombineHashCodes(UserType, UserIdentifier.GetHashCode())
        Catch e As Exception
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Both hooks are empty, so calling them on a plain FeatureUser has no effect.
    ''' </summary>
    Protected Friend Overridable Sub OnFeatureBooked(featureType As FeatureType) Implements IFeatureUser.OnFeatureBooked
    End Sub

    Protected Friend Overridable Sub OnFeatureUnbooked(featureType As FeatureType) Implements IFeatureUser.OnFeatureUnbooked
    End Sub

    Public Overrides Function ToString() As String
        Try
            Return $"FeatureUser {UserType.ToString()} {UserIdentifier}"
        Catch e As Exception

        End Try
        ' This fallback is reached only when building the text above throws.
        Return "FeatureUser"
    End Function
End Class
