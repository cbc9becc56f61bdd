Imports System.Globalization
Imports System.Reflection
Imports System.Runtime.InteropServices
Imports System.Threading
Imports DevExpress.Utils
Imports IconManager
Imports myCCControls
Imports VellaTo
Imports VellaTo.GeneralEnums
Imports wellevex.Localization

''' <summary>
''' Members of the form that its other parts use and none of them declares: fields, the handlers of the
''' server connection (API.Connected, API.Disconnected), the menu handlers, two tool tips and the Windows calls.
''' </summary>
Partial Public Class Agent

    ''' <summary>
    ''' The headline kind of a message box: confirmation, warning or error.
    ''' </summary>
    Public Enum MessageBoxHeadline
        ConfirmationMessage
        WarningMessage
        ErrorMessage
    End Enum

    ''' <summary>
    ''' Plays the signal tone of a conversation.
    ''' </summary>
    Private NAudioPlayer As NAudio.Wave.WaveOutEvent
    Private InfoPopupForm As DevExpress.XtraBars.Alerter.AlertForm
    Private SignallingPOPUP As SignallingPOPUPForm
    ''' <summary>
    ''' The screen saver state of the last timer tick.
    ''' </summary>
    Private OldState As Boolean
    Private lastPBXLogonState As Boolean
    ''' <summary>
    ''' The end of the activity in progress; the taskbar progress counts down to it.
    ''' </summary>
    Private ActivityEndTime As Date
    ''' <summary>
    ''' The taskbar progress spans one minute (its maximum value is 60).
    ''' </summary>
    Private Const TaskbarProgressTimeMaxSeconds As Integer = 60

    ''' <summary>
    ''' Orders the UpdateUI methods found on a control by name.
    ''' </summary>
    Private Shared ReadOnly CompareMethods As Comparison(Of MethodInfo) = Function(a, b) String.CompareOrdinal(a.Name, b.Name)

    ''' <summary>
    ''' The culture the UpdateUI methods are given: the agent's current culture.
    ''' </summary>
    Private ReadOnly Property ChangeLanguage As CultureInfo
        Get
            Return VellaTo.GeneralFunctions.CurrentCulture
        End Get
    End Property

#Region "Server connection"

    ''' <summary>
    ''' The agent port of the server took the connection: icons, title and trace head show it.
    ''' </summary>
    Private Sub API_Connected(ByVal sender As Object, ByVal e As EventArgs) Handles API.Connected
        Try
            UpdateTraceHead()
            Icons_UpdaterEvent.Set()
            AgentStatusBarText_UpdaterEvent.Set()
            Set_FormTitle()
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The connection to the server ended or the server refused the agent: the next logon keeps the window as it
    ''' is (ConnectionLostOccurred), icons, status bar and title show the state, and a second login elsewhere or a
    ''' missing licence is shown to the agent.
    ''' </summary>
    Private Sub API_Disconnected(ByVal sender As Object, ByVal e As wellevex.Client.DisconnectEventArgs) Handles API.Disconnected
        Try
            ConnectionLostOccurred = True
            Icons_UpdaterEvent.Set()
            AgentStatusBarText_UpdaterEvent.Set()
            ContactStatusBarText_UpdaterEvent.Set()
            StatisticsStatusBarText_UpdaterEvent.Set()
            Set_FormTitle()
            Dim InfoText As String = String.Empty
            Select Case e.Reason
                Case wellevex.UnregisterReason.SecondLogin
                    InfoText = Localizer.Localize("SecondLogin")
                Case wellevex.UnregisterReason.NoLicenseAvailable
                    InfoText = Localizer.Localize("NoLicense")
            End Select
            If InfoText <> String.Empty Then
                Me.BeginInvokeIfRequired(Sub()
                                             Try
                                                 Dim Info As New InfoForm(InfoText, Localizer.Localize("Info"), False)
                                                 Info.Show(Me)
                                             Catch ex As Exception
                                                 trace.Error(ex)
                                             End Try
                                         End Sub)
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

#End Region

#Region "Menus"

    ''' <summary>
    ''' A warned activity change the agent confirmed: the activity is requested.
    ''' </summary>
    Private Sub StartActivityChange()
        API.Request_Activity(True, Nothing)
    End Sub

    ''' <summary>
    ''' The phone button's menu: a private or a qualified phone call (the item's tag) is created.
    ''' </summary>
    Private Sub OnAcceptBTN_MenuClicked(ByVal sender As Object, ByVal e As EventArgs)
        ShowCreateContactForm(ChannelType.PhoneCall, CType(CType(sender, MenuItem).Tag, HotKeys.AvailableHotKeys) = HotKeys.AvailableHotKeys.PrivatePhoneCall)
    End Sub

    ''' <summary>
    ''' The text contact button's menu: a private or a qualified e-mail or fax (the item's tag) is created.
    ''' </summary>
    Private Sub OnAcceptTextContactBTN_MenuClicked(ByVal sender As Object, ByVal e As EventArgs)
        Dim HotKey As HotKeys.AvailableHotKeys = CType(CType(sender, MenuItem).Tag, HotKeys.AvailableHotKeys)
        Dim Channel As ChannelType = If(HotKey = HotKeys.AvailableHotKeys.PrivateFax OrElse HotKey = HotKeys.AvailableHotKeys.QualifiedFax, ChannelType.Fax, ChannelType.EMail)
        ShowCreateContactForm(Channel, HotKey = HotKeys.AvailableHotKeys.PrivateEMail OrElse HotKey = HotKeys.AvailableHotKeys.PrivateFax)
    End Sub

    Private Sub ShowCreateContactForm(ByVal Channel As ChannelType, ByVal IsPrivate As Boolean)
        Try
            Dim Form As New CreateTextBasedContactForm(Channel, API) With {.Private = IsPrivate}
            Form.Show(Me)
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

#End Region

#Region "SuperTips"

    Private Sub CreateSuperTip_AcceptPhoneCall()
        Me.InvokeIfRequired(
            Sub()
                If BTN_AcceptPhoneCall.SuperTip Is Nothing Then
                    BTN_AcceptPhoneCall.SuperTip = New SuperToolTip
                Else
                    BTN_AcceptPhoneCall.SuperTip.Items.Clear()
                End If
                Dim StatusItem As New ToolTipItem With {.Image = BTN_AcceptPhoneCall.Image, .Text = Localizer.Tip("AcceptPhoneCallDescription")}
                BTN_AcceptPhoneCall.SuperTip.Items.AddTitle(Localizer.Tip("AcceptPhoneCall"))
                BTN_AcceptPhoneCall.SuperTip.Items.Add(Localizer.Tip("AcceptPhoneCallDescription"))
                BTN_AcceptPhoneCall.SuperTip.Items.AddSeparator()
                BTN_AcceptPhoneCall.SuperTip.Items.Add(StatusItem)
                BTN_AcceptPhoneCall_Statusbar.SuperTip = BTN_AcceptPhoneCall.SuperTip
            End Sub)
    End Sub

    Private Sub CreateSupertip_Wrapup()
        Me.InvokeIfRequired(
            Sub()
                If BTN_Wrapup.SuperTip Is Nothing Then
                    BTN_Wrapup.SuperTip = New SuperToolTip
                Else
                    BTN_Wrapup.SuperTip.Items.Clear()
                End If
                Dim StatusItem As New ToolTipItem
                If API.Agent IsNot Nothing AndAlso API.Agent.Wrapup Then
                    StatusItem.Image = AgentImageManager.GetImage(WrapupType.Manual, IconSize.Small)
                    StatusItem.Text = Localizer.Tip("Wrapup")
                Else
                    StatusItem.Image = AgentImageManager.GetImage(WrapupType.[No], IconSize.Small)
                    StatusItem.Text = Localizer.Tip("NoWrapup")
                End If
                BTN_Wrapup.SuperTip.Items.AddTitle(Localizer.Localize("Wrapup"))
                BTN_Wrapup.SuperTip.Items.Add(Localizer.Tip("WrapupDescription"))
                BTN_Wrapup.SuperTip.Items.AddSeparator()
                BTN_Wrapup.SuperTip.Items.Add(StatusItem)
                BTN_Wrapup_Statusbar.SuperTip = BTN_Wrapup.SuperTip
            End Sub)
    End Sub

#End Region

#Region "Windows"

    <DllImport("user32.dll")>
    Private Shared Function SetForegroundWindow(ByVal hWnd As IntPtr) As Boolean
    End Function

    <DllImport("user32.dll", CharSet:=CharSet.Unicode)>
    Private Shared Function FindWindow(ByVal lpClassName As String, ByVal lpWindowName As String) As IntPtr
    End Function

    <DllImport("user32.dll", EntryPoint:="AddClipboardFormatListener")>
    Private Shared Function NativeAddClipboardFormatListener(ByVal hwnd As IntPtr) As Boolean
    End Function

    ''' <summary>
    ''' Registers the window for clipboard update messages; False where the system has no such call (no user32).
    ''' </summary>
    Private Shared Function AddClipboardFormatListener(ByVal hwnd As IntPtr) As Boolean
        Try
            Return NativeAddClipboardFormatListener(hwnd)
        Catch ex As DllNotFoundException
            Return False
        Catch ex As EntryPointNotFoundException
            Return False
        End Try
    End Function

#End Region

End Class
