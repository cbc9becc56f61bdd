Imports wellevex.Versioning

Namespace Global.wellevex.VersionCheck

    ''' <summary>
    ''' Asks the product's update service for the latest published version: a plain-text version
    ''' number at the address in the console's registry value VersionCheckURL
    ''' (HKCU ...\Administration\Current\Options). Without an address, or when the service cannot
    ''' be reached, no newer version is known.
    ''' </summary>
    Public Class OnlineVersionCheck

        Private ReadOnly API As Global.wellevex.AdminAPI

        Public Sub New(ByVal API As Global.wellevex.AdminAPI)
            Me.API = API
            Dim Address As String = New VellaTo.RegistryManager(Microsoft.Win32.Registry.CurrentUser, VellaTo.RegistryPath.Administration).String("VersionCheckURL")
            If String.IsNullOrEmpty(Address) Then Return
            Try
                Using Client As New Net.WebClient()
                    LatestVersion = New VersionNumber(Client.DownloadString(Address).Trim())
                End Using
            Catch ex As Exception
                VellaTo.GeneralTrace.Trace.Error(ex)
            End Try
        End Sub

        ''' <summary>The latest published version, or Nothing when it is not known.</summary>
        Public ReadOnly Property LatestVersion As VersionNumber

        Public ReadOnly Property NewVersionAvailable As Boolean
            Get
                Return LatestVersion IsNot Nothing AndAlso LatestVersion > Global.wellevex.AdminAPI.ADMINVERSION
            End Get
        End Property

        ''' <summary>
        ''' Shows the new version with the warranty state; OK keeps the next check at today, any
        ''' other answer postpones it by a month.
        ''' </summary>
        Public Sub ShowNewVersionPopup()
            Try
                Using Info As New myCCControls.VersionInfo(LatestVersion, API.IsSusValid, API.SusExpiryDate)
                    Global.CCAdministrationSnapin.My.Settings.NextVersionCheck = If(Info.ShowDialog() = DialogResult.OK, Today, Today.AddMonths(1))
                    Global.CCAdministrationSnapin.My.Settings.Save()
                End Using
            Catch ex As Exception
                VellaTo.GeneralTrace.Trace.Error(ex)
            End Try
        End Sub

    End Class

End Namespace
