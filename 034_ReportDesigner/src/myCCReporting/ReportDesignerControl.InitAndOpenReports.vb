' Configures which report designer commands are visible for a given permission and role, then
' handles the command handler's events for creating a new report, closing the designer and saving
' every changed report. Open reports are found by walking the documents of the designer's tabbed
' MDI manager, cast to a DocumentManager. Only documents that have a floating form are visited,
' and the first child control of each form is taken as its XRDesignPanel. A newly opened report
' has its SQL data source pointed at the shared sqlConnectionParameters, and a report loaded from
' a .repx file also has its first custom query refreshed from the matching template. Saving goes
' through saveReport, and a layout that is not a myccReport is first converted to one by a layout
' round trip. Init must run before any handler events can arrive, because the Handles clauses only
' see the handler object that Init assigns.
Imports DevExpress.XtraReports.UserDesigner
Imports DevExpress.XtraReports.Extensions
Imports DevExpress.XtraBars.Docking
Imports DevExpress.XtraReports.UI
Imports myCCReport
Imports System.IO
Imports System.Data.SqlClient
Imports System.ComponentModel
Imports VellaTo.Permissions.Base
Imports DevExpress.DataAccess
Imports DevExpress.DataAccess.Sql
Imports wellevex.Localization
Imports DevExpress.XtraEditors

Namespace myCCReporting
Partial Public Class ReportDesignerControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' Stores the permission in lastPermissionUsed and applies visibility changes on top of
    ''' whatever earlier calls left. Nothing is reset first, so a command hidden by an earlier Read
    ''' call stays hidden after a later Full call unless this method shows it again.
    ''' </summary>
    Public Sub Init(ByVal Permission As Permission)
        Try
            lastPermissionUsed = Permission
            Me.ReportDesigner.SetCommandVisibility(CType(26, ReportCommand), CommandVisibility.None)
            Me.ReportDesigner.SetCommandVisibility(CType(3, ReportCommand), CommandVisibility.None)
            Me.ReportDesigner.SetCommandVisibility(CType(15, ReportCommand), CommandVisibility.None)
            Me.ReportDesigner.SetCommandVisibility(CType(31, ReportCommand), CommandVisibility.None)
            Me.ReportDesigner.SetCommandVisibility(CType(35, ReportCommand), CommandVisibility.None)
            Me.ReportDesigner.SetCommandVisibility(CType(34, ReportCommand), CommandVisibility.None)
            ' A role other than Supervisor or Administrator leaves command 4 in whatever state it
            ' was already in.
            If DesignerMode = Global.ReportDesigner.DesignerMode.Supervisor Then
                Me.ReportDesigner.SetCommandVisibility(CType(4, ReportCommand), CommandVisibility.None)
            ElseIf DesignerMode = Global.ReportDesigner.DesignerMode.Administrator Then
                Me.ReportDesigner.SetCommandVisibility(CType(4, ReportCommand), CommandVisibility.All)
            End If
            ' commandHandler is WithEvents, so clearing it detaches the Handles subscriptions. A
            ' permission other than Full or Read therefore leaves no handler, and this
            ' control gets no new-report, closing or save-all events.
            If Not commandHandler Is Nothing Then
                Me.ReportDesigner.RemoveCommandHandler(commandHandler)
                commandHandler = Nothing
            End If
            ' Full shows command 3 again after it was hidden above, and also shows 25.
            If Permission = Permission.Full Then
                ' The handler receives the same permission and role, so it can apply its own rules
                ' to the commands it intercepts.
                commandHandler = New CommandHandler(Me.ReportDesigner, Permission, Me.DesignerMode)
                Me.ReportDesigner.SetCommandVisibility(CType(3, ReportCommand), CommandVisibility.All)
                Me.ReportDesigner.SetCommandVisibility(CType(25, ReportCommand), CommandVisibility.All)
                Me.ReportDesigner.AddCommandHandler(commandHandler)
            ElseIf Permission = Permission.Read Then
                ' Read first hides every value the enum defines, which overrides the role rules
                ' above, and then shows only command 25.
                For Each command As ReportCommand In [Enum].GetValues(GetType(ReportCommand))
                    Me.ReportDesigner.SetCommandVisibility(command, CommandVisibility.None)
                Next
                Me.ReportDesigner.SetCommandVisibility(CType(25, ReportCommand), CommandVisibility.All)

                commandHandler = New CommandHandler(Me.ReportDesigner, Permission, Me.DesignerMode)
                Me.ReportDesigner.AddCommandHandler(commandHandler)
            End If
        Catch ex As Exception
            ' Any exception is logged and swallowed, so visibility changes can be left partly
            ' applied and the control can end up with no handler.
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Assigns the ID only to the active report, and only when both its design name and its
    ''' description equal the given values. A report with any other name, or no active panel, is
    ''' left unchanged.
    ''' </summary>
    Public Sub updateCurrentReport(ByVal Name As String, ByVal Description As String, ByVal ID As Integer)
        Try
            If Not Me.ReportDesigner.ActiveDesignPanel Is Nothing Then
                If Not Me.ReportDesigner.ActiveDesignPanel.Report Is Nothing Then
                    ' The cast assumes the active report is a myccReport. Any other type throws,
                    ' and the exception is logged by the Catch below.
                    Dim currentReport As myccReport = CType(Me.ReportDesigner.ActiveDesignPanel.Report, myccReport)
                    If currentReport.designName = Name And currentReport.designDescription = Description Then
                        currentReport.ID = ID
                    End If
                End If
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

	''' <summary>
	''' Applies only to reports in floating document forms, because documents without a Form are
	''' skipped.
	''' </summary>
	Public Sub StopPageBuilding()
		Try
			' Iterate through all open reports and stop page building
			For Each document As DevExpress.XtraBars.Docking2010.Views.BaseDocument In CType(Me.ReportDesigner.XtraTabbedMdiManager, DevExpress.XtraBars.Docking2010.DocumentManager).View.Documents
				Dim floatForm As DevExpress.XtraBars.Docking2010.FloatDocumentForm = document.Form
				If Not floatForm Is Nothing Then
					' Assumes the first child control of the document is the design panel. Any
					' other layout throws, which ends the loop and is logged.
					Dim designpanel As DevExpress.XtraReports.UserDesigner.XRDesignPanel = CType(floatForm.Document.Control.Controls(0), DevExpress.XtraReports.UserDesigner.XRDesignPanel)
					designpanel.Report.StopPageBuilding()
				End If
			Next
		Catch ex As Exception
			trace.Error(ex)
		End Try
	End Sub
	''' <summary>
	''' An OK result from the selector builds a report from a template, and Yes opens a .repx file
	''' from disk. Any other result does nothing.
	''' </summary>
	Private Sub commandHandler_onNewReportClicked(sender As Object, e As EventArgs) Handles commandHandler.NewReportClicked
		Try
			Using selector As New ReportSelector
			Dim Result = selector.ShowDialog
			If Result = DialogResult.OK Then
				Dim SelectedReport As myccReport = Nothing
				' A report type that matches none of these cases leaves SelectedReport as Nothing,
				' so no report is opened.
				Select Case selector.getSelectedReportType
					Case ReportTemplates.ReportType.Agent
						SelectedReport = New ReportTemplates.AgentReport()
					Case ReportTemplates.ReportType.Alarm
						SelectedReport = New ReportTemplates.AlarmReport()
					Case ReportTemplates.ReportType.Conversation
						SelectedReport = New ReportTemplates.ConversationTrackingReport()
					Case ReportTemplates.ReportType.ConversationRawData
						SelectedReport = New ReportTemplates.ConversationRawDataReport()
				End Select
				If Not SelectedReport Is Nothing Then
					' Unless full templates are requested, the template is reduced to an empty
					' 20-unit detail band plus top and bottom margins. Its data source and query
					' are kept.
					If Not viewAsFullTemplate Then
						' Remove all controls from all bands
						For Each reportBand As Band In SelectedReport.Bands
							reportBand.Controls.Clear()
							If TypeOf reportBand Is DevExpress.XtraReports.UI.GroupHeaderBand Then
								Dim headerBand As DevExpress.XtraReports.UI.GroupHeaderBand = DirectCast(reportBand, DevExpress.XtraReports.UI.GroupHeaderBand)
								headerBand.GroupFields.Clear() ' Removes all group fields
							End If
						Next
						SelectedReport.Bands.Clear()
						'Load Detail and page band

						SelectedReport.Bands.Add(New DetailBand With {.HeightF = 20})
						SelectedReport.Bands.Add(New TopMarginBand())
						SelectedReport.Bands.Add(New BottomMarginBand())
					End If
					' The cast assumes the template's DataSource is a SqlDataSource. The server
					' name doubles as the connection name.
					Dim dataSource As SqlDataSource = SelectedReport.DataSource
					dataSource.ConnectionParameters = sqlConnectionParameters
					dataSource.ConnectionName = sqlConnectionParameters.ServerName

					' Now open the report in the designer
					Me.ReportDesigner.OpenReport(SelectedReport)
					' Marking the new report Changed makes it count for hasChangedReports and
					' saveAllChangedReports, so it is offered for saving even if it is never
					' edited.
					Me.ReportDesigner.ActiveDesignPanel.ReportState = ReportState.Changed
				End If
			ElseIf Result = DialogResult.Yes Then
				Using fileDialog As New OpenFileDialog
				fileDialog.Filter = "|*.repx" ' Allow only RepX files
				If fileDialog.ShowDialog = DialogResult.OK Then
					' Now open the report in the designer
					Me.ReportDesigner.OpenReport(fileDialog.FileName)
					Me.ReportDesigner.ActiveDesignPanel.ReportState = ReportState.Changed
					' The connection is assigned before the schema update, so RebuildResultSchema
					' runs against the shared connection and not the one stored in the file.
					Dim dataSource As SqlDataSource = Me.ReportDesigner.ActiveDesignPanel.Report.DataSource
					dataSource.ConnectionParameters = sqlConnectionParameters
					dataSource.ConnectionName = sqlConnectionParameters.ServerName
					updateReportSchemaToLatest(Me.ReportDesigner.ActiveDesignPanel.Report)
				End If
				End Using
			End If
			End Using
		Catch ex As Exception
			trace.Error(ex)
		End Try

	End Sub

	''' <summary>
	''' Only the first query is examined. If it is a CustomSqlQuery named after one of the four
	''' templates, its parameters and SQL are replaced with those of a freshly built template, which
	''' is disposed afterwards. For example, a file whose queries are ConversationTrackingStatistics
	''' and one other ends up with only the first, now carrying the current template's SQL.
	''' </summary>
	Private Sub updateReportSchemaToLatest(ByVal Report As XtraReport)
		Try
			Dim dataSource As SqlDataSource = Report.DataSource
			If Not dataSource.Queries.FirstOrDefault Is Nothing AndAlso TypeOf dataSource.Queries.FirstOrDefault Is CustomSqlQuery Then
				Dim query As CustomSqlQuery = CType(dataSource.Queries.FirstOrDefault, CustomSqlQuery)
				' An unrecognised query name leaves the query unchanged, but the lines after this
				' Select still apply to it.
				Select Case query.Name
					Case "ConversationTrackingStatistics"
						Using update As New ReportTemplates.ConversationTrackingReport
							query.Parameters.Clear()
							query.Parameters.AddRange(update.SqlDataSource.Queries.FirstOrDefault.Parameters)
							query.Sql = CType(update.SqlDataSource.Queries.FirstOrDefault, CustomSqlQuery).Sql
						End Using
					Case "ConversationTrackingDetails"
						Using update As New ReportTemplates.ConversationRawDataReport
							query.Parameters.Clear()
							query.Parameters.AddRange(update.SqlDataSource.Queries.FirstOrDefault.Parameters)
							query.Sql = CType(update.SqlDataSource.Queries.FirstOrDefault, CustomSqlQuery).Sql
						End Using
					Case "AgentTrackingDetails"
						Using update As New ReportTemplates.AgentReport
							query.Parameters.Clear()
							query.Parameters.AddRange(update.SqlDataSource.Queries.FirstOrDefault.Parameters)
							query.Sql = CType(update.SqlDataSource.Queries.FirstOrDefault, CustomSqlQuery).Sql
						End Using
					Case "AlarmTracking"
						Using update As New ReportTemplates.AlarmReport
							query.Parameters.Clear()
							query.Parameters.AddRange(update.SqlDataSource.Queries.FirstOrDefault.Parameters)
							query.Sql = CType(update.SqlDataSource.Queries.FirstOrDefault, CustomSqlQuery).Sql
						End Using
				End Select
				' Clearing before the re-add drops every query except the first, whether or not
				' its name matched.
				dataSource.Queries.Clear()
				dataSource.Queries.Add(query)
				' Rebuilding the result schema contacts the database, so a connection failure here
				' is only logged.
				dataSource.RebuildResultSchema()
			End If
		Catch ex As Exception
			trace.Error(ex)
		End Try

	End Sub

	''' <summary>
	''' Round-trips the layout through a new myccReport and returns that report's layout in a new
	''' stream. It returns Nothing on failure.
	''' </summary>
	Private Function convertToMyCCReportStream(ByVal report As XtraReport) As MemoryStream
		Try
			Using reportstream As New MemoryStream
				report.SaveLayout(reportstream)
				' Rewinding is required because SaveLayout leaves the position at the end, and
				' LoadLayout would otherwise read nothing.
				reportstream.Position = 0
				Dim unbound As New myccReport
				unbound.LoadLayout(reportstream)
				reportstream.Flush()
				reportstream.Close()
				Dim convertedstream As New MemoryStream
				unbound.SaveLayout(convertedstream)
				Return convertedstream
			End Using
		Catch ex As Exception
			trace.Error(ex)
		End Try
		Return Nothing
	End Function

	''' <summary>
	''' Produces a myccReport copy of any XtraReport by saving its layout and loading it into a new
	''' instance. It returns Nothing on failure. The copy is a separate object from the report shown
	''' in the designer.
	''' </summary>
	Private Function convertToMyCCReport(ByVal report As XtraReport) As myccReport
		Try
			Using reportstream As New MemoryStream
				report.SaveLayout(reportstream)
				reportstream.Position = 0
				Dim unbound As New myccReport
				unbound.LoadLayout(reportstream)
				Return unbound
			End Using
		Catch ex As Exception
			trace.Error(ex)
		End Try
		Return Nothing
	End Function

	''' <summary>
	''' Prompts only when at least one floating report is Changed. Yes saves them all, and No marks
	''' them Saved so they no longer count as changed.
	''' </summary>
	Private Sub commandHandler_DesignerClosing(sender As Object, e As EventArgs) Handles commandHandler.DesignerClosing
		Try
			If hasChangedReports() Then
				If XtraMessageBox.Show(Localizer.Localize("SaveChangedReports"), Localizer.Localize("Save"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
					saveAllChangedReports()
				Else
					setAllReportsToSaved()
				End If
			End If
		Catch ex As Exception
			trace.Error(ex)
		End Try

	End Sub
	''' <summary>
	''' Returns True at the first floating panel in the Changed state. It returns False when there
	''' is none, when any part of the document chain is Nothing, or when an exception occurs.
	''' </summary>
	Private Function hasChangedReports() As Boolean
		Try
			If Not Me.ReportDesigner Is Nothing Then
				If Not Me.ReportDesigner.XtraTabbedMdiManager Is Nothing Then
					If Not CType(Me.ReportDesigner.XtraTabbedMdiManager, DevExpress.XtraBars.Docking2010.DocumentManager).View Is Nothing Then
						If Not CType(Me.ReportDesigner.XtraTabbedMdiManager, DevExpress.XtraBars.Docking2010.DocumentManager).View.Documents Is Nothing Then
							For Each document As DevExpress.XtraBars.Docking2010.Views.BaseDocument In CType(Me.ReportDesigner.XtraTabbedMdiManager, DevExpress.XtraBars.Docking2010.DocumentManager).View.Documents
								Dim floatForm As DevExpress.XtraBars.Docking2010.FloatDocumentForm = document.Form
								If Not floatForm Is Nothing Then
									Dim designpanel As DevExpress.XtraReports.UserDesigner.XRDesignPanel = CType(floatForm.Document.Control.Controls(0), DevExpress.XtraReports.UserDesigner.XRDesignPanel)
									If designpanel.ReportState = DevExpress.XtraReports.UserDesigner.ReportState.Changed Then
										Return True
									End If
								End If
							Next
						End If
					End If
				End If
			End If
		Catch ex As Exception
			trace.Error(ex)
		End Try
		Return False
	End Function
	''' <summary>
	''' Matches against the design panel's control Name, not the report's name, and returns False on
	''' any failure.
	''' </summary>
	Private Function hasReport(ByVal Name As String) As Boolean
		Try
			If Not Me.ReportDesigner Is Nothing Then
				If Not Me.ReportDesigner.XtraTabbedMdiManager Is Nothing Then
					If Not CType(Me.ReportDesigner.XtraTabbedMdiManager, DevExpress.XtraBars.Docking2010.DocumentManager).View Is Nothing Then
						If Not CType(Me.ReportDesigner.XtraTabbedMdiManager, DevExpress.XtraBars.Docking2010.DocumentManager).View.Documents Is Nothing Then
							For Each document As DevExpress.XtraBars.Docking2010.Views.BaseDocument In CType(Me.ReportDesigner.XtraTabbedMdiManager, DevExpress.XtraBars.Docking2010.DocumentManager).View.Documents
								Dim floatForm As DevExpress.XtraBars.Docking2010.FloatDocumentForm = document.Form
								If Not floatForm Is Nothing Then
									Dim designpanel As DevExpress.XtraReports.UserDesigner.XRDesignPanel = CType(floatForm.Document.Control.Controls(0), DevExpress.XtraReports.UserDesigner.XRDesignPanel)
									If designpanel.Name = Name Then
										Return True
									End If
								End If
							Next
						End If
					End If
				End If
			End If
		Catch ex As Exception
			trace.Error(ex)
		End Try
		Return False
	End Function

	''' <summary>
	''' Calls OpenReport with the matched panel's own report object and stops at the first panel
	''' whose control Name matches. It returns False if no panel matches.
	''' </summary>
	Private Function activateReport(ByVal Name As String) As Boolean
		Try
			If Not Me.ReportDesigner Is Nothing Then
				If Not Me.ReportDesigner.XtraTabbedMdiManager Is Nothing Then
					If Not CType(Me.ReportDesigner.XtraTabbedMdiManager, DevExpress.XtraBars.Docking2010.DocumentManager).View Is Nothing Then
						If Not CType(Me.ReportDesigner.XtraTabbedMdiManager, DevExpress.XtraBars.Docking2010.DocumentManager).View.Documents Is Nothing Then
							For Each document As DevExpress.XtraBars.Docking2010.Views.BaseDocument In CType(Me.ReportDesigner.XtraTabbedMdiManager, DevExpress.XtraBars.Docking2010.DocumentManager).View.Documents
								Dim floatForm As DevExpress.XtraBars.Docking2010.FloatDocumentForm = document.Form
								If Not floatForm Is Nothing Then
									Dim designpanel As DevExpress.XtraReports.UserDesigner.XRDesignPanel = CType(floatForm.Document.Control.Controls(0), DevExpress.XtraReports.UserDesigner.XRDesignPanel)
									If designpanel.Name = Name Then
										Me.ReportDesigner.OpenReport(designpanel.Report)
										Return True
									End If
								End If
							Next
						End If
					End If
				End If
			End If
		Catch ex As Exception
			trace.Error(ex)
		End Try
		Return False
	End Function

	''' <summary>
	''' Only Changed panels are switched to Saved. Panels in other states keep their current state.
	''' </summary>
	Private Sub setAllReportsToSaved()
		Try
			If Not Me.ReportDesigner Is Nothing Then
				If Not Me.ReportDesigner.XtraTabbedMdiManager Is Nothing Then
					If Not CType(Me.ReportDesigner.XtraTabbedMdiManager, DevExpress.XtraBars.Docking2010.DocumentManager).View Is Nothing Then
						If Not CType(Me.ReportDesigner.XtraTabbedMdiManager, DevExpress.XtraBars.Docking2010.DocumentManager).View.Documents Is Nothing Then
							For Each document As DevExpress.XtraBars.Docking2010.Views.BaseDocument In CType(Me.ReportDesigner.XtraTabbedMdiManager, DevExpress.XtraBars.Docking2010.DocumentManager).View.Documents
								Dim floatForm As DevExpress.XtraBars.Docking2010.FloatDocumentForm = document.Form
								If Not floatForm Is Nothing Then
									Dim designpanel As DevExpress.XtraReports.UserDesigner.XRDesignPanel = CType(floatForm.Document.Control.Controls(0), DevExpress.XtraReports.UserDesigner.XRDesignPanel)
									If designpanel.ReportState = DevExpress.XtraReports.UserDesigner.ReportState.Changed Then
										designpanel.ReportState = DevExpress.XtraReports.UserDesigner.ReportState.Saved
									End If
								End If
							Next
						End If
					End If
				End If
			End If
		Catch ex As Exception
			trace.Error(ex)
		End Try
	End Sub
	''' <summary>
	''' Saving all reports is driven by the command handler's event and uses the same routine as the
	''' closing prompt.
	''' </summary>
	Private Sub commandHandler_SaveAllReports(sender As Object, e As EventArgs) Handles commandHandler.SaveAllReports
		saveAllChangedReports()
	End Sub

	''' <summary>
	''' Each changed floating report is passed to saveReport, converted to a myccReport first when
	''' needed.
	''' </summary>
	Private Sub saveAllChangedReports()
		Try
			If Not Me.ReportDesigner Is Nothing Then
				If Not Me.ReportDesigner.XtraTabbedMdiManager Is Nothing Then
					If Not CType(Me.ReportDesigner.XtraTabbedMdiManager, DevExpress.XtraBars.Docking2010.DocumentManager).View Is Nothing Then
						If Not CType(Me.ReportDesigner.XtraTabbedMdiManager, DevExpress.XtraBars.Docking2010.DocumentManager).View.Documents Is Nothing Then
							For Each document As DevExpress.XtraBars.Docking2010.Views.BaseDocument In CType(Me.ReportDesigner.XtraTabbedMdiManager, DevExpress.XtraBars.Docking2010.DocumentManager).View.Documents
								Dim floatForm As DevExpress.XtraBars.Docking2010.FloatDocumentForm = document.Form
								If Not floatForm Is Nothing Then
									Dim designpanel As DevExpress.XtraReports.UserDesigner.XRDesignPanel = CType(floatForm.Document.Control.Controls(0), DevExpress.XtraReports.UserDesigner.XRDesignPanel)
									If designpanel.ReportState = DevExpress.XtraReports.UserDesigner.ReportState.Changed Then
										If TypeOf designpanel.Report Is myccReport Then
											' A panel is marked Saved only after saveReport
											' returns. An exception ends the loop through the
											' outer Catch, leaving that panel and every later one
											' still Changed.
											saveReport(CType(designpanel.Report, myccReport))
										Else
											saveReport(convertToMyCCReport(designpanel.Report))
										End If
										designpanel.ReportState = DevExpress.XtraReports.UserDesigner.ReportState.Saved
									End If
								End If
							Next
						End If
					End If
				End If
			End If
		Catch ex As Exception
			trace.Error(ex)
		End Try
	End Sub

End Class
End Namespace
