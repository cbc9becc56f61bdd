Imports DevExpress.XtraReports.Parameters
Imports VellaTo.GeneralDefinitions

''' <summary>
''' The time range the report preview (001's ReportForm, as the report list opens it) fills in for a report grouped by
''' time.
''' </summary>
<Collection(ServerCollection.Name)>
Public Class ReportTimeRangeMendTests

    ''' <summary>
    ''' A report saved with a start time, grouped by one day, whose design has an end time the report has no value for,
    ''' is opened and saved with the preview's Save button: the end time saved is a day after its start time.
    ''' </summary>
    <Fact>
    Public Sub AMissingEndTimeFollowsTheReportsStartTime()
        Dim design As New DevExpress.XtraReports.UI.XtraReport With {.DataSource = New DevExpress.DataAccess.Sql.SqlDataSource()}
        design.Parameters.Add(New Parameter With {.Name = "TimeGroupBase"})
        design.Parameters.Add(New Parameter With {.Name = "TimeGroupCount", .Type = GetType(Integer)})
        design.Parameters.Add(New Parameter With {.Name = "StartTime", .Type = GetType(Date)})
        design.Parameters.Add(New Parameter With {.Name = "EndTime", .Type = GetType(Date)})
        Dim layout As New IO.MemoryStream
        design.SaveLayout(layout)
        Dim api As New wellevex.AdminAPI
        api.ServerConfiguration.DatabaseServer = "127.0.0.1"
        api.ServerConfiguration.DatabaseName = "myContactCenter"
        api.ReportDesigns.Add(New Struct_ReportDesign With {.ID = 121, .Name = "T121 Design", .Design = layout.ToArray()})
        Dim report As New Struct_Report With {.ID = 121, .Name = "T121 Report", .DesignID = 121, .ReportType = VellaTo.ReportType.Administrator}
        report.Parameters.Add(New VellaTo.ReportSingleValueParameter(Of String) With {.Name = "TimeGroupBase", .Value = "Day"})
        report.Parameters.Add(New VellaTo.ReportSingleValueParameter(Of Integer) With {.Name = "TimeGroupCount", .Value = 1})
        report.Parameters.Add(New VellaTo.ReportSingleValueParameter(Of Date) With {.Name = "StartTime", .Value = New Date(2026, 3, 1)})
        Try
            Dim form As New CCAdministrationSnapin.ReportForm(AppDomain.CurrentDomain.BaseDirectory) With {.Permission = VellaTo.Permissions.Base.Permission.Full, .API = api, .Report = report}
            form.Show()
            Dim ribbon = ConsoleFormTests.Find(Of DevExpress.XtraBars.Ribbon.RibbonControl)(form).Single()
            ' The first item of the Document group is Save.
            ribbon.Pages(0).Groups(0).ItemLinks(0).PerformClick()
            Assert.True(ConsoleHostTests.Pump(Function() form.IsDisposed), "the form did not close after the save")
            Dim saved = report.Parameters.OfType(Of VellaTo.ReportSingleValueParameter(Of Date))().Single(Function(p) p.Name = "EndTime")
            Assert.Equal(New Date(2026, 3, 2), saved.Value)
        Finally
            api.Stop()
        End Try
    End Sub
End Class
