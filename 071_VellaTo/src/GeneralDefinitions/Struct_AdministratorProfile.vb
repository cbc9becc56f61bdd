' Describes an administrator profile as a protobuf-net contract that holds the ACD and campaign
' permission sets and is keyed by its ID as text. Update overwrites all five properties from
' another instance and ignores Nothing.
Imports wellevex
Imports System
Imports ProtoBuf
Imports VellaTo.Permissions
Imports VellaTo.Permissions.Base

Namespace GeneralDefinitions
<Serializable()>
<ProtoContract()>
<ProtoSerializeInheritedAsBase()>
Public Class Struct_AdministratorProfile
    Implements IHasStringKey

    <ProtoMember(1)>
    Public Property ID As Integer
    <ProtoMember(2)>
    Public Property Name As String
    <ProtoMember(3)>
    Public Property Description As String
    <ProtoMember(4)>
    Public Property ACDPermissionSet As PermissionSet(Of ACD_PermissionElement)
    <ProtoMember(5)>
    Public Property CampaignPermissionSet As PermissionSet(Of Campaign_PermissionElement)
    Public ReadOnly Property Key As String Implements wellevex.IHasStringKey.Key
        Get
            ' ID 12 becomes the key "12" by implicit conversion.
            Return ID
        End Get
    End Property
    Public Sub Update(ByVal data As Struct_AdministratorProfile)
        If data IsNot Nothing Then
            With data
                ' ID is copied as well, so the target takes the source's key.
                Me.ID = .ID
                Me.Name = .Name
                Me.Description = .Description
                Me.ACDPermissionSet = .ACDPermissionSet
                Me.CampaignPermissionSet = .CampaignPermissionSet
            End With
        End If
    End Sub
End Class
End Namespace
