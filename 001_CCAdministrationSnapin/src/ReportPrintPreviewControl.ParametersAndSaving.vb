' Moves report parameters in both directions between myccReport and the saved Report definition,
' and handles the save toolbar of the preview control. setParameters rebuilds Report.Parameters
' from myccReport as typed single- or multi-value parameters. loadParameters copies them back and
' fills an empty StartTime or EndTime from the TimeGroupBase and TimeGroupCount parameters.
' SaveReport copies the scheduler calendar and the parameters onto Report, sends it through the
' API and raises ReportSaved. The four toolbar items start disabled, are disabled again in
' BeforePrint and are enabled only by AfterPrint.
Imports wellevex.AdminAPI
Imports DevExpress.XtraPrinting
Imports DevExpress.XtraScheduler
Imports VellaTo.GeneralDefinitions
Imports DevExpress.XtraPrinting.Preview
Imports DevExpress.XtraReports.Parameters
Imports DevExpress.Utils
Imports DevExpress.XtraReports.UI
Imports VellaTo

Partial Public Class ReportPrintPreviewControl
    Inherits DevExpress.XtraEditors.XtraUserControl

    ''' <summary>
    ''' Toolbar items that are enabled and disabled as one group with the two save items and the
    ''' scheduler toggle.
    ''' </summary>
    Friend WithEvents ParametersPreviewBarItem As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem
    Friend WithEvents SaveReportBarButtonItem As DevExpress.XtraPrinting.Preview.PrintPreviewBarItem

    ''' <summary>
    ''' copies parameters from myccReport to Report
    ''' </summary>
    Private Sub setParameters()
        ' The list is rebuilt from scratch on every call, so saving twice does not add duplicate
        ' parameters. If myccReport has no parameters, Report is left with an empty list.
        Report.Parameters.Clear()
        If myccReport.Parameters Is Nothing Then Exit Sub

        For Each param As Parameter In myccReport.Parameters
            ' Dispatch is on the declared Type. There is no Case Else, so a parameter of any
            ' unlisted type, such as Boolean, is dropped from Report without notice.
            If param.MultiValue Then
                Select Case param.Type
                    ' Int16 and Int32 collapse into an Integer list. Values are copied only when
                    ' Value really is an IEnumerable(Of Integer): a List(Of Integer) holding {3,
                    ' 7} gives {3, 7}, while a single Integer or Nothing gives an empty list.
                    Case GetType(Integer), GetType(Int16), GetType(Int32)
                        Dim r As New ReportMultiValueParameter(Of Integer)
                        r.Name = param.Name
                        r.Description = param.Description
                        r.Value.Clear()
                        If TypeOf (param.Value) Is IEnumerable(Of Integer) Then
                            For Each v As Integer In param.Value
                                r.Value.Add(v)
                            Next
                        End If
                        Report.Parameters.Add(r)
                        Trace.Info("Set Parameter ", r.Name, " to value: ", param.ToString)
                    ' Int64 keeps its own Long list here, unlike the single-value branch, which
                    ' folds Int64 into Integer.
                    Case GetType(Int64)
                        Dim r As New ReportMultiValueParameter(Of Long)
                        r.Name = param.Name
                        r.Description = param.Description
                        r.Value.Clear()
                        If TypeOf (param.Value) Is IEnumerable(Of Long) Then
                            For Each v As Long In param.Value
                                r.Value.Add(v)
                            Next
                        End If
                        Report.Parameters.Add(r)
                        Trace.Info("Set Parameter ", r.Name, " to value: ", param.ToString)
                    ' Single folds into Double. Generic variance does not apply to value types, so
                    ' a sequence of Single fails the IEnumerable(Of Double) test and produces an
                    ' empty list.
                    Case GetType(Single), GetType(Double)
                        Dim r As New ReportMultiValueParameter(Of Double)
                        r.Name = param.Name
                        r.Description = param.Description
                        r.Value.Clear()
                        If TypeOf (param.Value) Is IEnumerable(Of Double) Then
                            For Each v As Double In param.Value
                                r.Value.Add(v)
                            Next
                        End If
                        Report.Parameters.Add(r)
                        Trace.Info("Set Parameter ", r.Name, " to value: ", param.ToString)
                    ' Dates are copied only when Value is a sequence of Date; otherwise the list
                    ' stays empty.
                    Case GetType(Date)
                        Dim r As New ReportMultiValueParameter(Of Date)
                        r.Name = param.Name
                        r.Description = param.Description
                        r.Value.Clear()
                        If TypeOf (param.Value) Is IEnumerable(Of Date) Then
                            For Each v As Date In param.Value
                                r.Value.Add(v)
                            Next
                        End If
                        Report.Parameters.Add(r)
                        Trace.Info("Set Parameter ", r.Name, " to value: ", param.ToString)
                    Case GetType(TimeSpan)
                        Dim r As New ReportMultiValueParameter(Of TimeSpan)
                        r.Name = param.Name
                        r.Description = param.Description
                        r.Value.Clear()
                        If TypeOf (param.Value) Is IEnumerable(Of TimeSpan) Then
                            For Each v As TimeSpan In param.Value
                                r.Value.Add(v)
                            Next
                        End If
                        Report.Parameters.Add(r)
                        Trace.Info("Set Parameter ", r.Name, " to value: ", param.ToString)
                    ' For a declared String type, the element type of the parameter is chosen from
                    ' the runtime Value. A sequence of strings gives a String list, a sequence of
                    ' Long gives a Long list, and anything else gives an empty String list. Name
                    ' and Description are set after the If because r is created inside it.
                    Case GetType(String)
                        Dim r As ReportParameter = Nothing
                        If TypeOf (param.Value) Is IEnumerable(Of String) Then
                            r = New ReportMultiValueParameter(Of String)
                            For Each v As String In param.Value
                                CType(r, ReportMultiValueParameter(Of String)).Value.Add(v)
                            Next
                        ElseIf TypeOf (param.Value) Is IEnumerable(Of Long) Then
                            r = New ReportMultiValueParameter(Of Long)
                            For Each v As Long In param.Value
                                CType(r, ReportMultiValueParameter(Of Long)).Value.Add(v)
                            Next
                        Else
                            r = New ReportMultiValueParameter(Of String)
                        End If
                        r.Name = param.Name
                        r.Description = param.Description
                        Report.Parameters.Add(r)
                        Trace.Info("Set Parameter ", r.Name, " to value: ", param.ToString)
                End Select

            Else
                ' Single-value parameters take param.Value as it is, with no type test, so the
                ' value must be convertible to the target type at run time.
                Select Case param.Type
                    ' Int64 is stored in an Integer parameter here, whereas the multi-value branch
                    ' keeps Long.
                    Case GetType(Integer), GetType(Int16), GetType(Int32), GetType(Int64)
                        Dim r As New ReportSingleValueParameter(Of Integer)
                        r.Name = param.Name
                        r.Description = param.Description
                        r.Value = param.Value
                        Report.Parameters.Add(r)
                        Trace.Info("Set Parameter ", r.Name, " to value: ", param.ToString)
                    Case GetType(Single), GetType(Double)
                        Dim r As New ReportSingleValueParameter(Of Double)
                        r.Name = param.Name
                        r.Description = param.Description
                        r.Value = param.Value
                        Report.Parameters.Add(r)
                        Trace.Info("Set Parameter ", r.Name, " to value: ", param.ToString)
                    Case GetType(Date)
                        Dim r As New ReportSingleValueParameter(Of Date)
                        r.Name = param.Name
                        r.Description = param.Description
                        r.Value = param.Value
                        Report.Parameters.Add(r)
                        Trace.Info("Set Parameter ", r.Name, " to value: ", param.ToString)
                    Case GetType(TimeSpan)
                        Dim r As New ReportSingleValueParameter(Of TimeSpan)
                        r.Name = param.Name
                        r.Description = param.Description
                        r.Value = param.Value
                        Report.Parameters.Add(r)
                        Trace.Info("Set Parameter ", r.Name, " to value: ", param.ToString)
                    Case GetType(String)
                        Dim r As New ReportSingleValueParameter(Of String)
                        r.Name = param.Name
                        r.Description = param.Description
                        r.Value = param.Value
                        Report.Parameters.Add(r)
                        Trace.Info("Set Parameter ", r.Name, " to value: ", param.ToString)
                End Select
            End If
        Next

    End Sub

    ''' <summary>
    ''' copies parameters from Report to myccReport
    ''' </summary>
    Private Sub loadParameters()
        ' Reverse of setParameters: each Report parameter is written into the myccReport parameter
        ' that has the same name.
        If Report.Parameters Is Nothing Then Exit Sub

        ' Cases match the exact runtime type, so a parameter of any other generic instantiation or
        ' subclass is skipped.
        For Each p As ReportParameter In Report.Parameters
            Select Case p.GetType
                Case GetType(ReportSingleValueParameter(Of Integer))
                    myccReport.Parameters(p.Name).Value = CType(p, ReportSingleValueParameter(Of Integer)).Value
                    Trace.Info("Report Parameter: ", p.Name, " with values: ", CType(p, ReportSingleValueParameter(Of Integer)).Value)
                Case GetType(ReportSingleValueParameter(Of Long))
                    myccReport.Parameters(p.Name).Value = CType(p, ReportSingleValueParameter(Of Long)).Value
                    Trace.Info("Report Parameter: ", p.Name, " with values: ", CType(p, ReportSingleValueParameter(Of Long)).Value)
                Case GetType(ReportSingleValueParameter(Of Date))
                    myccReport.Parameters(p.Name).Value = CType(p, ReportSingleValueParameter(Of Date)).Value
                    Trace.Info("Report Parameter: ", p.Name, " with values: ", CType(p, ReportSingleValueParameter(Of Date)).Value)
                Case GetType(ReportSingleValueParameter(Of TimeSpan))
                    myccReport.Parameters(p.Name).Value = CType(p, ReportSingleValueParameter(Of TimeSpan)).Value
                    Trace.Info("Report Parameter: ", p.Name, " with values: ", CType(p, ReportSingleValueParameter(Of TimeSpan)).Value)
                Case GetType(ReportSingleValueParameter(Of Double))
                    myccReport.Parameters(p.Name).Value = CType(p, ReportSingleValueParameter(Of Double)).Value
                    Trace.Info("Report Parameter: ", p.Name, " with values: ", CType(p, ReportSingleValueParameter(Of Double)).Value)
                Case GetType(ReportSingleValueParameter(Of String))
                    myccReport.Parameters(p.Name).Value = CType(p, ReportSingleValueParameter(Of String)).Value
                    Trace.Info("Report Parameter: ", p.Name, " with values: ", CType(p, ReportSingleValueParameter(Of String)).Value)

                ' For multi-value parameters the whole Value collection is assigned, not its
                ' individual elements.
                Case GetType(ReportMultiValueParameter(Of Integer))
                    myccReport.Parameters(p.Name).Value = CType(p, ReportMultiValueParameter(Of Integer)).Value
                    Trace.Info("Report Multi Value Parameter: ", p.Name, " with values: ", CType(p, ReportMultiValueParameter(Of Integer)).ToString)
                Case GetType(ReportMultiValueParameter(Of Long))
                    myccReport.Parameters(p.Name).Value = CType(p, ReportMultiValueParameter(Of Long)).Value
                    Trace.Info("Report Multi Value Parameter: ", p.Name, " with values: ", CType(p, ReportMultiValueParameter(Of Long)).ToString)
                Case GetType(ReportMultiValueParameter(Of Date))
                    myccReport.Parameters(p.Name).Value = CType(p, ReportMultiValueParameter(Of Date)).Value
                    Trace.Info("Report Multi Value Parameter: ", p.Name, " with values: ", CType(p, ReportMultiValueParameter(Of Date)).ToString)
                Case GetType(ReportMultiValueParameter(Of TimeSpan))
                    myccReport.Parameters(p.Name).Value = CType(p, ReportMultiValueParameter(Of TimeSpan)).Value
                    Trace.Info("Report Multi Value Parameter: ", p.Name, " with values: ", CType(p, ReportMultiValueParameter(Of TimeSpan)).ToString)
                Case GetType(ReportMultiValueParameter(Of Double))
                    myccReport.Parameters(p.Name).Value = CType(p, ReportMultiValueParameter(Of Double)).Value
                    Trace.Info("Report Multi Value Parameter: ", p.Name, " with values: ", CType(p, ReportMultiValueParameter(Of Double)).ToString)
                Case GetType(ReportMultiValueParameter(Of String))
                    myccReport.Parameters(p.Name).Value = CType(p, ReportMultiValueParameter(Of String)).Value
                    Trace.Info("Report Multi Value Parameter: ", p.Name, " with values: ", CType(p, ReportMultiValueParameter(Of String)).ToString)

            End Select
        Next

        ' These defaults (today and tomorrow) are replaced inside the time-group block, and
        ' neither is written back outside it.
        Dim StartDate As Date = Now.Date
        Dim EndDate As Date = Now.Date.AddDays(1)

        ' Only when both grouping parameters exist. StartTime is resolved first because EndTime is
        ' derived from it, whether StartTime was just computed or already set. For example, if
        ' StartTime is set and EndTime is Nothing, EndTime is computed from the existing
        ' StartTime. Values that are already set are never overwritten.
        If myccReport.parameterExists("TimeGroupBase") AndAlso myccReport.parameterExists("TimeGroupCount") Then
            Dim TimeGroupBase As String = CType(myccReport.Parameters("TimeGroupBase").Value, String)
            Dim TimeGroupCount As Integer = CType(myccReport.Parameters("TimeGroupCount").Value, Integer)

            ' StartTime is computed from the current moment when it is empty.
            If myccReport.Parameters("StartTime").Value Is Nothing Then
                StartDate = myccReport.StartTimeElement(Now, TimeGroupBase, TimeGroupCount)
                myccReport.Parameters("StartTime").Value = StartDate
                Trace.Info("Set StartTime to ", StartDate)
            Else
                StartDate = CType(myccReport.Parameters("StartTime").Value, Date)
            End If
            ' EndTime is derived from StartDate with the same base and count.
            If myccReport.Parameters("EndTime").Value Is Nothing Then
                EndDate = myccReport.EndTimeElement(StartDate, TimeGroupBase, TimeGroupCount)
                myccReport.Parameters("EndTime").Value = EndDate
                Trace.Info("Set EndTime to ", EndDate)
            End If

        End If
    End Sub

    ''' <summary>
    ''' Raised after each save request made by SaveReport, whichever button started it.
    ''' </summary>
    Public Event ReportSaved As EventHandler

    ''' <summary>
    ''' The dialog is pre-filled with the current name and description. The report is renamed and
    ''' saved only when the user confirms with OK; Cancel leaves Report unchanged.
    ''' </summary>
    Private Sub SaveAsBarButtonItem_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles SaveReportAsBarButtonItem.ItemClick
        Dim frm As New Global.ReportDesigner.SaveReportDesignForm
        With frm
            .DesignName = Report.Name
            .DesignDescription = Report.Description
        End With
        If frm.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            Report.Name = frm.DesignName
            Report.Description = frm.DesignDescription
            SaveReport()
        End If

    End Sub

    ''' <summary>
    ''' The calendar and the parameters are copied onto Report before the API call, so the saved
    ''' definition matches what the control currently shows.
    ''' </summary>
    Private Sub SaveReport()
        Report.AutoRunCalendar = Me.RenderScheduler.Schedule
        setParameters()

        ' Only predefined reports are reassigned to the logged-in administrator; other report
        ' types keep their OwnerID.
        If Report.ReportType = ReportType.Predefined Then   'Userreports should always be visible
            Report.OwnerID = API.LoggedinAdministrator.Key
        End If

        ' If this request throws, ReportSaved is not raised.
        API.Request_Admin_Save_Report(Report)
        RaiseEvent ReportSaved(Me, New System.EventArgs)
    End Sub

    ''' <summary>
    ''' Saves under the current name and description, without the dialog.
    ''' </summary>
    Private Sub SaveReportBarButtonItem_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles SaveReportBarButtonItem.ItemClick

        SaveReport()

    End Sub

    ''' <summary>
    ''' Only forwards to myccReport.
    ''' </summary>
    Public Sub stopPgeBuilding()
        myccReport.StopPageBuilding()
    End Sub

    ''' <summary>
    ''' Re-enables the group once printing has finished, which is the only place these items become
    ''' enabled.
    ''' </summary>
    Private Sub myccReport_AfterPrint(sender As System.Object, e As System.EventArgs) Handles myccReport.AfterPrint
        SaveReportAsBarButtonItem.Enabled = True
        SaveReportBarButtonItem.Enabled = True
        SchedulerBarCheckItem.Enabled = True
        ParametersPreviewBarItem.Enabled = True
    End Sub

    ''' <summary>
    ''' Locks saving, scheduling and parameter editing while pages are being built, so they cannot
    ''' change Report in the middle of printing.
    ''' </summary>
    Private Sub myccReport_BeforePrint(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles myccReport.BeforePrint
        SaveReportAsBarButtonItem.Enabled = False
        SaveReportBarButtonItem.Enabled = False
        SchedulerBarCheckItem.Enabled = False
        ParametersPreviewBarItem.Enabled = False
    End Sub

    ''' <summary>
    ''' Shows exactly one of the two views: the scheduler when the item is checked, the document
    ''' viewer when it is not.
    ''' </summary>
    Private Sub SchedulerBarCheckItem_CheckedChanged_1(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles SchedulerBarCheckItem.CheckedChanged
        RenderScheduler.Visible = SchedulerBarCheckItem.Checked
        DocumentViewer.Visible = Not SchedulerBarCheckItem.Checked
    End Sub

    ''' <summary>
    ''' The items start disabled, so nothing can be saved or scheduled before the first AfterPrint.
    ''' </summary>
    Private Sub ReportPrintPreviewControl_HandleCreated(sender As System.Object, e As System.EventArgs) Handles Me.HandleCreated
        SaveReportAsBarButtonItem.Enabled = False
        SaveReportBarButtonItem.Enabled = False
        SchedulerBarCheckItem.Enabled = False
        ParametersPreviewBarItem.Enabled = False
    End Sub
End Class
