Imports DevExpress.XtraGrid.Views.Grid
Imports Microsoft.ManagementConsole
Imports VellaTo.GeneralDefinitions
Imports VellaTo.Permissions
Imports VellaTo.Permissions.Base

''' <summary>
''' The console's lists as an administrator who is not root sees them: the contacts list's row menu follows his
''' contact-dispatching permission on the contact's queue or campaign. The list is shown in the console host on its own node, given an AdminAPI whose
''' logged-in administrator and lists are set as the server's login answer sets them.
''' </summary>
Public Class ListViewPermissionMendTests

    ''' <summary>A snap-in whose root node shows the one list view.</summary>
    Public Class ListSnapin
        Inherits SnapIn
        Friend Shared View As FormViewDescription

        Protected Overrides Sub OnInitialize()
            RootNode = New ScopeNode(True) With {.DisplayName = "T115"}
            RootNode.ViewDescriptions.Add(View)
        End Sub
    End Class

    ''' <summary>An AdminAPI (not connected) logged in as a non-root administrator with the profile.</summary>
    Private Shared Function Api(profile As Administrator_PermissionProfile) As wellevex.AdminAPI
        Return New wellevex.AdminAPI With {.LoggedinAdministrator = New Struct_Administrator With {.Name = "T115", .Culture = "en-US", .PermissionProfile = profile}}
    End Function

    ''' <summary>Shows the view on the console's node and runs the job once its list shows a row.</summary>
    Private Shared Sub WithList(viewType As Type, api As wellevex.AdminAPI, job As Action(Of DevExpress.XtraGrid.GridControl, DataGridView))
        ListSnapin.View = New FormViewDescription With {.DisplayName = "T115", .Tag = api, .ViewType = viewType, .ControlType = GetType(CCAdministrationSnapin.ListViewControl)}
        Dim window As New ConsoleWindow(GetType(ListSnapin)) With {.StartPosition = FormStartPosition.Manual}
        Try
            window.Show()
            Dim list As DevExpress.XtraGrid.GridControl = Nothing, grid As DataGridView = Nothing
            Assert.True(ConsoleHostTests.Pump(Function()
                                                  list = ConsoleFormTests.Find(Of DevExpress.XtraGrid.GridControl)(window).FirstOrDefault()
                                                  grid = If(list Is Nothing, Nothing, ConsoleFormTests.Find(Of DataGridView)(list).Single())
                                                  Return grid IsNot Nothing AndAlso grid.Rows.Cast(Of DataGridViewRow)().Any(Function(r) r.Visible)
                                              End Function), "the list shows no row")
            job(list, grid)
        Finally
            window.Close()
            window.Dispose()
            api.Stop()
        End Try
    End Sub

    ''' <summary>The tags of the row menu a right click on the first row shows (through the X server).</summary>
    Private Shared Function RowMenuTags(list As DevExpress.XtraGrid.GridControl, grid As DataGridView) As List(Of String)
        Dim menu As DevExpress.Utils.Menu.DXPopupMenu = Nothing
        Dim shown As EventHandler(Of PopupMenuShowingEventArgs) = Sub(s, e) menu = e.Menu
        AddHandler CType(list.MainView, GridView).PopupMenuShowing, shown
        Dim row = grid.Rows.Cast(Of DataGridViewRow)().First(Function(r) r.Visible).Index
        ConsoleFormTests.Click(grid.PointToScreen(grid.GetRowDisplayRectangle(row, False).Location + New Drawing.Size(5, 5)), 3)
        Assert.True(ConsoleHostTests.Pump(Function() menu IsNot Nothing), "the right click showed no menu")
        RemoveHandler CType(list.MainView, GridView).PopupMenuShowing, shown
        ConsoleHostTests.Pump(Function() False, 1)
        Dim tags = menu.Items.Select(Function(i) CStr(i.Tag)).ToList()
        SendKeys.SendWait("{ESC}")
        Return tags
    End Function

    ''' <summary>The row menu's tags on a waiting contact, for an administrator with the level on its queue or campaign.</summary>
    Private Shared Function ContactMenu(level As Base.Permission, onCampaign As Boolean) As List(Of String)
        Dim profile As New Administrator_PermissionProfile
        Dim contact As New Struct_Conversation With {.ID = "T115-1", .ConversationType = VellaTo.ConversationType.OutboundCall}
        If onCampaign Then
            Dim campaign As New PermissionSet(Of Campaign_PermissionElement)
            campaign.Add(Campaign_PermissionElement.Contact_Dispatching, level)
            profile.Add(campaign, 7)
            contact.Campaign = New Struct_Campaign With {.ID = 7, .Name = "T115 Campaign"}
        Else
            Dim queue As New PermissionSet(Of ACD_PermissionElement)
            queue.Add(ACD_PermissionElement.Contact_Dispatching, level)
            profile.Add(queue, 7)
            contact.ACD = New Struct_ACD With {.ID = 7, .Name = "T115 ACD"}
        End If
        contact.SetState(VellaTo.GeneralEnums.ConversationState.Waiting, Date.Now)
        Dim admin = Api(profile)
        admin.Conversations.Add(contact)
        Dim tags As List(Of String) = Nothing
        WithList(GetType(CCAdministrationSnapin.ConversationListViewSnapin), admin, Sub(list, grid) tags = RowMenuTags(list, grid))
        Return tags
    End Function

    ''' <summary>A waiting call of a queue: Terminate is offered to an administrator with Full contact dispatching on the queue, not to one with None.</summary>
    <Fact>
    Public Sub AQueuedContactCanBeTerminatedOnlyWithDispatchingRightsOnItsQueue()
        Assert.Contains("TERMINATE", ContactMenu(Base.Permission.Full, False))
        Assert.DoesNotContain("TERMINATE", ContactMenu(Base.Permission.None, False))
    End Sub

    ''' <summary>A waiting call of a campaign: Terminate is offered to an administrator with Full contact dispatching on the campaign, not to one with None.</summary>
    <Fact>
    Public Sub ACampaignContactCanBeTerminatedOnlyWithDispatchingRightsOnItsCampaign()
        Assert.Contains("TERMINATE", ContactMenu(Base.Permission.Full, True))
        Assert.DoesNotContain("TERMINATE", ContactMenu(Base.Permission.None, True))
    End Sub
End Class
