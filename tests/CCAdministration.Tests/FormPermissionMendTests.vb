Imports ServerHost

''' <summary>
''' The administrator and contact class forms opened from the console's lists: the logged-in
''' administrator's profile applied, and a directory administrator's save that fails.
''' </summary>
<Collection(ServerCollection.Name)>
Public Class FormPermissionMendTests

    Private ReadOnly Server As ServerCollection.Server

    Public Sub New(server As ServerCollection.Server)
        Me.Server = server
    End Sub

    ''' <summary>
    ''' An administrator whose profile denies administrators (none of its elements set, not root)
    ''' double-clicks his own row: the form offers no Save.
    ''' </summary>
    <Fact>
    Public Sub ADeniedAdministratorCannotSaveHisOwnRecord()
        ConsoleHostTests.WithConsole(
            Sub(window, serverNode)
                Dim node = DirectCast(serverNode.Tag, CCAdministrationSnapin.AdministrationSnapin)
                Dim api = CType(node.GetType().GetField("_API", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(node), wellevex.AdminAPI)
                Dim profile = api.LoggedinAdministrator.PermissionProfile
                profile.IsRoot = False
                profile.Add(New VellaTo.Permissions.PermissionSet(Of VellaTo.Permissions.Base.General_PermissionElement))
                Dim form = ConsoleFormTests.Open(Of CCAdministrationSnapin.AdministratorForm)(window, serverNode, "Administrators", ServerDatabase.AdministratorName, Nothing)
                Dim save = form.Controls.Find("BTNSave", True).Single()
                Assert.True(ConsoleHostTests.Pump(Function() Not save.Enabled, 5), "Save is offered to an administrator without the permission")
            End Sub)
    End Sub

    ''' <summary>
    ''' A new directory administrator saved (question answered OK) without a user picked: the name
    ''' has no domain part, nothing is saved, and the form stays open.
    ''' </summary>
    <Fact>
    Public Sub ADirectoryAdministratorWithoutADomainKeepsTheFormOpen()
        ConsoleHostTests.WithConsole(
            Sub(window, serverNode)
                Dim form = ConsoleFormTests.Open(Of CCAdministrationSnapin.AdministratorForm)(window, serverNode, "Administrators", ServerDatabase.AdministratorName, "ADDFROMAD")
                ConsoleFormTests.ClickButton(form.Controls.Find("BTNSave", True).Single())
                ' The console's timer answers the question OK.
                Assert.False(ConsoleHostTests.Pump(Function() form.IsDisposed OrElse Not form.Visible, 10), "the form closed though nothing was saved")
            End Sub)
    End Sub

    ''' <summary>
    ''' An administrator who may only read contact classes double-clicks one in the list: the name
    ''' field on the data tab stays locked.
    ''' </summary>
    <Fact>
    Public Sub AReadOnlyAdministratorCannotEditAContactClass()
        Dim api = NodeJobTests.LoggedIn()
        api.Request_Admin_Save_PhoneClass(New VellaTo.GeneralDefinitions.Struct_ConversationClass With {.ID = -1, .Name = "T115 Class"})
        NodeJobTests.WaitFor(Function() api.ConversationClasses.Any(Function(c) c.Name = "T115 Class"))
        api.Request_Admin_Unregister()
        api.Stop()
        ConsoleHostTests.WithConsole(
            Sub(window, serverNode)
                ReadOnlyFor(serverNode, VellaTo.Permissions.Base.General_PermissionElement.ContactClass_Configuration)
                Dim form = ConsoleFormTests.Open(Of CCAdministrationSnapin.ContactClassForm)(window, serverNode, "ContactClasses", "T115 Class", Nothing)
                Dim name = form.Controls.Find("NameValue", True).Single()
                Assert.True(ConsoleHostTests.Pump(Function() Not name.Enabled, 5), "the name field is editable for a read-only administrator")
            End Sub)
    End Sub

    ''' <summary>The logged-in administrator's profile, made non-root, reads only the element.</summary>
    Private Shared Sub ReadOnlyFor(serverNode As Windows.Forms.TreeNode, element As VellaTo.Permissions.Base.General_PermissionElement)
        Dim node = DirectCast(serverNode.Tag, CCAdministrationSnapin.AdministrationSnapin)
        Dim api = CType(node.GetType().GetField("_API", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(node), wellevex.AdminAPI)
        Dim permissions = New VellaTo.Permissions.PermissionSet(Of VellaTo.Permissions.Base.General_PermissionElement)
        permissions.Add(element, VellaTo.Permissions.Base.Permission.Read)
        api.LoggedinAdministrator.PermissionProfile.IsRoot = False
        api.LoggedinAdministrator.PermissionProfile.Add(permissions)
    End Sub
End Class
