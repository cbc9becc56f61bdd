' Hosts a report print-preview control in a skinned form. The permission, API and report
' properties are passed through to the control, and the form closes itself once the control raises
' ReportSaved.
Imports AdminAPI
Imports wellevex.AdminAPI
Imports CCAdministrationShared
Imports VellaTo


Public Class ReportForm
    Public Property Permission As VellaTo.Permissions.Base.Permission
        Get
            Return Me.ReportPrintPreviewControl1.permission
        End Get
        Set(value As VellaTo.Permissions.Base.Permission)
            Me.ReportPrintPreviewControl1.permission = value
        End Set
    End Property

    Public Property API As wellevex.AdminAPI
        Get
            Return Me.ReportPrintPreviewControl1.API
        End Get
        Set(value As wellevex.AdminAPI)
            Me.ReportPrintPreviewControl1.API = value
            ' API is read back from the control here, so it gets the value assigned on the line
            ' above; swapping these two lines would hand myccReport the control's previous API.
            myccReport.API = API
        End Set
    End Property

    Public Sub New(ByVal skinLookupPath As String)
        ' This call is required by the designer.
        VellaTo.LookAndFeel.InitLookAndFeel(skinLookupPath)
        InitializeComponent()
        Me.LookAndFeel.UseDefaultLookAndFeel = True
        Me.DefaultLookAndFeel1.EnableBonusSkins = True
        Me.DefaultLookAndFeel1.LookAndFeel.SetSkinStyle(SharedFunctions.Theme)

        ' Add any initialization after the InitializeComponent() call.

    End Sub


    Private _Report As VellaTo.GeneralDefinitions.Struct_Report

    Public Property Report As VellaTo.GeneralDefinitions.Struct_Report
        Set(value As VellaTo.GeneralDefinitions.Struct_Report)
            _Report = value

            ' The getter returns the value kept in _Report, not a value read back from the
            ' control.
            Me.ReportPrintPreviewControl1.Report = _Report
        End Set
        Get
            Return _Report
        End Get
    End Property

    Private Sub ReportPrintPreviewControl1_ReportSaved(sender As Object, e As EventArgs) Handles ReportPrintPreviewControl1.ReportSaved
        Me.InvokeIfRequired(
            Sub()
                Me.Close()
            End Sub)
    End Sub
End Class
