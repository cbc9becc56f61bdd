' Constructs the scope node that roots the administration snap-in and declares the state it keeps.
' The parameterless constructor applies the look and feel from a path, runs designer setup, builds
' a splash screen over the class's AdminAPI instance, subscribes to changes of the API's
' administrator collection and finally calls JoinServerMessageHandlers. The overload taking a
' container runs that constructor first and then registers the node with the container. The fields
' pair a scope node with a form view description for each managed area, next to the API, a timer
' and flags used elsewhere in the class.
Imports System.Collections.Generic
Imports Microsoft.VisualBasic
Imports wellevex.nsGeneral.Definitions
Imports System.Diagnostics
Imports System.Drawing
Imports System.IO
Imports System.Security.Cryptography
Imports System.Threading
Imports wellevex
Imports Microsoft.Win32
Imports wellevex.AlarmSystem
Imports VellaTo.Client
Imports IM.Configuration
Imports IM.StorageDevices
Imports OSVersionLib
Imports LicensingFramework
Imports System.Windows.Forms
Imports wellevex.localization
Imports CCAdministrationShared
Imports VellaTo

Partial Public Class AdministrationSnapin
    Inherits Microsoft.ManagementConsole.ScopeNode

    <System.Diagnostics.DebuggerNonUserCode()>
    Sub New(ByVal container As System.ComponentModel.IContainer)
        ' MyClass.New runs this class's own parameterless constructor, so the field initializers,
        ' event subscriptions and splash screen all exist before the node is handed to the
        ' container; the initializers therefore run once, not twice.
        MyClass.New()

        'Erforderlich für die Unterstützung des Windows Form-Designers
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Public Sub New()
        MyBase.New()

        ' Runs before InitializeComponent and before the splash screen is created, so the look and
        ' feel is set up before any form of this class exists.
        VellaTo.LookAndFeel.InitLookAndFeel(SharedFunctions.Path())

        'Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' API is already non-null here because VB runs field initializers right after MyBase.New
        ' and before the rest of the constructor body.
        Me.SplashScreen = New SplashScreen(API)

        'Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        AddHandler API.Administrators.ValueRemoved, AddressOf SetServerStrings
        ' Removal, change and addition of administrators all go to the same SetServerStrings
        ' handler, while a reset of the whole collection goes to ResetServerStrings instead.
        AddHandler API.Administrators.ValueChanged, AddressOf SetServerStrings
        AddHandler API.Administrators.ValueAdded, AddressOf SetServerStrings
        AddHandler API.Administrators.Reset, AddressOf ResetServerStrings
        ' Called only after the administrator handlers are attached, as the last step of
        ' construction.
        JoinServerMessageHandlers()

    End Sub

    'Wird vom Komponenten-Designer benötigt.

    'Hinweis: Die folgende Prozedur ist für den Komponenten-Designer erforderlich
    'Das Bearbeiten ist mit dem Komponenten-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
    End Sub

#Region "#### Deklarationen ####"

    Public WithEvents SnapinEvents As clsEventing

    ''' <summary>
    ''' Created by the field initializer, so one AdminAPI belongs to each snap-in node and is shared
    ''' by the splash screen and the event subscriptions above.
    ''' </summary>
    Private WithEvents API As wellevex.AdminAPI = New wellevex.AdminAPI()

    ''' <summary>
    ''' A System.Timers.Timer raises Elapsed on a thread-pool thread unless a SynchronizingObject is
    ''' set, so its handlers do not run on the UI thread by default.
    ''' </summary>
    Private WithEvents Timer As System.Timers.Timer = New System.Timers.Timer()

    Private AlarmFormViewDescription As Microsoft.ManagementConsole.FormViewDescription = New Microsoft.ManagementConsole.FormViewDescription()
    ''' <summary>
    ''' Captured once, when the node is constructed, from wellevex.ServerTime.Now.
    ''' </summary>
    Private ServerAsk As DateTime = wellevex.ServerTime.Now
    ''' <summary>
    ''' Keyed by event log type, so the dictionary holds at most one InfoForm per type; adding a
    ''' second entry for the same key with Add throws.
    ''' </summary>
    Private TMPForms As Dictionary(Of VellaTo.AlarmSystem.EventLogType, InfoForm) = New Dictionary(Of VellaTo.AlarmSystem.EventLogType, InfoForm)()
    Private OSVersion As OSVersionLib.OSVersionInfo = New OSVersionLib.OSVersionInfo()
    ''' <summary>
    ''' Both license flags start False and stay so until other members of the class set them.
    ''' </summary>
    Private ShowLicensManager As Boolean = False
    Private hasLicense As Boolean = False
    Private HelpForm As System.Windows.Forms.Form = New System.Windows.Forms.Form()
    Private NodesUpdated As Boolean = False
    Private Synchronized As Double = 0

    ''' <summary>
    ''' These scope nodes are declared without instances and remain Nothing until other members of
    ''' the class assign them.
    ''' </summary>
    Private WithEvents GroupsNode As Microsoft.ManagementConsole.ScopeNode
    Private WithEvents ReportingNode As Microsoft.ManagementConsole.ScopeNode


    ''' <summary>
    ''' Each following pair joins a scope node with the form view description that lists its items.
    ''' </summary>
    Private WithEvents UserNodeFormView As Microsoft.ManagementConsole.ScopeNode
    Private WithEvents UserFormViewList As Microsoft.ManagementConsole.FormViewDescription

    Private WithEvents UserProfileNodeFormView As Microsoft.ManagementConsole.ScopeNode
    Private WithEvents UserProfileFormViewList As Microsoft.ManagementConsole.FormViewDescription

    Private WithEvents ContactNodeFormView As Microsoft.ManagementConsole.ScopeNode
    Private WithEvents ContactFormViewList As Microsoft.ManagementConsole.FormViewDescription

    Private WithEvents ACDNodeFormView As Microsoft.ManagementConsole.ScopeNode
    Private WithEvents ACDFormViewList As Microsoft.ManagementConsole.FormViewDescription

    Private WithEvents CampaignNodeFormView As Microsoft.ManagementConsole.ScopeNode
    Private WithEvents CampaignFormViewList As Microsoft.ManagementConsole.FormViewDescription

    Private WithEvents LanguagesNodeFormView As Microsoft.ManagementConsole.ScopeNode
    Private WithEvents LanguagesFormViewList As Microsoft.ManagementConsole.FormViewDescription

    Private WithEvents RoutingGroupsNodeFormView As Microsoft.ManagementConsole.ScopeNode
    Private WithEvents RoutingGroupsFormViewList As Microsoft.ManagementConsole.FormViewDescription

    Private WithEvents LanguageGroupsNodeFormView As Microsoft.ManagementConsole.ScopeNode
    Private WithEvents LanguageGroupsNodeFormList As Microsoft.ManagementConsole.FormViewDescription

    Private WithEvents QualificationScopeNode As Microsoft.ManagementConsole.ScopeNode
    Private WithEvents LanguageQualificationsNodeFormView As Microsoft.ManagementConsole.ScopeNode
    Private WithEvents LanguageQualificationsNodeFormList As Microsoft.ManagementConsole.FormViewDescription

    Private WithEvents SkillQualificationsNodeFormView As Microsoft.ManagementConsole.ScopeNode
    Private WithEvents SkillQualificationsNodeFormList As Microsoft.ManagementConsole.FormViewDescription

    Private WithEvents SkillsNodeFormView As Microsoft.ManagementConsole.ScopeNode
    Private WithEvents SkillsFormViewList As Microsoft.ManagementConsole.FormViewDescription

    Private WithEvents SkillGroupsNodeFormView As Microsoft.ManagementConsole.ScopeNode
    Private WithEvents SkillGroupsNodeFormList As Microsoft.ManagementConsole.FormViewDescription

    Private WithEvents HolidaysNodeFormView As Microsoft.ManagementConsole.ScopeNode
    Private WithEvents HolidaysNodeFormList As Microsoft.ManagementConsole.FormViewDescription

    Private WithEvents AdministratorsNodeFormView As Microsoft.ManagementConsole.ScopeNode
    Private WithEvents AdministratorsNodeFormList As Microsoft.ManagementConsole.FormViewDescription

    Private WithEvents AdministratorProfileNodeFormView As Microsoft.ManagementConsole.ScopeNode
    Private WithEvents AdministratorProfileNodeFormList As Microsoft.ManagementConsole.FormViewDescription

    Private WithEvents VIPClassesNodeFormView As Microsoft.ManagementConsole.ScopeNode
    Private WithEvents VIPClassesNodeFormList As Microsoft.ManagementConsole.FormViewDescription

    Private WithEvents VIPClassFiltersNodeFormView As Microsoft.ManagementConsole.ScopeNode
    Private WithEvents VIPClassFiltersNodeFormList As Microsoft.ManagementConsole.FormViewDescription
#End Region

End Class
