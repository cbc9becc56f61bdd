' Describes the customer a request belongs to, with each field numbered for protobuf-net and ID
' also marked as the data-annotation key.
Imports System.ComponentModel.DataAnnotations
Imports ProtoBuf

<ProtoBuf.ProtoContract()> _
Public Class Customer
    ''' <summary>
    ''' Tag numbers fix each field's position on the wire and must not be reassigned once data has
    ''' been stored.
    ''' </summary>
    <ProtoBuf.ProtoMember(1)> _
    <Key> _
    Public Property ID As Integer
    <ProtoBuf.ProtoMember(2)> _
    Public Property BillingCustomerID As String
    <ProtoBuf.ProtoMember(3)> _
    Public Property Company As String
    <ProtoBuf.ProtoMember(4)> _
    Public Property Title As String
    <ProtoBuf.ProtoMember(5)> _
    Public Property FirstName As String
    <ProtoBuf.ProtoMember(6)> _
    Public Property LastName As String
    <ProtoBuf.ProtoMember(7)> _
    Public Property Street As String
    <ProtoBuf.ProtoMember(8)> _
    Public Property StreetNumber As String
    <ProtoBuf.ProtoMember(9)> _
    Public Property ZIPCode As String
    <ProtoBuf.ProtoMember(10)> _
    Public Property City As String
    <ProtoBuf.ProtoMember(11)> _
    Public Property Country As String
    <ProtoBuf.ProtoMember(12)> _
    Public Property Phone As String
    <ProtoBuf.ProtoMember(13)> _
    Public Property Email As String
    <ProtoBuf.ProtoMember(14)> _
    Public Property Website As String
    <ProtoBuf.ProtoMember(15)> _
    Public Property Reseller As String
    ''' <summary>
    ''' Shows only ID and Company; a Company of Nothing formats as empty text, giving for example
    ''' "Customer 42 " with a trailing space.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return String.Format("Customer {0} {1}", ID, Company)
    End Function
End Class
