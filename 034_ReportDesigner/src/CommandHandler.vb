' Intercepts report designer commands for an XRDesignMdiController and turns save, save-as,
' save-all, open, close and new-report commands into events for the host to handle.
' CanHandleCommand uses the designer mode and permission given to the constructor to decide
' whether this handler claims a command. HandleCommand then raises the matching event, passing the
' active design panel's report where one is needed. Both methods trace and swallow any exception.
Imports DevExpress.XtraReports.UserDesigner
Imports DevExpress.XtraBars
Imports VellaTo.Permissions.Base

Public Class CommandHandler
    Implements ICommandHandler

    Public Event SaveReport As EventHandler(Of SaveReportLayoutEventArgs)
    Public Event SaveReportAs As EventHandler(Of SaveReportLayoutAsEventArgs)
    Public Event SaveAllReports As EventHandler
    Public Event NewReportClicked As EventHandler
    Public Event OpenReport As EventHandler
    Public Event DesignerClosing As EventHandler(Of CloseReportLayoutEventArgs)

    Private reportDesigner As XRDesignMdiController
    ''' <summary>
    ''' Defaults to Administrator but is always replaced by the constructor argument.
    ''' </summary>
    Private DesignerMode As DesignerMode = DesignerMode.Administrator
    Private _permission As Permission
    Public Sub New(ByVal reportDesigner As XRDesignMdiController, Permission As Permission, DesignerMode As DesignerMode)
        Me.reportDesigner = reportDesigner
        Me._permission = Permission
        Me.DesignerMode = DesignerMode
    End Sub

    Public Function CanHandleCommand(ByVal command As DevExpress.XtraReports.UserDesigner.ReportCommand, ByRef useNextHandler As Boolean) As Boolean Implements DevExpress.XtraReports.UserDesigner.ICommandHandler.CanHandleCommand
        Try
            ' Only None and Supervisor modes claim commands here; in any other mode, including
            ' Administrator, the result is just the useNextHandler value the caller passed in.
            If DesignerMode = DesignerMode.None OrElse DesignerMode = DesignerMode.Supervisor Then
                If _permission = Permission.Full Then
                    Select Case command
                        ' Closing is claimed but HandleCommand has no case for it, so claiming it
                        ' takes that command over without raising an event.
                        Case ReportCommand.NewReport, ReportCommand.NewFile, ReportCommand.SaveFile, ReportCommand.SaveFileAs, ReportCommand.SaveAll, ReportCommand.Closing
                            useNextHandler = False
                            Return Not useNextHandler
                        Case Else
                            ' Of these commands only CloseReport can reach this test, since the
                            ' rest match the case above; any other command, such as OpenFile,
                            ' falls through to return the incoming useNextHandler.
                            If command = ReportCommand.SaveAll Or command = ReportCommand.SaveFile Or command = ReportCommand.SaveFileAs Or command = ReportCommand.CloseReport Or command = ReportCommand.Closing Or command = ReportCommand.NewFile Or command = ReportCommand.NewReport Then
                                useNextHandler = False
                                Return Not useNextHandler
                            End If
                    End Select
                Else
                    ' Without Full permission every command is claimed, and because HandleCommand
                    ' acts only under Full permission, such commands do nothing.
                    useNextHandler = False
                    Return Not useNextHandler
                End If
            End If

        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        End Try

        Return useNextHandler
    End Function

    Public Sub HandleCommand(ByVal command As DevExpress.XtraReports.UserDesigner.ReportCommand, ByVal args() As Object) Implements DevExpress.XtraReports.UserDesigner.ICommandHandler.HandleCommand
        Try
            If _permission = Permission.Full Then
                Select Case command
                    Case ReportCommand.SaveFileAs
                        ' Marks the active panel's report as changed before subscribers receive
                        ' it.
                        reportDesigner.ActiveDesignPanel.ReportState = DevExpress.XtraReports.UserDesigner.ReportState.Changed
                        RaiseEvent SaveReportAs(Me, New SaveReportLayoutAsEventArgs() With {.report = reportDesigner.ActiveDesignPanel.Report})
                    Case ReportCommand.SaveFile
                        reportDesigner.ActiveDesignPanel.ReportState = DevExpress.XtraReports.UserDesigner.ReportState.Changed
                        RaiseEvent SaveReport(Me, New SaveReportLayoutEventArgs() With {.report = reportDesigner.ActiveDesignPanel.Report})
                    Case ReportCommand.SaveAll
                        RaiseEvent SaveAllReports(Me, New EventArgs())

                    Case ReportCommand.OpenFile
                        RaiseEvent OpenReport(Me, New EventArgs())

                    Case ReportCommand.CloseReport
                        RaiseEvent DesignerClosing(Me, New CloseReportLayoutEventArgs() With {.report = reportDesigner.ActiveDesignPanel.Report})

                    Case ReportCommand.NewReport, ReportCommand.NewFile
                        RaiseEvent NewReportClicked(Me, New EventArgs())

                End Select
            End If
        Catch ex As Exception
            VellaTo.GeneralTrace.Trace.Error(ex)
        End Try
    End Sub
End Class
