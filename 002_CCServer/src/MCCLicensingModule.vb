' Starts server licensing, waits for the licensing database to report a state change, then creates
' the server's feature set requester. Assigning the WithEvents field wires
' Licensing_DatabaseStateChanged, which sets the auto-reset event StartLicensing waits on.
Imports System.Threading

Imports wellevex.LicensingFramework

Imports VellaTo

Public Module MCCLicensingModule

    Public Const WaitTimeOutInMilliseconds As Int32 = 30000

    Private _waitForLicensingDatabase As New AutoResetEvent(initialState:=False)

    Public WithEvents Licensing As Licensing

    Public Function StartLicensing(ByVal licensingObject As Licensing) As Boolean

        Try
            Licensing = licensingObject
            Licensing.Trace = GlobalElements.LicensingTrace

            ' Any state change releases the wait; one raised before this call keeps the event
            ' signalled, so WaitOne returns at once. After 30 seconds without one, False is
            ' returned and no requester is made.
            If _waitForLicensingDatabase.WaitOne(WaitTimeOutInMilliseconds) Then
                ServerDataAdminTasks.ServerFeatureSetRequester = New FeatureSetRequester(UserType.Server, Environment.MachineName, Environment.MachineName, Licensing)
                Return True
            Else
                Return False
            End If
        Catch ex As Exception
            GlobalElements.LicensingTrace.Error(ex)
        End Try
        Return False
    End Function

    Private Function GetLicensingStartupTimeout() As Integer
        Try
            Dim timeout As Integer = VellaTo.Registry.GetInteger("Software\" & OEMSettings.ProjectSpecifics.ProjectConstants.OEMPath() & "\Server\Current\Options", "LicensingStartupTimeout")
            ' Values under 30, or a failed read, give 60; e.g. 20 gives 60, 45 gives 45.
            If Not timeout < 30 Then Return timeout
        Catch ex As Exception
        End Try
        Return 60
    End Function

    Private Sub Licensing_DatabaseStateChanged(sender As Object, e As DatabaseStateChangeEventArgs) Handles Licensing.DatabaseStateChanged
        _waitForLicensingDatabase.Set()
    End Sub

End Module
