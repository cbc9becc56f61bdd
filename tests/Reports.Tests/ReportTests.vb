Imports System.Reflection
Imports System.Text.RegularExpressions
Imports DevExpress.DataAccess.ConnectionParameters
Imports DevExpress.DataAccess.Sql
Imports DevExpress.XtraReports.UserDesigner
Imports ReportDesigner
Imports ReportDesigner.myCCReporting
Imports ReportTemplates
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
    Private Function SavedThroughDesigner(template As myccReport) As ReportLayoutSerializedEventArgs
        Using designer As New ReportDesignerControl
            designer.DesignerMode = DesignerMode.designer
            designer.Init(Permission.Full)
            designer.setSqlParameters(_db.Connection())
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
        Dim saved = SavedThroughDesigner(New ConversationTrackingReport)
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

    <Fact>
    Public Sub ScheduledRenderOfAStoredDesignWritesTheExportFile()
        _db.StandIn.Execute(_db.Database, "INSERT INTO ConversationTrackingDetails (ConversationID, ConversationType, StartTime, EndTime, ConversationStart, SkillID, LanguageID) VALUES ('inside', 'Call', '2026-03-02 10:00', '2026-03-02 10:05', '2026-03-02 10:00', 1, 1), ('outside', 'Call', '2026-03-04 10:00', '2026-03-04 10:05', '2026-03-04 10:00', 1, 1)")
        Dim design = SavedThroughDesigner(New ConversationRawDataReport).serializedReport
        ' As the server's Report.RenderReport does it: the stored design loaded, pointed at the database, given the period.
        Using report As New myccReport With {.HourOffset = 0, .MinuteOffset = 0}
            report.LoadLayout(New MemoryStream(design))
            CType(report.DataSource, SqlDataSource).ConnectionParameters = _db.Connection()
            report.Parameters("StartTime").Value = #2026-03-02#
            report.Parameters("EndTime").Value = #2026-03-03#
            Dim file = Path.Combine(Path.GetTempPath(), "Report_" & Guid.NewGuid().ToString("N") & ".pdf")
            report.ExportToPdf(file)
            Dim text = System.Text.Encoding.GetEncoding(28591).GetString(System.IO.File.ReadAllBytes(file))
            Assert.StartsWith("%PDF", text)
            Assert.Contains("inside", text)
            Assert.DoesNotContain("outside", text)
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
End Class
