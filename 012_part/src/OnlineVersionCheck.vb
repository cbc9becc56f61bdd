Imports wellevex.Versioning

Namespace wellevex.VersionCheck

    ''' <summary>
    ''' Asks the product's update service for the latest published version: a plain-text version number at the
    ''' address in the agent's registry value VersionCheckURL (HKCU ...\Agent\Current\Options). Without an address,
    ''' or when the service cannot be reached, no newer version is known.
    ''' </summary>
    Public Class OnlineVersionCheck

        Private ReadOnly Own As VersionNumber = AssemblyChecker.GetAssemblyVersion(GetType(OnlineVersionCheck).Assembly)

        Public Sub New()
            Dim Address As String = New VellaTo.RegistryManager(Microsoft.Win32.Registry.CurrentUser, VellaTo.RegistryPath.Agent).String("VersionCheckURL")
            If String.IsNullOrEmpty(Address) Then Return
            Try
                Using Client As New Net.WebClient()
                    LatestVersion = New VersionNumber(Client.DownloadString(Address).Trim())
                End Using
            Catch ex As Exception
                VellaTo.GeneralTrace.Trace.Error(ex)
            End Try
        End Sub

        Public Sub New(ByVal API As Global.wellevex.Agent.AgentAPI)
            Me.New()
        End Sub

        ''' <summary>
        ''' The latest published version, or Nothing when it is not known.
        ''' </summary>
        Public ReadOnly Property LatestVersion As VersionNumber

        Public ReadOnly Property NewVersionAvailable As Boolean
            Get
                Return LatestVersion IsNot Nothing AndAlso LatestVersion > Own
            End Get
        End Property

    End Class

End Namespace
