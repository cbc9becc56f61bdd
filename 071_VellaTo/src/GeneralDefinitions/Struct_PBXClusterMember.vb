' Carries the settings for one PBX in a cluster, serialized by protobuf-net, where each value is
' identified on the wire by its ProtoMember number rather than by its name.
Imports ProtoBuf

Namespace GeneralDefinitions
<ProtoContract(EnumPassthru:=True)>
<ProtoSerializeInheritedAsBase>
Public Class Struct_PBXClusterMember
    <ProtoMember(1)>
    Public Property Offset As Long
    <ProtoMember(2)>
    Public Property PBXServer As String
    <ProtoMember(3)>
    Public Property PBXStandby As String
    <ProtoMember(4)>
    Public Property PBXUsername As String
    <ProtoMember(5)>
    Public Property PBXPassword As String
    <ProtoMember(7)>
    Public Property PBXType As VellaTo.GeneralEnums.PbxType
    <ProtoMember(9)>
    Public Property UseForDialer As Boolean
    <ProtoMember(10)>
    Public Property DTMFMode As GeneralEnums.DTMFMode
    ''' <summary>
    ''' Builds a one-line summary without the username, password, dialer flag or DTMF mode, and
    ''' falls back to the type name on an exception.
    ''' </summary>
    Public Overrides Function ToString() As String
        Try
            Return $"Offset: {Offset} PBX:{PBXServer} PBX Standby{PBXStandby} PBX Type:{PBXType}"
        Catch ex As Exception

        End Try
        Return MyBase.ToString()
    End Function
End Class

End Namespace
