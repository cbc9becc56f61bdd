Imports DevExpress.XtraReports.Parameters
Imports VellaTo.GeneralDefinitions
Imports VellaTo.Permissions
Imports wellevex.Client.GeneralDefinitions

''' <summary>
''' The report preview (001's ReportForm, as the report list opens it) and AdminAPI.AllowedAgents (037)
''' for an administrator who is not root.
''' </summary>
<Collection(ServerCollection.Name)>
Public Class ReportPreviewAndAllowedAgentsMendTests

    ''' <summary>
    ''' A report whose design has a multi-value String parameter, saved with a single text for it, is
    ''' opened (API before Report, as the list does) and saved with the preview's Save button: the save
    ''' goes through with the parameter, empty, and the form closes.
    ''' </summary>
    <Fact>
    Public Sub SaveKeepsAMultiValueTextParameterWhoseValueIsNoList()
        Dim design As New DevExpress.XtraReports.UI.XtraReport With {.DataSource = New DevExpress.DataAccess.Sql.SqlDataSource()}
        design.Parameters.Add(New Parameter With {.Name = "ConversationTypes", .Type = GetType(String), .MultiValue = True})
        Dim layout As New IO.MemoryStream
        design.SaveLayout(layout)
        Dim api As New wellevex.AdminAPI
        ' What the server sends at login; the design has no query, so nothing connects.
        api.ServerConfiguration.DatabaseServer = "127.0.0.1"
        api.ServerConfiguration.DatabaseName = "myContactCenter"
        api.ReportDesigns.Add(New Struct_ReportDesign With {.ID = 115, .Name = "T115 Design", .Design = layout.ToArray()})
        Dim report As New Struct_Report With {.ID = 115, .Name = "T115 Report", .DesignID = 115, .ReportType = VellaTo.ReportType.Administrator}
        report.Parameters.Add(New VellaTo.ReportSingleValueParameter(Of String) With {.Name = "ConversationTypes", .Value = "EMail"})
        Try
            Dim form As New CCAdministrationSnapin.ReportForm(AppDomain.CurrentDomain.BaseDirectory) With {.Permission = Base.Permission.Full, .API = api, .Report = report}
            form.Show()
            Dim ribbon = ConsoleFormTests.Find(Of DevExpress.XtraBars.Ribbon.RibbonControl)(form).Single()
            ' The first item of the Document group is Save.
            ribbon.Pages(0).Groups(0).ItemLinks(0).PerformClick()
            Assert.True(ConsoleHostTests.Pump(Function() form.IsDisposed), "the form did not close after the save")
            Dim saved = Assert.IsType(Of VellaTo.ReportMultiValueParameter(Of String))(report.Parameters.Single())
            Assert.Equal("ConversationTypes", saved.Name)
            Assert.Empty(saved.Value)
        Finally
            api.Stop()
        End Try
    End Sub

    ''' <summary>
    ''' An agent qualified for a campaign (PredictiveCall) on a skill is listed only once the
    ''' administrator may administer that campaign's agents.
    ''' </summary>
    <Fact>
    Public Sub AllowedAgentsListsACampaignAgentOnlyWithTheCampaignPermission()
        Dim api As New wellevex.AdminAPI
        Try
            Dim entry As New Struct_SkillQualificationEntry With {.SkillID = 5}
            entry.Qualification(VellaTo.GeneralEnums.SkillQualificationType.PredictiveCall) = 1
            Dim agents As New VellaTo.KeyedList(Of DisplayAgent)
            agents.Add(New DisplayAgent With {.ID = 7, .Name = "T115 Agent", .EffectiveSkills = New Dictionary(Of Integer, Struct_SkillQualificationEntry) From {{5, entry}}})
            api.Agents = agents
            Dim profile As New Administrator_PermissionProfile
            api.LoggedinAdministrator = New Struct_Administrator With {.IsRootAdmin = False, .PermissionProfile = profile}
            Assert.Empty(api.AllowedAgents)

            Dim campaign As New PermissionSet(Of Base.Campaign_PermissionElement)
            campaign.Add(Base.Campaign_PermissionElement.Agent_AdminTheCampaignsToBeProcessed, Base.Permission.Full)
            profile.Add(campaign, 5)
            Assert.Equal({7L}, api.AllowedAgents.Select(Function(a) a.ID))
        Finally
            api.Stop()
        End Try
    End Sub
End Class
