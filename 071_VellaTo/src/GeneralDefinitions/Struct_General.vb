' Defines two protobuf-serializable records, a conversation class and a skill, each exposing its
' integer ID as a string key and sorting by Name. The skill type adds value equality operators
' over its serialized fields, while its typed Equals and hash code use ID alone. Skill filtering
' is delegated to the filter object passed in.
Imports wellevex

Namespace GeneralDefinitions

    <ProtoBuf.ProtoContract()>
    <ProtoBuf.ProtoSerializeInheritedAsBase()>
    Public Class Struct_ConversationClass
        Implements IComparable, IHasStringKey

        <ProtoBuf.ProtoMember(1)>
        Public Property ID As Integer


        <ProtoBuf.ProtoMember(2)>
        Public Property Name As String

        <ProtoBuf.ProtoMember(3)>
        Public Property Description As String

        <ProtoBuf.ProtoMember(4)>
        Public Property Priority As Integer

        Public Overrides Function ToString() As String

            Return Name

        End Function

        ''' <summary>
        ''' A null argument returns -1, so this instance sorts before it. An argument of another
        ''' type, or an exception, falls through to 0. Names are compared with VB string operators,
        ''' so ordering follows the project's Option Compare setting.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo

            Try

                If obj Is Nothing Then Return -1

                Dim dobj As Struct_ConversationClass = TryCast(obj, Struct_ConversationClass)

                If dobj IsNot Nothing Then
                    If Name = dobj.Name Then
                        Return 0
                    ElseIf Name < dobj.Name Then
                        Return -1
                    Else
                        Return 1
                    End If
                End If

            Catch ex As Exception


            End Try

            Return 0

        End Function

        ''' <summary>
        ''' Returns the integer ID converted implicitly to a string, e.g. ID 42 gives "42".
        ''' </summary>
        Public ReadOnly Property [Key] As String Implements IHasStringKey.Key
            Get
                Return ID
            End Get
        End Property

    End Class


    <Serializable()>
    <ProtoBuf.ProtoSerializeInheritedAsBase()>
    <ProtoBuf.ProtoContract()>
    Public Class Struct_Skill
        Implements IHasStringKey, IComparable, IFilterable, IEquatable(Of Struct_Skill)


        <ProtoBuf.ProtoMember(1)>
        Public Property ID As Integer

        <ProtoBuf.ProtoMember(2)>
        Public Property Name As String

        <ProtoBuf.ProtoMember(3)>
        Public Property Description As String

        <ProtoBuf.ProtoMember(4)>
        Public Property Deleted As Boolean

        <ProtoBuf.ProtoMember(5)>
        Public Property IsPrivate As Boolean

        ''' <summary>Read by the admin API's MSG_Skills handler for the state of the skill's ACD and campaign.</summary>
        Public Property IsEnabled As Boolean
        ''' <summary>
        ''' Like IsEnabled, this has no ProtoMember attribute, so protobuf does not serialize either
        ''' value.
        ''' </summary>
        Public Property IsSupervisor As Boolean

        ''' <summary>
        ''' Always the inverse of IsPrivate.
        ''' </summary>
        Public ReadOnly Property IsQualified As Boolean
            Get
                Return Not IsPrivate
            End Get
        End Property

        <Obsolete("Use IsPrivate property.")>
        Public ReadOnly Property IsDummy As Boolean
            Get
                Return IsPrivate
            End Get
        End Property

        Public ReadOnly Property [Key] As String Implements IHasStringKey.Key
            Get
                Return ID.ToString
            End Get
        End Property

        ''' <summary>
        ''' Uses ID alone, which agrees with the typed Equals below.
        ''' </summary>
        Public Overrides Function GetHashCode() As Integer
            Return ID
        End Function

        ''' <summary>
        ''' The exact type check means a subclass instance is not compared by name and returns -1,
        ''' as Nothing does.
        ''' </summary>
        Public Function CompareTo(ByVal Obj As Object) As Integer Implements System.IComparable.CompareTo

            Try

                If Obj IsNot Nothing AndAlso Obj.GetType Is GetType(Struct_Skill) Then
                    Dim dobj As Struct_Skill = Obj
                    If Name = dobj.Name Then
                        Return 0
                    ElseIf Name < dobj.Name Then
                        Return -1
                    Else
                        Return 1
                    End If
                Else
                    Return -1
                End If
            Catch ex As Exception
                Return 0
            End Try

        End Function

        ''' <summary>
        ''' Compares the five serialized fields; IsEnabled and IsSupervisor are ignored. Two Nothing
        ''' references are equal through the Is check, and one Nothing is unequal.
        ''' </summary>
        Public Shared Operator =(A As Struct_Skill, B As Struct_Skill) As Boolean

            If A Is B Then Return True
            If A Is Nothing OrElse B Is Nothing Then Return False
            If A.Deleted <> B.Deleted Then Return False
            If A.Description <> B.Description Then Return False
            If A.ID <> B.ID Then Return False
            If A.IsPrivate <> B.IsPrivate Then Return False
            If A.Name <> B.Name Then Return False
            Return True
        End Operator

        Public Shared Operator <>(A As Struct_Skill, B As Struct_Skill) As Boolean

            Return Not (A = B)

        End Operator

        ''' <summary>
        ''' A null filter matches every skill. Any exception from the filter is traced and the skill
        ''' is treated as not matching.
        ''' </summary>
        Public Function MatchesFilter(ByVal Filter As MCCFilter) As Boolean Implements IFilterable.MatchesFilter

            Try
                If Filter Is Nothing Then Return True

                Return Filter.MatchesSkill(Me)
            Catch ex As Exception
                GeneralTrace.Trace.Error(ex)
            End Try

            Return False

        End Function

        Public Overrides Function ToString() As String
            ' The deleted marker takes precedence, so a skill that is both deleted and private
            ' named "Sales" shows "Sales [X]".
            If Deleted Then Return Name & " [X]"
            If IsPrivate Then Return Name & " [P]"
            Return Name
        End Function

        ''' <summary>
        ''' Matches on ID only, so two skills with equal IDs but different names are equal here,
        ''' unlike with the = operator.
        ''' </summary>
        Public Overloads Function Equals(other As Struct_Skill) As Boolean Implements IEquatable(Of Struct_Skill).Equals
            Return other.ID = ID
        End Function
    End Class

End Namespace
