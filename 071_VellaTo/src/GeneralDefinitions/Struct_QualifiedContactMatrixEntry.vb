' Flags three contact channels (phone call, fax and email) and is serialized by protobuf-net. Its
' Or and And operators combine two entries channel by channel into a new entry.
Imports ProtoBuf

Namespace GeneralDefinitions
<Serializable>
<ProtoContract()>
Public Class Struct_QualifiedContactMatrixEntry
    <ProtoMember(1)>
    Public Property Phonecall As Boolean
    <ProtoMember(2)>
    Public Property Fax As Boolean
    <ProtoMember(3)>
    Public Property EMail As Boolean

    ''' <summary>
    ''' ORs each channel, so {phone, fax} Or {email} gives all three. A Nothing operand throws on
    ''' the first read and is caught, which returns an all-False entry.
    ''' </summary>
    Public Shared Operator Or(A As Struct_QualifiedContactMatrixEntry, B As Struct_QualifiedContactMatrixEntry) As Struct_QualifiedContactMatrixEntry
        Dim outstr = New Struct_QualifiedContactMatrixEntry()
        Try
            outstr.EMail = A.EMail Or B.EMail
            outstr.Fax = A.Fax Or B.Fax
            outstr.Phonecall = A.Phonecall Or B.Phonecall
        Catch ex As Exception

        End Try
        Return outstr
    End Operator

    ''' <summary>
    ''' Keeps a channel only when both entries set it, so {phone, fax} And {fax, email} gives fax
    ''' alone. A Nothing operand likewise yields all False.
    ''' </summary>
    Public Shared Operator And(A As Struct_QualifiedContactMatrixEntry, B As Struct_QualifiedContactMatrixEntry) As Struct_QualifiedContactMatrixEntry
        Dim outstr = New Struct_QualifiedContactMatrixEntry()
        Try
            outstr.EMail = A.EMail And B.EMail
            outstr.Fax = A.Fax And B.Fax
            outstr.Phonecall = A.Phonecall And B.Phonecall

        Catch ex As Exception

        End Try
        Return outstr
    End Operator
End Class

End Namespace
