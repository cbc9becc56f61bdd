' Carries a user name, PC name and PC domain as a protobuf-net contract whose private fields are
' exposed through read-only properties. The public constructor requires a user name but accepts
' Nothing or empty values for the other two. The Friend parameterless constructor leaves all three
' fields Nothing.
Imports ProtoBuf

''' <summary>
''' Wraps user specific information into a single serializable object.
''' </summary>
<ProtoContract>
Public Class UserInformation
    <ProtoMember(1)>
    Private _userName As String
    <ProtoMember(2)>
    Private _pcName As String
    <ProtoMember(3)>
    Private _pcDomain As String

    Public ReadOnly Property UserName As String
        Get
            Return Me._userName
        End Get
    End Property

    Public ReadOnly Property PCName As String
        Get
            Return Me._pcName
        End Get
    End Property

    Public ReadOnly Property PCDomain As String
        Get
            Return Me._pcDomain
        End Get
    End Property

    Friend Sub New()
    End Sub
    Public Sub New(userName As String, pcName As String, pcDomain As String)
        ' An empty string is rejected as well, even though the exception type names null.
        If String.IsNullOrEmpty(userName) Then
            Throw New ArgumentNullException("userName")
        End If
        _userName = userName
        _pcName = pcName
        _pcDomain = pcDomain
    End Sub

    Public Overrides Function ToString() As String
        Try
            ' Example: user "u1", PC "PC1" and domain "CORP" give "Name u1 PC PC1 Domain CORP".
            Return $"Name {Me.UserName} PC {Me.PCName} Domain {Me.PCDomain}"
        Catch ex As Exception

        End Try
        Return "UserInformation"
    End Function
End Class
