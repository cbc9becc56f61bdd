Imports DevExpress.DataAccess.Sql
Imports DevExpress.XtraReports.Parameters
Imports DevExpress.XtraReports.UI

''' <summary>
''' Builds the parts the agent and alarm templates share with the conversation templates: the three bands, the
''' parameters StartTime, EndTime, TimeGroupBase, TimeGroupCount and Culture (and a multi-value list parameter when
''' named), and the SQL data source whose query (named after its table) takes StartTime and EndTime.
''' </summary>
Friend Module TemplateParts

    Friend Function Build(report As Global.myccReport, template As Type, queryName As String, listName As String, listType As Type) As SqlDataSource
        Dim resources As New System.ComponentModel.ComponentResourceManager(template)
        report.Bands.AddRange(New Band() {New DetailBand With {.Name = "Detail"}, New TopMarginBand With {.Name = "TopMargin", .HeightF = 25}, New BottomMarginBand With {.Name = "BottomMargin", .HeightF = 25}})

        Dim query As New CustomSqlQuery With {.Name = queryName, .Sql = resources.GetString("CustomSqlQuery1.Sql")}
        query.Parameters.Add(New QueryParameter With {.Name = "StartTime", .Type = GetType(DevExpress.DataAccess.Expression), .Value = New DevExpress.DataAccess.Expression("[Parameters.StartTime]", GetType(Date))})
        query.Parameters.Add(New QueryParameter With {.Name = "EndTime", .Type = GetType(DevExpress.DataAccess.Expression), .Value = New DevExpress.DataAccess.Expression("[Parameters.EndTime]", GetType(Date))})
        Dim dataSource As New SqlDataSource With {.Name = "SqlDataSource"}
        dataSource.Queries.Add(query)

        report.Parameters.Add(New Parameter With {.Name = "StartTime", .Type = GetType(Date), .Value = Date.Today.AddDays(-1)})
        report.Parameters.Add(New Parameter With {.Name = "EndTime", .Type = GetType(Date), .Value = Date.Today})
        report.Parameters.Add(New Parameter With {.Name = "TimeGroupBase", .Value = "Day", .LookUpSettings = New StaticListLookUpSettings})
        report.Parameters.Add(New Parameter With {.Name = "TimeGroupCount", .Type = GetType(Integer), .Value = 1})
        If listName IsNot Nothing Then report.Parameters.Add(New Parameter With {.Name = listName, .Type = listType, .MultiValue = True, .Value = Array.CreateInstance(listType, 0), .LookUpSettings = New StaticListLookUpSettings})
        report.Parameters.Add(New Parameter With {.Name = "Culture", .Description = "Culture", .Value = "de", .LookUpSettings = New StaticListLookUpSettings})

        report.ComponentStorage.Add(dataSource)
        report.DataMember = queryName
        report.DataSource = dataSource
        Return dataSource
    End Function
End Module
