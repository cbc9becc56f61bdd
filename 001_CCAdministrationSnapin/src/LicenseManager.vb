' Shows a licensing dialog for one server reached through an AdminAPI. The constructor localizes
' the caption and tab titles. Once the form is shown, the same API is handed to the feature,
' warranty, activation and limit controls, and the tab set is trimmed to the current licensing
' mode. Licensing updates raised by the API switch the tabs between pay-per-use and the other
' modes. The first time the state is not OK, the failing checks are listed in one message box.
' Add-key results become localized message boxes, and sending limits or proxy settings closes the
' form.
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Grid
Imports wellevex
Imports wellevex.Client
Imports wellevex.Localization
Imports wellevex.Serializer
Imports wellevex.Messaging.MessageBase

Imports System.ComponentModel
Imports VellaTo
Imports VellaTo.Resources
Imports wellevex.LicensingFramework

Public Class LicenseManager
    Inherits DevExpress.XtraEditors.XtraForm

#Region " Control Events"

    ''' <summary>
    ''' Initializes the license manager for the given server
    ''' </summary>
    ''' <param name="api">API to connect to the server</param>
    Sub New(ByVal api As AdminAPI)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.API = api

        Me.Text = Localizer.Localize("Licensing") & ": " & api.ServerName
        ' Tab titles are set in code from localization keys; the SUS page is labelled with the
        ' "Warranty" key.
        SUSTabPage.Text = Localizer.Localize("Warranty")
        LicensedFeaturesTabPage.Text = Localizer.Localize("Features")
        ActivationTabPage.Text = Localizer.Localize("Activation")
        LicenseLimitTabPage.Text = Localizer.Localize("Limits")
        ProxyXtraTabPage.Text = Localizer.Localize("Proxy")

        ' Only the proxy editor receives the API in the constructor; the other child controls get
        ' it in LicenseManager_Shown.
        Me.LicensingProxyEdit.API = api
    End Sub

    ''' <summary>
    ''' update the ui depending on the liciensed mode
    ''' </summary>
    Private Sub API_LicensingReceived(ByVal sender As Object, ByVal e As LicensingEventArgs) Handles API.LicensingReceived
        ' The tab and message box work is passed to InvokeIfRequired, and any exception inside the
        ' lambda is traced instead of propagating out of the event handler.
        Me.InvokeIfRequired(
            Sub()
                Try
                    ' _hintShown limits the not-OK hint to once per form, but it is set only after
                    ' a non-empty message was shown. An unhealthy state with none of the listed
                    ' causes therefore lets the next update try again.
                    If Not _hintShown AndAlso Not e.Licensing.LicensingState.IsOK Then
                        ShowFormLicensingNotOK(e.Licensing.LicensingState)
                    End If

                    ' Pay-per-use mode shows Limits instead of Warranty and Features. Every other mode
                    ' is handled like key usage here.
                    If e.Licensing.LicensingState.Mode = Mode.PayPerUse Then
                        ' In this branch Remove runs before Add, so the Limits page is appended
                        ' after whatever pages remain.
                        Me.TabControl.TabPages.Remove(Me.SUSTabPage)
                        Me.TabControl.TabPages.Remove(Me.LicensedFeaturesTabPage)
                        Me.TabControl.TabPages.Add(Me.LicenseLimitTabPage)
                    Else
                        ' Add appends, so re-added Warranty and Features pages land after the
                        ' pages still present rather than in their designer positions.
                        Me.TabControl.TabPages.Add(Me.SUSTabPage)
                        Me.TabControl.TabPages.Add(Me.LicensedFeaturesTabPage)
                        Me.TabControl.TabPages.Remove(Me.LicenseLimitTabPage)
                    End If
                Catch ex As Exception
                    GeneralTrace.Trace.Error(ex)
                End Try
            End Sub)
    End Sub

    ''' <summary>
    ''' show the result of adding a license key
    ''' </summary>
    Private Sub API_AddLicenseResultReceived(ByVal sender As Object, ByVal e As AddLicenseResultEventArgs) Handles API.AddLicenseResultReceived
        ' Each listed result shows its localization key as both text and caption. The two success
        ' results use the Information icon, KeyAlreadyAdded uses a warning, and every other listed
        ' result uses an error icon; a result not named here shows nothing.
        Me.InvokeIfRequired(
            Sub()
                If e.Result = AddLicenseCodeResult.AddedSuccessfully OrElse e.Result = AddLicenseCodeResult.ReAddedSuccessfully Then
                    XtraMessageBox.Show(Me.LookAndFeel, Localizer.Localize("KeyOK"), Localizer.Localize("KeyOK"), MessageBoxButtons.OK, MessageBoxIcon.Information)
                ElseIf e.Result = AddLicenseCodeResult.DatabaseAccessFailed Then
                    XtraMessageBox.Show(Me.LookAndFeel, Localizer.Localize("KeyDBAccFailed"), Localizer.Localize("KeyDBAccFailed"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                ElseIf e.Result = AddLicenseCodeResult.KeyAlreadyAdded Then
                    XtraMessageBox.Show(Me.LookAndFeel, Localizer.Localize("KeyInList"), Localizer.Localize("KeyInList"), MessageBoxButtons.OK, MessageBoxIcon.Warning)
                ElseIf e.Result = AddLicenseCodeResult.KeyDisabled Then
                    XtraMessageBox.Show(Me.LookAndFeel, Localizer.Localize("KeyDisabled"), Localizer.Localize("KeyDisabled"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                ElseIf e.Result = AddLicenseCodeResult.KeyInvalid Then
                    XtraMessageBox.Show(Me.LookAndFeel, Localizer.Localize("KeyMalformed"), Localizer.Localize("KeyMalformed"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                ElseIf e.Result = AddLicenseCodeResult.KeyWrongServerType Then
                    XtraMessageBox.Show(Me.LookAndFeel, Localizer.Localize("KeyWrongServerType"), Localizer.Localize("KeyWrongServerType"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                ElseIf e.Result = AddLicenseCodeResult.ServerKeyDoesNotExist Then
                    XtraMessageBox.Show(Me.LookAndFeel, Localizer.Localize("KeyServerKeyDoesNotExist"), Localizer.Localize("KeyServerKeyDoesNotExist"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                ElseIf e.Result = AddLicenseCodeResult.Undefined Then
                    XtraMessageBox.Show(Me.LookAndFeel, Localizer.Localize("KeyUndefinedError"), Localizer.Localize("KeyUndefinedError"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                ElseIf e.Result = AddLicenseCodeResult.IncompatibleManufacturerType Then
                    XtraMessageBox.Show(Me.LookAndFeel, Localizer.Localize("KeyIncompatibleManufacturerType"), Localizer.Localize("KeyIncompatibleManufacturerType"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End Sub)
    End Sub

    ''' <summary>
    ''' The child controls receive the API only once the form is shown, and any failure while wiring
    ''' them or trimming tabs is traced rather than raised.
    ''' </summary>
    Private Sub LicenseManager_Shown(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Shown
        Try
            Me.FeaturesManagerControl.API = Me.API
            WarrentyControl.API = Me.API
            ActivationRequestControl.API = Me.API
            FeatureLimits.API = Me.API

            ' KeyUsage hides Limits, PayPerUse hides Warranty and Features, and any other mode
            ' keeps all three pages. This differs from API_LicensingReceived, which treats every
            ' non-pay-per-use mode like key usage.
            If API.Licensing.LicensingState.Mode = Mode.KeyUsage Then
                TabControl.TabPages.Remove(LicenseLimitTabPage)
            ElseIf API.Licensing.LicensingState.Mode = Mode.PayPerUse Then
                TabControl.TabPages.Remove(SUSTabPage)
                TabControl.TabPages.Remove(LicensedFeaturesTabPage)
            End If
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds one newline-terminated line per failing check in a fixed order: hardware, version
    ''' activation, SUS, system time, then database corruption. For example, a changed hardware
    ''' state plus a missing SUS gives two lines, HardwareChanged followed by NoSus.
    ''' </summary>
    Private Sub ShowFormLicensingNotOK(ByVal licensingState As LicensingState)
        Try
            Me.InvokeIfRequired(
                Sub()
                    Dim sText As String = String.Empty
                    If Not licensingState.HardwareState.IsValid Then
                        sText = sText & (wellevex.Localization.Localizer.Localize("HardwareChanged") &
                                         System.Environment.NewLine)
                    End If

                    If Not licensingState.VersionActivationState.IsValid Then
                        sText = sText & (wellevex.Localization.Localizer.Localize("NormalActivation") &
                                         System.Environment.NewLine)
                    End If

                    If Not licensingState.SUSState.IsValid Then
                        sText = sText & (wellevex.Localization.Localizer.Localize("NoSus") &
                                         System.Environment.NewLine)
                    End If

                    If Not licensingState.SystemTimeIsValid Then
                        sText = sText & (wellevex.Localization.Localizer.Localize("SystemTimeChanged") &
                                         System.Environment.NewLine)
                    End If

                    If licensingState.DatabaseIsCorrupt() Then
                        sText = sText & (wellevex.Localization.Localizer.Localize("LicensingCorrupted") &
                                         System.Environment.NewLine)
                    End If

                    ' Empty text means none of the five checks failed, so no box appears and
                    ' _hintShown stays False.
                    If Not String.IsNullOrEmpty(sText) Then
                        XtraMessageBox.Show(Me.LookAndFeel, sText, wellevex.Localization.Localizer.Localize("Licenses"),
                                            MessageBoxButtons.OK, MessageBoxIcon.Information)
                        _hintShown = True
                    End If
                End Sub)
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles both the limits control and the proxy editor, so once either reports that it sent
    ''' its data, the dialog closes.
    ''' </summary>
    Private Sub FeatureLimits_LimitsSend(ByVal sender As Object, ByVal e As EventArgs) _
        Handles FeatureLimits.LimitsSend, LicensingProxyEdit.ProxySend
        Me.InvokeIfRequired(Sub() Me.Close())
    End Sub

#End Region

#Region "Members"

    ''' <summary>
    ''' Declared WithEvents, so assigning it in the constructor attaches the Handles API.* methods
    ''' above; assigning another instance would move those handlers to it.
    ''' </summary>
    Private WithEvents API As AdminAPI
    ''' <summary>
    ''' Set only in ShowFormLicensingNotOK after the hint box was displayed, and never reset while
    ''' the form lives.
    ''' </summary>
    Private _hintShown As Boolean

#End Region

End Class
