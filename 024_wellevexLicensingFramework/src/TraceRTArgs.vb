' Holds one traceroute hop's address, DNS name, round-trip time, reply buffer and status as a
' protobuf-net contract with a readable text form.
Imports ProtoBuf

<ProtoContract>
Public Class TraceRTArgs
    <ProtoMember(1)>
    Friend IPAddress As String
    <ProtoMember(2)>
    Friend DNSName As String
    <ProtoMember(3)>
    Friend RoundTripTime As Long
    <ProtoMember(4)>
    Friend Buffer As Byte()
    <ProtoMember(5)>
    Friend Status As String

    Public Sub New()
        MyBase.New()
    End Sub

    Public Overrides Function ToString() As String
        ' Buffer is left out of the text, and Nothing strings concatenate as empty.
        Return "IP: " & Me.IPAddress & " DNS: " & Me.DNSName & " RoundTrip: " & Me.RoundTripTime & " Status: " & Me.Status
    End Function
End Class
