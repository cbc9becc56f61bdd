' Describes a language record that is serialized with protobuf-net under fixed member numbers and
' that can be keyed by its ID, filtered, sorted by name and compared. Identity is split between
' two rules. Equals(other) and GetHashCode look only at ID, while the = operator compares every
' stored field. So two objects with the same ID can be Equal yet not =.
Imports ProtoBuf
Imports VellaTo.GeneralDefinitions
Imports wellevex
Imports wellevex.Tracing
Imports wellevex.Versioning
Namespace GeneralDefinitions
    <Serializable>
    <ProtoSerializeInheritedAsBase()>
    <ProtoContract>
    Public Class Struct_Language
        :Implements IComparable, IFilterable, IHasStringKey, IEquatable(Of Struct_Language)

        ''' <summary>
        ''' Protobuf member numbers 1 to 7 form the wire contract, so changing or reusing one breaks
        ''' data that was already serialized.
        ''' </summary>
        <ProtoMember(1)>
        Public Property ID As Integer
        <ProtoMember(2)>
        Public Property Name As String
        <ProtoMember(3)>
        Public Property Description As String
        <ProtoMember(4)>
        Public Property Deleted As Boolean = New Boolean
        <ProtoMember(5)>
        Public Property IsPrivate As Boolean
        ''' <summary>
        ''' Not serialized; it only mirrors IsPrivate.
        ''' </summary>
        <Obsolete("Use IsPrivate property.", False)>
        Public ReadOnly Property IsDummy As Boolean
            Get
                Return IsPrivate
            End Get
        End Property
        <ProtoMember(6)>
        Public Property MailReplyTag As String
        <ProtoMember(7)>
        Public Property DictionaryName As String

        ''' <summary>
        ''' The key is the decimal text of ID, so ID 12 gives "12".
        ''' </summary>
        Public ReadOnly Property Key As String Implements IHasStringKey.Key
            Get
                Return ID.ToString
            End Get
        End Property

        ''' <summary>
        ''' A missing filter matches everything, and any exception from the filter is swallowed and
        ''' reported as no match.
        ''' </summary>
        Public Function MatchesFilter(Filter As MCCFilter) As Boolean Implements IFilterable.MatchesFilter
            Try
                If Filter IsNot Nothing Then
                    Return Filter.MatchesLanguage(Me)
                Else
                    Return True
                End If
            Catch ex As Exception

            End Try
            Return False
        End Function

        ''' <summary>
        ''' Orders by Name using VB string comparison. An argument that is Nothing, or whose type is
        ''' not exactly Struct_Language (subclasses included), sorts after this one. An exception
        ''' yields 0.
        ''' </summary>
        Public Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
            Try
                If obj IsNot Nothing AndAlso obj.GetType Is GetType(Struct_Language) Then
                    Dim Other As Struct_Language = CType(obj, Struct_Language)
                    If Me.Name = Other.Name Then Return 0
                    If Me.Name < Other.Name Then Return -1
                    Return 1
                Else
                    Return -1
                End If
            Catch ex As Exception

            End Try
            Return 0
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return ID
        End Function

        ''' <summary>
        ''' Nothing on either side gives False, even when both sides are Nothing; otherwise all
        ''' seven stored fields must match.
        ''' </summary>
        Public Shared Operator =(ByVal A As Struct_Language, ByVal B As Struct_Language) As Boolean
            If A Is Nothing OrElse B Is Nothing Then Return False
            If A.ID <> B.ID Then Return False
            If A.Name <> B.Name Then Return False
            If A.Description <> B.Description Then Return False
            If A.DictionaryName <> B.DictionaryName Then Return False
            If A.MailReplyTag <> B.MailReplyTag Then Return False
            If A.Deleted <> B.Deleted Then Return False
            If A.IsPrivate <> B.IsPrivate Then Return False
            Return True
        End Operator

        Public Shared Operator <>(ByVal A As Struct_Language, ByVal B As Struct_Language) As Boolean
            Return Not (A = B)
        End Operator

        ''' <summary>
        ''' Deleted takes precedence over private, so a deleted private language named German shows
        ''' as "German [X]".
        ''' </summary>
        Public Overrides Function ToString() As String
            If Deleted Then Return Name & " [X]"
            If IsPrivate Then Return Name & " [P]"
            Return Name
        End Function

        Public Overloads Function Equals(other As Struct_Language) As Boolean Implements IEquatable(Of Struct_Language).Equals
            Return other.ID = ID
        End Function
    End Class
End Namespace
