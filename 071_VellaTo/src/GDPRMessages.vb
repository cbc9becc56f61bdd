Imports wellevex.Messaging

Public Module GDPRMessages
#Region "Messages"

    ''' <summary>
    ''' Anonymizes personal data ... actually just a way to mask it.
    ''' </summary>
    ''' <remarks>Do some ensure the data will not be accessible in the interface. Does not
    ''' mean the data is being deleted, it just will not be shown anymore.</remarks>
    <ProtoBuf.ProtoContract()>
    Public Class MSG_AnonymizePersonalData
        Inherits MessageBase

        ''' <summary>
        ''' protobuf-net identifies each field by its ProtoMember number, so renumbering or reusing
        ''' a number breaks messages exchanged with builds that use the old numbers.
        ''' </summary>
        <ProtoBuf.ProtoMember(1)>
        Public Property PersonalData As String

        ''' <summary>
        ''' Short caps the count at 32767.
        ''' </summary>
        <ProtoBuf.ProtoMember(2)>
        Public Property NumberOfCharsToHide As Short

    End Class

    ''' <summary>
    ''' Message as sucessfull result of a MSG_AnonymizePersonalData message.
    ''' </summary>
    ''' <remarks>Used for success messages.</remarks>
    <ProtoBuf.ProtoContract()>
    Public Class MSG_AnonymizePersonalData_Result
        Inherits MessageBase

        <ProtoBuf.ProtoMember(1)>
        Public Property PersonalData As String

        <ProtoBuf.ProtoMember(2)>
        Public Property NumberOfCharsToHide As Short

        ''' <summary>
        ''' Fields 1 and 2 carry the request's values under the same numbers, and the count is added
        ''' as field 3.
        ''' </summary>
        <ProtoBuf.ProtoMember(3)>
        Public Property NumberOfAnonymizedEntries As Integer

    End Class

    ''' <summary>
    ''' Deletes personal data.
    ''' </summary>
    <ProtoBuf.ProtoContract()>
    Public Class MSG_DeletePersonalData
        Inherits MessageBase

        <ProtoBuf.ProtoMember(1)>
        Public Property PersonalData As String

    End Class

    ''' <summary>
    ''' Successful result of a MSG_DeletePersonalData message.
    ''' </summary>
    ''' <remarks>Used as success message.</remarks>
    <ProtoBuf.ProtoContract()>
    Public Class MSG_DeletePersonalData_Result
        Inherits MessageBase

        <ProtoBuf.ProtoMember(1)>
        Public Property PersonalData As String

        <ProtoBuf.ProtoMember(2)>
        Public Property NumberOfDeletedEntries As Integer

    End Class
#End Region
End Module
