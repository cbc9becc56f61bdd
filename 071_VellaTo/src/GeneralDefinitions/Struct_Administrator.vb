' Describes an administrator account as a binary- and protobuf-net-serializable record: identity,
' password, login state, culture, domain and permissions. CompareTo orders instances by name, Key
' exposes the ID as text, and Update overwrites every field from another instance.
Imports wellevex
Imports System
Imports ProtoBuf
Imports VellaTo.Permissions
Imports VellaTo.Permissions.Base

Namespace GeneralDefinitions
<Serializable()>
<ProtoContract()>
<ProtoSerializeInheritedAsBase()>
Public Class Struct_Administrator
    Implements IComparable
    Implements IHasStringKey

    ''' <summary>
    ''' Also feeds Key, so two records with the same ID share a key.
    ''' </summary>
    <ProtoMember(1)>
    Public Property ID As Integer
    <ProtoMember(2)>
    Public Property Name As String
    <ProtoMember(3)>
    Public Property Description As String
    <ProtoMember(4)>
    Public Property Password As String
    <ProtoMember(5)>
    Public Property IsRootAdmin As Boolean
    <ProtoMember(6)>
    Public Property IsLoginAllowed As Boolean
    <ProtoMember(7)>
    Public Property LoginTime As Date
    <ProtoMember(8)>
    Public Property HandleActivityRequests As Boolean
    <ProtoMember(9)>
    Public Property IsActiveDirectoryUser As Boolean
    <ProtoMember(10)>
    Public Property Culture As String
    <ProtoMember(11)>
    Public Property BasicPermissions As PermissionSet(Of General_PermissionElement)
    <ProtoMember(12)>
    Public Property PermissionProfile As Administrator_PermissionProfile
    <ProtoMember(13)>
    Public Property LoginDeviceIPAddress As String
    <ProtoMember(14)>
    Public Property HelpLocation As String
    <ProtoMember(15)>
    Public Property Domain As String
    Public Overrides Function ToString() As String
        Return Name
    End Function
    ''' <summary>
    ''' Equal names give 0. Nothing gives -1, and any other type throws.
    ''' Sorting by this order puts names in descending order, e.g. "B" before "A".
    ''' </summary>
    Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
        If obj IsNot Nothing Then
            ' The exact-type test means an instance of a derived class is not accepted here and
            ' reaches the exception below.
            If obj.GetType Is GetType(Struct_Administrator) Then
                ' When this "A" is compared to "B" the result is 1, which places "A" after "B" and
                ' reverses the usual order.
                If CType(obj, Struct_Administrator).Name > Name Then
                    Return 1
                ElseIf CType(obj, Struct_Administrator).Name = Name Then
                    Return 0
                Else
                    Return -1
                End If
            Else
                Throw New NotImplementedException
            End If
        End If
        Return -1
    End Function
    Public ReadOnly Property Key As String Implements wellevex.IHasStringKey.Key
        Get
            ' The Integer is converted implicitly to its decimal text, e.g. ID 7 gives the key
            ' "7".
            Return ID
        End Get
    End Property
    Public Sub Update(ByVal data As Struct_Administrator)
        ' A Nothing argument leaves all fields unchanged.
        If data IsNot Nothing Then
            ' Copies all fifteen properties including ID, so the target takes on the source's
            ' identity and key.
            With data
                Me.ID = .ID
                Me.Name = .Name
                Me.Description = .Description
                Me.Password = .Password
                Me.IsRootAdmin = .IsRootAdmin
                Me.IsLoginAllowed = .IsLoginAllowed
                Me.LoginTime = .LoginTime
                Me.HandleActivityRequests = .HandleActivityRequests
                Me.IsActiveDirectoryUser = .IsActiveDirectoryUser
                Me.Culture = .Culture
                Me.BasicPermissions = .BasicPermissions
                Me.PermissionProfile = .PermissionProfile
                Me.LoginDeviceIPAddress = .LoginDeviceIPAddress
                Me.HelpLocation = .HelpLocation
                Me.Domain = .Domain
            End With
        End If
    End Sub
End Class
End Namespace
