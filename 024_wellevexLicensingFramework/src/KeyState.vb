Imports ProtoBuf

''' <summary>
''' Class holds the state of a key.
''' </summary>
''' <remarks>
''' The keep them protobuf serializable for WCF communication an custom property always needs to be an
''' member variable with a ProtoMember attribute and an property to access this member value.
''' First the serialization contract number needs to be increased two arround.
''' </remarks>
<ProtoContract()>
<ProtoInclude(51, GetType(LicenseKeyState))>
Public Class KeyState
    ''' <summary>
    ''' Gets or sets the serial number of the key.
    ''' </summary>
    <ProtoMember(1)>
    Public Property SerialNumber As Integer

    ''' <summary>
    ''' Gets or sets the license Code of the key.
    ''' </summary>
    <ProtoMember(2)>
    Public Property LicenseCode As String

    ''' <summary>
    ''' Gets or sets the last applied date of the key.
    ''' </summary>
    <ProtoMember(3)>
    Public Property DateApplied As DateTime

    ''' <summary>
    ''' Gets or sets the number of booked SUSdays of the key.
    ''' </summary>
    <ProtoMember(4)>
    Public Property NumberOfBookedSUSDays As Int32

    ''' <summary>
    ''' Gets or sets if the key is disabled or not.
    ''' </summary>
    <ProtoMember(5)>
    Public Property IsDisabled As Boolean

    ''' <summary>
    ''' LicenseKeyState is included under tag 51, so new members of this class must not use 51.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Overrides Function ToString() As String
        Try
            ' DateApplied is formatted with the current culture, so the text differs between
            ' machines.
            Return [String].Format("Key state {0} {1}", LicenseCode, DateApplied)
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        End Try

        Return "KeyState"
    End Function

    Public Overrides Function Equals(obj As Object) As Boolean
        Try
            ' TryCast yields Nothing for any object that is not a KeyState. The operator then
            ' returns False, since Me is never Nothing.
            Return (Me = TryCast(obj, KeyState))
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        End Try

        Return False
    End Function

    Public Shared Operator =(objA As KeyState, objB As KeyState) As Boolean
        Try
            If (objA IsNot Nothing AndAlso objB IsNot Nothing) Then
                ' In VB string comparison, a Nothing and an empty LicenseCode count as equal.
                ' DateTime equality compares ticks and ignores Kind.
                Return (objA.SerialNumber = objB.SerialNumber AndAlso
                        objA.LicenseCode = objB.LicenseCode AndAlso
                        objA.DateApplied = objB.DateApplied AndAlso
                        objA.NumberOfBookedSUSDays = objB.NumberOfBookedSUSDays AndAlso
                        objA.IsDisabled = objB.IsDisabled)
            Else
                ' Two Nothing references are equal. Nothing is never equal to an instance.
                Return ((objA Is Nothing) AndAlso (objB Is Nothing))
            End If
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        End Try

        Return False
    End Operator

    Public Shared Operator <>(objA As KeyState, objB As KeyState) As Boolean
        Return Not (objA = objB)
    End Operator
End Class
