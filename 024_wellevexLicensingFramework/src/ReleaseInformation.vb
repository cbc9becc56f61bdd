' Keeps a product's release history, newest first, and answers questions about the current release
' by reading the head of that list. The constructor rejects any sequence that breaks the ordering
' and then copies it into a private list, so each query reads the first element.
Imports OEMSettings
Imports wellevex.Tracing
Imports wellevex.Versioning

Public Class ReleaseInformation
    Private Trace As Trace = New Trace(TraceFacilities.LicensingTraceFacility, TraceSwitches.LicensingTraceSwitch, AssemblyChecker.GetAssemblyVersion(Reflection.Assembly.GetExecutingAssembly))
    Private ReadOnly _releases As List(Of Release)

    Public ReadOnly Property Releases As IEnumerable(Of Release)
        Get
            Return _releases
        End Get
    End Property

    Public Sub New(releases As IEnumerable(Of Release))
        _releases = Nothing
        CheckIfReleasesAreDescending(releases)
        _releases = New List(Of Release)(releases)
    End Sub

    ''' <summary>
    ''' Each entry must be strictly older than the one before it in both version and date. Equal
    ''' values fail too, so 2.1 followed by 2.1 throws. A null argument makes Any throw
    ''' ArgumentNullException, while an empty or single-entry sequence passes.
    ''' </summary>
    Private Sub CheckIfReleasesAreDescending(releases As IEnumerable(Of Release))
        If releases.Any(Function(entry) entry Is Nothing) Then Throw New ArgumentException("Releases contains a NOT allowed null entry.")

        Dim lastRelease As Release = Nothing
        For Each currentRelease In releases
            If lastRelease IsNot Nothing Then
                If currentRelease.Version >= lastRelease.Version Then Throw New ArgumentException($"Version {currentRelease.Version} is NOT descending.")
                If currentRelease.Date >= lastRelease.Date Then Throw New ArgumentException($"Date {currentRelease.Date} is NOT descending.")
            End If

            lastRelease = currentRelease
        Next
    End Sub

    Public Function GetCurrentVersionNumber() As VersionNumber
        Return New VersionNumber(GetCurrentVersion().ToString)
    End Function

    Public Function GetCurrentVersion() As Version
        ' This depends on the order checked in the constructor. On an empty list, First throws
        ' InvalidOperationException.
        Return _releases.First.Version
    End Function

    Public Function GetCurrentMajorVersion() As Integer
        Return GetCurrentVersion.Major
    End Function

    Public Function GetReleaseDate() As Date
        Return _releases.First.Date
    End Function
End Class
