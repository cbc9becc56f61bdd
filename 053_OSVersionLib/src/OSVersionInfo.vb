' Gathers the running operating system's version into read-only values, or parses a dotted version
' string, and compares instances by their number parts. The parameterless constructor calls
' getOSVersion. On Unix, getOSVersion copies Environment.OSVersion; otherwise it reads
' kernel32.dll's product version, and WMI's Win32_OperatingSystem supplies the product type and
' caption. The string constructor sets only Major, Minor, Build and Revision, leaving the rest at
' their defaults.
Imports System.Management

''' <summary>
''' Each instance holds its own version values.
''' </summary>
Public Class OSVersionInfo
    ''' <summary>
    ''' A part missing from the source stays 0, and getOSVersion treats Major = 0 as not yet filled.
    ''' </summary>
    Private _Major As Integer
    Private _Minor As Integer
    Private _Build As Integer
    Private _Revision As Integer
    Private _OSVersionNumberString As String
    Private _Architecture As OSArchitecture
    ''' <summary>
    ''' Only the WMI lookup sets this, so the Unix path and the string constructor leave it Invalid.
    ''' </summary>
    Private _ProductType As OSProductType
    Private _Platform As System.PlatformID

    Private _OSVersionName As String

    Public ReadOnly Property Major As Integer
        Get
            Return _Major
        End Get
    End Property

    Public ReadOnly Property Minor As Integer
        Get
            Return _Minor
        End Get
    End Property

    Public ReadOnly Property Build As Integer
        Get
            Return _Build
        End Get
    End Property

    Public ReadOnly Property Revision As Integer
        Get
            Return _Revision
        End Get
    End Property

    Public ReadOnly Property OSVersionNumberString As String
        Get
            Return _OSVersionNumberString
        End Get
    End Property

    Public ReadOnly Property Architecture As OSArchitecture
        Get
            Return _Architecture
        End Get
    End Property

    Public ReadOnly Property ProductType As OSProductType
        Get
            Return _ProductType
        End Get
    End Property

    Public ReadOnly Property Platform As System.PlatformID
        Get
            Return _Platform
        End Get
    End Property

    Public ReadOnly Property OSVersionName As String
        Get
            Return _OSVersionName
        End Get
    End Property

    Public Sub New()
        getOSVersion()
    End Sub
    Public Sub New(ByVal Version As String)
        ' Split always yields at least one element, so Major is always parsed. For example,
        ' "6.1.7601" gives 6, 1 and 7601, with Revision 0. CInt throws on an empty or non-numeric
        ' part, and parts past the fourth are ignored.
        If Version.Split("."c).Count > 0 Then
            _Major = CInt(Version.Split("."c)(0))

        End If
        If Version.Split("."c).Count > 1 Then
            _Minor = CInt(Version.Split("."c)(1))
        End If

        If Version.Split("."c).Count > 2 Then
            _Build = CInt(Version.Split("."c)(2))
        End If

        If Version.Split("."c).Count > 3 Then
            _Revision = CInt(Version.Split("."c)(3))
        End If

    End Sub

    Private Sub getOSVersion()
        If _Major = 0 AndAlso Environment.OSVersion.Platform = PlatformID.Unix Then
            ' Under Mono on Unix there is no kernel32.dll and no WMI; the runtime gives the
            ' kernel's version and name.
            Dim unixVersion As Version = Environment.OSVersion.Version
            ' System.Version reports unset components as -1, so a kernel version such as 4.15
            ' leaves Build and Revision at -1.
            _Major = unixVersion.Major
            _Minor = unixVersion.Minor
            _Build = unixVersion.Build
            _Revision = unixVersion.Revision
            _OSVersionNumberString = unixVersion.ToString()
            _OSVersionName = Environment.OSVersion.VersionString
            _Platform = Environment.OSVersion.Platform
            _Architecture = If(Environment.Is64BitOperatingSystem, OSArchitecture.x64, OSArchitecture.x86)
        End If
        ' Runs the lookup only while Major is still 0.
        If _Major = 0 Then
            Dim SystemDir As String = Environment.SystemDirectory
            ' The numbers come from the product version resource of kernel32.dll in the system
            ' directory, and its private part becomes Revision.
            Dim kernel32info As FileVersionInfo = FileVersionInfo.GetVersionInfo(SystemDir & "\kernel32.dll")
            _Major = kernel32info.ProductMajorPart
            _Minor = kernel32info.ProductMinorPart
            _Build = kernel32info.ProductBuildPart
            _Revision = kernel32info.ProductPrivatePart
            _OSVersionNumberString = kernel32info.ProductVersion
            _Platform = Environment.OSVersion.Platform

            _Architecture = If(Environment.Is64BitOperatingSystem, OSArchitecture.x64, OSArchitecture.x86)

            ' Each returned row overwrites the product type and name, so the last row's values
            ' remain, and with no rows both keep their defaults.
            Using search As New ManagementObjectSearcher("SELECT * FROM Win32_OperatingSystem")
                For Each obj As ManagementObject In search.Get()
                    ' Codes 1, 2 and 3 map to the enum, and any other value leaves ProductType
                    ' unchanged.
                    Select Case CInt(obj.GetPropertyValue("ProductType"))
                        Case 1
                            _ProductType = OSProductType.Workstation
                        Case 2
                            _ProductType = OSProductType.DomainController
                        Case 3
                            _ProductType = OSProductType.Server
                    End Select
                    _OSVersionName = CStr(obj.GetPropertyValue("Caption"))
                Next
            End Using


        End If
    End Sub

    Private Sub CalcVersion()

    End Sub

    ''' <summary>
    ''' Compares Major, then Minor only, ignoring Build and Revision, so 6.1.7600 &lt; 6.1.7601 is
    ''' False. A Nothing operand throws on property access.
    ''' </summary>
    Public Shared Operator <(A As OSVersionInfo, B As OSVersionInfo) As Boolean
        If A.Major < B.Major Then
            Return True
        ElseIf A.Major = B.Major Then
            Return A.Minor < B.Minor
        Else
            Return False
        End If
    End Operator

    ''' <summary>
    ''' Compares Major, Minor, then Build, ignoring Revision. 6.1.7601 &lt;= 6.1.7600 is False
    ''' because 7601 &gt; 7600, and equal builds give True.
    ''' </summary>
    Public Shared Operator <=(A As OSVersionInfo, B As OSVersionInfo) As Boolean
        If A.Major > B.Major Then
            Return False
        End If

        If A.Major < B.Major Then
            Return True
        End If

        If A.Minor > B.Minor Then
            Return False
        End If

        If A.Minor < B.Minor Then
            Return True
        End If

        If A.Build > B.Build Then
            Return False
        End If

        Return True
    End Operator

    Public Shared Operator >=(A As OSVersionInfo, B As OSVersionInfo) As Boolean
        ' Takes on the Major/Minor-only check of <, so 6.1.7600 >= 6.1.7601 is True.
        Return Not (A < B)
    End Operator

    Public Shared Operator >(A As OSVersionInfo, B As OSVersionInfo) As Boolean
        ' Negates <=, so Build counts here, and 6.1.7601 > 6.1.7600 is True.
        Return Not (A <= B)
    End Operator
End Class
