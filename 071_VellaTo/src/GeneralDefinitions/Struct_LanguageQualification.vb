' Defines a named qualification level that is looked up by ID. It can also act as a comparer that
' sorts such levels by their numeric Qualification.
Imports ProtoBuf
Imports VellaTo.GeneralDefinitions
Imports wellevex
Namespace GeneralDefinitions
    <Serializable>
    <ProtoContract>
    <ProtoSerializeInheritedAsBase()>
    Public Class Struct_LanguageQualification :Implements IHasStringKey, IComparer

        <ProtoMember(1)>
        Public Property ID As Integer
        <ProtoMember(2)>
        Public Property Qualification As Integer
        <ProtoMember(3)>
        Public Property Name As String

        Public Overrides Function ToString() As String
            Return Name
        End Function

        Public ReadOnly Property Key As String Implements IHasStringKey.Key
            Get
                Return ID.ToString
            End Get
        End Property

        ''' <summary>
        ''' Sorts ascending by Qualification, so 2 comes before 5. If either argument is Nothing the
        ''' pair counts as equal. Both arguments must be Struct_LanguageQualification, or the cast
        ''' throws.
        ''' </summary>
        Public Function Compare(objA As Object, objB As Object) As Integer Implements System.Collections.IComparer.Compare
            If objA IsNot Nothing AndAlso objB IsNot Nothing Then
                If CType(objA, Struct_LanguageQualification).Qualification < CType(objB, Struct_LanguageQualification).Qualification Then Return -1
                If CType(objA, Struct_LanguageQualification).Qualification = CType(objB, Struct_LanguageQualification).Qualification Then Return 0
                Return 1
            End If
            Return 0
        End Function

    End Class
End Namespace
