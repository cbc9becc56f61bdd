' Hosts a Microsoft Management Console snap-in for the contact center administration tool. The
' constructor applies DevExpress fonts and skin, records the admin version and creates the tray
' NotifyIcon. OnInitialize then runs Start, shows a splash screen, loads the image lists and
' replaces the root node with a TopNode. RefreshServers adds one AdministrationSnapin child per
' server in SharedFunctions.Servers, and the shared clsEventing instance adds more as servers
' appear. OnShutdown raises the shutdown event, shuts down each child, disposes components and
' ends the process.
Imports CCAdministrationSnapin
Imports CCAdministrationShared
Imports VellaTo.SharedFunctions
Imports wellevex.Versioning
Imports System.Reflection
Imports VellaTo.GeneralTrace
Imports CCAdministrationShared.SharedFunctions
Imports DevExpress.XtraEditors
Imports System.Drawing
Imports System.ComponentModel
Imports Microsoft.ManagementConsole
Imports Microsoft.ManagementConsole.Advanced
Imports IconManager
Imports wellevex.Localization

''' <summary>
''' The first GUID identifies the snap-in to MMC and the second is the node type it publishes.
''' UseCustomHelp means MMC uses the snap-in's own help instead of the default.
''' </summary>
<SnapInSettingsAttribute("C228A282-ACD2-4de2-9DC5-F4D8D1D54B91", UseCustomHelp:=True), DisplayName("myContactCenter Admin"), Description("myContactCenter Administration"), PublishesNodeTypeAttribute("F0BF4F10-83C2-4d40-9A06-8901B0394C9D")>
Public Class SnapinHolder
    Inherits Microsoft.ManagementConsole.SnapIn

    Private Delegate Sub AddServer_Delegate(ByVal ServerName As String)


#Region "Declarations"
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Bound to the process-wide SharedFunctions.MCCEventing, so OnServerAdded raised anywhere
    ''' reaches Eventing_OnServerAdded. AddServer hands this same instance to every child node, and
    ''' OnShutdown clears it, which detaches the handler.
    ''' </summary>
    Private WithEvents Eventing As clsEventing = SharedFunctions.MCCEventing
    Private OSVersion As New OSVersionLib.OSVersionInfo
    ''' <summary>
    ''' Created with the snap-in, shown topmost in OnInitialize and closed at the end of
    ''' RefreshServers.
    ''' </summary>
    Private Splash As New SplashScreen
    Private Declare Function SetEnvironmentVariable Lib "kernel32.dll" Alias "SetEnvironmentVariableA" (ByVal lpName As String, ByVal lpValue As String) As Long
#End Region

#Region "New"
    <DebuggerNonUserCode>
    Public Sub New(ByVal container As IContainer)
        ' Runs the parameterless constructor first so designer-created instances get the same
        ' font, skin and version setup before joining the container.
        MyClass.New()

        If container IsNot Nothing Then
            container.Add(Me)
        End If
    End Sub
    <DebuggerNonUserCode>
    Public Sub New()
        MyBase.New
        ' Keeps each default font's current size, since adding 0.0 leaves it unchanged, and swaps
        ' only the family to Tahoma.
        WindowsFormsSettings.DefaultFont = New Drawing.Font("Tahoma", WindowsFormsSettings.DefaultFont.Size + 0.0!)
        WindowsFormsSettings.DefaultMenuFont = New Drawing.Font("Tahoma", WindowsFormsSettings.DefaultMenuFont.Size + 0.0!)
        WindowsFormsSettings.DefaultPrintFont = New Drawing.Font("Tahoma", WindowsFormsSettings.DefaultPrintFont.Size + 0.0!)
        Call VellaTo.LookAndFeel.InitLookAndFeel(SharedFunctions.Path)
        SharedFunctions.Theme = SharedFunctions.Theme
        ' Applies the theme held in SharedFunctions after InitLookAndFeel has prepared the
        ' look-and-feel objects.
        SharedFunctions.DefaultLookAndFeel.LookAndFeel.SetSkinStyle(SharedFunctions.Theme)
        Dim Ass As Reflection.Assembly
        Dim AsnName As Reflection.AssemblyName
        ' Sets the variable for the current process before any component is created.
        Environment.SetEnvironmentVariable("COMPLUS_Version", "v4.0.30319")
        SharedFunctions.AdminTrace.Info("Create Component")
        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()
        Ass = Reflection.Assembly.GetExecutingAssembly()
        AsnName = Ass.GetName()
        ' Version taken from the executing assembly's metadata; OnInitialize logs it.
        wellevex.AdminAPI.ADMINVERSION = New VersionNumber(Ass)
        ' Add any initialization after the InitializeComponent() call.
        Try
            ' A failure here is only logged, so construction still completes; Start and
            ' Eventing_OnServerAdded call CreateRegistryKeys again.
            CreateRegistryKeys()
        Catch Exp As Exception
            SharedFunctions.AdminTrace.Error(Exp)
        End Try
    End Sub
#End Region
    <DebuggerStepThrough>
    Private Sub InitializeComponent()
        '
        'SnapinHolder
        Me.components = New System.ComponentModel.Container()
        SharedFunctions.MCCNotify = New System.Windows.Forms.NotifyIcon(components)
        SharedFunctions.MCCNotify.Visible = True

    End Sub

#Region "Overrides"
    ''' <summary>
    ''' Returning False tells MMC to add the snap-in without showing an initialization wizard.
    ''' </summary>
    Protected Overrides Function OnShowInitializationWizard() As Boolean
        Return False
    End Function
    Protected Sub Start()
        Try
            ' SetFontFamily runs through InvokeIfRequired so it executes on the snap-in's thread.
            Call Me.InvokeIfRequired(Sub()
                                         SharedFunctions.SetFontFamily()
                                     End Sub)
            SharedFunctions.AdminTrace.Info("Prepare Start")
            Try
                CreateRegistryKeys()
            Catch Exp As Exception
                SharedFunctions.AdminTrace.Error(Exp)
            End Try

            Try
                ' Uses the neutral parent of the UI culture, for example de-DE becomes de. If this
                ' fails, the error is logged and Start carries on.
                VellaTo.GeneralFunctions.CurrentCulture = Threading.Thread.CurrentThread.CurrentUICulture.Parent
            Catch Exp As Exception
                SharedFunctions.AdminTrace.Error(Exp)
            End Try
            SharedFunctions.AdminTrace.Info("Start")
            ' The tray icon shows the selected myCC icon from SnapinBitmapManager.
            SharedFunctions.MCCNotify.Icon = SnapinBitmapManager.GetAdminSmallIcon(AdminBitmapElementType.myCC, ElementSelectionState.Selected)

        Catch Exp As Exception
            SharedFunctions.AdminTrace.Error(Exp)
        End Try

    End Sub
    ''' <summary>
    ''' Walks every descendant depth-first. A null node or a node without children ends the
    ''' recursion at once.
    ''' </summary>
    Private Sub ClearNodes(ByVal Node As ScopeNode)
        Try
            If Node Is Nothing = False AndAlso Node.Children.Count > 0 Then
                Dim CurrentNode As ScopeNode
                For Each CurrentNode In Node.Children
                    ClearNodes(CurrentNode)
                Next

                Node = Nothing

            End If
        Catch Exp As Exception
            SharedFunctions.AdminTrace.Error(Exp)
        End Try
    End Sub
    ''' <summary>
    ''' The order matters: listeners hear SnapinShutdown while the child nodes still exist, then
    ''' each child is shut down. The Finally block runs even if that cleanup fails. It calls the
    ''' base shutdown, disposes components, which owns the NotifyIcon, and then kills the process.
    ''' </summary>
    Protected Overrides Sub OnShutdown(ByVal status As Microsoft.ManagementConsole.AsyncStatus)
        Try
            Try
                Eventing.Raise_SnapinShutdown()

                Dim Snapin As AdministrationSnapin
                ' Each child is cast to AdministrationSnapin. A child of another type throws,
                ' which skips the rest of this Try but not the Finally block.
                For Each Snapin In RootNode.Children
                    Snapin.Shutdown()
                Next

                ClearNodes(RootNode)
                Eventing = Nothing
            Catch Exp As Exception
                SharedFunctions.AdminTrace.Error(Exp)
            End Try
        Finally
            Try
                MyBase.OnShutdown(status)
                If components IsNot Nothing Then
                    components.Dispose()
                End If
                Dim Current = Process.GetCurrentProcess()
                Current.Kill()
            Catch Exp As Exception
                SharedFunctions.AdminTrace.Error(Exp)
            End Try
        End Try

    End Sub
    ''' <summary>
    ''' Start runs before the splash so fonts and culture are set first. Images load before any node
    ''' so the image indexes point to loaded entries. RootNode becomes a TopNode before
    ''' RefreshServers sets its icons. MyBase.OnInitialize runs in Finally, so it is reached even
    ''' after an error.
    ''' </summary>
    Protected Overrides Sub OnInitialize()
        Try
            Start()
            SharedFunctions.ShowTopMostForm(Splash)
            Splash.Refresh()

            SharedFunctions.AdminTrace.Info("Initialize main Node in MMC 3.0. This is Administrator Version ", wellevex.AdminAPI.ADMINVERSION)
            SharedFunctions.AdminTrace.Info(GetCPUSpeed())

            SharedFunctions.AdminTrace.Info("Start Loading Images")
            LoadImages()
            SharedFunctions.AdminTrace.Info("Images Loaded (small=", SmallImages.Count, ") (large=", LargeImages.Count, ")")
            RootNode = New TopNode
            RefreshServers()
            SharedFunctions.AdminTrace.Info("All Pictures loaded..")
            Try
                ' Any failure reading OS details is ignored and nothing is logged.
                SharedFunctions.AdminTrace.Info("OS used is: ", OSVersion.OSVersionName & "(" & OSVersion.Architecture.ToString & ")")
            Catch
            End Try

            SharedFunctions.AdminTrace.Info("OS Language: ", Threading.Thread.CurrentThread.CurrentCulture.ThreeLetterISOLanguageName)
        Catch Exp As Exception
            SharedFunctions.AdminTrace.Error(Exp)
        Finally
            Call MyBase.OnInitialize()
        End Try

    End Sub
#End Region

#Region "Loading Images"
    ''' <summary>
    ''' Node ImageIndex values from GetSmallBitmapIndex are positions in SmallImages, so the arrays
    ''' are added whole and in their own order.
    ''' </summary>
    Private Sub LoadImages()
        Try
            SmallImages.AddRange(SnapinBitmapManager.SmallBitmapArray)
            LargeImages.AddRange(SnapinBitmapManager.LargeBitmapArray)
        Catch exp As Exception
            SharedFunctions.AdminTrace.Error(exp)
        End Try
    End Sub
#End Region

#Region "Refreshing Servers"

    Private Sub RefreshServers()
        Try
            SharedFunctions.AdminTrace.Info("Searching for Call Center Servers")
            Try
                MyBase.RootNode.ImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(AdminBitmapElementType.myCC, ElementSelectionState.Unselected)
                MyBase.RootNode.SelectedImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(AdminBitmapElementType.myCC, ElementSelectionState.Selected)
            Catch exp As Exception
                SharedFunctions.AdminTrace.Error(exp)
            End Try


            ' Keyed by ServerName so Contains can skip servers that already have a node. For
            ' example, with children A and B and Servers listing A, B and C, only C is added.
            Dim AlreadyShown As New Collection
            Dim Node As AdministrationSnapin
            For Each Node In MyBase.RootNode.Children
                AlreadyShown.Add(Node, Node.ServerName)
            Next

            Me.InvokeIfRequired(Sub()
                                    For Each SingleServer In SharedFunctions.Servers
                                        If AlreadyShown.Contains(SingleServer.Server) = False Then
                                            Dim ServerName = SingleServer.Server
                                            Try
                                                AddServer(ServerName)
                                            Catch Exp As Exception
                                                SharedFunctions.AdminTrace.Error(Exp)
                                            End Try
                                        End If
                                    Next
                                End Sub)
            ' Closes the splash shown in OnInitialize once the server nodes exist.
            Splash.Close()
        Catch exp As Exception
            SharedFunctions.AdminTrace.Error(exp)
        End Try

    End Sub
    ''' <summary>
    ''' Each server gets its own child node with server icons and the shared Eventing instance. The
    ''' node is attached to RootNode before its ServerName is set.
    ''' </summary>
    Private Sub AddServer(ByVal ServerName As String)
        Try
            Dim NewNode As New CCAdministrationSnapin.AdministrationSnapin
            NewNode.ImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(AdminBitmapElementType.Server, ElementSelectionState.Unselected)
            NewNode.SelectedImageIndex = SnapinBitmapManager.GetSmallBitmapIndex(AdminBitmapElementType.Server, ElementSelectionState.Selected)
            RootNode.Children.Add(NewNode)
            SharedFunctions.AdminTrace.Info("Found Call Center Server ", ServerName)
            NewNode.SnapinEvents = Eventing
            NewNode.ServerName = ServerName
        Catch exp As Exception
            SharedFunctions.AdminTrace.Error(exp)
        End Try
    End Sub

#End Region

#Region "Eventing"
    ''' <summary>
    ''' May run on the thread that raised the event, so AddServer is marshalled with
    ''' InvokeIfRequired. Unlike RefreshServers, it does not check whether the server already has a
    ''' node.
    ''' </summary>
    Private Sub Eventing_OnServerAdded(ByVal Server As String) Handles Eventing.OnServerAdded
        Try
            Me.InvokeIfRequired(Sub()
                                    Try
                                        AddServer(Server)
                                    Catch Exp As Exception
                                        SharedFunctions.AdminTrace.Error(Exp)
                                    End Try

                                End Sub)
            CreateRegistryKeys()
        Catch Exp As Exception
            SharedFunctions.AdminTrace.Error(Exp)
        End Try
    End Sub

#End Region


End Class
''' <summary>
''' RunInstaller(True) lets installer tools find this class, and the SnapInInstaller base performs
''' the MMC registration.
''' </summary>
<RunInstaller(True)> Public Class SnapinInstallUtil
    Inherits Microsoft.ManagementConsole.SnapInInstaller

    Private Sub InitializeComponent()

    End Sub
End Class
