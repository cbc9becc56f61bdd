' Maps each value of an element enum T to a Permission in a ConcurrentDictionary.
' Administrator_PermissionProfile holds one of these for the general scope and one per ACD and per
' campaign ID. A lookup of an absent element stores and returns a None permission.
Imports System.Collections.Concurrent

Namespace Permissions
<Serializable()> <ProtoBuf.ProtoContract()> Public Class PermissionSet(Of T)

    Private _Permissions As New ConcurrentDictionary(Of T, Permission)

    <ProtoBuf.ProtoMember(1)> Public Property Permissions() As ConcurrentDictionary(Of T, Permission)
        Get
            Return _Permissions
        End Get
        Set(ByVal value As ConcurrentDictionary(Of T, Permission))
            _Permissions = value
        End Set
    End Property

    Public Sub Add(ByVal Element As T, ByVal Permission As Base.Permission)
        ' TryAdd leaves an existing entry in place, so Add never changes a permission that is
        ' already set for Element.
        _Permissions.TryAdd(Element, New Permission With {.Permission = Permission})
    End Sub

    Public Sub Remove(ByVal Element As T, ByVal Permission As Base.Permission)
        _Permissions.TryRemove(Element, Nothing)
    End Sub

    Default Public ReadOnly Property Permission(ByVal Element As T) As Permission
        Get
            ' GetOrAdd makes every read of an unseen element store None, so reads also write to
            ' the dictionary.
            Return _Permissions.GetOrAdd(Element, New Permission With {.Permission = Base.Permission.None})
        End Get
    End Property

    Default Public ReadOnly Property Permission(ByVal Element As T, ByVal TestPermission As Base.Permission) As Boolean
        Get
            Dim mTestPermission As New Permission With {.Permission = TestPermission}
            ' An element that is not stored is compared as None, using the Permission type's =
            ' operator.
            Return _Permissions.GetOrAdd(Element, New Permission With {.Permission = Base.Permission.None}) = mTestPermission
        End Get
    End Property

    Public ReadOnly Property PermissionElements() As List(Of T)
        Get
            Dim mPermissionElements As New List(Of T)
            ' Enum.GetValues requires T to be an enum type; a new list of all its values is built
            ' on each call.
            mPermissionElements.AddRange([Enum].GetValues(GetType(T)))
            Return mPermissionElements
        End Get
    End Property
End Class
End Namespace
