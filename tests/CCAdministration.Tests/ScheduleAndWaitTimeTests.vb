Imports DevExpress.XtraScheduler
Imports Microsoft.ManagementConsole
Imports ServerHost
Imports VellaTo.GeneralDefinitions
Imports wellevex.Localization

''' <summary>
''' A skill group's schedule entry made in its entry form, and an ACD's wait times typed in its
''' time editors, saved from the console's forms into the database.
''' </summary>
<Collection(ServerCollection.Name)>
Public Class ScheduleAndWaitTimeTests

    Private ReadOnly Server As ServerCollection.Server

    Public Sub New(server As ServerCollection.Server)
        Me.Server = server
    End Sub

    ''' <summary>A skill saved in the Skills list's form.</summary>
    Private Sub AddSkill(window As ConsoleWindow, serverNode As TreeNode, name As String)
        Dim skill = ConsoleFormTests.Open(Of CCAdministrationSnapin.SkillForm)(window, serverNode, "Skills", Nothing, "Add")
        ConsoleFormTests.Type(skill, "NameValue", name)
        ConsoleFormTests.ClickButton(skill.Controls.Find("BTNSave", True).Single())
        Assert.True(ConsoleHostTests.Pump(Function() Server.Rows($"SELECT COUNT(*) FROM Skills WHERE Name = '{name}'").SequenceEqual({"1"}), 120), "no skill")
    End Sub

    ''' <summary>
    ''' Schedule tab, right click, "new entry": the entry form's Skills tab lists the skill; its OK
    ''' and the group's Save put the entry with the skill into the group's stored schedule.
    ''' </summary>
    <Fact>
    Public Sub ASkillGroupScheduleEntryWithASkillIsSaved()
        ConsoleHostTests.WithConsole(
            Sub(window, serverNode)
                AddSkill(window, serverNode, "T37 Skill")
                Dim group = ConsoleFormTests.Open(Of CCAdministrationSnapin.SkillGroupForm)(window, serverNode, "SkillGroups", Nothing, "Add")
                ConsoleFormTests.Type(group, "NameValue", "T37 Group")
                Dim tabs = CType(group.Controls.Find("ScheduleTAB", True).Single().Parent, TabControl)
                tabs.SelectedTab = CType(group.Controls.Find("ScheduleTAB", True).Single(), TabPage)
                Dim scheduler = ConsoleFormTests.Find(Of SchedulerControl)(group).Single()
                Dim list As ListView = Nothing
                Assert.True(ConsoleHostTests.Pump(Function()
                                                      list = ConsoleFormTests.Find(Of ListView)(scheduler).SingleOrDefault()
                                                      Return list IsNot Nothing
                                                  End Function), "the schedule shows no list")
                Dim menu As SchedulerPopupMenu = Nothing
                AddHandler scheduler.PopupMenuShowing, Sub(s, e) menu = e.Menu
                ConsoleFormTests.Click(list.PointToScreen(New Drawing.Point(5, list.Height - 5)), 3)
                Assert.True(ConsoleHostTests.Pump(Function() menu IsNot Nothing), "the right click showed no menu")

                ' The entry form is modal: a timer works in it, as the user would.
                Dim listed As String() = Nothing
                Dim entryForm As New Windows.Forms.Timer With {.Interval = 200}
                AddHandler entryForm.Tick, Sub()
                                               Dim form = Application.OpenForms.OfType(Of myCCControls.AppointmentForm)().FirstOrDefault(Function(f) f.Visible)
                                               Dim page = If(form Is Nothing, Nothing, ConsoleFormTests.Find(Of TabPage)(form).FirstOrDefault(Function(p) p.Text = Localizer.Localize("Skills")))
                                               If page Is Nothing Then Return
                                               entryForm.Stop()
                                               CType(page.Parent, TabControl).SelectedTab = page
                                               listed = ConsoleFormTests.Find(Of DataGridView)(page).Single().Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(0).FormattedValue)).ToArray()
                                               ConsoleFormTests.ClickButton(form.AcceptButton)
                                           End Sub
                entryForm.Start()
                ConsoleFormTests.ClickMenuItem(Localizer.Localize("CalendarNewEntry"))
                Assert.True(ConsoleHostTests.Pump(Function() listed IsNot Nothing), "no entry form")
                Assert.Contains("T37 Skill", listed)
                ConsoleFormTests.ClickButton(group.Controls.Find("BTNSave", True).Single())

                Dim skillId = CInt(Server.Rows("SELECT ID FROM Skills WHERE Name = 'T37 Skill'").Single())
                Dim schedule As RentaRen.RentaRen(Of Dictionary(Of Integer, Struct_SkillQualificationEntry)) = Nothing
                Assert.True(ConsoleHostTests.Pump(Function()
                                                      Using connection As New SqlClient.SqlConnection(Server.ConnectionString)
                                                          connection.Open()
                                                          Dim stored = TryCast(New SqlClient.SqlCommand("SELECT Calendar FROM SkillGroup WHERE Name = 'T37 Group'", connection).ExecuteScalar(), Byte())
                                                          schedule = wellevex.Serializer.ProtoBufSerializer.Deserialize(Of RentaRen.RentaRen(Of Dictionary(Of Integer, Struct_SkillQualificationEntry)))(stored)
                                                      End Using
                                                      Return schedule IsNot Nothing AndAlso schedule.AllAppointments.Count = 1
                                                  End Function, 120), "the group's schedule holds no entry")
                Assert.Contains(skillId, CType(schedule.AllAppointments.Single().CustomFields("DataTag"), Dictionary(Of Integer, Struct_SkillQualificationEntry)).Keys)
            End Sub)
    End Sub

    ''' <summary>
    ''' The ACD's wait times show as times; a maximum wait typed as 00:02:00 is stored as 120 seconds
    ''' and shown again when the form is opened anew.
    ''' </summary>
    <Fact>
    Public Sub AnACDsTypedMaximumWaitIsStored()
        ConsoleHostTests.WithConsole(
            Sub(window, serverNode)
                AddSkill(window, serverNode, "T37 ACD")
                Dim acd = ConsoleFormTests.Open(Of CCAdministrationSnapin.ACDConfigurationForm)(window, serverNode, "ACDs", "T37 ACD", "PROPERTY")
                Assert.Equal("00:00:00", acd.Controls.Find("WaitTimeThresholdValue", True).Single().Text)
                Dim api = CType(acd.GetType().GetField("_API", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(acd), wellevex.AdminAPI)
                ConsoleFormTests.Type(acd, "MaxWaitTimeValue", "00:02:00")
                ConsoleFormTests.ClickButton(acd.Controls.Find("BTNSave", True).Single())
                Assert.True(ConsoleHostTests.Pump(Function() Server.Rows("SELECT COUNT(*) FROM SkillConfigurations WHERE Name = 'T37 ACD' AND MaxWaitTime = 120 AND WaitTimeThreshold = 0").SequenceEqual({"1"}), 120), "the typed maximum wait is not stored")
                ' Reopened once the console's list took the server's saved ACD (its messages come on another thread).
                Assert.True(ConsoleHostTests.Pump(Function()
                                                      Try
                                                          Return api.ACDs.Any(Function(a) a.Name = "T37 ACD" AndAlso a.MaxWaitTime = 120)
                                                      Catch ex As InvalidOperationException
                                                          Return False
                                                      End Try
                                                  End Function, 120), "the console did not take the saved ACD")
                acd = ConsoleFormTests.Open(Of CCAdministrationSnapin.ACDConfigurationForm)(window, serverNode, "ACDs", "T37 ACD", "PROPERTY")
                Assert.Equal("00:02:00", acd.Controls.Find("MaxWaitTimeValue", True).Single().Text)
            End Sub)
    End Sub
End Class
