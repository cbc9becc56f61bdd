' Holds the credentials a power dialer logs on with, serialized by protobuf-net, and defines value
' equality over them.
Imports ProtoBuf

Namespace GeneralDefinitions
<Serializable>
<ProtoContract>
Public Class Struct_PowerDialerLogonData
    <ProtoMember(1)>
    Public UseWindowsLogon As Boolean
    <ProtoMember(2)>
    Public UserName As String
    <ProtoMember(3)>
    Public Password As String
    ''' <summary>
    ''' True only when both operands are non-null and the Windows flag, the case-insensitive
    ''' username and the exact password all match. Two Nothing operands give False, and so does a
    ''' Nothing UserName, because its exception is caught.
    ''' </summary>
    Public Shared Operator =(ByVal A As Struct_PowerDialerLogonData, ByVal B As Struct_PowerDialerLogonData) As Boolean
        Try
            If A Is Nothing = False And B Is Nothing = False Then
                If A.UseWindowsLogon = B.UseWindowsLogon AndAlso
                A.UserName.ToLower = B.UserName.ToLower AndAlso
                A.Password = B.Password Then
                    Return True
                Else
                    Return False
                End If

            End If
        Catch ex As Exception
        End Try
        Return False
    End Operator

    ''' <summary>
    ''' Negates =, so two Nothing operands count as unequal.
    ''' </summary>
    Public Shared Operator <>(ByVal A As Struct_PowerDialerLogonData, ByVal B As Struct_PowerDialerLogonData) As Boolean
        Return Not A = B
    End Operator
End Class

End Namespace
