Imports ProtoBuf
Imports wellevex.Tracing.TraceObjects
Namespace Versioning

    <ProtoContract()> _
    Public Class VersionNumber
        Implements IComparable
        Implements IComparable(Of VersionNumber)

        ''' <summary>
        ''' Tags 1 to 4 fix the serialized layout that DeepClone and any stored copy depend on, so
        ''' renumbering them makes existing data load into the wrong parts.
        ''' </summary>
        <ProtoMember(1)>
        Private _major As Integer

        <ProtoMember(2)>
        Private _minor As Integer

        <ProtoMember(3)>
        Private _build As Integer

        <ProtoMember(4)>
        Private _revision As Integer

        Public ReadOnly Property Major() As Integer
            Get
                Return _major
            End Get
        End Property

        Public ReadOnly Property Minor() As Integer
            Get
                Return _minor
            End Get
        End Property

        Public ReadOnly Property Build() As Integer
            Get
                Return _build
            End Get
        End Property

        Public ReadOnly Property Revision() As Integer
            Get
                Return _revision
            End Get
        End Property


        ''' <summary>
        ''' same version with the revision number set to 0
        ''' </summary>
        Public ReadOnly Property AdminCompareVersion As VersionNumber
            Get
                Return New VersionNumber(Me.Major, Me.Minor, Math.Max(Me.Build, 0), Revision:=0)
            End Get
        End Property

        ''' <summary>
        ''' Every failed construction ends here, with all four parts at 0.
        ''' </summary>
        Private Sub SetDefault()
            Me._major = 0
            Me._minor = 0
            Me._build = 0
            Me._revision = 0
        End Sub

        Public Sub New()
            SetDefault()
        End Sub

        Public Sub New(ByVal major As Integer, _
            ByVal minor As Integer, _
            ByVal build As Integer, _
            ByVal revision As Integer)
            Try
                Dim v = New Version(major, minor, build, revision)
                _major = v.Major
                _minor = v.Minor
                _build = v.Build
                _revision = v.Revision
            Catch ex As Exception
                DefaultTrace.[Error](ex)
                SetDefault()
            End Try
        End Sub

        Public Sub New(ByVal version As String)
            Try
                If version <> "0" Then
                    ' Missing parts come back as -1: "1.2" gives build and revision -1, "1.2.3"
                    ' gives revision -1. Unparsable text or Nothing throws and ends as 0.0.0.0.
                    Dim v = New Version(version)
                    _major = v.Major
                    _minor = v.Minor
                    _build = v.Build
                    _revision = v.Revision
                Else
                    SetDefault()
                End If
            Catch ex As Exception
                DefaultTrace.[Error](ex)
                SetDefault()
            End Try
        End Sub

        Public Sub New(ByVal assembly As System.Reflection.Assembly)
            Try
                If Not assembly Is Nothing Then
                    Dim n = assembly.GetName
                    ' A name without a version, or one with a negative part, throws here and
                    ' resets the number to 0.0.0.0.
                    Dim v = New Version(n.Version.Major, n.Version.Minor, _
                        n.Version.Build, n.Version.Revision)
                    _major = v.Major
                    _minor = v.Minor
                    _build = v.Build
                    _revision = v.Revision
                End If
            Catch ex As Exception
                DefaultTrace.[Error](ex)
                SetDefault()
            End Try
        End Sub

        Public Overrides Function ToString() As String
            Try
                If Me.Revision >= 0 Then
                    Return String.Format("{0}.{1}.{2}.{3}", Me.Major.ToString.PadLeft(2, "0"), Me.Minor.ToString.PadLeft(3, "0"), Me.Build.ToString.PadLeft(3, "0"), Me.Revision.ToString.PadLeft(5, "0"))
                ElseIf Me.Build >= 0 Then
                    Return String.Format("{0}.{1}.{2}", Major.ToString.PadLeft(2, "0"), Me.Minor.ToString.PadLeft(3, "0"), Me.Build.ToString.PadLeft(3, "0"))
                Else
                    Return String.Format("{0}.{1}", Major.ToString.PadLeft(2, "0"), Me.Minor.ToString.PadLeft(3, "0"))
                End If
            Catch ex As Exception
                DefaultTrace.[Error](ex)
            End Try
            Return "00.000"
        End Function


        ''' <summary>
        ''' Defined through &lt;, so Nothing &gt;= Nothing is True.
        ''' </summary>
        Public Overloads Shared Operator >=(ByVal versionA As VersionNumber, ByVal versionB As VersionNumber) As Boolean
            Return (Not versionA < versionB)
        End Operator

        Public Overloads Shared Operator <=(ByVal versionA As VersionNumber, ByVal versionB As VersionNumber) As Boolean
            Return (Not versionA > versionB)
        End Operator

        Public Overloads Shared Operator >(ByVal versionA As VersionNumber, ByVal versionB As VersionNumber) As Boolean


            Return (versionA <> versionB AndAlso versionA >= versionB)
        End Operator

        ''' <summary>
        ''' All four parts are compared as stored, so "1.2" (build and revision -1) does not equal
        ''' 1.2.0.0.
        ''' </summary>
        Public Overloads Shared Operator =(ByVal versionA As VersionNumber, ByVal versionB As VersionNumber) As Boolean
            Try
                If (Not versionA Is Nothing) AndAlso (Not versionB Is Nothing) Then
                    Return versionA.Major = versionB.Major AndAlso versionA.Minor = versionB.Minor AndAlso versionA.Build = versionB.Build AndAlso versionA.Revision = versionB.Revision
                Else
                    Return versionA Is Nothing AndAlso versionB Is Nothing
                End If
            Catch ex As Exception
                DefaultTrace.[Error](ex)
            End Try
            Return False
        End Operator

        Public Overloads Shared Operator <>(ByVal versionA As VersionNumber, ByVal versionB As VersionNumber) As Boolean
            Return Not versionA = versionB
        End Operator

        ''' <summary>
        ''' The first differing part decides, and a -1 part sorts before 0, so "1.2" &lt; 1.2.0.0.
        ''' Nothing is less than any instance.
        ''' </summary>
        Public Overloads Shared Operator <(ByVal versionA As VersionNumber, ByVal versionB As VersionNumber) As Boolean
            Try
                If (Not versionA Is Nothing) AndAlso (Not versionB Is Nothing) Then
                    If versionA.Major < versionB.Major Then
                        Return True
                    End If
                    If versionA.Major > versionB.Major Then
                        Return False
                    End If
                    If versionA.Minor < versionB.Minor Then
                        Return True
                    End If
                    If versionA.Minor > versionB.Minor Then
                        Return False
                    End If
                    If versionA.Build < versionB.Build Then
                        Return True
                    End If
                    If versionA.Build > versionB.Build Then
                        Return False
                    End If

                    Return versionA.Revision < versionB.Revision
                Else
                    Return versionA Is Nothing AndAlso versionB IsNot Nothing
                End If
            Catch ex As Exception
                DefaultTrace.[Error](ex)
            End Try
            Return False
        End Operator

        ''' <summary>
        ''' If obj is less than Me the result is 1. An object of another type makes DirectCast
        ''' throw, which is traced and yields 0.
        ''' </summary>
        Public Function CompareTo(ByVal obj As Object) As Integer Implements IComparable.CompareTo
            Try
                If obj Is Nothing Then
                    Return 1
                End If
                If DirectCast(obj, VersionNumber) < Me Then
                    Return 1
                End If
                If DirectCast(obj, VersionNumber) > Me Then
                    Return -1
                End If
                Return 0
            Catch ex As Exception
                DefaultTrace.[Error](ex)
            End Try
            Return 0
        End Function

        ''' <summary>
        ''' Same ordering as the Object overload, without the cast.
        ''' </summary>
        Public Function CompareTo(ByVal other As VersionNumber) As Integer Implements IComparable(Of VersionNumber).CompareTo
            Try
                If other Is Nothing Then
                    Return 1
                End If
                If other < Me Then
                    Return 1
                End If
                If other > Me Then
                    Return -1
                End If
                Return 0
            Catch ex As Exception
                DefaultTrace.[Error](ex)
            End Try
            Return 0
        End Function

        Public Overrides Function Equals(ByVal obj As Object) As Boolean
            Try
                If Not obj Is Nothing Then
                    ' TryCast gives Nothing for any other type, and Me = Nothing is False.
                    Dim iobj = TryCast(obj, VersionNumber)
                    Return Me = iobj
                Else
                    Return False
                End If
            Catch ex As Exception
                DefaultTrace.[Error](ex)
            End Try
            Return False
        End Function

        ''' <summary>
        ''' Round-trips through protobuf-net, so only the four tagged parts are copied into the new
        ''' instance.
        ''' </summary>
        Public Function DeepClone() As VersionNumber
            Return Serializer.DeepClone(Of VersionNumber)(Me)
        End Function

    End Class

End Namespace
