' Extends a DevExpress XtraReport so that a designed report runs against a SQL data source with
' filters chosen by the user, grouping in local time and localized output. When the parameter
' panel opens, the lookup lists are filled and earlier values for the same report ID are restored.
' On submit the designed SQL is saved. When data is demanded, the first custom query gets IN
' filters, local-time column rewrites and a grouping column, and is then filled. BeforePrint picks
' the X-axis date format and hooks handlers on charts, labels, tables and subreports that
' translate texts, durations, dates and enum values; AfterPrint restores the SQL and the entered
' start and end times and unhooks those handlers. The start and end values saved in
' DataSourceDemanded are shared state that BeforePrint, the header expression and AfterPrint read
' later.
Imports DevExpress.XtraReports.UI
Imports VellaTo
Imports wellevex
Imports wellevex.Client
Imports wellevex.Localization
Imports System.Globalization
Imports System.Threading
Imports DevExpress.XtraReports.Parameters
Imports VellaTo.SwyxWareRelated
Imports VellaTo.Statistics
Imports DevExpress.DataAccess.Sql
Imports DevExpress.XtraReports.UserDesigner
Imports DevExpress.XtraCharts
Imports DevExpress.XtraEditors
Imports wellevex.Tracing
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralDefinitions
Imports OEMSettings.ProjectSpecifics
Imports DevExpress.XtraReports.Expressions

Partial Public Class myccReport
    Inherits DevExpress.XtraReports.UI.XtraReport
    Implements IHasStringKey
    ''' <summary>
    ''' Most Catch blocks in this class log to this tracer instead of rethrowing. A failure inside
    ''' an event handler therefore shows up only in the reporting trace, and the report goes on
    ''' rendering with whatever state was reached.
    ''' </summary>
    Public trace As Tracing.Trace = New Tracing.Trace(TraceFacilities.ReportingTraceFacility, TraceSwitches.ReportingTraceSwitch, Versioning.AssemblyChecker.GetAssemblyVersion)
    ''' <summary>
    ''' Key into the shared parametersEntered and lastParameters dictionaries, and, as text, the
    ''' IHasStringKey key. Two instances with the same ID share their remembered parameter values.
    ''' </summary>
    Public ID As Integer

    ''' <summary>
    ''' Culture used for every Localize call and date format here. It starts as the thread UI
    ''' culture set at the end of the constructor. DataSourceDemanded replaces it from the Culture
    ''' parameter and maps any culture name containing "en" to en-US.
    ''' </summary>
    Private currentCulture As CultureInfo
    ''' <summary>
    ''' Query text as designed, before DataSourceDemanded appends filters and rewrites columns. It
    ''' is captured on the first submit or AfterPrint and written back on later ones, so each run
    ''' starts from the designed SQL instead of adding to the previous rewrite.
    ''' </summary>
    Private Property currentSQL As String = String.Empty
    Private Enum enumXAxisDateRepresentation
        TimeOnly
        DateAndTime
        DateOnly
    End Enum
    ''' <summary>
    ''' Set in BeforePrint and read by refreshXRChartAxisLabel. It keeps its last value, starting at
    ''' DateAndTime, when StartTime or EndTime is missing, or when the range exceeds one hour and
    ''' there is no TimeGroupBase parameter.
    ''' </summary>
    Private XAxisDateRepresentation As enumXAxisDateRepresentation = enumXAxisDateRepresentation.DateAndTime
    ''' <summary>
    ''' UTC offset of this machine at construction, split into hours and minutes with the same sign:
    ''' +05:30 gives 5 and 30, −03:30 gives −3 and −30. DataSourceDemanded subtracts them from the
    ''' parameter times to query in UTC, and createLocalTimeSQLRequest adds them back onto stored
    ''' columns. The value is fixed once per instance.
    ''' </summary>
    Public HourOffset As Integer = TimeZone.CurrentTimeZone.GetUtcOffset(Now).Hours
    Public MinuteOffset As Integer = TimeZone.CurrentTimeZone.GetUtcOffset(Now).Minutes

#Region "translation for labels"
    ''' <summary>
    ''' Designed text of unbound labels, captured at the first print. Later prints translate from
    ''' the designed words rather than from text that is already translated.
    ''' </summary>
    Private originalLableText As Dictionary(Of XRLabel, String) = New Dictionary(Of XRLabel, String)
    ''' <summary>
    ''' Used by getENUMText: a value in an Action member that equals one of these words is localized
    ''' as a plain key, and no enum parse is tried for it.
    ''' </summary>
    Private actionKeywords() As String = {"Wrapup", "Logon", "Pause"}


#End Region
#Region "translateCharts"
    ''' <summary>
    ''' Per-axis snapshot of the designed custom labels. Their names act as localization keys on
    ''' every print, so a translated name never becomes the key for the next print.
    ''' </summary>
    Private originalCustomAxisLabel As Dictionary(Of DevExpress.XtraCharts.Axis2D, List(Of CustomAxisLabel)) = New Dictionary(Of Axis2D, List(Of CustomAxisLabel))
    ''' <summary>
    ''' Designed legend text per series, kept for the same reason as the custom-label snapshot:
    ''' every print localizes from the designed key.
    ''' </summary>
    Private originalLegentText As Dictionary(Of Series, String) = New Dictionary(Of Series, String)
    ''' <summary>
    ''' Start and end as the user entered them, in local time, saved just before DataSourceDemanded
    ''' shifts the parameters to UTC. BeforePrint measures the span from these, the header
    ''' expression prints them, and AfterPrint writes them back into the parameters.
    ''' </summary>
    Private originalStartTimeParameterValue As DateTime
    Private originalEndTimeParameterValue As DateTime
#End Region
#Region "itEnds"
    ''' <summary>
    ''' Returned by ToString, so lists that show report objects display this name.
    ''' </summary>
    Public Property designName As String
    Public Property designDescription As String
    Public Owner As Nullable(Of Long)

    ''' <summary>
    ''' Shared client for all report instances. It supplies the permitted skills, languages and
    ''' agents for the lookup lists.
    ''' </summary>
    Public Shared API As ClientAPI = Nothing
    ''' <summary>
    ''' Process-wide, keyed by report ID. It holds the Parameters collection reference taken at
    ''' submit, and ParametersRequestBeforeShow copies values back from it by name.
    ''' </summary>
    Private Shared lastParameters As New Dictionary(Of Integer, ParameterCollection)
    ''' <summary>
    ''' True once parameters for an ID were preset or submitted. While the entry is True, the panel
    ''' restores the last values instead of calling presetParameters.
    ''' </summary>
    Private Shared parametersEntered As New Dictionary(Of Integer, Boolean)

    ''' <summary>
    ''' The report ID as text, so that keyed collections can find the report.
    ''' </summary>
    Public ReadOnly Property Key() As String Implements IHasStringKey.Key
        Get
            Return ID.ToString
        End Get
    End Property

    ''' <summary>
    ''' Translate the calculatedFields
    ''' </summary>
    Public Sub setFieldNames()
        ' Calculated fields are localized with the key "Report" plus the field name, so a field
        ' "Total" looks up "ReportTotal". Parameter descriptions use the parameter name itself as
        ' the key. Any exception stops the remaining fields and is logged.
        Try
            For Each calcField As CalculatedField In CalculatedFields
                calcField.DisplayName = Localizer.Localize("Report" + calcField.Name, currentCulture)
            Next
            For Each param As DevExpress.XtraReports.Parameters.Parameter In Parameters
                param.Description = Localizer.Localize(param.Name, currentCulture)
            Next
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Check if the Loaded Designer has to change some parameters
    ''' </summary>
    Private Sub myccReport_DesignerLoaded(sender As Object, e As DesignerLoadedEventArgs) Handles Me.DesignerLoaded
        ' Runs when the end-user designer opens, so the field list and parameter panel in the
        ' designer show localized names.
        setFieldNames()
    End Sub
    Private Sub myccReport_ParametersRequestBeforeShow(sender As Object, e As ParametersRequestEventArgs) Handles Me.ParametersRequestBeforeShow
        ' The lookup lists are rebuilt every time the panel opens. They pick up the current
        ' permissions from API and the current culture before any value is restored.
        setSkillParameters()
        setLanguageParameters()
        setAgentParameters()
        setConversationTypeParameters()
        setTimeGroupBaseParameters()
        setCultureParameters()

        Try
            'Reentering Parameter
            If Not (parametersEntered.ContainsKey(ID) AndAlso parametersEntered(ID)) Then
                presetParameters()
            Else
                ' Values are matched by parameter name. Names that no longer exist in the report
                ' are skipped, so a redesigned report does not fail on stale entries.
                If lastParameters?.ContainsKey(ID) Then
                    For Each p As DevExpress.XtraReports.Parameters.Parameter In lastParameters.Item(ID)
                        If parameterExists(p.Name) Then Me.Parameters.Item(p.Name).Value = p.Value
                    Next
                End If
            End If
            ' Turns on time editing in the calendar popup for StartTime and EndTime, so users can
            ' pick a time of day and not only a date.
            For Each param As ParameterInfo In e.ParametersInformation
                If param.Parameter.Name = "StartTime" Or param.Parameter.Name = "EndTime" Then
                    If TypeOf param.Editor Is DateEdit Then
                        Dim dateEditor As DateEdit = param.Editor
                        dateEditor.Properties.CalendarTimeEditing = DevExpress.Utils.DefaultBoolean.True
                    End If
                End If
            Next

        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub
    Private Sub myccReport_BeforePrint(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.BeforePrint
        Try
            ' The span uses the local values saved by DataSourceDemanded. For example, 10:00–11:00
            ' is exactly one hour and gives TimeOnly. 10:00–11:01 with TimeGroupBase "Week" gives
            ' DateOnly, and with "Hour" gives DateAndTime.
            If parameterExists("StartTime") AndAlso parameterExists("EndTime") Then
                If originalEndTimeParameterValue - originalStartTimeParameterValue <= New TimeSpan(1, 0, 0) Then
                    XAxisDateRepresentation = enumXAxisDateRepresentation.TimeOnly
                Else
                    If parameterExists("TimeGroupBase") Then
                        Select Case CType(Parameters("TimeGroupBase").Value, String)
                            Case "Day", "Week", "Month", "Year"
                                XAxisDateRepresentation = enumXAxisDateRepresentation.DateOnly
                            Case Else
                                XAxisDateRepresentation = enumXAxisDateRepresentation.DateAndTime
                        End Select
                    End If
                End If
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
        ' The header expression needs the saved start and end values. The handlers are hooked here
        ' and unhooked by AfterPrint, so each print adds exactly one set.
        setUnboundCalculatedFieldExpression()
        updateChartTimeSeriesAndAxisByEventHandling()
        setDiagrammBarWidth()
        createDateTimeRecalculationHandlers()
        AddHandlersForSubreports()
    End Sub
    Private Sub AddHandlersForSubreports()
        ' Called on every main BeforePrint. Each subreport handler removes itself after its first
        ' run, so handlers do not pile up across prints.
        For Each xr As XRSubreport In Report.AllControls(Of XRSubreport)
            AddHandler xr.BeforePrint, AddressOf SubReportBeforePrint
        Next
    End Sub
    ''' <summary>
    ''' Gives every SqlDataSource in the subreport the main data source's connection parameters, so
    ''' subreports query the same database as the main report. The type test is exact, so subclasses
    ''' of SqlDataSource are not touched.
    ''' </summary>
    Private Sub SubReportBeforePrint(sender As Object, e As System.ComponentModel.CancelEventArgs)
        Dim xs As XRSubreport = CType(sender, XRSubreport)
        Dim subReport = xs.ReportSource
        For Each comp In subReport.ComponentStorage
            If comp.GetType Is GetType(SqlDataSource) Then
                CType(comp, SqlDataSource).ConnectionParameters = CType(DataSource, SqlDataSource).ConnectionParameters
            End If
        Next
        ' Unhooks itself so the copy happens once for each time AddHandlersForSubreports hooked
        ' it.
        RemoveHandler xs.BeforePrint, AddressOf SubReportBeforePrint
    End Sub
    Public Sub New()
        DevExpress.UserSkins.BonusSkins.Register()
        ''Unbound Fields are not translated when the data_source is reset. Unbound fields of the DataSource get translated. So to make the mechanism "DataSource Reset" available, the unbound fields need to relocated into the datasource.
        Dim NewCalcField As CalculatedField = New CalculatedField()
        ' setUnboundCalculatedFieldExpression looks for this exact name and rebuilds the field's
        ' expression before every print.
        NewCalcField.Name = "_HeaderExpressionName"
        NewCalcField.DisplayName = Localizer.Localize("_HeaderExpressionName", currentCulture)
        NewCalcField.Expression = Localizer.Localize("_HeaderExpression", currentCulture)
        CalculatedFields.Add(NewCalcField)
        currentCulture = Thread.CurrentThread.CurrentUICulture
    End Sub

    'DataSourceDemanded is called, after the ConnectionParameters have been set and the First Query is initialized. One can replace several values of the First Query, so that the Leading Queries (FilterQuery related to the FirstQuery) return the targeted values without the need to change the Leading Queries manually
    Private Sub myccReport_DataSourceDemanded(sender As Object, e As System.EventArgs) Handles Me.DataSourceDemanded
        Try
            ' The implicit conversion throws when DataSource is not a SqlDataSource; the outer
            ' Catch logs it and nothing is filled. Only the first query is rewritten, and the
            ' later CType to CustomSqlQuery requires it to be a custom SQL query.
            Dim ds As SqlDataSource = DataSource
            If ds IsNot Nothing Then
                Dim Query As SqlQuery = ds.Queries.FirstOrDefault
                If Query IsNot Nothing Then
                    ' A culture name that cannot be parsed is logged and leaves the previous
                    ' culture in place. The filters below are still built.
                    If parameterExists("Culture") Then
                        Try
                            currentCulture = New CultureInfo(Parameters("Culture").Value.ToString)
                            If currentCulture.Name.Contains("en") Then
                                currentCulture = New CultureInfo("en-US")
                            Else
                            End If
                        Catch ex As Exception
                            trace.Error(ex)
                        End Try
                    End If
                    ' Builds a comma list of positive skill IDs. For example, {3, 0, 7} becomes
                    ' "3,7," and Mid trims it to "3,7". An empty selection, or one with only zeros
                    ' and negatives, leaves the string empty, so no skill condition is added.
                    Dim skillfilter = String.Empty
                    Dim skillParameter = Parameters("Skills")
                    If skillParameter IsNot Nothing AndAlso TypeOf skillParameter.Value Is IEnumerable(Of Integer) Then
                        If CType(skillParameter.Value, IEnumerable(Of Integer)).Count = 0 Then
                            'it is allowed 0 skills are selected
                        Else
                            For Each i In CType(skillParameter.Value, IEnumerable(Of Integer))
                                If i > 0 Then skillfilter += i & ","
                            Next
                        End If
                        If skillfilter.Length > 0 Then
                            skillfilter = Mid(skillfilter, 1, skillfilter.Length - 1)
                        End If
                    End If

                    ' Same scheme as the skill filter, for language IDs. A value of a type other
                    ' than IEnumerable(Of Integer) is ignored, and no condition is added.
                    Dim languageFilter = String.Empty
                    Dim languageParameter = Parameters("Languages")
                    If languageParameter IsNot Nothing AndAlso TypeOf languageParameter.Value Is IEnumerable(Of Integer) Then
                        If CType(languageParameter.Value, IEnumerable(Of Integer)).Count = 0 Then
                            'it is allowed 0 skills are selected
                        Else
                            For Each i In CType(languageParameter.Value, IEnumerable(Of Integer))
                                If i > 0 Then languageFilter += i & ","
                            Next
                        End If
                        If languageFilter.Length > 0 Then
                            languageFilter = Mid(languageFilter, 1, languageFilter.Length - 1)
                        End If
                    End If

                    ' Conversation types are strings, so each one is wrapped in single quotes with
                    ' embedded quotes doubled: Call becomes 'Call', and a value with an apostrophe
                    ' such as O'x becomes 'O''x'.
                    Dim conversationTypeFilter = String.Empty
                    Dim conversationTypeParameter = Parameters("ConversationTypes")
                    If conversationTypeParameter IsNot Nothing AndAlso TypeOf conversationTypeParameter.Value Is IEnumerable(Of String) Then
                        If CType(conversationTypeParameter.Value, IEnumerable(Of String)).Count = 0 Then
                            'it is allowed 0 skills are selected
                        Else
                            For Each i In CType(conversationTypeParameter.Value, IEnumerable(Of String))
                                conversationTypeFilter += String.Format("'{0}',", Replace(i, "'", "''"))
                            Next
                        End If
                        If conversationTypeFilter.Length > 0 Then
                            conversationTypeFilter = Mid(conversationTypeFilter, 1, conversationTypeFilter.Length - 1)
                        End If
                    End If

                    ' Agent IDs are Long values, so the parameter must hold IEnumerable(Of Long).
                    ' A list of Integers fails the TypeOf test and produces no filter.
                    Dim agentFilter = String.Empty
                    Dim agentParameter = Parameters("Agents")
                    If agentParameter IsNot Nothing AndAlso TypeOf agentParameter.Value Is IEnumerable(Of Long) Then
                        If CType(agentParameter.Value, IEnumerable(Of Long)).Count = 0 Then
                            'it is allowed 0 skills are selected
                        Else
                            For Each i In CType(agentParameter.Value, IEnumerable(Of Long))
                                If i > 0 Then agentFilter += i & ","
                            Next
                        End If
                        If agentFilter.Length > 0 Then
                            agentFilter = Mid(agentFilter, 1, agentFilter.Length - 1)
                        End If
                    End If

                    ' Parameter times are shifted from local to UTC for the query. With an offset
                    ' of +2:00, 10:00 entered becomes 08:00. The unshifted value is kept for
                    ' display and restored in AfterPrint.
                    Dim startTime = Parameters("StartTime")
                    If startTime IsNot Nothing Then
                        originalStartTimeParameterValue = startTime.Value
                        startTime.Value = CDate(startTime.Value).AddHours(-HourOffset).AddMinutes(-MinuteOffset)
                    End If
                    Dim endTime = Parameters("EndTime")
                    If endTime IsNot Nothing Then
                        originalEndTimeParameterValue = endTime.Value
                        endTime.Value = CDate(endTime.Value).AddHours(-HourOffset).AddMinutes(-MinuteOffset)
                    End If
                    'Faszination für das WHERE finden => abspeichern und dann wieder hinter den neuen Query einfügen
                    With CType(Query, CustomSqlQuery)
                        ' The conditions are appended to the end of the SQL, so they join the
                        ' WHERE clause only if the query ends with it. Each starts with " and",
                        ' which needs an existing condition before it.
                        If skillfilter.Length > 0 Then .Sql += String.Format(" and SkillID in ({0})", skillfilter)
                        If languageFilter.Length > 0 Then .Sql += String.Format(" and LanguageID in ({0})", languageFilter)
                        If agentFilter.Length > 0 Then .Sql += String.Format(" and AgentID in ({0})", agentFilter)
                        If conversationTypeFilter.Length > 0 Then .Sql += String.Format(" and ConversationType in ({0}) ", conversationTypeFilter)

                        ' The split uses the first lowercase "where", and IndexOf is
                        ' case-sensitive. When it is missing, IndexOf returns -1, Substring
                        ' throws, the outer Catch logs the exception, and Fill is not reached.
                        Dim startPosOfWhere As Integer = .Sql.IndexOf("where")
                        Dim WhereCondition As String = .Sql.Substring(startPosOfWhere, .Sql.Length - startPosOfWhere)
                        .Sql = .Sql.Substring(0, startPosOfWhere)

                        ' The table is detected by its name in the select part, and the first
                        ' match wins. A query naming both ConversationTrackingStatistics and
                        ' ConversationTrackingDetails takes the Statistics branch.
                        If .Sql.Contains("AgentTrackingDetails") Then
                            ' Strips the designed alias, so the only column named GroupTime is the
                            ' one inserted below.
                            .Sql = .Sql.Replace("as ""GroupTime""", "")
                            ' Each quoted, table-qualified time column becomes a local-time
                            ' expression under its bare name. With offset +2:00,
                            ' "AgentTrackingDetails"."StartTime" becomes
                            ' DATEADD(hh,2,DATEADD(mi,0,StartTime)) as "StartTime".
                            .Sql = .Sql.Replace("""AgentTrackingDetails"".""StartTime""", createLocalTimeSQLRequestWithAsColum("StartTime"))
                            .Sql = .Sql.Replace("""AgentTrackingDetails"".""EndTime""", createLocalTimeSQLRequestWithAsColum("EndTime"))
                            ' Every lowercase "select" in the head gets the grouping column,
                            ' including subselects. The expression ends in ", ", so it comes
                            ' before the designed columns. If CreateGroupTimeForSQL returns an
                            ' empty string, the select list is unchanged.
                            .Sql = .Sql.Replace("select", "select " + CreateGroupTimeForSQL("StartTime") + " ")
                        ElseIf .Sql.Contains("ConversationTrackingStatistics") Then
                            .Sql = .Sql.Replace("as ""GroupTime""", "")
                            .Sql = .Sql.Replace("""ConversationTrackingStatistics"".""ConversationStartTime""", createLocalTimeSQLRequestWithAsColum("ConversationStartTime"))
                            .Sql = .Sql.Replace("""ConversationTrackingStatistics"".""ConversationEndTime""", createLocalTimeSQLRequestWithAsColum("ConversationEndTime"))
                            .Sql = .Sql.Replace("select", "select " + CreateGroupTimeForSQL("ConversationStartTime") + " ")
                        ElseIf .Sql.Contains("ConversationTrackingDetails") Then
                            .Sql = .Sql.Replace("as ""GroupTime""", "")
                            .Sql = .Sql.Replace("""ConversationTrackingDetails"".""StartTime""", createLocalTimeSQLRequestWithAsColum("StartTime"))
                            .Sql = .Sql.Replace("""ConversationTrackingDetails"".""EndTime""", createLocalTimeSQLRequestWithAsColum("EndTime"))
                            .Sql = .Sql.Replace("""ConversationTrackingDetails"".""ConversationStart""", createLocalTimeSQLRequestWithAsColum("ConversationStart"))
                            .Sql = .Sql.Replace("select", "select " + CreateGroupTimeForSQL("StartTime") + " ")
                        ElseIf .Sql.Contains("AlarmTracking") Then
                            .Sql = .Sql.Replace("as ""GroupTime""", "")
                            .Sql = .Sql.Replace("""AlarmTracking"".""RaiseTime""", createLocalTimeSQLRequestWithAsColum("RaiseTime"))
                            .Sql = .Sql.Replace("""AlarmTracking"".""ChangeTime""", createLocalTimeSQLRequestWithAsColum("ChangeTime"))
                            .Sql = .Sql.Replace("""AlarmTracking"".""CloseTime""", createLocalTimeSQLRequestWithAsColum("CloseTime"))
                            .Sql = .Sql.Replace("select", "select " + CreateGroupTimeForSQL("RaiseTime") + " ")
                        End If

                        ' The WHERE part, with the appended filters, goes back after the rewritten
                        ' head. Its time columns are not shifted and are compared with the
                        ' UTC-shifted parameters.
                        .Sql += " " & WhereCondition
                        trace.Info("SQL used: ", .Sql)
                    End With
                    ' The column list changed, so the schema is rebuilt before Fill runs the
                    ' rewritten query.
                    ds.RebuildResultSchema()
                    ds.Fill()
                End If
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds a select-list expression that puts each row into a time bucket of TimeGroupCount
    ''' units of TimeGroupBase, counted in local time from January 1 of the row's year. It returns
    ''' an empty string when either parameter is missing or on any exception.
    ''' </summary>
    Private Function CreateGroupTimeForSQL(timeColumnName As String) As String
        Dim result = String.Empty
        Try
            If Not parameterExists("TimeGroupCount") OrElse Not parameterExists("TimeGroupBase") Then Return String.Empty
            Dim TimeGroupCount = CInt(Parameters("TimeGroupCount").Value)
            Dim TimeGroupBase = CStr(Parameters("TimeGroupBase").Value)

            ' A base such as "DayOfWeekAndHour" becomes "Hour". The bucket start is rendered as
            ' weekday name, "'s " and time of day, aliased GroupedTime. With Minute and 15, a row
            ' at 10:37 on a Monday gives "Monday's 10:30:00", so the same slot on different weeks
            ' groups together.
            If TimeGroupBase.Contains("DayOfWeekAnd") Then
                TimeGroupBase = TimeGroupBase.Replace("DayOfWeekAnd", "")
                result = "concat(
                                datename(dw, DateAdd(%TIMEGROUPBASE%,
                                    DateDiff(%TIMEGROUPBASE%, DateFromParts(Year(%TIMECOLUMN%), 1, 1), %TIMECOLUMN%) - (DateDiff(%TIMEGROUPBASE%, DateFromParts(Year(%TIMECOLUMN%), 1, 1), %TIMECOLUMN%) %  %TIMEGROUPCOUNT%),
                                    SmallDateTimeFromParts(Year(%TIMECOLUMN%), 1, 1, 0, 0))
                                    ),'s ',
                                    TIMEFROMPARTS(
                                    DatePart(hh, DateAdd(%TIMEGROUPBASE%,
                                    DateDiff(%TIMEGROUPBASE%, DateFromParts(Year(%TIMECOLUMN%), 1, 1), %TIMECOLUMN%) - (DateDiff(%TIMEGROUPBASE%, DateFromParts(Year(%TIMECOLUMN%), 1, 1), %TIMECOLUMN%) %  %TIMEGROUPCOUNT%),
                                    SmallDateTimeFromParts(Year(%TIMECOLUMN%), 1, 1, 0, 0))
                                    ),
				                    DatePart(mi, DateAdd(%TIMEGROUPBASE%,
                                    DateDiff(%TIMEGROUPBASE%, DateFromParts(Year(%TIMECOLUMN%), 1, 1), %TIMECOLUMN%) - (DateDiff(%TIMEGROUPBASE%, DateFromParts(Year(%TIMECOLUMN%), 1, 1), %TIMECOLUMN%) %  %TIMEGROUPCOUNT%),
                                    SmallDateTimeFromParts(Year(%TIMECOLUMN%), 1, 1, 0, 0))
				                    ),
				                    DatePart(ss, DateAdd(%TIMEGROUPBASE%,
                                    DateDiff(%TIMEGROUPBASE%, DateFromParts(Year(%TIMECOLUMN%), 1, 1), %TIMECOLUMN%) - (DateDiff(%TIMEGROUPBASE%, DateFromParts(Year(%TIMECOLUMN%), 1, 1), %TIMECOLUMN%) %  %TIMEGROUPCOUNT%),
                                    SmallDateTimeFromParts(Year(%TIMECOLUMN%), 1, 1, 0, 0))
				                    ),0,0
				                    )
	                        ) as GroupedTime, "
            ElseIf TimeGroupBase.Contains("Week") Then
                'hack toForceCorrectOrder
                Dim sortHack As Integer = currentCulture.DateTimeFormat.FirstDayOfWeek + 1
                ' Steps each date back to the culture's first weekday and drops the time;
                ' TimeGroupCount plays no part here. FirstDayOfWeek is Sunday=0 and Monday=1, so a
                ' Monday culture subtracts DATEPART(dw) − 2. Under the SQL Server default
                ' DATEFIRST 7, Monday gives dw 2, and a Wednesday (dw 4) moves back two days to
                ' Monday.
                result = "CAST(DATEADD(dd, -(DATEPART(dw, %TIMECOLUMN%) - " + sortHack.ToString + "), %TIMECOLUMN%) as DATE) as GroupTime, "

            Else
                ' Floors to a multiple of the count since the year start. With Hour and 6, a row
                ' at 14:20 on the third day of the year is 62 hours in; 62 % 6 = 2, so 60 hours
                ' are added back, giving 12:00 on that day.
                result = "DateAdd(%TIMEGROUPBASE%, 
                                    DATEDIFF(%TIMEGROUPBASE%,DateFromParts(Year(%TIMECOLUMN%), 1, 1),%TIMECOLUMN%) - (DATEDIFF(%TIMEGROUPBASE%,DateFromParts(Year(%TIMECOLUMN%), 1, 1),%TIMECOLUMN%) % %TIMEGROUPCOUNT%),
                                    SmallDateTimeFromParts(Year(%TIMECOLUMN%), 1, 1, 0, 0)) as GroupTime, "

            End If
            If Not String.IsNullOrEmpty(result) Then
                ' TimeGroupBase is placed verbatim as the SQL datepart. The lookup values Minute,
                ' Hour, Day, Week, Month, Quarter and Year are all valid SQL Server datepart
                ' names.
                result = result.Replace("%TIMECOLUMN%", createLocalTimeSQLRequest(timeColumnName)).Replace("%TIMEGROUPBASE%", TimeGroupBase).Replace("%TIMEGROUPCOUNT%", TimeGroupCount.ToString)
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
        Return result
    End Function
    ''' <summary>
    ''' Wraps a column so SQL Server shows it in local time. For HourOffset 2 and MinuteOffset 30,
    ''' "StartTime" becomes DATEADD(hh,2,DATEADD(mi,30,StartTime)).
    ''' </summary>
    Private Function createLocalTimeSQLRequest(Column As String) As String
        Try
            Return $"DATEADD(hh,{HourOffset},DATEADD(mi,{MinuteOffset},{Column}))"
        Catch ex As Exception
            trace.Error(ex)
        End Try
        Return Column
    End Function
    ''' <summary>
    ''' Same expression, aliased back to the column's own quoted name so bindings on that column
    ''' still find it after the rewrite.
    ''' </summary>
    Private Function createLocalTimeSQLRequestWithAsColum(Column As String) As String
        Try
            Return $"{createLocalTimeSQLRequest(Column)} as ""{Column}"""
        Catch ex As Exception
            trace.Error(ex)
        End Try
        Return Column
    End Function
    ''' <summary>
    ''' Writes the designed SQL back before DataSourceDemanded rewrites it again, so filters and
    ''' grouping columns do not pile up over repeated submits. The first submit only captures the
    ''' SQL. With no query, Query.Sql throws, which is logged, and the flags below are then not
    ''' updated.
    ''' </summary>
    Private Sub myccReport_ParametersRequestSubmit(sender As Object, e As ParametersRequestEventArgs) Handles Me.ParametersRequestSubmit
        Try
            Dim ds As SqlDataSource = DataSource
            If ds IsNot Nothing Then
                Dim Query As CustomSqlQuery = ds.Queries.FirstOrDefault
                If String.IsNullOrEmpty(currentSQL) Then
                    currentSQL = Query.Sql
                Else
                    Query.Sql = currentSQL
                End If
            End If
            ' Marks this report ID as submitted, so the next panel opening restores values instead
            ' of presetting them.
            If parametersEntered.ContainsKey(ID) Then
                parametersEntered(ID) = True
            Else
                parametersEntered.Add(ID, True)
            End If
            If lastParameters.ContainsKey(ID) Then
                ' Stores the live Parameters collection of this instance, not a copy, so the
                ' restore in ParametersRequestBeforeShow reads whatever values it holds at that
                ' moment.
                lastParameters(ID) = Me.Parameters
            Else
                lastParameters.Add(ID, Me.Parameters)
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Recailculate The Datetime according to the setting If needes
    ''' </summary>
    Private Sub createDateTimeRecalculationHandlers()
        ' Walks only the controls placed directly in each band, so charts nested in other
        ' containers are not hooked. removeDateTimeRecalculationHandlers walks the same way, so
        ' additions and removals pair up.
        Try
            For Each reportBand As Band In Bands
                For Each Control As XRControl In reportBand.Controls
                    If TypeOf Control Is XRChart Then
                        Dim chart As XRChart = CType(Control, XRChart)
                        AddHandler chart.CustomDrawAxisLabel, AddressOf myCustomDrawAxisLabel
                        AddHandler chart.CustomDrawSeries, AddressOf myCustomDrawSeries
                        AddHandler chart.CustomDrawSeriesPoint, AddressOf myCustomDrawSeriesPoint
                    End If
                Next
            Next
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of createDateTimeRecalculationHandlers, called from AfterPrint so the next print does
    ''' not hook the chart handlers twice.
    ''' </summary>
    Private Sub removeDateTimeRecalculationHandlers()
        Try
            For Each reportBand As Band In Bands
                For Each Control As XRControl In reportBand.Controls
                    If TypeOf Control Is XRChart Then
                        Dim chart As XRChart = CType(Control, XRChart)
                        RemoveHandler chart.CustomDrawAxisLabel, AddressOf myCustomDrawAxisLabel
                        RemoveHandler chart.CustomDrawSeries, AddressOf myCustomDrawSeries
                        RemoveHandler chart.CustomDrawSeriesPoint, AddressOf myCustomDrawSeriesPoint
                    End If
                Next
            Next
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Maps each chart to the .NET date format taken from an axis pattern like "{A:dd.MM HH:mm}".
    ''' It is filled lazily by getaxisLabelPattern on the first date label drawn.
    ''' </summary>
    Private axisLabelPattern As Dictionary(Of XRChart, String) = New Dictionary(Of XRChart, String)

    ''' <summary>
    ''' Formats date axis labels with the format from the axis TextPattern. A plain "{A}" pattern
    ''' stores no format, so such labels keep their drawn text, and the lookup is tried again on
    ''' each draw.
    ''' </summary>
    Private Sub myCustomDrawAxisLabel(sender As Object, e As CustomDrawAxisLabelEventArgs)
        Try
            If TypeOf e.Item.AxisValue Is DateTime Then
                If Not String.IsNullOrEmpty(e.Item.Axis.Label.TextPattern) Then
                    If Not axisLabelPattern.ContainsKey(CType(sender, XRChart)) Then
                        getaxisLabelPattern(e.Item.Axis.Label.TextPattern, CType(sender, XRChart))
                    End If
                    If axisLabelPattern.ContainsKey(CType(sender, XRChart)) Then
                        e.Item.Text = CDate(e.Item.AxisValue).ToString(axisLabelPattern(CType(sender, XRChart)))
                    End If
                End If
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Undoes the per-run changes: the designed SQL comes back, the filled rows are dropped so the
    ''' next preview runs DataSourceDemanded again, and the parameters return to the local times the
    ''' user entered.
    ''' </summary>
    Private Sub myccReport_AfterPrint(sender As Object, e As EventArgs) Handles Me.AfterPrint
        Try
            Dim ds As SqlDataSource = DataSource
            If ds IsNot Nothing Then
                Dim Query As CustomSqlQuery = ds.Queries.FirstOrDefault
                If String.IsNullOrEmpty(currentSQL) Then
                    currentSQL = Query.Sql
                Else
                    Query.Sql = currentSQL
                End If
            End If
            ds.ClearRows()
            ' Without this, the panel would show the UTC-shifted times, and the next run would
            ' shift them a second time.
            Dim startTime = Parameters("StartTime")
            If startTime IsNot Nothing Then
                startTime.Value = originalStartTimeParameterValue
            End If
            Dim endTime = Parameters("EndTime")
            If endTime IsNot Nothing Then
                endTime.Value = originalEndTimeParameterValue
            End If

        Catch ex As Exception
            trace.Error(ex)
        End Try
        ' Removes the handlers that BeforePrint added, so the next BeforePrint adds exactly one
        ' set again.
        resetEventHandlers()
        removeDateTimeRecalculationHandlers()

    End Sub

    ''' <summary>
    ''' Sets the bar width of time-based bar series from TimeGroupCount, divided among the distinct
    ''' stacked groups of side-by-side stacked bar series.
    ''' </summary>
    Private Sub setDiagrammBarWidth()
        Try
            Dim AxisDevision As Integer = 1
            If parameterExists("TimeGroupCount") Then
                AxisDevision = CInt(Parameters("TimeGroupCount").Value)

            End If
            For Each reportBand As Band In Report.Bands
                For Each Control As XRControl In reportBand.Controls
                    If TypeOf Control Is XRChart Then
                        Dim chart As XRChart = CType(Control, XRChart)
                        'Den StackedValuesumieren
                        Dim DiagramGroupTime As New List(Of String)
                        For Each S As Series In chart.Series
                            If S.ArgumentDataMember.Contains("Time") AndAlso TypeOf S.View Is SideBySideStackedBarSeriesView Then
                                Dim groupName As String = CType(CType(S.View, SideBySideStackedBarSeriesView).StackedGroup, String)
                                If Not DiagramGroupTime.Contains(groupName) Then
                                    DiagramGroupTime.Add(groupName)
                                End If
                            End If
                        Next
                        For Each group As Series In chart.Series
                            If group.ArgumentDataMember.Contains("Time") Then
                                ' Width is count × 0.6 / number of groups. With TimeGroupCount 15
                                ' and three stacked groups, each bar is 3.0 wide. With no stacked
                                ' groups, the divisor is 1. A time series whose view is not a bar
                                ' view fails the cast; the Catch logs it and the remaining charts
                                ' are skipped.
                                CType(group.View, BarSeriesView).BarWidth = AxisDevision * 0.6 / If(DiagramGroupTime.Count = 0, 1, DiagramGroupTime.Count)
                            End If
                        Next
                    End If
                Next
            Next
        Catch ex As Exception
            trace.Error(ex)

        End Try
    End Sub
    ''' <summary>
    ''' Reapplies the axis scale from the current parameters, then removes the handlers that
    ''' updateChartTimeSeriesAndAxisByEventHandling added to charts, labels and tables. Like the
    ''' adding method, it visits only controls placed directly in bands.
    ''' </summary>
    Private Sub resetEventHandlers()
        Try
            For Each reportBand As Band In Report.Bands
                For Each Control As XRControl In reportBand.Controls
                    If TypeOf Control Is XRChart Then
                        Dim chart As XRChart = CType(Control, XRChart)
                        Dim group As String = "Day"
                        If parameterExists("TimeGroupBase") Then
                            group = CStr(Parameters("TimeGroupBase").Value)
                        End If
                        Dim grouping As Integer = 1
                        If parameterExists("TimeGroupCount") Then
                            grouping = CInt(Parameters("TimeGroupCount").Value)
                        End If
                        setXRChartPrimaryAxis(chart, group, grouping)
                        RemoveHandler chart.CustomDrawSeriesPoint, AddressOf refreshXRChartSeriesPoint
                        RemoveHandler chart.BeforePrint, AddressOf beforePrintXRChart
                        RemoveHandler chart.CustomDrawAxisLabel, AddressOf refreshXRChartAxisLabel
                    ElseIf TypeOf Control Is XRLabel Then
                        Dim label As XRLabel = CType(Control, XRLabel)
                        RemoveHandler label.BeforePrint, AddressOf beforePrintXRLabel
                        RemoveHandler label.SummaryCalculated, AddressOf summaryCalculatedXRLabel
                    ElseIf TypeOf Control Is XRTable Then
                        Dim table As XRTable = CType(Control, XRTable)
                        RemoveHandler table.BeforePrint, AddressOf beforePrintXRTable
                    End If
                Next
            Next
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' translateCharts
    ''' </summary>
    Public Sub updateChartTimeSeriesAndAxisByEventHandling()
        ' Hooks the translation handlers on each chart, label and table directly inside a band. It
        ' also sets the chart axis scale, defaulting to Day with a count of 1 when the group
        ' parameters are missing.
        Try
            For Each reportBand As Band In Report.Bands
                For Each Control As XRControl In reportBand.Controls
                    If TypeOf Control Is XRChart Then
                        Dim chart As XRChart = CType(Control, XRChart)
                        Dim group As String = "Day"
                        If parameterExists("TimeGroupBase") Then
                            group = CStr(Parameters("TimeGroupBase").Value)
                        End If
                        Dim grouping As Integer = 1
                        If parameterExists("TimeGroupCount") Then
                            grouping = CInt(Parameters("TimeGroupCount").Value)
                        End If
                        setXRChartPrimaryAxis(chart, group, grouping)
                        AddHandler chart.CustomDrawSeriesPoint, AddressOf refreshXRChartSeriesPoint
                        AddHandler chart.BeforePrint, AddressOf beforePrintXRChart
                        AddHandler chart.CustomDrawAxisLabel, AddressOf refreshXRChartAxisLabel
                    ElseIf TypeOf Control Is XRLabel Then
                        Dim label As XRLabel = CType(Control, XRLabel)
                        AddHandler label.BeforePrint, AddressOf beforePrintXRLabel
                        AddHandler label.SummaryCalculated, AddressOf summaryCalculatedXRLabel
                    ElseIf TypeOf Control Is XRTable Then
                        Dim table As XRTable = CType(Control, XRTable)
                        AddHandler table.BeforePrint, AddressOf beforePrintXRTable
                    End If
                Next
            Next
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' translateCharts: legend texts of the series and custom labels of the X and Y axes are
    ''' localized from their designed texts, which are stored the first time.
    ''' </summary>
    Private Sub beforePrintXRChart(sender As Object, e As System.ComponentModel.CancelEventArgs)
        Try
            Dim chart As XRChart = CType(sender, XRChart)
            For Each S As Series In chart.Series
                If Not originalLegentText.ContainsKey(S) Then originalLegentText.Add(S, S.LegendText)
                ' Series without designed legend text keep their text. The others are localized
                ' from the stored key on every print.
                If Not String.IsNullOrEmpty(originalLegentText(S)) Then S.LegendText = Localizer.Localize(originalLegentText(S), currentCulture)
            Next
            If TypeOf chart.Diagram Is XYDiagram Then
                For Each axis As Axis2D In {CType(chart.Diagram, XYDiagram).AxisX, CType(chart.Diagram, XYDiagram).AxisY}
                    If Not originalCustomAxisLabel.ContainsKey(axis) Then
                        ' The snapshot is taken once per axis. It copies name and axis value into
                        ' new label objects, so translating the live labels does not change the
                        ' keys.
                        originalCustomAxisLabel.Add(axis, axis.CustomLabels.Select(Function(L) New CustomAxisLabel(L.Name, L.AxisValue)).ToList)
                    End If
                    ' Math.Min keeps the loop inside both lists if labels were added or removed
                    ' after the snapshot.
                    For i = 0 To Math.Min(axis.CustomLabels.Count, originalCustomAxisLabel(axis).Count) - 1
                        axis.CustomLabels(i).Name = Localizer.Localize(originalCustomAxisLabel(axis)(i).Name, currentCulture)
                    Next
                Next
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Formats table cells by the first binding's field name: durations in seconds become localized
    ''' time spans, times become localized dates, and other values go through getENUMText.
    ''' </summary>
    Private Sub beforePrintXRTable(sender As Object, e As System.ComponentModel.CancelEventArgs)
        Try
            For Each row As XRTableRow In CType(sender, XRTable).Rows
                For Each c As XRTableCell In row.Cells
                    If c.ExpressionBindings IsNot Nothing OrElse c.DataBindings IsNot Nothing Then
                        Dim fieldName As String = String.Empty
                        If c.ExpressionBindings?.Count > 0 Then
                            fieldName = CType(c.ExpressionBindings(0), DevExpress.XtraReports.Expressions.BasicExpressionBinding).Expression
                        ElseIf c.DataBindings?.Count > 0 Then
                            fieldName = c.DataBindings(0).DataMember
                        End If
                        ' A cell with its own format string is left as is. Otherwise the text is
                        ' seconds: "90" becomes a one-minute-thirty span, and text that does not
                        ' parse becomes zero.
                        If fieldName.Contains("Duration") Then
                            If String.IsNullOrEmpty(CType(c, XRLabel).TextFormatString) Then
                                Dim durationValue As Double
                                If Double.TryParse(c.Text, durationValue) Then
                                    c.Text = Localizer.Localize(New TimeSpan(0, 0, durationValue), currentCulture)
                                Else
                                    c.Text = Localizer.Localize(New TimeSpan(0, 0, 0), currentCulture)
                                End If
                            End If
                        ElseIf fieldName.Contains("Time")
                            ' Checked after Duration, so a name containing both words is treated
                            ' as a duration. A value at exactly midnight is shown with the short
                            ' date pattern only.
                            Dim tmpDate As DateTime
                            If DateTime.TryParse(c.Text, tmpDate) Then
                                If tmpDate.TimeOfDay = New TimeSpan(0, 0, 0) Then
                                    c.Text = Localizer.Localize(tmpDate, currentCulture.DateTimeFormat.ShortDatePattern, False, currentCulture)
                                Else
                                    c.Text = Localizer.Localize(tmpDate, False, currentCulture)
                                End If
                            End If
                        Else
                            c.Text = getENUMText(fieldName, c.Text)
                        End If
                    End If
                Next
            Next
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' A binding names a calculated field as "DataMember.Name". A field "Total" on member "Query"
    ''' matches "Query.Total", and with an empty DataMember it matches ".Total".
    ''' </summary>
    Private Function isCalculatedField(Member As String) As Boolean
        For Each cf In Me.CalculatedFields
            If Member = cf.DataMember & "." & cf.Name Then
                Return True
            End If
        Next
        Return False
    End Function
    ''' <summary>
    ''' Same matching as isCalculatedField. Returns Nothing when no field matches.
    ''' </summary>
    Private Function getCalculatedField(Member As String) As CalculatedField
        For Each cf In Me.CalculatedFields
            If Member = cf.DataMember & "." & cf.Name Then
                Return cf
            End If
        Next
        Return Nothing
    End Function
    Private Sub beforePrintXRLabel(sender As Object, e As System.ComponentModel.CancelEventArgs)
        Try
            Dim label As XRLabel = CType(sender, XRLabel)
            If label.ExpressionBindings IsNot Nothing OrElse label.DataBindings IsNot Nothing Then
                Dim fieldName As String = String.Empty
                If label.ExpressionBindings?.Count > 0 Then
                    fieldName = CType(label.ExpressionBindings(0), DevExpress.XtraReports.Expressions.BasicExpressionBinding).Expression
                ElseIf label.DataBindings?.Count > 0 Then
                    fieldName = label.DataBindings(0).DataMember
                End If
                ' Bound fields that are not calculated fields are formatted by name. Order
                ' matters: Duration, then StartTime or EndTime, then any other Time, then enum
                ' text.
                If Not isCalculatedField(fieldName) Then
                    If fieldName.Contains("Duration") Then
                        If String.IsNullOrEmpty(label.TextFormatString) Then
                            Dim durationValue As Double
                            If Double.TryParse(label.Text, durationValue) Then
                                label.Text = Localizer.Localize(New TimeSpan(0, 0, durationValue), currentCulture)
                            Else
                                label.Text = Localizer.Localize(New TimeSpan(0, 0, 0), currentCulture)
                            End If
                        End If

                    ElseIf fieldName.Contains("StartTime") Or fieldName.Contains("EndTime") Then
                        ' StartTime and EndTime use the culture's own DateTime formatting rather
                        ' than Localizer, showing only the short date when the time is midnight.
                        Dim tmpDate As DateTime
                        If DateTime.TryParse(label.Text, tmpDate) Then
                            If tmpDate.TimeOfDay = New TimeSpan(0, 0, 0) Then
                                label.Text = tmpDate.ToString(currentCulture.DateTimeFormat.ShortDatePattern)
                            Else
                                label.Text = tmpDate.ToString(currentCulture)
                            End If
                        End If
                    ElseIf fieldName.Contains("Time")
                        Dim tmpDate As DateTime
                        If DateTime.TryParse(label.Text, tmpDate) Then
                            If tmpDate.TimeOfDay = New TimeSpan(0, 0, 0) Then
                                label.Text = Localizer.Localize(tmpDate, currentCulture.DateTimeFormat.ShortDatePattern, False, currentCulture)
                            Else
                                label.Text = Localizer.Localize(tmpDate, False, currentCulture)
                            End If
                        End If
                    Else
                        label.Text = getENUMText(fieldName, label.Text)
                    End If
                Else
                    ' Calculated fields are formatted by their declared FieldType. Types other
                    ' than DateTime and TimeSpan keep their printed text.
                    Dim cf = getCalculatedField(fieldName)
                    Select Case cf.FieldType
                        Case DevExpress.XtraReports.UI.FieldType.DateTime
                            Dim tmpDate As DateTime
                            If DateTime.TryParse(label.Text, tmpDate) Then
                                If tmpDate.TimeOfDay = New TimeSpan(0, 0, 0) Then
                                    label.Text = Localizer.Localize(tmpDate, currentCulture.DateTimeFormat.ShortDatePattern, False, currentCulture)
                                Else
                                    label.Text = Localizer.Localize(tmpDate, False, currentCulture)
                                End If
                            End If
                        Case DevExpress.XtraReports.UI.FieldType.TimeSpan
                            Dim tmpDate As TimeSpan
                            If TimeSpan.TryParse(label.Text, tmpDate) Then
                                label.Text = Localizer.Localize(tmpDate, currentCulture)
                            Else
                                label.Text = Localizer.Localize(New TimeSpan(0, 0, 0), currentCulture)
                            End If
                    End Select
                End If

            Else
                ' Unbound labels are treated as localization keys. Text with spaces is translated
                ' word by word, so "Total Duration" becomes Localize("Total") and
                ' Localize("Duration") joined by a space and trimmed.
                If Not originalLableText.ContainsKey(label) Then
                    originalLableText.Add(label, label.Text)
                End If
                If originalLableText(label).Contains(" ") Then
                    Dim parts As String() = originalLableText(label).Split(" ")
                    label.Text = String.Empty
                    For Each p In parts
                        label.Text += Localizer.Localize(p, currentCulture) & " "
                    Next
                    label.Text = label.Text.Trim
                Else
                    label.Text = Localizer.Localize(originalLableText(label), currentCulture)
                End If
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Summaries over duration fields produce a number of seconds in e.Value, which is shown as a
    ''' localized span unless the label has its own format string.
    ''' </summary>
    Private Sub summaryCalculatedXRLabel(sender As Object, e As TextFormatEventArgs)
        Try
            Dim label As XRLabel = CType(sender, XRLabel)
            If label.ExpressionBindings IsNot Nothing OrElse label.DataBindings IsNot Nothing Then
                Dim fieldName As String = String.Empty
                If label.ExpressionBindings?.Count > 0 Then
                    fieldName = CType(label.ExpressionBindings(0), DevExpress.XtraReports.Expressions.BasicExpressionBinding).Expression
                ElseIf label.DataBindings?.Count > 0 Then
                    fieldName = label.DataBindings(0).DataMember
                End If
                If fieldName.Contains("Duration") Then
                    If String.IsNullOrEmpty(label.TextFormatString) Then
                        Dim durationValue As Double = CType(e.Value, Double)
                        e.Text = Localizer.Localize(New TimeSpan(0, 0, durationValue), currentCulture)
                    End If
                End If
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Turns a raw value into localized text by looking at the member name. The first matching
    ''' branch wins, and a value that does not parse is kept. Every result, translated or not, has
    ''' all "!" characters removed.
    ''' </summary>
    Private Function getENUMText(Member As String, Text As String) As String
        Dim returnValue As String = Text
        Try
            If Member.Contains(GetType(ConversationType).Name) Then
                Dim result As ConversationType
                If System.Enum.TryParse(Of ConversationType)(Text, result) Then
                    returnValue = Localizer.Localize(result, currentCulture)
                End If
            ElseIf Member.Contains(GetType(ChannelState).Name) Then
                Dim result As ChannelState
                If System.Enum.TryParse(Of ChannelState)(Text, result) Then
                    returnValue = Localizer.Localize(result, currentCulture)
                End If
            ElseIf Member.Contains("Action") AndAlso Not Member.Contains(GetType(ActionActivator).Name) Then
                ' In Action members, the fixed keywords are translated directly. Other values are
                ' tried as ChannelState and then as ConversationState, and the second parse runs
                ' only if the first left the text unchanged.
                If actionKeywords.Contains(Text) Then
                    returnValue = Localizer.Localize(Text, currentCulture)
                Else
                    If returnValue = Text Then
                        Dim result As ChannelState
                        If System.Enum.TryParse(Of ChannelState)(Text, result) Then
                            returnValue = Localizer.Localize(result, currentCulture)
                        End If
                    End If
                    If returnValue = Text Then
                        Dim result As ConversationState
                        If System.Enum.TryParse(Of ConversationState)(Text, result) Then
                            returnValue = Localizer.Localize(result, currentCulture)
                        End If
                    End If
                End If
            ElseIf Member.Contains("Activator") Or Member.Contains(GetType(ActionActivator).Name) Then
                Dim result As ActionActivator
                If System.Enum.TryParse(Of ActionActivator)(Text, result) Then
                    returnValue = Localizer.Localize(result, currentCulture)
                End If
            ElseIf Member.Contains(GetType(PickMode).Name) Then
                Dim result As PickMode
                If System.Enum.TryParse(Of PickMode)(Text, result) Then
                    returnValue = Localizer.Localize(result, currentCulture)
                End If
            ElseIf Member.Contains(GetType(DisconnectReason).Name) Then
                Dim result As DisconnectReason
                If System.Enum.TryParse(Of DisconnectReason)(Text, result) Then
                    returnValue = Localizer.Localize(result, currentCulture)
                End If
            ElseIf Member.Contains(GetType(ChannelType).Name) Then
                Dim result As ChannelType
                If System.Enum.TryParse(Of ChannelType)(Text, result) Then
                    returnValue = Localizer.Localize(result, currentCulture)
                End If
            ElseIf Member.Contains("Duration")
                ' Durations are seconds. The Double is narrowed to whole seconds for the TimeSpan,
                ' so 90 becomes one minute thirty.
                Dim durationValue As Double
                If Double.TryParse(Text, durationValue) Then
                    returnValue = Localizer.Localize(New TimeSpan(0, 0, durationValue), currentCulture)
                End If
            Else
                returnValue = Text
            End If

        Catch ex As Exception
            trace.Error(ex)
        End Try
        Return returnValue.Replace("!", "")
    End Function
    ''' <summary>
    ''' translateCharts effekt auf Sekunden
    ''' </summary>
    Private Sub refreshXRChartAxisLabel(ByVal sender As Object, ByVal e As CustomDrawAxisLabelEventArgs)
        ' Translates axis label text when the axis has no TextPattern of its own. Axes with custom
        ' labels are left to beforePrintXRChart.
        Try
            Dim Chart As XRChart = CType(sender, XRChart)
            If TypeOf e.Item.Axis Is AxisBase Then
                If TypeOf e.Item.Axis Is Axis2D Then
                    If CType(e.Item.Axis, Axis2D).CustomLabels IsNot Nothing Then
                        If CType(e.Item.Axis, Axis2D).CustomLabels.Count > 0 Then
                            Exit Sub

                        End If
                    End If
                End If
                If String.IsNullOrEmpty(e.Item.Axis.Label.TextPattern) Then
                    ' Each qualifying series overwrites e.Item.Text, so with several series the
                    ' last one decides the label.
                    For Each S As Series In Chart.Series
                        If (TypeOf S.View Is XYDiagramSeriesViewBase) OrElse (TypeOf S.View Is XYDiagram2DSeriesViewBase) OrElse (TypeOf S.View Is XYDiagram3DSeriesViewBase) Then
                            If S.SummaryFunction.Contains("Time") Then
                                ' A summary function containing "Time" marks the values as
                                ' seconds, so the axis value is shown as a localized time span.
                                e.Item.Text = Localizer.Localize(New TimeSpan(0, 0, CInt(e.Item.AxisValue)), currentCulture)
                            Else
                                If TypeOf e.Item.Axis Is AxisX OrElse TypeOf e.Item.Axis Is AxisX3D Then
                                    Dim date_value As DateTime
                                    ' X values that parse as dates follow XAxisDateRepresentation
                                    ' from BeforePrint. Values that do not parse are treated as
                                    ' enum names of the series' argument member.
                                    If Date.TryParse(e.Item.AxisValue.ToString, date_value) Then
                                        Select Case XAxisDateRepresentation
                                            Case enumXAxisDateRepresentation.DateAndTime
                                                e.Item.Text = date_value.ToString
                                            Case enumXAxisDateRepresentation.DateOnly
                                                e.Item.Text = Localizer.Localize(date_value, currentCulture.DateTimeFormat.ShortDatePattern, False, currentCulture)
                                            Case enumXAxisDateRepresentation.TimeOnly
                                                e.Item.Text = Localizer.Localize(date_value, currentCulture.DateTimeFormat.ShortTimePattern, False, currentCulture)
                                            Case Else
                                                e.Item.Text = date_value.ToString
                                        End Select
                                    Else
                                        e.Item.Text = getENUMText(S.ArgumentDataMember, e.Item.AxisValue.ToString)
                                    End If
                                Else
                                    ' On value axes, duration summaries are seconds. Other values
                                    ' go through getENUMText with the summary function as the
                                    ' member name.
                                    If S.NumericSummaryOptions.SummaryFunction.Contains("Duration") Then
                                        e.Item.Text = Localizer.Localize(New TimeSpan(0, 0, CInt(e.Item.AxisValue)), currentCulture)
                                    Else
                                        e.Item.Text = getENUMText(S.NumericSummaryOptions.SummaryFunction, e.Item.AxisValue.ToString)
                                    End If

                                End If
                            End If
                        ElseIf TypeOf S.View Is RadarSeriesViewBase Then
                            If S.NumericSummaryOptions.SummaryFunction.Contains("Time") Then
                                e.Item.Text = Localizer.Localize(New TimeSpan(0, 0, CInt(e.Item.AxisValue)), currentCulture)
                            Else
                                If TypeOf e.Item.Axis Is RadarAxisX Then
                                    e.Item.Text = getENUMText(S.ArgumentDataMember, e.Item.AxisValue.ToString)
                                Else
                                    If S.NumericSummaryOptions.SummaryFunction.Contains("Duration") Then
                                        e.Item.Text = Localizer.Localize(New TimeSpan(0, 0, CInt(e.Item.AxisValue)), currentCulture)
                                    Else
                                        e.Item.Text = getENUMText(S.NumericSummaryOptions.SummaryFunction, e.Item.AxisValue.ToString)
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Linear search by exact, case-sensitive name. Returns False when there is no report or no
    ''' parameters collection.
    ''' </summary>
    Public Function parameterExists(Parameter As String) As Boolean
        Try
            If Report IsNot Nothing AndAlso Me.Parameters IsNot Nothing Then
                For Each p As DevExpress.XtraReports.Parameters.Parameter In Parameters
                    If p.Name = Parameter Then
                        Return True
                    End If
                Next
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Writes point label and legend text when the series has no TextPattern. Pie, funnel and radar
    ''' views format the point value and the legend; other views only convert durations.
    ''' </summary>
    Private Sub refreshXRChartSeriesPoint(sender As Object, e As DevExpress.XtraCharts.CustomDrawSeriesPointEventArgs)
        Try
            If String.IsNullOrEmpty(e.Series.Label.TextPattern) Then
                If TypeOf e.Series.View Is Pie3DSeriesView OrElse TypeOf e.Series.View Is Funnel3DSeriesView OrElse TypeOf e.Series.View Is FunnelSeriesView OrElse TypeOf e.Series.View Is PieSeriesView OrElse TypeOf e.Series.View Is RadarSeriesViewBase Then
                    If e.Series.SummaryFunction.Contains("Duration") Then
                        e.LabelText = Localizer.Localize(New TimeSpan(0, 0, CInt(e.SeriesPoint.Values(0))), currentCulture)
                    ElseIf e.Series.SummaryFunction.Contains("Time") Then
                        ' Values of Time summaries are OLE Automation dates, so FromOADate turns
                        ' 1.5 into noon of the base day.
                        e.LabelText = Localizer.Localize(DateTime.FromOADate(e.SeriesPoint.Values(0)), False, currentCulture)
                    Else
                        ' CInt rounds half to even, so 2.5 shows as 2 and 3.5 as 4.
                        e.LabelText = CInt(e.SeriesPoint.Values(0)).ToString
                    End If
                    If e.Series.ArgumentDataMember.Contains("Time") Then
                        e.LegendText = CDate(e.SeriesPoint.Argument).ToString
                    Else
                        e.LegendText = getENUMText(e.Series.ArgumentDataMember, e.LegendText)
                    End If
                Else
                    If e.Series.SummaryFunction.Contains("Duration") Then
                        e.LabelText = Localizer.Localize(New TimeSpan(0, 0, CInt(e.SeriesPoint.Values(0))), currentCulture)
                    Else
                        ' A duration value member also switches the label to a time span, even
                        ' when the summary function does not mention Duration.
                        For Each s As Object In e.Series.ValueDataMembers
                            If s.ToString.Contains("Duration") Then
                                e.LabelText = Localizer.Localize(New TimeSpan(0, 0, CInt(e.SeriesPoint.Values(0))), currentCulture)
                            End If
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Sets the X axis to the grouping unit and count on XY, XY 3D and radar diagrams with manual
    ''' scaling, so grid lines fall on bucket starts. A unit outside the seven names keeps the
    ''' current unit but still sets spacing and manual mode.
    ''' </summary>
    Private Sub setXRChartPrimaryAxis(Chart As XRChart, MeasureUnit As String, Count As Integer)
        Try
            ' AndAlso binds tighter than OrElse, so the test reads: not placed in a DetailBand, or
            ' placed in a GroupHeaderBand whose name does not contain "Time". Charts inside a
            ' DetailBand are left unchanged.
            If CType(Chart.Parent, Object).GetType IsNot GetType(DevExpress.XtraReports.UI.DetailBand) OrElse CType(Chart.Parent, Object).GetType Is GetType(DevExpress.XtraReports.UI.GroupHeaderBand) AndAlso Not Chart.Parent.Name.Contains("Time") Then
                If TypeOf Chart.Diagram Is XYDiagram Then
                    Dim xyChart As XYDiagram = CType(Chart.Diagram, XYDiagram)
                    Select Case MeasureUnit
                        Case "Minute"
                            xyChart.AxisX.DateTimeScaleOptions.MeasureUnit = DevExpress.XtraCharts.DateTimeMeasureUnit.Minute
                            xyChart.AxisX.DateTimeScaleOptions.GridAlignment = DevExpress.XtraCharts.DateTimeGridAlignment.Minute
                        Case "Hour"
                            xyChart.AxisX.DateTimeScaleOptions.MeasureUnit = DevExpress.XtraCharts.DateTimeMeasureUnit.Hour
                            xyChart.AxisX.DateTimeScaleOptions.GridAlignment = DevExpress.XtraCharts.DateTimeGridAlignment.Hour
                        Case "Day"
                            xyChart.AxisX.DateTimeScaleOptions.MeasureUnit = DevExpress.XtraCharts.DateTimeMeasureUnit.Day
                            xyChart.AxisX.DateTimeScaleOptions.GridAlignment = DevExpress.XtraCharts.DateTimeGridAlignment.Day
                        Case "Week"
                            xyChart.AxisX.DateTimeScaleOptions.MeasureUnit = DevExpress.XtraCharts.DateTimeMeasureUnit.Week
                            xyChart.AxisX.DateTimeScaleOptions.GridAlignment = DevExpress.XtraCharts.DateTimeGridAlignment.Week
                        Case "Month"
                            xyChart.AxisX.DateTimeScaleOptions.MeasureUnit = DevExpress.XtraCharts.DateTimeMeasureUnit.Month
                            xyChart.AxisX.DateTimeScaleOptions.GridAlignment = DevExpress.XtraCharts.DateTimeGridAlignment.Month
                        Case "Quarter"
                            xyChart.AxisX.DateTimeScaleOptions.MeasureUnit = DevExpress.XtraCharts.DateTimeMeasureUnit.Quarter
                            xyChart.AxisX.DateTimeScaleOptions.GridAlignment = DevExpress.XtraCharts.DateTimeGridAlignment.Quarter
                        Case "Year"
                            xyChart.AxisX.DateTimeScaleOptions.MeasureUnit = DevExpress.XtraCharts.DateTimeMeasureUnit.Year
                            xyChart.AxisX.DateTimeScaleOptions.GridAlignment = DevExpress.XtraCharts.DateTimeGridAlignment.Year
                    End Select
                    ' GridSpacing is the group count, so with Minute and 15 there is one grid line
                    ' every 15 minutes.
                    xyChart.AxisX.DateTimeScaleOptions.GridSpacing = Count
                    xyChart.AxisX.DateTimeScaleOptions.ScaleMode = ScaleMode.Manual
                ElseIf TypeOf Chart.Diagram Is XYDiagram3D Then
                    Dim xyChart As XYDiagram3D = CType(Chart.Diagram, XYDiagram3D)
                    Select Case MeasureUnit
                        Case "Minute"
                            xyChart.AxisX.DateTimeScaleOptions.MeasureUnit = DevExpress.XtraCharts.DateTimeMeasureUnit.Minute
                            xyChart.AxisX.DateTimeScaleOptions.GridAlignment = DevExpress.XtraCharts.DateTimeGridAlignment.Minute
                        Case "Hour"
                            xyChart.AxisX.DateTimeScaleOptions.MeasureUnit = DevExpress.XtraCharts.DateTimeMeasureUnit.Hour
                            xyChart.AxisX.DateTimeScaleOptions.GridAlignment = DevExpress.XtraCharts.DateTimeGridAlignment.Hour
                        Case "Day"
                            xyChart.AxisX.DateTimeScaleOptions.MeasureUnit = DevExpress.XtraCharts.DateTimeMeasureUnit.Day
                            xyChart.AxisX.DateTimeScaleOptions.GridAlignment = DevExpress.XtraCharts.DateTimeGridAlignment.Day
                        Case "Week"
                            xyChart.AxisX.DateTimeScaleOptions.MeasureUnit = DevExpress.XtraCharts.DateTimeMeasureUnit.Week
                            xyChart.AxisX.DateTimeScaleOptions.GridAlignment = DevExpress.XtraCharts.DateTimeGridAlignment.Week
                        Case "Month"
                            xyChart.AxisX.DateTimeScaleOptions.MeasureUnit = DevExpress.XtraCharts.DateTimeMeasureUnit.Month
                            xyChart.AxisX.DateTimeScaleOptions.GridAlignment = DevExpress.XtraCharts.DateTimeGridAlignment.Month
                        Case "Quarter"
                            xyChart.AxisX.DateTimeScaleOptions.MeasureUnit = DevExpress.XtraCharts.DateTimeMeasureUnit.Quarter
                            xyChart.AxisX.DateTimeScaleOptions.GridAlignment = DevExpress.XtraCharts.DateTimeGridAlignment.Quarter
                        Case "Year"
                            xyChart.AxisX.DateTimeScaleOptions.MeasureUnit = DevExpress.XtraCharts.DateTimeMeasureUnit.Year
                            xyChart.AxisX.DateTimeScaleOptions.GridAlignment = DevExpress.XtraCharts.DateTimeGridAlignment.Year
                    End Select
                    xyChart.AxisX.DateTimeScaleOptions.GridSpacing = Count
                    xyChart.AxisX.DateTimeScaleOptions.ScaleMode = ScaleMode.Manual
                ElseIf TypeOf Chart.Diagram Is SimpleDiagram Then
                    ' Simple diagrams (pie and funnel) have no axis, so nothing is set for them.
                    Dim xyChart As SimpleDiagram = CType(Chart.Diagram, SimpleDiagram)
                ElseIf TypeOf Chart.Diagram Is SimpleDiagram3D Then
                    Dim xyChart As SimpleDiagram3D = CType(Chart.Diagram, SimpleDiagram3D)
                ElseIf TypeOf Chart.Diagram Is RadarDiagram Then
                    Dim xyChart As RadarDiagram = CType(Chart.Diagram, RadarDiagram)
                    Select Case MeasureUnit
                        Case "Minute"
                            xyChart.AxisX.DateTimeScaleOptions.MeasureUnit = DevExpress.XtraCharts.DateTimeMeasureUnit.Minute
                            xyChart.AxisX.DateTimeScaleOptions.GridAlignment = DevExpress.XtraCharts.DateTimeGridAlignment.Minute
                        Case "Hour"
                            xyChart.AxisX.DateTimeScaleOptions.MeasureUnit = DevExpress.XtraCharts.DateTimeMeasureUnit.Hour
                            xyChart.AxisX.DateTimeScaleOptions.GridAlignment = DevExpress.XtraCharts.DateTimeGridAlignment.Hour
                        Case "Day"
                            xyChart.AxisX.DateTimeScaleOptions.MeasureUnit = DevExpress.XtraCharts.DateTimeMeasureUnit.Day
                            xyChart.AxisX.DateTimeScaleOptions.GridAlignment = DevExpress.XtraCharts.DateTimeGridAlignment.Day
                        Case "Week"
                            xyChart.AxisX.DateTimeScaleOptions.MeasureUnit = DevExpress.XtraCharts.DateTimeMeasureUnit.Week
                            xyChart.AxisX.DateTimeScaleOptions.GridAlignment = DevExpress.XtraCharts.DateTimeGridAlignment.Week
                        Case "Month"
                            xyChart.AxisX.DateTimeScaleOptions.MeasureUnit = DevExpress.XtraCharts.DateTimeMeasureUnit.Month
                            xyChart.AxisX.DateTimeScaleOptions.GridAlignment = DevExpress.XtraCharts.DateTimeGridAlignment.Month
                        Case "Quarter"
                            xyChart.AxisX.DateTimeScaleOptions.MeasureUnit = DevExpress.XtraCharts.DateTimeMeasureUnit.Quarter
                            xyChart.AxisX.DateTimeScaleOptions.GridAlignment = DevExpress.XtraCharts.DateTimeGridAlignment.Quarter
                        Case "Year"
                            xyChart.AxisX.DateTimeScaleOptions.MeasureUnit = DevExpress.XtraCharts.DateTimeMeasureUnit.Year
                            xyChart.AxisX.DateTimeScaleOptions.GridAlignment = DevExpress.XtraCharts.DateTimeGridAlignment.Year
                    End Select
                    xyChart.AxisX.DateTimeScaleOptions.GridSpacing = Count
                    xyChart.AxisX.DateTimeScaleOptions.ScaleMode = ScaleMode.Manual

                End If
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' First-time setup for this report ID. It marks the ID as entered, empties its remembered
    ''' parameters and localizes every parameter description by name.
    ''' </summary>
    Public Sub presetParameters()
        Try

            If parametersEntered.ContainsKey(ID) Then
                parametersEntered.Item(ID) = True
            Else
                parametersEntered.Add(ID, True)
            End If
            If lastParameters.ContainsKey(ID) Then
                lastParameters.Item(ID).Clear()
            End If
            For Each p In Parameters
                p.Description = Localizer.Localize(p.Name, currentCulture)
            Next
            ' A missing parameter gets a standalone Parameter object holding a default value
            ' (Minute, 15, and midnight yesterday to midnight today). These objects feed only the
            ' trace lines and are not added to Parameters.
            Dim groupBase = Parameters("TimeGroupBase")
            If groupBase Is Nothing Then
                groupBase = New Parameter
                groupBase.Value = "Minute"
            End If
            Dim groupCount = Parameters("TimeGroupCount")
            If groupCount Is Nothing Then
                groupCount = New Parameter
                groupCount.Value = 15
            End If
            If groupBase IsNot Nothing And groupCount IsNot Nothing Then
                Dim startTime As Parameter = Parameters("StartTime")
                Dim endTime As Parameter = Parameters("EndTime")
                ' StartTimeElement with Day and 1 gives midnight of the previous day, and
                ' EndTimeElement adds one day to that, giving midnight today.
                Dim defaultTimeFrom As Date = StartTimeElement(ServerTime.Now, "Day", 1)
                If startTime Is Nothing Then
                    startTime = New Parameter
                    startTime.Value = defaultTimeFrom
                End If
                If endTime Is Nothing Then
                    endTime = New Parameter
                    endTime.Value = EndTimeElement(defaultTimeFrom, "Day", 1)
                End If
                trace.Info("Preset Parameter ", groupBase.Name, " to value: ", groupBase.DisplayValue)
                trace.Info("Preset Parameter ", groupCount.Name, " to value: ", groupCount.DisplayValue)
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the start of a window that ends at the current unit boundary and reaches back
    ''' TimeGroupCount units. For 14:37 with Minute and 15, the time is truncated to 14:37 and the
    ''' result is 14:22. An unknown base, or any exception, returns the input unchanged.
    ''' </summary>
    Public Shared Function StartTimeElement(time As DateTime, TimeGroupBase As String, TimeGroupCount As Integer) As Date
        Try
            Select Case TimeGroupBase
                Case "Minute"
                    Dim timeFrom = time.Add(-time.TimeOfDay)
                    timeFrom = timeFrom.AddHours(time.Hour)
                    timeFrom = timeFrom.AddMinutes(time.Minute)
                    Return timeFrom.AddMinutes(-TimeGroupCount)
                Case "Hour"
                    Dim timeFrom = time.Add(-time.TimeOfDay)
                    timeFrom = timeFrom.AddHours(time.Hour)
                    Return timeFrom.AddHours(-TimeGroupCount)
                Case "Day"
                    Dim timeFrom = time.Add(-time.TimeOfDay)
                    Return timeFrom.AddDays(-TimeGroupCount)
                Case "Week"
                    Dim timeFrom = time.Add(-time.TimeOfDay)
                    ' DayOfWeek is Sunday=0, so a Wednesday moves back two days to Monday, while a
                    ' Sunday moves forward one day to the next Monday. The result then goes back
                    ' TimeGroupCount weeks.
                    timeFrom = timeFrom.AddDays(-time.DayOfWeek + 1)
                    Return timeFrom.AddDays(-TimeGroupCount * 7)
                Case "Month"
                    Dim timeFrom = time.Add(-time.TimeOfDay)
                    timeFrom = timeFrom.AddDays(-time.Day + 1)
                    Return timeFrom.AddMonths(-TimeGroupCount)
                Case "Quarter"
                    ' Quarter index from the month: month 8 gives (7 \ 3) + 1 = 3, and the code
                    ' jumps to January plus (3 − 1) × 3 months, which is July. The result then
                    ' goes back TimeGroupCount × 3 months.
                    Dim month_of_Quarterstart As Integer = ((time.Month - 1) \ 3) + 1
                    Dim timeFrom = time.Add(-time.TimeOfDay)
                    timeFrom = timeFrom.AddDays(-time.Day + 1)
                    timeFrom = timeFrom.AddMonths(-time.Month + 1)
                    timeFrom = timeFrom.AddMonths((month_of_Quarterstart - 1) * 3)
                    Return timeFrom.AddMonths(-TimeGroupCount * 3)
                Case "Year"
                    Dim timeFrom = time.Add(-time.TimeOfDay)
                    timeFrom = timeFrom.AddDays(-time.DayOfYear + 1)
                    Return timeFrom.AddYears(-TimeGroupCount)
            End Select
        Catch ex As Exception
        End Try
        Return time
    End Function
    ''' <summary>
    ''' Adds TimeGroupCount units to the start, the counterpart of StartTimeElement. An unknown base
    ''' returns the start unchanged.
    ''' </summary>
    Public Shared Function EndTimeElement(startTime As DateTime, TimeGroupBase As String, TimeGroupCount As Integer) As Date
        Try
            Select Case TimeGroupBase
                Case "Minute"
                    Return startTime.AddMinutes(TimeGroupCount)
                Case "Hour"
                    Return startTime.AddHours(TimeGroupCount)
                Case "Day"
                    Return startTime.AddDays(TimeGroupCount)
                Case "Week"
                    Return startTime.AddDays(TimeGroupCount * 7)
                Case "Month"
                    Return startTime.AddMonths(TimeGroupCount)
                Case "Quarter"
                    Return startTime.AddMonths(TimeGroupCount * 3)
                Case "Year"
                    Return startTime.AddYears(TimeGroupCount)
            End Select
        Catch ex As Exception
        End Try
        Return startTime
    End Function
    ''' <summary>
    ''' Rebuilds the Skills lookup from the skills permitted to the client, sorted by name, with the
    ''' ID as value. DataSourceDemanded later reads these IDs as IEnumerable(Of Integer).
    ''' </summary>
    Public Sub setSkillParameters()
        Try
            If parameterExists("Skills") Then
                Dim defaultParameter As Parameter = Parameters("Skills")
                ' The cast requires the parameter to use a static list lookup. Any other lookup
                ' type throws, and the exception is logged.
                Dim lookupsettings As StaticListLookUpSettings = defaultParameter.LookUpSettings
                lookupsettings.LookUpValues.Clear()
                ' When API is Nothing, the ?. yields Nothing and For Each throws. The Catch logs
                ' it, and the just-cleared list stays empty.
                For Each skill In API?.GetPermittedSkills.OrderBy(Function(Sk) Sk.Name)
                    Dim DataSource As New LookUpValue
                    DataSource.Value = skill.ID
                    DataSource.Description = skill.Name
                    lookupsettings.LookUpValues.Add(DataSource)
                Next
                lookupsettings = Nothing
                trace.Info("Set Parameter ", defaultParameter.Name, " to value: ", defaultParameter.DisplayValue)
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same scheme as setSkillParameters, for the permitted languages.
    ''' </summary>
    Public Sub setLanguageParameters()
        Try
            If parameterExists("Languages") Then
                Dim defaultParameter As Parameter = Parameters("Languages")
                Dim lookupsettings As StaticListLookUpSettings = defaultParameter.LookUpSettings
                lookupsettings.LookUpValues.Clear()
                For Each language In API?.GetPermittedLanguages.OrderBy(Function(Lg) Lg.Name)
                    Dim DataSource As New LookUpValue
                    DataSource.Value = language.ID
                    DataSource.Description = language.Name
                    lookupsettings.LookUpValues.Add(DataSource)
                Next
                lookupsettings = Nothing
                trace.Info("Set Parameter ", defaultParameter.Name, " to value: ", defaultParameter.DisplayValue)
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Same scheme as setSkillParameters, for the permitted agents. Their IDs must reach
    ''' DataSourceDemanded as Long values to produce a filter.
    ''' </summary>
    Public Sub setAgentParameters()
        Try
            If parameterExists("Agents") Then
                Dim defaultParameter As Parameter = Parameters("Agents")
                Dim lookupsettings As StaticListLookUpSettings = defaultParameter.LookUpSettings
                lookupsettings.LookUpValues.Clear()
                For Each agent In API?.GetPermittedAgents.OrderBy(Function(Ag) Ag.Name)
                    Dim DataSource As New LookUpValue
                    DataSource.Value = agent.ID
                    DataSource.Description = agent.Name
                    lookupsettings.LookUpValues.Add(DataSource)
                Next
                lookupsettings = Nothing
                trace.Info("Set Parameter ", defaultParameter.Name, " to value: ", defaultParameter.DisplayValue)
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Offers each supported culture name as a value. Its description is the culture's name
    ''' localized in the current culture, and the list is sorted by that description.
    ''' </summary>
    Public Sub setCultureParameters()
        Try
            If parameterExists("Culture") Then
                Dim defaultParameter As Parameter = Parameters("Culture")
                Dim lookupsettings As StaticListLookUpSettings = defaultParameter.LookUpSettings
                lookupsettings.LookUpValues.Clear()
                Dim list As New Generic.List(Of LookUpValue)
                For Each cult In ProjectConstants.SupportedLanguages
                    Dim DataSource As New LookUpValue
                    Dim c As New Globalization.CultureInfo(cult)
                    DataSource.Value = cult
                    DataSource.Description = Localizer.Localize(c, currentCulture)
                    list.Add(DataSource)
                Next
                lookupsettings.LookUpValues.AddRange(list.OrderBy(Function(LV) LV.Description))
                lookupsettings = Nothing
                trace.Info("Set Parameter ", defaultParameter.Name, " to value: ", defaultParameter.DisplayValue)
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Values are enum member names, matching the IEnumerable(Of String) that DataSourceDemanded
    ''' quotes into the filter. Descriptions are localized and sorted.
    ''' </summary>
    Public Sub setConversationTypeParameters()
        Try
            If parameterExists("ConversationTypes") Then
                Dim defaultParameter As Parameter = Parameters("ConversationTypes")
                Dim lookupsettings As StaticListLookUpSettings = defaultParameter.LookUpSettings
                lookupsettings.LookUpValues.Clear()
                Dim lookupValues As New List(Of LookUpValue)
                For Each c As ConversationType In [Enum].GetValues(GetType(ConversationType))
                    Dim DataSource As New LookUpValue
                    DataSource.Value = c.ToString
                    DataSource.Description = Localizer.Localize(c.ToString, currentCulture)
                    lookupValues.Add(DataSource)
                Next
                lookupsettings.LookUpValues.AddRange(lookupValues.OrderBy(Function(LV) LV.Description))
                lookupsettings = Nothing
                trace.Info("Set Parameter ", defaultParameter.Name, " to value: ", defaultParameter.DisplayValue)
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The seven values are the names that setXRChartPrimaryAxis, StartTimeElement and the SQL
    ''' datepart substitution all understand. The order is fixed from smallest to largest unit, not
    ''' sorted by description.
    ''' </summary>
    Public Sub setTimeGroupBaseParameters()
        Try
            If parameterExists("TimeGroupBase") Then
                Dim defaultParameter As Parameter = Parameters("TimeGroupBase")
                Dim lookupsettings As StaticListLookUpSettings = defaultParameter.LookUpSettings
                lookupsettings.LookUpValues.Clear()

                lookupsettings.LookUpValues.Add(New LookUpValue With {.Value = "Minute", .Description = Localizer.Localize(.Value.ToString, currentCulture)})
                lookupsettings.LookUpValues.Add(New LookUpValue With {.Value = "Hour", .Description = Localizer.Localize(.Value.ToString, currentCulture)})
                lookupsettings.LookUpValues.Add(New LookUpValue With {.Value = "Day", .Description = Localizer.Localize(.Value.ToString, currentCulture)})
                lookupsettings.LookUpValues.Add(New LookUpValue With {.Value = "Week", .Description = Localizer.Localize(.Value.ToString, currentCulture)})
                lookupsettings.LookUpValues.Add(New LookUpValue With {.Value = "Month", .Description = Localizer.Localize(.Value.ToString, currentCulture)})
                lookupsettings.LookUpValues.Add(New LookUpValue With {.Value = "Quarter", .Description = Localizer.Localize(.Value.ToString, currentCulture)})
                lookupsettings.LookUpValues.Add(New LookUpValue With {.Value = "Year", .Description = Localizer.Localize(.Value.ToString, currentCulture)})

                lookupsettings = Nothing
                trace.Info("Set Parameter ", defaultParameter.Name, " to value: ", defaultParameter.DisplayValue)
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Translate CalculatedField Expression
    ''' </summary>
    Public Sub setUnboundCalculatedFieldExpression()
        ' Rebuilds the header field's expression from the localized template. %1% and %2% are
        ' replaced with the start and end the user entered, and the text is wrapped in single
        ' quotes so the report evaluates it as a string literal.
        Try
            For Each cf In CalculatedFields
                If cf.Name = "_HeaderExpressionName" Then
                    cf.DisplayName = Localizer.Localize("_HeaderExpressionName", currentCulture)
                    cf.Expression = Localizer.Localize("Report_HeaderExpression", currentCulture)
                    If parameterExists("StartTime") Then
                        cf.Expression = cf.Expression.Replace("%1%", Localizer.Localize(originalStartTimeParameterValue, String.Empty, False, currentCulture))
                    End If
                    If parameterExists("EndTime") Then
                        cf.Expression = cf.Expression.Replace("%2%", Localizer.Localize(originalEndTimeParameterValue, String.Empty, False, currentCulture))
                    End If
                    cf.Expression = "'" & cf.Expression & "'"
                End If
            Next
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Lists and combo boxes that hold reports show the design name.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return designName
    End Function
    ''' <summary>
    ''' For "{A:dd.MM HH:mm}" it stores "dd.MM HH:mm" for the chart and returns "{A:}" turned into
    ''' "#A#". A bare "{A}" becomes "#A#" and stores nothing. myCustomDrawAxisLabel only uses the
    ''' stored format, not the returned text.
    ''' </summary>
    Private Function getaxisLabelPattern(pattern As String, chart As XRChart) As String
        Try
            If pattern.Contains("{A}") Then
                Return pattern.Replace("{A}", "#A#")
            Else
                If pattern.Contains("{A:") Then
                    Dim List_Start = pattern.IndexOf("{A:")
                    Dim List_End = pattern.IndexOf("}", List_Start)
                    axisLabelPattern.Add(chart, pattern.Substring(List_Start + 3, List_End - List_Start - 3))
                    Return pattern.Replace(axisLabelPattern(chart), "").Replace("{A:}", "#A#")
                Else
                    Return pattern
                End If
            End If

        Catch ex As Exception
            trace.Error(ex)
        End Try
        Return pattern
    End Function
    Private argumentLegendPattern As Dictionary(Of XRChart, String) = New Dictionary(Of XRChart, String)
    ''' <summary>
    ''' Same extraction for a series legend pattern. A second series on the same chart with
    ''' "{A:...}" makes Add throw; the Catch logs it and that series keeps its original pattern.
    ''' </summary>
    Private Function getLegendArgumentPattern(S As Series, chart As XRChart) As String
        Try
            If S.LegendTextPattern.Contains("{A}") Then
                Return S.LegendTextPattern.Replace("{A}", "#A#")
            Else
                If S.LegendTextPattern.Contains("{A:") Then
                    Dim List_Start = S.LegendTextPattern.IndexOf("{A:")
                    Dim List_End = S.LegendTextPattern.IndexOf("}", List_Start)
                    argumentLegendPattern.Add(chart, S.LegendTextPattern.Substring(List_Start + 3, List_End - List_Start - 3))
                    Return S.LegendTextPattern.Replace(argumentLegendPattern(chart), "").Replace("{A:}", "#A#")
                Else
                    Return S.LegendTextPattern
                End If
            End If

        Catch ex As Exception
            trace.Error(ex)
        End Try
        Return S.LegendTextPattern
    End Function

    Private argumentLabelPattern As Dictionary(Of XRChart, String) = New Dictionary(Of XRChart, String)
    ''' <summary>
    ''' Same extraction for the point label pattern, stored per chart in argumentLabelPattern and
    ''' used by myCustomDrawSeriesPoint.
    ''' </summary>
    Private Function getLabelArgumentPattern(S As Series, chart As XRChart) As String
        Try
            If S.Label.TextPattern.Contains("{A}") Then
                Return S.Label.TextPattern.Replace("{A}", "#A#")
            Else
                If S.Label.TextPattern.Contains("{A:") Then
                    Dim List_Start = S.Label.TextPattern.IndexOf("{A:")
                    Dim List_End = S.Label.TextPattern.IndexOf("}", List_Start)
                    argumentLabelPattern.Add(chart, S.Label.TextPattern.Substring(List_Start + 3, List_End - List_Start - 3))
                    Return S.Label.TextPattern.Replace(argumentLabelPattern(chart), "").Replace("{A:}", "#A#")
                Else
                    Return S.Label.TextPattern
                End If
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
        Return S.Label.TextPattern
    End Function

    ''' <summary>
    ''' Rewrites every series' label and legend pattern in place to the "#A#" form. Later calls find
    ''' no "{A" and return the pattern unchanged, so the rewrite takes effect once.
    ''' </summary>
    Private Sub myCustomDrawSeries(sender As Object, e As CustomDrawSeriesEventArgs)
        Dim Chart As XRChart = CType(sender, XRChart)
        For Each S As Series In Chart.Series
            If Not String.IsNullOrEmpty(S.Label.TextPattern) Then
                S.Label.TextPattern = getLabelArgumentPattern(S, Chart)
            End If
            If Not String.IsNullOrEmpty(S.LegendTextPattern) Then
                S.LegendTextPattern = getLegendArgumentPattern(S, Chart)
            End If
        Next
    End Sub
    ''' <summary>
    ''' Fills the "#A#" placeholder with the point's argument as a date. It uses the chart's stored
    ''' format, or the default date text when none was stored. It acts when the argument member or
    ''' any value member name contains "Time".
    ''' </summary>
    Private Sub myCustomDrawSeriesPoint(sender As Object, e As CustomDrawSeriesPointEventArgs)
        Try
            Dim arg = e.SeriesPoint.Argument
            Dim argValue As Integer
            If Not Integer.TryParse(arg, argValue) Then
                argValue = -1
            End If
            If e.Series.ArgumentDataMember.Contains("Time") Then
                Dim date_value As DateTime
                If [DateTime].TryParse(arg, date_value) Then
                    If e.LabelText.Contains("#A#") Then
                        e.LabelText = e.LabelText.Replace("#A#", If(argumentLabelPattern.ContainsKey(CType(sender, XRChart)), date_value.ToString(argumentLabelPattern(CType(sender, XRChart))), date_value.ToString))
                    End If
                    If e.LegendText.Contains("#A#") Then
                        If argumentLegendPattern.ContainsKey(CType(sender, XRChart)) Then
                            e.LegendText = e.LegendText.Replace("#A#", date_value.ToString(argumentLegendPattern(CType(sender, XRChart))))
                        Else
                            ' Without a stored legend format, the legend repeats the already
                            ' formatted label text.
                            e.LegendText = e.LabelText
                        End If
                    End If
                End If
            End If
            For Each s As Object In e.Series.ValueDataMembers
                Dim valueName As String = CStr(s)
                If valueName.Contains("Time") Then
                    Dim date_value As DateTime
                    If [DateTime].TryParse(arg, date_value) Then
                        If e.LabelText.Contains("#A#") Then
                            e.LabelText = e.LabelText.Replace("#A#", If(argumentLabelPattern.ContainsKey(CType(sender, XRChart)), date_value.ToString(argumentLabelPattern(CType(sender, XRChart))), date_value.ToString))
                        End If
                        If e.LegendText.Contains("#A#") Then
                            If argumentLegendPattern.ContainsKey(CType(sender, XRChart)) Then
                                e.LegendText = e.LegendText.Replace("#A#", date_value.ToString(argumentLegendPattern(CType(sender, XRChart))))
                            Else
                                e.LegendText = e.LabelText
                            End If
                        End If
                    End If
                End If
            Next

        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub
#End Region

End Class
