Imports wellevex.Versioning

Namespace Global.wellevex.VersionCheck

    ''' <summary>
    ''' Asks the product's update service for the latest published version: a plain-text version number at the
    ''' address in the registry value VersionCheckURL of the program's options (HKCU ...\Agent\Current\Options for
    ''' the agent client, ...\Administration\Current\Options for the console). Without an address, or when the
    ''' service cannot be reached, no newer version is known.
    ''' </summary>
    Public Class OnlineVersionCheck

        Private ReadOnly Own As VersionNumber

        ''' <summary>The agent client's check, against the agent's version.</summary>
        Public Sub New()
            Me.New(VellaTo.RegistryPath.Agent, AssemblyChecker.GetAssemblyVersion(GetType(Global.wellevex.Agent.AgentAPI).Assembly))
        End Sub

        Public Sub New(ByVal API As Global.wellevex.Agent.AgentAPI)
            Me.New()
        End Sub

        ''' <summary>The console's check, against the administration's version.</summary>
        Public Sub New(ByVal API As Global.wellevex.AdminAPI)
            Me.New(VellaTo.RegistryPath.Administration, Global.wellevex.AdminAPI.ADMINVERSION)
            Me.API = API
        End Sub

        Private Sub New(ByVal Options As VellaTo.RegistryPath, ByVal Own As VersionNumber)
            Me.Own = Own
            Dim Address As String = New VellaTo.RegistryManager(Microsoft.Win32.Registry.CurrentUser, Options).String("VersionCheckURL")
            If String.IsNullOrEmpty(Address) Then Return
            Try
                Using Client As New Net.WebClient()
                    LatestVersion = New VersionNumber(Client.DownloadString(Address).Trim())
                End Using
            Catch ex As Exception
                VellaTo.GeneralTrace.Trace.Error(ex)
            End Try
        End Sub

        ''' <summary>The console's connection the check was made for (Nothing for the agent client).</summary>
        Public ReadOnly Property API As Global.wellevex.AdminAPI

        ''' <summary>
        ''' The latest published version, or Nothing when it is not known.
        ''' </summary>
        Public ReadOnly Property LatestVersion As VersionNumber

        Public ReadOnly Property NewVersionAvailable As Boolean
            Get
                Return LatestVersion IsNot Nothing AndAlso LatestVersion > Own
            End Get
        End Property

        ''' <summary>The console's notice of the new version, with the warranty state of its server.</summary>
        Public Sub ShowNewVersionPopup()
            Try
                Using Info As New Global.myCCControls.VersionInfo(LatestVersion, API.IsSusValid, API.SusExpiryDate)
                    Info.ShowDialog()
                End Using
            Catch ex As Exception
                VellaTo.GeneralTrace.Trace.Error(ex)
            End Try
        End Sub

    End Class

End Namespace
