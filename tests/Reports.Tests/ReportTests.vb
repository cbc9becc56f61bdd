Imports System.Reflection
Imports System.Text.RegularExpressions
Imports DevExpress.DataAccess.ConnectionParameters
Imports DevExpress.DataAccess.Sql
Imports DevExpress.XtraReports.UserDesigner
Imports ReportDesigner
Imports ReportDesigner.myCCReporting
Imports ReportTemplates
Imports ServerHost
Imports VellaTo.GeneralDefinitions
Imports VellaTo.Permissions.Base

''' <summary>The main database's schema (046's script, as the wizard applies it) on the SQL Server stand-in.</summary>
Public NotInheritable Class ReportDatabase
    Implements IDisposable

    Public ReadOnly StandIn As New StandInFixture()
    Public ReadOnly Database As String = "Reports" & Process.GetCurrentProcess().Id

    Public Sub New()
        StandIn.Execute("master", "CREATE DATABASE [" & Database & "]")
        Dim script = File.ReadAllText(Path.Combine(Path.GetDirectoryName(GetType(ReportDatabase).Assembly.Location), "Sql", "Script9.6.0.0.sql"))
        For Each batch In Regex.Split(script, "\bGO\b", RegexOptions.IgnoreCase).Where(Function(piece) Not String.IsNullOrWhiteSpace(piece))
            StandIn.Execute(Database, batch.Trim())
        Next
    End Sub

    Public Function Connection() As MsSqlConnectionParameters
        Return New MsSqlConnectionParameters(StandIn.Server, Database, "sa", "unused", MsSqlAuthorizationType.SqlServer)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        StandIn.Dispose()
    End Sub
End Class

Public Class ReportTests
    Implements IClassFixture(Of ReportDatabase)

    Private ReadOnly _db As ReportDatabase

    Public Sub New(db As ReportDatabase)
        _db = db
    End Sub

    Private Shared Function Layout(report As DevExpress.XtraReports.UI.XtraReport) As Byte()
        Using stream As New MemoryStream
            report.SaveLayout(stream)
            Return stream.ToArray()
        End Using
    End Function

    ''' <summary>The design the designer's Save command hands to its host, as the agent client and the console store it.</summary>
    Private Shared Function SavedThroughDesigner(template As myccReport, connection As MsSqlConnectionParameters) As ReportLayoutSerializedEventArgs
        Using designer As New ReportDesignerControl
            designer.DesignerMode = DesignerMode.designer
            designer.Init(Permission.Full)
            designer.setSqlParameters(connection)
            designer.setReportDesign(New Struct_ReportDesign With {.Design = Layout(template), .Name = "Calls", .Description = "Calls per day", .ID = 7})
            Dim saved As ReportLayoutSerializedEventArgs = Nothing
            AddHandler designer.onReportSerialized, Sub(sender, e) saved = e
            Dim controller = CType(GetType(ReportDesignerControl).GetProperty("ReportDesigner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(designer), XRDesignMdiController)
            controller.ExecCommand(ReportCommand.SaveFile)
            Return saved
        End Using
    End Function

    <Fact>
    Public Sub DesignSavedInTheDesignerLoadsBackWithItsQueryAndParameters()
        Dim saved = SavedThroughDesigner(New ConversationTrackingReport, _db.Connection())
        Assert.Equal({"Calls", "Calls per day", "7"}, {saved.Name, saved.Description, saved.ID.ToString})

        Dim report As New myccReport
        report.LoadLayout(New MemoryStream(saved.serializedReport))
        Dim query = CType(CType(report.DataSource, SqlDataSource).Queries.Single(), CustomSqlQuery)
        Assert.Equal("ConversationTrackingStatistics", query.Name)
        Assert.Contains("from ""dbo"".""ConversationTrackingStatistics""", query.Sql)
        Assert.Equal({"StartTime", "EndTime", "Skills", "Languages", "ConversationTypes"}, query.Parameters.Select(Function(p) p.Name))
        Assert.Equal({"StartTime", "EndTime", "TimeGroupBase", "TimeGroupCount", "Skills", "Languages", "ConversationTypes", "Culture"}, report.Parameters.Select(Function(p) p.Name))
        Assert.Equal("Day", report.Parameters("TimeGroupBase").Value)
    End Sub

    <Fact>
    Public Sub SupervisorWithoutReportRightsCannotSave()
        Using designer As New ReportDesignerControl
            designer.DesignerMode = DesignerMode.designer
            designer.Init(Permission.Read)
            designer.setSqlParameters(_db.Connection())
            designer.setReportDesign(New Struct_ReportDesign With {.Design = Layout(New AlarmReport), .Name = "Alarms", .ID = 3})
            Dim saved = False
            AddHandler designer.onReportSerialized, Sub(sender, e) saved = True
            Dim controller = CType(GetType(ReportDesignerControl).GetProperty("ReportDesigner", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(designer), XRDesignMdiController)
            controller.ExecCommand(ReportCommand.SaveFile)
            Assert.False(saved)
        End Using
    End Sub

    <Theory>
    <InlineData(GetType(ConversationTrackingReport))>
    <InlineData(GetType(ConversationRawDataReport))>
    <InlineData(GetType(AgentReport))>
    <InlineData(GetType(AlarmReport))>
    Public Sub TemplateQueryRunsOnTheSchema(template As Type)
        Dim report = CType(Activator.CreateInstance(template), myccReport)
        CType(report.DataSource, SqlDataSource).ConnectionParameters = _db.Connection()
        Dim file = Path.GetTempFileName()
        report.ExportToCsv(file, New DevExpress.XtraPrinting.CsvExportOptions With {.Separator = ";"})
        Dim header = System.IO.File.ReadAllLines(file).SkipWhile(Function(l) l <> String.Empty).Skip(1).First()
        Assert.StartsWith("GroupTime;", header)
    End Sub

    ''' <summary>
    ''' The server behind its licence check (the test host runner) on a database holding a design saved in the
    ''' designer, a report on it scheduled every minute (the last day, as CSV, mailed to the mailbox of
    ''' .ci/mail-setup.sh), the server's SMTP server and report folder, and two conversations.
    ''' </summary>
    Private Class ScheduledReportServer
        Inherits DesignerServer
        Public Shared ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "reports" & Guid.NewGuid().ToString("N"))
        Public Shared ReadOnly ReportName As String = "Calls " & Guid.NewGuid().ToString("N").Substring(0, 8)
        Protected Overrides Sub Prepare()
            MyBase.Prepare()
            Dim database = ConnectionString
            Dim design = SavedThroughDesigner(New ConversationRawDataReport, New MsSqlConnectionParameters(StandIn.Server, Me.Database, "sa", "unused", MsSqlAuthorizationType.SqlServer))
            Using calendar As New RentaRen.RentaRen(Of Struct_Report_AutoRenderConfig)
                Dim schedule = calendar.CreateAppointment(DevExpress.XtraScheduler.AppointmentType.Pattern)
                schedule.Start = Date.Now
                schedule.End = schedule.Start.AddSeconds(20)
                schedule.RecurrenceInfo.Type = DevExpress.XtraScheduler.RecurrenceType.Minutely
                schedule.CustomFields("DataTag") = New Struct_Report_AutoRenderConfig With {.Report_Group_Time_Type = "Day", .Report_Group_Time_Count = 1,
                    .Render_Receivers_SMTPServer_ExportFormat = DevExpress.XtraPrinting.ExportFormat.Csv, .TextFileSeperator = ";", .Render_SMTPServer = New VellaTo.SMTPServerSettings,
                    .Subject = "%REPORTNAME% (%REPORTID%)", .Body = "%REPORTSTARTTIME% - %REPORTENDTIME%", .Render_Receivers = "mccmail@localhost"}
                calendar.Appointments.Add(schedule)
                Dim period As New List(Of VellaTo.ReportParameter) From {New VellaTo.ReportSingleValueParameter(Of Date) With {.Name = "StartTime"}, New VellaTo.ReportSingleValueParameter(Of Date) With {.Name = "EndTime"}}
                Using connection As New SqlClient.SqlConnection(database)
                    connection.Open()
                    Dim insert As New SqlClient.SqlCommand("INSERT INTO ReportDesigns (ID, Name, Design) VALUES (1, @Name, @Design); " &
                        "INSERT INTO ReportDefinitions (ID, Name, DesignID, ReportType, Parameters, AutoRunCalendar) VALUES (1, @Name, 1, 0, @Parameters, @Calendar); " &
                        "INSERT INTO ServerConfiguration (ID, MAILSMTPServer, MAILSMTPPort, MAILSenderEmail, ReportLocation, ReportFileNameTemplate) VALUES (1, '127.0.0.1', 25, 'mcc@localhost', @Folder, '%REPORTNAME%'); " &
                        "INSERT INTO ConversationTrackingDetails (ConversationID, ConversationType, StartTime, EndTime, ConversationStart) VALUES ('inside', 'InboundCall', @Yesterday, @Yesterday, @Yesterday), ('outside', 'InboundCall', @Before, @Before, @Before)", connection)
                    insert.Parameters.AddWithValue("@Name", ReportName)
                    insert.Parameters.AddWithValue("@Design", design.serializedReport)
                    insert.Parameters.AddWithValue("@Parameters", wellevex.Serializer.ProtoBufSerializer.Serialize(period))
                    insert.Parameters.AddWithValue("@Calendar", wellevex.Serializer.ProtoBufSerializer.Serialize(calendar))
                    insert.Parameters.AddWithValue("@Folder", Folder)
                    insert.Parameters.AddWithValue("@Yesterday", Date.Today.AddDays(-1).AddHours(12))
                    insert.Parameters.AddWithValue("@Before", Date.Today.AddDays(-3))
                    insert.ExecuteNonQuery()
                End Using
            End Using
        End Sub
    End Class

    <Fact>
    Public Sub TheServerRendersAStoredDesignOnItsScheduleFilesItAndMailsIt()
        Using server As New ScheduledReportServer
            Dim attachment As String = Nothing
            Using pop As New MailKit.Net.Pop3.Pop3Client()
                For attempt = 1 To 150
                    pop.Connect("127.0.0.1", 110, MailKit.Security.SecureSocketOptions.None)
                    pop.Authenticate("mccmail", "mccmail")
                    For index = 0 To pop.Count - 1
                        Dim mail = pop.GetMessage(index)
                        If mail.Subject = ScheduledReportServer.ReportName & " (1)" Then
                            Using content As New StreamReader(CType(mail.Attachments.Single(), MimeKit.MimePart).Content.Open())
                                attachment = content.ReadToEnd()
                            End Using
                            pop.DeleteMessage(index)
                        End If
                    Next
                    pop.Disconnect(True)
                    If attachment IsNot Nothing Then Exit For
                    Threading.Thread.Sleep(1000)
                Next
            End Using
            Assert.Contains("inside", attachment)
            Assert.DoesNotContain("outside", attachment)
            ' The file filed in the report folder is the one mailed (the mail carries its lines with CR LF).
            Assert.Equal(attachment.Replace(vbCr, ""), System.IO.File.ReadAllText(Path.Combine(ScheduledReportServer.Folder, ScheduledReportServer.ReportName, ScheduledReportServer.ReportName & ".csv")).Replace(vbCr, ""))
        End Using
    End Sub

    <Fact>
    Public Sub CrystalReportIsWrittenAndExported()
        Dim rpt = Path.GetTempFileName()
        System.IO.File.WriteAllText(rpt, "report design")
        Using manager As New ReportRunner.CrystalReportManager With {.ReportDefinition = New Struct_CrystalReport With {.ID = 4242, .SerializedReportFile = System.IO.File.ReadAllBytes(rpt)}}
            Dim exported = manager.CreateReportExportFile(CrystalDecisions.Shared.ExportFormatType.PortableDocFormat, "sa", "pw", "127.0.0.1", "db", Globalization.CultureInfo.InvariantCulture, #2026-03-01#, #2026-03-02#)
            Assert.EndsWith("Report4242.PDF", exported)
            Assert.StartsWith("%PDF", System.IO.File.ReadAllText(exported))
        End Using
    End Sub

    <Fact>
    Public Sub CrystalReportWithoutDesignDataFailsWithItsCause()
        Using manager As New ReportRunner.CrystalReportManager With {.ReportDefinition = New Struct_CrystalReport With {.ID = 4243}}
            Dim failure = Assert.Throws(Of ArgumentException)(Function() manager.CreateReportExportFile(CrystalDecisions.Shared.ExportFormatType.PortableDocFormat, "sa", "pw", "127.0.0.1", "db", Globalization.CultureInfo.InvariantCulture, #2026-03-01#, #2026-03-02#))
            Assert.Equal("Serialized report data is empty", failure.Message)
        End Using
    End Sub
End Class
