' Sets up the agent desktop toolbar when it starts and changes the display language while it runs.
' The constructor does form-level setup: look and feel, an optional PBX host from the command
' line, the alert popup and the wrapup button menu. LoadAgent then adds the buttons to their
' panels, restores the stored culture and applies the theme. It creates and wires the phone
' manager, gives the content controls the shared API and lays them out. It then starts the phone
' connection in the background and signals the shared AutoResetEvents so the status texts and
' icons are drawn once. UpdateUI switches the culture and hands every open form to
' InvokeTranslator, which calls UpdateUI methods down the control tree.
Imports System.ComponentModel
Imports System.IO.Path
Imports System.Globalization
Imports System.Threading
Imports wellevex.Client
Imports wellevex.Agent
Imports wellevex.Agent.Messaging.Messages
Imports wellevex.Messaging.MessageBase
Imports wellevex.VersionCheck
Imports System.Diagnostics.CodeAnalysis
Imports wellevex.Tickets
Imports wellevex.PhoneManager
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Alerter
Imports DevExpress.XtraLayout
Imports myCCControls
Imports wellevex.Tracing
Imports DevExpress.XtraEditors
Imports wellevex.Versioning
Imports VellaTo.Win32
Imports SwyxPhoneManager
Imports wellevex.Messaging
Imports Microsoft.Win32
Imports DevExpress.XtraTabbedMdi
Imports DevExpress.XtraTab
Imports DevExpress.XtraEditors.Controls
Imports VellaTo
Imports System.Drawing
Imports AutoHotkey.Interop
Imports DevExpress.XtraGrid.Views.BandedGrid
Imports DevExpress.XtraGrid.Views.Grid
Imports IconManager
Imports DevExpress.XtraBars.Ribbon
Imports OSVersionLib
Imports wellevex.Localization
Imports wellevex.Logging
Imports DevExpress.Utils.Menu
Imports System.Globalization.CultureInfo
Imports myCCControls.CustomAutoComplete
Imports DevExpress.Utils.Win
Imports wellevex.Messaging.Communication.Interfaces
Imports VellaTo.GeneralDefinitions
Imports System.Reflection
Imports VellaTo.GeneralEnums
Imports DevExpress.XtraGrid.Views.Base
Imports myCCControls.CustomFilter

Partial Public Class Agent
    Inherits DesktopDock.ApplicationDesktopToolbar

#Region "Agent functions"

    ''' <summary>
    ''' Set only by the constructor when a command-line argument is present; LoadAgent checks it at
    ''' its end to start the window minimized.
    ''' </summary>
    Private StartedWithArguments As Boolean = False
    ''' <summary>
    ''' Each content control is paired with a layout item field. LoadAgent hands the shared API to
    ''' most of these controls before InsertKnownLayoutItems places them.
    ''' </summary>
    Friend WithEvents ExtendedPhoneCallSwitchBoardControl As ExtendedPhoneCallSwitchBoardControl
    Friend WithEvents ExtendedPhoneCallSwitchBoardLayoutItem As myCCLayoutControlItem
    Friend WithEvents ConversationsControl As ConversationListViewControl
    Friend WithEvents ConversationsControlLayoutItem As myCCLayoutControlItem
    Friend WithEvents AlarmsControl As AlarmsGridControl
    Friend WithEvents AlarmsControlLayoutItem As myCCLayoutControlItem
    Friend WithEvents ConversationAttachedDataControl As ConversationAttachedDataGridControl
    Friend WithEvents ConversationAttachedDataControlLayoutItem As myCCLayoutControlItem
    Friend WithEvents AgentsControl As AgentsListViewControl
    Friend WithEvents AgentsControlLayoutItem As myCCLayoutControlItem
    Friend WithEvents StatisticsChartControl As StatisticsChartsControl
    Friend WithEvents StatisticsChartControlLayoutItem As myCCLayoutControlItem
    Friend WithEvents ConfigurationControlLayoutItem As myCCLayoutControlItem
    Friend WithEvents ConfigurationControl As BaseConfigurationControl
    Friend WithEvents BrowserControlLayoutItem As myCCLayoutControlItem
    Friend WithEvents BrowserControl As BrowserControl
    Friend WithEvents SoftPhoneControlLayoutItem As myCCLayoutControlItem
    Friend WithEvents SoftPhoneControl As SoftPhoneControl
    Friend WithEvents StatisticsShortControlLayoutItem As myCCLayoutControlItem
    Friend WithEvents StatisticsShortControl As ShortStatisticsControl
    Friend WithEvents SkillSettingsControlLayoutItem As myCCLayoutControlItem
    Friend WithEvents SkillSettingsControl As AgentSkillSetCreatorControl
    Friend WithEvents LanguageSettingsControlLayoutItem As myCCLayoutControlItem
    Friend WithEvents LanguageSettingsControl As AgentLanguageSetCreatorControl
    Private WithEvents PBXLoginInfoForm As PBXLoginInfoForm
    ''' <summary>
    ''' Created with the form. The constructor fills it with a single entry and attaches it to
    ''' BTN_Wrapup.
    ''' </summary>
    Private WithEvents wrapupButtonContextMenuStrip As New ContextMenuStrip

    ''' <summary>
    ''' Shared by every Agent instance. The constructor takes the small no-wrapup image for the
    ''' wrapup menu entry from AgentImageManager.
    ''' </summary>
    Public Shared AgentImageManager As New IconManager.IconManager
    Public Shared AdministrativeImageManager As New IconManager.AdminBitmapManager
    ''' <summary>
    ''' Receives the exceptions caught in the background tasks and try blocks in this file, which
    ''' are logged rather than rethrown.
    ''' </summary>
    Private Shared trace As New wellevex.Tracing.Trace(TraceFacilities.AgentTraceFacility, TraceSwitches.AgentTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion)

    Private LogoffAllowed As Boolean = False

    'Zusatzklassen
    Public Shared MyRegistry As New RegistryManager(Microsoft.Win32.Registry.CurrentUser, RegistryPath.Agent)

    ''' <summary>
    ''' AutoResetEvent releases one waiting thread per Set and then resets itself. LoadAgent sets
    ''' each of these once, so the first status and icon texts are built without waiting for a
    ''' change.
    ''' </summary>
    Private Shared AgentStatusBarText_UpdaterEvent As New System.Threading.AutoResetEvent(False)
    Private Shared ContactStatusBarText_UpdaterEvent As New System.Threading.AutoResetEvent(False)
    Private Shared StatisticsStatusBarText_UpdaterEvent As New System.Threading.AutoResetEvent(False)

    Private Shared Icons_UpdaterEvent As New System.Threading.AutoResetEvent(False)
    Private Shared UpdaterEventsRunning As Boolean = True

    ''' <summary>
    ''' The order is fixed: designer controls exist only after InitializeComponent, so every
    ''' assignment to ControlsArea, InfoPopup or BTN_Wrapup must follow that call.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        FormHelper.SetFontFamily()

        'This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' ControlsArea is created by InitializeComponent, so this assignment cannot move above
        ' that call.
        ControlsArea.Api = API

        'Add any initialization after the InitializeComponent() call.

        VellaTo.LookAndFeel.InitLookAndFeel(System.Windows.Forms.Application.StartupPath)
        ' This skin only holds until LoadAgent replaces it with API.Theme.
        Me.DefaultLookAndFeel1.LookAndFeel.SetSkinStyle("Whiteprint")

        ' Element 0 of GetCommandLineArgs is the program path, so the length is above 1 only when
        ' a real argument is given. For example, starting with one argument "host1" gives
        ' PBXMaster "host1" and an empty standby, so no fallback PBX is set.
        Dim args() As String = Environment.GetCommandLineArgs
        If (args.Length > 1) Then
            UserManager.PBXMaster = args(1)
            UserManager.PBXStandby = String.Empty
            StartedWithArguments = True
        End If

        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font

        InfoPopup.FormLocation = AlertFormLocation.BottomRight
        ' Popups close by themselves after 5000 ms.
        InfoPopup.AutoFormDelay = 5000
        InfoPopup.AutoHeight = True
        InfoPopup.FormDisplaySpeed = CType(0, AlertFormDisplaySpeed)
        InfoPopup.FormShowingEffect = CType(2, AlertFormShowingEffect)

        NotifyIcon.Text = $"myContactCenter {wellevex.Localization.Localizer.Localize("Agent")}"

        ' Clearing first makes sure the menu holds exactly the one terminate-wrapup entry, even if
        ' this code runs twice.
        wrapupButtonContextMenuStrip.Items.Clear()
        wrapupButtonContextMenuStrip.Items.Add(wellevex.Localization.Localizer.Localize("TerminateWrapup"), AgentImageManager.GetImage(WrapupType.[No], IconSize.Small))
        BTN_Wrapup.ContextMenuStrip = wrapupButtonContextMenuStrip

        ControlsArea.RegisterUserCustomizationForm(GetType(LayoutCustomisationForm))
        ControlsArea.OptionsView.ShareLookAndFeelWithChildren = True

    End Sub

    ''' <summary>
    ''' Runs the startup steps in order. The buttons, culture and theme come first, then the phone
    ''' manager and its handlers. The controls are laid out next, and the background connect, timer
    ''' and updaters start last.
    ''' </summary>
    Private Sub LoadAgent()

        InitIcons()
        ' The panel stays hidden while the buttons are added; the order of the Add calls is the
        ' order the panel receives them.
        LayoutButtonPanel.Visible = False
        LayoutButtonPanel.Add(BTN_Find)
        LayoutButtonPanel.Add(BTN_Reporting)
        LayoutButtonPanel.Add(BTN_SoftPhone)
        LayoutButtonPanel.Add(BTN_ExtendedPhoneCallSwitchBoard)
        LayoutButtonPanel.Add(BTN_Browser)
        LayoutButtonPanel.Add(BTN_Charts)
        LayoutButtonPanel.Add(BTN_InformationProgressBars)
        LayoutButtonPanel.Add(BTN_Alarms)
        LayoutButtonPanel.Add(BTN_ConversationAttachedData)
        LayoutButtonPanel.Add(BTN_Conversations)
        LayoutButtonPanel.Add(BTN_Agents)
        LayoutButtonPanel.Add(BTN_InternalChat)
        LayoutButtonPanel.Add(BTN_Configuration)
        LayoutButtonPanel.Add(BTN_SkillSettings)
        LayoutButtonPanel.Add(BTN_LanguageSettings)
        LayoutButtonPanel.Add(BTN_ClearLayout)
        LayoutButtonPanel.Add(BTN_OpenLayout)

        ' Standard buttons dock to the left and are added in the order shown.
        StandardButtonsLayoutControl.ButtonDock = DockStyle.Left
        StandardButtonsLayoutControl.Add(BTN_Record)
        StandardButtonsLayoutControl.Add(BTN_MicrophoneMute)
        StandardButtonsLayoutControl.Add(BTN_AcceptTextbasedContact)
        StandardButtonsLayoutControl.Add(BTN_AcceptPhoneCall)
        StandardButtonsLayoutControl.Add(BTN_Wrapup)
        StandardButtonsLayoutControl.Add(BTN_Activity)

        HotKeyManager = New HotKeys.HotKeyManager(Me)

        ' A culture name stored in the registry is applied. If the name is not a valid culture,
        ' CultureInfo throws, the empty Catch swallows it and the current culture stays.
        If Not String.IsNullOrEmpty(MyRegistry.String("Culture")) Then
            Try
                VellaTo.GeneralFunctions.CurrentCulture = New CultureInfo(MyRegistry.String("Culture"))
            Catch ex As Exception

            End Try
        End If

        ' Replaces the fixed skin chosen in the constructor with the theme from the API.
        Me.DefaultLookAndFeel1.LookAndFeel.SetSkinStyle(API.Theme)

        ' BeginInvokeIfRequired queues the splash screen rather than waiting for it. A failure
        ' while showing it is only traced.
        Me.BeginInvokeIfRequired(Sub()
                                     Try
                                         Me.SplashScreen.Show()
                                     Catch ex As Exception
                                         trace.Error(ex)
                                     End Try
                                 End Sub)

        'create phonemanager before agent gets connected
        API.PhoneManager = New Swyx_PhoneManager
        ' Host names and credentials are copied from UserManager, including a master PBX taken
        ' from the command line. They must be in place before the background Connect call below.
        API.PhoneManager.PBXMaster = UserManager.PBXMaster
        API.PhoneManager.PBXStandby = UserManager.PBXStandby
        API.PhoneManager.User = UserManager.UserName
        API.PhoneManager.Password = UserManager.Password

        ' The handlers are attached before Connect is started, so events raised while connecting
        ' already reach them.
        AddHandler API.PhoneManager.AudioDeviceChanged, AddressOf PhoneManager_AudioDeviceChanged
        AddHandler API.PhoneManager.PBXRegistrationDataRequested, AddressOf PhoneManager_NeedRegistrationData
        AddHandler API.PhoneManager.PBXDown, AddressOf PhoneManager_PBXDown
        AddHandler API.PhoneManager.PBXUp, AddressOf PhoneManager_PBXUp
        AddHandler API.PhoneManager.Registered, AddressOf PhoneManager_Registered
        AddHandler API.PhoneManager.Terminated, AddressOf PhoneManager_Terminated
        AddHandler API.PhoneManager.PBXUserConfigChanged, AddressOf PhoneManager_UserDataChanged
        AddHandler API.PhoneManager.RichPresenceChanged, AddressOf PhoneManager_RichPresenceStateChanged
        AddHandler API.PhoneManager.CTIStateChanged, AddressOf PhoneManager_CTIStateChanged

        ' ForceInitialize makes the status bar build its internal bar control. That control is
        ' read through the non-public BarControl property by reflection, because the double-click
        ' handler that docks the toolbar at the bottom has to attach to it.
        BarManager.ForceInitialize()
        ' If the library has no such property, GetProperty returns Nothing and the next line
        ' throws, which stops LoadAgent.
        Dim propertyInfoStatusBarBarControl As PropertyInfo = StatusBar.GetType.GetProperty("BarControl", BindingFlags.NonPublic Or BindingFlags.Instance)
        Dim statusBarBar As DevExpress.XtraBars.Controls.CustomBarControl = CType(propertyInfoStatusBarBarControl.GetValue(StatusBar, Nothing), DevExpress.XtraBars.Controls.CustomBarControl)
        AddHandler statusBarBar.MouseDoubleClick, AddressOf DockToBottom

        ' Customization is turned off before the area is sized and the layout controls are built.
        ControlsArea.AllowCustomization = False
        SizeControlArea()

        InitLayoutControls()

        ' Every control listed here receives the API before InsertKnownLayoutItems(True) places
        ' the known layout items.
        wellevex.Client.GeneralDefinitions.DisplayAgent.API = API
        InternalChatControl.API = API
        ConversationsControl.API = API
        ConversationAttachedDataControl.API = API
        AgentsControl.API = API
        ConfigurationControl.API = API
        StatisticsChartControl.API = API
        BrowserControl.API = API
        StatisticsShortControl.API = API
        AlarmsControl.API = API
        ExtendedPhoneCallSwitchBoardControl.API = API
        LayoutItemForm.API = API
        SoftPhoneControl.API = API
        InsertKnownLayoutItems(True)

        ' Connect runs on the thread pool so startup does not wait for the PBX. Its exceptions are
        ' traced and not passed back to LoadAgent.
        Task.Factory.StartNew(Sub()
                                  Try
                                      If API.PhoneManager IsNot Nothing Then
                                          API.PhoneManager.Connect()
                                      End If
                                  Catch ex As Exception
                                      trace.Error(ex)
                                  End Try
                              End Sub)

        'For performance reasons, do not change the interval for system events queries before managing the usage
        '   Any changes might affect network traffic with the according interval!
        'So normally leave the interval at 1000ms, which was quite normal, to minimize network traffic.

        SystemEvents_Timer.AutoReset = True
        ' With AutoReset set to True the timer keeps firing at its interval until it is stopped.
        SystemEvents_Timer.Start()

        Init_SystemEventHandlers()

        StartIconUpdaters()

        ' force initial setup of status and contact texts
        Icons_UpdaterEvent.Set()
        Icon_Progress.Set()
        ' An AutoResetEvent stays signalled until one waiter is released, so these Set calls are
        ' not lost if an updater thread has not started waiting yet.
        AgentStatusBarText_UpdaterEvent.Set()
        ContactStatusBarText_UpdaterEvent.Set()
        StatisticsStatusBarText_UpdaterEvent.Set()

        ' A start with arguments ends minimized.
        If StartedWithArguments Then
            Me.WindowState = System.Windows.Forms.FormWindowState.Minimized
        End If
    End Sub

    ''' <summary>
    ''' Updating the language on all forms (most of them are mdi child forms)
    ''' </summary>
    Private Sub UpdateUI(Culture As CultureInfo)

        ' The pass below gives this form its own culture back: taken already, it starts no further pass.
        If Culture.Name = VellaTo.GeneralFunctions.CurrentCulture.Name Then Return
        ' The new culture is stored on the UI thread, and the call waits for that before the
        ' translation pass starts.
        Me.InvokeIfRequired(Sub()
                                VellaTo.GeneralFunctions.CurrentCulture = Culture
                            End Sub)

        ' The forms are walked on a background task so the caller returns at once. Each form goes
        ' to InvokeTranslator, which reaches the nested controls itself, and an exception ends the
        ' loop and is logged.
        Task.Factory.StartNew(Sub()

                                  Try

                                      For Each Control As Control In My.Application.OpenForms

                                          InvokeTranslator(Control)

                                      Next

                                  Catch ex As Exception
                                      trace.Error(ex)
                                  End Try

                              End Sub)

    End Sub

    ''' <summary>
    ''' Starts a task that searches the control's type for UpdateUI methods and runs each one on the
    ''' UI thread with ChangeLanguage as its only argument. It then recurses into the child controls
    ''' on the calling thread, and each child starts its own task, so the order in which controls
    ''' get translated is not fixed.
    ''' </summary>
    Private Sub InvokeTranslator(Control As Control)

        Task.Factory.StartNew(Sub()

                                  Dim formType As Type = Control.GetType

                                  ' Only non-public instance methods are searched, so a public
                                  ' UpdateUI on a control is never called here.
                                  Dim MethodInfoCollection As Reflection.MethodInfo() = formType.GetMethods(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)

                                  Dim Methodname As String = "UpdateUI"

                                  ' CompareMethods decides the order in which several matching
                                  ' overloads are invoked.
                                  System.Array.Sort(MethodInfoCollection, CompareMethods)

                                  For Each method As MethodInfo In MethodInfoCollection

                                      ' Every overload named UpdateUI is tried. One whose
                                      ' parameters don't fit ChangeLanguage throws on Invoke, and
                                      ' the Catch below logs and absorbs that.
                                      If Methodname.CompareTo(method.Name) = 0 Then

                                          Try
                                              ' InvokeIfRequired moves the call to the form's UI
                                              ' thread, because controls may only be changed
                                              ' there. The Try catches what Invoke raises,
                                              ' including a TargetInvocationException from inside
                                              ' UpdateUI.
                                              Me.InvokeIfRequired(Sub()

                                                                      method.Invoke(Control, {ChangeLanguage})

                                                                  End Sub)


                                          Catch ex As Exception
                                              trace.Error(ex)
                                          End Try

                                      End If

                                  Next

                              End Sub)

        ' The walk is depth-first: a control's own task is queued before any of its children are
        ' visited.
        If Not Control.Controls Is Nothing Then
            For Each childControl As Control In Control.Controls
                InvokeTranslator(childControl)
            Next

        End If

    End Sub

#End Region

End Class
