Option Strict On
Imports System.ComponentModel
Imports System.IO
Imports DevExpress.DataAccess.ConnectionParameters
Imports DevExpress.DataAccess.Sql
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Docking2010
Imports DevExpress.XtraBars.Docking2010.Views
Imports DevExpress.XtraEditors
Imports DevExpress.XtraReports.UI
Imports DevExpress.XtraReports.UserDesigner
Imports VellaTo.GeneralTrace
Imports wellevex.Localization
Imports ReportDesigner.myCCReporting

Namespace myCCReporting
Partial Public Class ReportDesignerControl
    Inherits XtraUserControl

#Region "Report Saving Code"
    ''' <summary>
    ''' Saving always works on a myccReport, so a plain report is converted first. Any error is
    ''' traced and not passed on to the designer.
    ''' </summary>
    Private Sub commandHandler_onSaveReport(ByVal sender As Object, ByVal e As SaveReportLayoutEventArgs) Handles commandHandler.SaveReport
        Try
            Dim myReport As myccReport
            If TypeOf ReportDesigner.ActiveDesignPanel.Report Is myccReport = False Then
                'The report currently open is not a myccReport.
                'Convert it to a myccReport
                myReport = convertToMyCCReport(ReportDesigner.ActiveDesignPanel.Report)
            Else
                myReport = CType(ReportDesigner.ActiveDesignPanel.Report, myccReport)
            End If
            saveReport(myReport)
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same conversion as Save, but the name and description dialog is always shown.
    ''' </summary>
    Private Sub commandHandler_onSaveReportAs(ByVal sender As Object, ByVal e As SaveReportLayoutAsEventArgs) Handles commandHandler.SaveReportAs
        Try
            Dim myReport As myccReport
            If TypeOf ReportDesigner.ActiveDesignPanel.Report Is myccReport = False Then
                'The report currently open is not a myccReport.
                'Convert it to a myccReport
                myReport = convertToMyCCReport(ReportDesigner.ActiveDesignPanel.Report)
            Else
                myReport = CType(ReportDesigner.ActiveDesignPanel.Report, myccReport)
            End If
            saveReportAs(myReport)
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' On cancel nothing is changed or saved. On OK the report Name is set before saving, so the
    ''' saved layout carries the new name.
    ''' </summary>
    Private Sub saveReportAs(report As myccReport)
        Try
            Dim saveForm As New SaveReportDesignForm
            With saveForm
                .DesignName = report.designName
                .DesignDescription = report.designDescription
            End With
            Dim dlgResult = saveForm.ShowDialog()
            If dlgResult <> DialogResult.OK Then
                'Canceled
                Exit Sub
            End If
            'Update the report name because it has been changed
            'The report name is used for writing it to the database.
            report.Name = saveForm.DesignName
            report.designName = saveForm.DesignName
            report.designDescription = saveForm.DesignDescription
            'Rename the tab
            renameTab(report)
            'Save the report
            saveReport(report)
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Does nothing when the design name is empty. Otherwise every caption and name of the matching
    ''' tab is set to the design name, with "*" added while the report has unsaved changes.
    ''' </summary>
    Private Sub renameTab(report As myccReport)
        Try
            'Rename the tab
            If String.IsNullOrEmpty(report.designName) = False Then
                For Each doc In ReportDesigner.XtraTabbedMdiManager.View.Documents
                    Dim floatDes = CType(doc.Form, FloatDocumentForm)
                    ' Documents without a form are skipped.
                    If floatDes Is Nothing Then

                    Else
                        ' The design panel is expected to be the first child control of the
                        ' document.
                        Dim DP = CType(floatDes.Document.Control.Controls(0), XRDesignPanel)
                        ' Compared by instance, so two open reports with the same name are told
                        ' apart.
                        If DP.Report Is report Then
                            'Found it.
                            Dim newName = report.designName
                            If DP.ReportState = ReportState.Changed Then
                                'the report has changed, therefore we need to add a "*" to the name
                                newName = newName & "*"
                            End If
                            ' Only the shown captions get the "*"; report.Name stays the plain
                            ' design name.
                            report.Name = report.designName
                            floatDes.Document.Caption = newName
                            floatDes.Document.Header = newName
                            floatDes.Text = newName
                            floatDes.Name = newName
                            doc.Caption = newName
                            doc.Header = newName
                            DP.Text = newName
                            DP.Name = newName
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' A report without a design name goes through Save As first, which calls back here once a name
    ''' is set. If the dialog returns an empty name, it is shown again until a name is entered or
    ''' the user cancels.
    ''' </summary>
    Private Sub saveReport(report As myccReport)
        Try
            If String.IsNullOrEmpty(report.designName) = True Then
                saveReportAs(report)
            Else
                'Write the report to a stream
                Dim myStream = New MemoryStream
                report.SaveLayout(myStream)
                myStream.Flush()
                myStream.Position = 0
                Dim byDesign = myStream.ToArray
                'Fire the onReportSerialized event
                RaiseEvent onReportSerialized(Me, New ReportLayoutSerializedEventArgs With {.serializedReport = byDesign, .Name = report.designName, .Description = report.designDescription, .ID = report.ID})
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' If the creator doesn't implement the system then just call this.
    ''' </summary>
    ''' <param name="Design"></param>
    ''' <remarks></remarks>
    Public Sub setReportDesign(ByVal Design As VellaTo.GeneralDefinitions.Struct_ReportDesign)
        setReportDesign(Design.Design, Design.Name, Design.Description, Design.ID, Design.Owner)
    End Sub
    ''' <summary>
    ''' If a report with this Name is already open, its tab is activated and the bytes are ignored.
    ''' Null or empty bytes open a blank new report instead. Name becomes both the report Name and
    ''' the design name, so later saves keep it.
    ''' </summary>
    Public Sub setReportDesign(ByVal Design() As Byte, ByVal Name As String, ByVal Description As String, ByVal ID As Integer, ByVal Owner As Long?)
        Try
            'Check if the report is already open
            If hasReport(Name) Then
                activateReport(Name)
            Else
                If Design Is Nothing OrElse Design.Count = 0 Then
                    'just open a new report
                    commandHandler_onNewReportClicked(Nothing, Nothing)
                Else
                    Dim myReport = New myccReport
                    myReport.ID = ID
                    myReport.Name = Name
                    myReport.designName = Name
                    myReport.designDescription = Description
                    'Added security member
                    myReport.Owner = Owner
                    Dim myStream = New MemoryStream(Design)
                    myStream.Flush()
                    myStream.Position = 0
                    myReport.LoadLayout(myStream)
                    'The datasource needs to be updated on opening the report. The sqlConnectionParameters are used to dynamically distribute the report to outher databases.
                    'We update the data source that was serialized within the layout with sqlConnectionParameters (user-defined).
                    Dim sqlDataSource = CType(myReport.DataSource, SqlDataSource)
                    ' The cast above needs a SqlDataSource in the stored layout. Any other data
                    ' source throws, the error is traced and the report is not opened.
                    sqlDataSource.ConnectionParameters = CType(sqlConnectionParameters, DataConnectionParametersBase)

                    ReportDesigner.OpenReport(myReport)
                    ' renameTab finds the tab by the report instance, so the report has to be
                    ' opened first.
                    renameTab(myReport)
                    ' Runs on the active panel's report, which is the one just opened.
                    updateReportSchemaToLatest(ReportDesigner.ActiveDesignPanel.Report)
                End If
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    Private Sub ReportDesigner_DesignPanelLoaded(sender As Object, e As DesignerLoadedEventArgs) Handles ReportDesigner.DesignPanelLoaded

    End Sub

    ''' <summary>
    ''' Runs on every tab activation, so the configured connection is applied again whenever a
    ''' report comes into focus.
    ''' </summary>
    Private Sub ReportDesigner_AnyDocumentActivated(sender As Object, e As DocumentEventArgs) Handles ReportDesigner.AnyDocumentActivated
        Try
            If ReportDesigner.ActiveDesignPanel Is Nothing = False Then
                'Add a handler for the report state changed.
                RemoveHandler ReportDesigner.ActiveDesignPanel.ReportStateChanged, AddressOf CurrentReportStateChanged
                AddHandler ReportDesigner.ActiveDesignPanel.ReportStateChanged, AddressOf CurrentReportStateChanged
            End If

            Dim myReport As XtraReport = Nothing
            If ReportDesigner.ActiveDesignPanel Is Nothing = False AndAlso ReportDesigner.ActiveDesignPanel.Report Is Nothing = False Then
                myReport = ReportDesigner.ActiveDesignPanel.Report
            End If
            If myReport Is Nothing Then Exit Sub
            'The datasource needs to be updated on opening the report. The sqlConnectionParameters are used to dynamically distribute the report to outher databases.
            'We update the data source that was serialized within the layout with sqlConnectionParameters (user-defined).
            Dim sqlDataSource = CType(myReport.DataSource, SqlDataSource)
            sqlDataSource.ConnectionParameters = CType(sqlConnectionParameters, DataConnectionParametersBase)
            'set the connection name based on the server name.
            sqlDataSource.ConnectionName = CType(sqlConnectionParameters, SqlServerConnectionParametersBase).ServerName
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Keeps the "*" in the tab caption in step with the report state.
    ''' </summary>
    Private Sub CurrentReportStateChanged(sender As Object, e As ReportStateEventArgs)
        renameTab(CType(ReportDesigner.ActiveDesignPanel.Report, myccReport))
    End Sub

    ''' <summary>
    ''' Writes the layout to a .repx file the user chooses, separate from the bytes handed to the
    ''' host. Changed reports are refused, so the file matches what was last saved.
    ''' </summary>
    Private Sub ExportCommandBarItem_ItemClick(sender As Object, e As ItemClickEventArgs) Handles ExportCommandBarItem.ItemClick
        Try
            If ReportDesigner.ActiveDesignPanel Is Nothing = False AndAlso ReportDesigner.ActiveDesignPanel.Report Is Nothing = False Then
                If ReportDesigner.ActiveDesignPanel.ReportState = ReportState.Changed Then
                    'The report has changed but has not yet been saved.
                    XtraMessageBox.Show(Localizer.Localize("MustSaveChangedReportBeforeExport"), Localizer.Localize("Save"), MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Exit Sub
                End If
                Dim myReport As myccReport
                If TypeOf ReportDesigner.ActiveDesignPanel.Report Is myccReport = True Then
                    myReport = CType(ReportDesigner.ActiveDesignPanel.Report, myccReport)
                Else
                    'Convert the report to myccReport.
                    myReport = convertToMyCCReport(ReportDesigner.ActiveDesignPanel.Report)
                End If
                Dim saveDia = New SaveFileDialog
                With saveDia
                    .CheckPathExists = True
                    .DefaultExt = "repx"
                    .FileName = myReport.Name & ".repx"
                    .Filter = "|*.repx"
                End With
                Dim dlgResult = saveDia.ShowDialog()
                If dlgResult <> DialogResult.OK Then
                    'Canceled
                    Exit Sub
                End If
                myReport.SaveLayout(saveDia.FileName)
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    Private Sub commandHandler_OpenReport(sender As Object, e As EventArgs) Handles commandHandler.OpenReport
        ' An opened report counts as changed, so its tab shows "*" and export is refused until it
        ' is saved.
        ReportDesigner.ActiveDesignPanel.ReportState = ReportState.Changed
    End Sub

    Private Sub ReportDesignerControl_HandleCreated(sender As Object, e As EventArgs) Handles Me.HandleCreated

    End Sub

    Private Sub BarDockPanelsListItem1_LinkAdded(sender As Object, e As LinkEventArgs) Handles BarDockPanelsListItem1.LinkAdded

    End Sub

End Class
End Namespace
