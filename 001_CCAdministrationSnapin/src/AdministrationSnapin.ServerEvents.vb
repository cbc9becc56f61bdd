' Keeps the server's scope node and its popups in step with events raised by the admin API:
' errors, login, sync progress and completion, configuration, disconnects, licensing, culture and
' update state. Most handlers hand their UI work to the snap-in thread through
' SnapIn.BeginInvokeIfRequired and trace exceptions instead of letting them reach the API's event
' raiser. SetServerStrings is the single refresh point: it picks the node icon from connection and
' server state and takes the text from CreateServerNodeString. The Synchronized percentage,
' written by the sync handlers, and the Timer, started while the server updates, are the state the
' handlers share with that refresh.
Option Explicit On
Option Strict Off

Imports System.Threading
Imports System.Deployment
Imports System.Deployment.Application
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Windows.Forms
Imports DevExpress.XtraBars.Alerter
Imports System.Timers
Imports wellevex.Client
Imports wellevex.Client.GeneralDefinitions
Imports wellevex.Client.ClientFunctions
Imports wellevex.Client.ClientDefinitions
Imports wellevex.ClientServerCommunication
Imports wellevex.ServerDefinitions
Imports wellevex.CoreLib
Imports wellevex.CoreLib.CoreLibFunctions
Imports wellevex.CoreLib.CoreLibDefinitions
Imports wellevex.CoreLib.CoreLibGlobal
Imports wellevex.Localization
Imports CCAdministrationShared
Imports CCAdministrationShared.SharedFunctions
Imports VellaTo
Imports VellaTo.GeneralTrace
Imports VellaTo.GeneralFunctions
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralGlobal
Imports VellaTo.GeneralEnums
Imports wellevex.AdminAPI
Imports PBXBaseLink
Imports IconManager
Imports Microsoft.ManagementConsole.Advanced
Imports Microsoft.ManagementConsole

Partial Public Class AdministrationSnapin
    Inherits ScopeNode

#Region "Error Events"
    ''' <summary>
    ''' The raw error type and severity are cast to the admin enums so the trace shows readable
    ''' names; the decision about showing anything is then made on the snap-in thread.
    ''' </summary>
    Private Sub Server_OnAdminErrorReceived(ByVal sender As Object, ByVal e As wellevex.AdminErrorEventArgs) Handles API.AdminErrorReceived
        Try
            Dim ErrorType As AdminErrorType = CType(e.ErrorType, AdminErrorType)
            Dim ErrorSeverity As AdminSeverity = CType(e.Severity, AdminSeverity)
            AdminTrace.Verbose("AdminErrorReceived: ", ErrorType.ToString, ", ", ErrorSeverity.ToString)
            ' The lambda captures ErrorType, sender and e, so they stay valid even if it runs
            ' after this handler has returned.
            SnapIn.BeginInvokeIfRequired(Sub()
                                             ' License errors are traced but show no error form
                                             ' here. Every other error type opens AdminEvents's error form
                                             ' with its details.
                                             If ErrorType = AdminErrorType.LicenseLimitSaveFailed Then
                                             Else
                                                 ClsAdmin_AdminEvent(sender, e)

                                             End If
                                         End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
#End Region

#Region "Login Events"

    ''' <summary>
    ''' A non-empty AdminName means credentials were entered; closing the window with an empty name
    ''' does nothing. If AdminName is Nothing, Length throws and the outer Catch traces it.
    ''' </summary>
    Private Sub LoginWindow_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles LoginWindow.FormClosed
        Try
            If LoginWindow.AdminName.Length <> 0 Then
                SnapIn.BeginInvokeIfRequired(Sub()
                                                 Try
                                                     ' API credential properties persist between logins,
                                                     ' so a non-Windows login clears AdminDomain
                                                     ' explicitly rather than leaving a domain from an
                                                     ' earlier Windows login in place.
                                                     If LoginWindow.UseWindowsLogin Then
                                                         API.AdminName = LoginWindow.AdminName
                                                         API.AdminDomain = LoginWindow.DomainName
                                                     Else
                                                         API.AdminName = LoginWindow.AdminName
                                                         API.AdminDomain = String.Empty
                                                     End If
                                                     API.Password = LoginWindow.Password
                                                     ' Name, domain and password are all assigned before
                                                     ' the register request is issued.
                                                     API.Request_Admin_Register()
                                                     ' The splash title reads "<localized
                                                     ' ConnectToServer>: <server name>"; the form is
                                                     ' shown only if it is not already visible, so a
                                                     ' repeated login does not open it again.
                                                     SplashScreen.ApplicationTitle.Text = String.Format("{0}: {1}", Localizer.Localize("ConnectToServer"), API.ServerName)
                                                     If Not SplashScreen.Visible Then
                                                         ShowTopMostForm(SplashScreen)
                                                     End If
                                                 Catch ex As Exception
                                                     GeneralTrace.Trace.Error(ex)
                                                 End Try
                                             End Sub)
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' SetServerStrings is called outside the lambda because it marshals itself onto the snap-in
    ''' thread.
    ''' </summary>
    Private Sub Server_OnConfigSyncComplete() Handles API.ConfigurationSynchronizationCompleted
        Try
            SnapIn.BeginInvokeIfRequired(Sub()
                                             Try

                                                 Dim InfoPopup As New InfoForm(Me.API, 300)

                                                 InfoPopup.InfoText.Text = Localizer.Localize("SyncComplete")
                                                 InfoPopup.Text = Localizer.Localize("SyncComplete")
                                                 ShowForm(InfoPopup)
                                             Catch ex As Exception
                                                 GeneralTrace.Trace.Error(ex)
                                             End Try
                                         End Sub)
            SetServerStrings()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handled the same way as configuration sync completion: the same localized popup, then a node
    ''' refresh.
    ''' </summary>
    Private Sub Server_OnTrackingSyncComplete() Handles API.TrackingSynchronizationCompleted
        Try
            SnapIn.BeginInvokeIfRequired(Sub()
                                             Try
                                                 Dim InfoPopup As New InfoForm(Me.API, 300)

                                                 InfoPopup.InfoText.Text = Localizer.Localize("SyncComplete")
                                                 InfoPopup.Text = Localizer.Localize("SyncComplete")

                                                 ShowForm(InfoPopup)
                                             Catch ex As Exception
                                                 GeneralTrace.Trace.Error(ex)
                                             End Try
                                         End Sub)
            SetServerStrings()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Both calls share one lambda, so the node text and icon are refreshed before the action items
    ''' are rebuilt, and a failure in the first skips the second.
    ''' </summary>
    Private Sub Server_OnServerDataReceived(ByVal sender As Object, ByVal e As wellevex.ServerDataEventArgs) Handles API.ServerConfigurationReceived
        Try
            SnapIn.BeginInvokeIfRequired(Sub()
                                             Try
                                                 SetServerStrings()
                                                 CreateActionItems()
                                             Catch ex As Exception
                                                 GeneralTrace.Trace.Error(ex)
                                             End Try
                                         End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' No state is changed here; once the connection reports not connected, SetServerStrings shows
    ''' the ServerDown icon and the bare server name.
    ''' </summary>
    Private Sub Server_OnConnectionLost() Handles API.Disconnected
        Try
            SetServerStrings()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Computes the same percentage as Server_OnSyncProceed but stores it on the snap-in thread and
    ''' does not refresh the node. For example, 37 of 200 gives 3700 / 200 = 18.5.
    ''' </summary>
    Private Sub ShowSyncCountToolTip(ByVal Synchronized As Integer,
                                                   ByVal AllSynchronizationMessages As Integer)

        Try
            SnapIn.BeginInvokeIfRequired(Sub()
                                             ' The parameter shadows the field of the same name,
                                             ' so Me is needed to reach the field. The division is
                                             ' done in Double, so a total of zero does not raise
                                             ' DivideByZeroException.
                                             Me.Synchronized = Math.Round(CDbl(Synchronized * 100) / CDbl(AllSynchronizationMessages), 1)
                                         End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub Server_OnSyncProceed(ByVal sender As Object, ByVal e As wellevex.SynchronizationProceedEventArgs) Handles API.SynchronizationProceedReceive
        ' Runs on the raising thread and writes the shared field that CreateServerNodeString
        ' reads. For example, 45 of 300 gives 4500 / 300 = 15, shown as " Sync: {15%}".
        Synchronized = Math.Round((CDbl(e.Synchronized * 100) / CDbl(e.All)), 1)
        SetServerStrings()
    End Sub
#End Region

#Region "Tree Node Functions"
    ''' <summary>
    ''' This overload and ResetServerStrings only adapt event-handler signatures to the
    ''' parameterless refresh; their arguments are ignored.
    ''' </summary>
    Private Sub SetServerStrings(ByVal sender As Object, e As ValueEventArgs(Of Struct_Administrator))
        SetServerStrings()
    End Sub

    Private Sub ResetServerStrings(ByVal sender As Object, e As EventArgs)
        SetServerStrings()
    End Sub

    ''' <summary>
    ''' Refreshes the node's icon and text on the snap-in thread. Any exception while reading the
    ''' connection state, for example an unset connection, is swallowed and treated as disconnected.
    ''' </summary>
    Private Sub SetServerStrings()
        SnapIn.BeginInvokeIfRequired(Sub()
                                         Try
                                             Dim ServerConnected As Boolean = False

                                             Try
                                                 ServerConnected = API.ClientServerConnection.Connected
                                             Catch ex As Exception
                                                 'do nothing
                                             End Try
                                             If ServerConnected Then
                                                 ' CreateServerNodeString replaces this later. The
                                                 ' plain name stays only if reading
                                                 ' ServerConfiguration throws first, in which case
                                                 ' the outer Catch traces it.
                                                 DisplayName = String.Format("{0}", API.ServerName)
                                                 ' In the Active state, a logged-in administrator who
                                                 ' handles activity requests gets the
                                                 ' ServerAdminAnserRequests icon; every other Active
                                                 ' case gets ServerActive. States not matched in this
                                                 ' chain leave the previous icons in place. Both
                                                 ' indexes use the Unselected bitmap, so the icon
                                                 ' does not change when the node is selected.
                                                 If API.ServerConfiguration.State = ServerState.Active Then
                                                     If Not API.LoggedinAdministrator Is Nothing AndAlso API.LoggedinAdministrator.HandleActivityRequests Then
                                                         ImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(AdminBitmapElementType.ServerAdminAnserRequests, ElementSelectionState.Unselected)
                                                         SelectedImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(AdminBitmapElementType.ServerAdminAnserRequests, ElementSelectionState.Unselected)
                                                     Else
                                                         ImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(AdminBitmapElementType.ServerActive, ElementSelectionState.Unselected)
                                                         SelectedImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(AdminBitmapElementType.ServerActive, ElementSelectionState.Unselected)
                                                     End If
                                                 ElseIf API.ServerConfiguration.State = ServerState.Rendering_Node_Backlog Then
                                                     ImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(AdminBitmapElementType.ServerUpdating, ElementSelectionState.Unselected)
                                                     SelectedImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(AdminBitmapElementType.ServerUpdating, ElementSelectionState.Unselected)
                                                 ElseIf API.ServerConfiguration.State = ServerState.Synchronisation Then
                                                     ImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(AdminBitmapElementType.ServerSynchronizing, ElementSelectionState.Unselected)
                                                     SelectedImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(AdminBitmapElementType.ServerSynchronizing, ElementSelectionState.Unselected)
                                                 End If
                                                 DisplayName = CreateServerNodeString()

                                             Else
                                                 DisplayName = String.Format("{0}", API.ServerName)
                                                 ImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(AdminBitmapElementType.ServerDown, ElementSelectionState.Unselected)
                                                 SelectedImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(AdminBitmapElementType.ServerDown, ElementSelectionState.Unselected)
                                             End If

                                         Catch ex As Exception
                                             GeneralTrace.Trace.Error(ex)
                                         End Try

                                     End Sub)
    End Sub

    ''' <summary>
    ''' Produces "name[type -&gt; target]" text. A Standby server whose master and standby hosts
    ''' match gets "[Standalone]". Only TriState.True from HostsEqual counts as a match, so False or
    ''' an undetermined result falls through to the failover branch.
    ''' </summary>
    Private Function CreateServerNodeString() As String
        Dim NodeText As String = API.ServerName
        Try
            If API.ServerConfiguration.ServerType = wellevex.ServerType.Standby Then
                If HostsEqual(API.ServerConfiguration.MasterServer, API.ServerConfiguration.StandbyServer) = TriState.True Then
                    NodeText &= "[" & Localizer.Localize("Standalone") & "]"
                Else
                    ' Standby servers point at StandbyServer, other types at MasterServer, and "?"
                    ' replaces the target when failover is off. For example, with failover
                    ' enabled: "srv1[<localized type> -> srv2]".
                    If API.ServerConfiguration.FailoverEnabled Then
                        NodeText &= "[" & Localizer.Localize(API.ServerConfiguration.ServerType) & " -> " & API.ServerConfiguration.StandbyServer & "]"
                    Else
                        NodeText &= "[" & Localizer.Localize(API.ServerConfiguration.ServerType) & " -> ?]"
                    End If
                End If
            Else
                If API.ServerConfiguration.FailoverEnabled Then
                    NodeText &= "[" & Localizer.Localize(API.ServerConfiguration.ServerType) & " -> " & API.ServerConfiguration.MasterServer & "]"
                Else
                    NodeText &= "[" & Localizer.Localize(API.ServerConfiguration.ServerType) & " -> ?]"
                End If
            End If

            ' The percentage is appended as it was last stored, so the text follows each
            ' SynchronizationProceedReceive event.
            If API.ServerConfiguration.State = ServerState.Synchronisation Then
                NodeText &= " Sync: {" & Synchronized & "%}"
            End If
            If API.isUpdating Then
                ' The localized elapsed time (Now minus updateStartTime) is appended directly with
                ' no separator. Because the Timer refreshes the node every second, this value
                ' advances while updating.
                NodeText &= Localizer.Localize("Updating") & " [" & Localizer.Localize(Now - API.updateStartTime) & "]"
            End If
        Catch ex As Exception
            ' An exception after some parts were appended still returns the text built so far,
            ' which is at least the server name.
            GeneralTrace.Trace.Error(ex)
        End Try
        Return NodeText
    End Function

#End Region

    Private Sub OnSkillProfileRelations(ByVal sender As Object, ByVal e As wellevex.ProfileRelationEventArgs) Handles API.SkillProfileRelationsReceived
        ' Only relations for the logged-in administrator rebuild the nodes, and only once
        ' licensing data has arrived.
        If e.ID = API.LoggedinAdministrator.ID Then
            If Not API.Licensing Is Nothing Then
                CreateNodes()
            End If
        End If
    End Sub

    Private Sub API_ServerFailoverEnabled(ByVal sender As Object, ByVal e As wellevex.ServerFailoverEnabledEventArgs) Handles API.ServerFailoverEnabled
        SetServerStrings()
    End Sub

    Private Sub API_LicensingReceived(sender As Object, e As wellevex.Client.LicensingEventArgs) Handles API.LicensingReceived
        ' The server type from the license is copied into ServerConfiguration before the nodes are
        ' rebuilt. The node text reflects it at the next SetServerStrings call.
        API.ServerConfiguration.ServerType = e.Licensing.LicensingState.ServerType
        CreateNodes()


    End Sub

    Private Sub API_AdministratorCultureChanged(sender As Object, e As wellevex.AdministratorCultureEventArgs) Handles API.AdministratorCultureChanged
        Try
            ' CurrentThread is whichever thread raised this event, so the culture change applies
            ' to that thread only.
            Thread.CurrentThread.CurrentCulture = e.Culture
            Thread.CurrentThread.CurrentUICulture = e.Culture

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub API_UpdatingStateChanged(sender As Object, e As Boolean) Handles API.UpdatingStateChanged
        ' While updating, the timer fires every 1000 ms and repeats because AutoReset is set. It
        ' is stopped when updating ends. Either way the node is refreshed once, so the final state
        ' is shown immediately.
        If e Then
            Timer.Interval = 1000
            Timer.AutoReset = True
            Timer.Start()
        Else
            Timer.Stop()
        End If
        SetServerStrings()
    End Sub

    ''' <summary>
    ''' Elapsed of a System.Timers.Timer may arrive on a pool thread; SetServerStrings marshals to
    ''' the snap-in thread itself, so calling it directly here is enough.
    ''' </summary>
    Private Sub Timer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Timer.Elapsed
        SetServerStrings()
    End Sub

End Class
