' Carries the persisted state of a license key (serial number, license code, applied date, booked
' SUS days, disabled flag) plus the activating version, which LicenseKey.GetKeyState produces and
' LicenseKey.ApplyKeyState copies back. Equality checks the inherited KeyState fields and then
' ActivatedVersion.
Imports System.Math
Imports wellevex.LicensingFramework.OEMExtensions

''' <summary>
''' Represents the state of a license key.
''' </summary>
<ProtoBuf.ProtoContract> Public Class LicenseKeyState
    Inherits KeyState

#Region "Constructors"
    ''' <summary>
    ''' Get a new license key state.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

#End Region

#Region "Properties"
    ''' <summary>
    ''' Version of KeyGen that activated the licensed key
    ''' </summary>
    <ProtoBuf.ProtoMember(101)> Public Property ActivatedVersion As Byte
#End Region

#Region "Methods (Public)"

    ''' <summary>
    ''' Needs both the base Equals and this type's operator to agree; a non-LicenseKeyState argument
    ''' becomes Nothing through TryCast, so the result is False.
    ''' </summary>
    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Try
            Return MyBase.Equals(obj) AndAlso Me = TryCast(obj, LicenseKeyState)
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' The KeyState casts make the base comparison run instead of this operator calling itself. Two
    ''' Nothing values are equal; exactly one Nothing is not.
    ''' </summary>
    Public Shared Operator =(ByVal objA As LicenseKeyState, ByVal objB As LicenseKeyState) As Boolean
        Try
            If objA IsNot Nothing AndAlso objB IsNot Nothing Then
                Return CType(objA, KeyState) = CType(objB, KeyState) AndAlso objA.ActivatedVersion = objB.ActivatedVersion
            Else
                Return objA Is Nothing AndAlso objB Is Nothing
            End If
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        End Try
        Return False
    End Operator


    Public Shared Operator <>(ByVal objA As LicenseKeyState, ByVal objB As LicenseKeyState) As Boolean
        Return Not objA = objB
    End Operator

#End Region

End Class
