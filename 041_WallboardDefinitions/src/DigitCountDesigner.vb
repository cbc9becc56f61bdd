' Provides a digital gauge designer page that hosts a DigitalGaugeDesignerPageUC editor for digit
' count, display mode and on and off segment colors. The constructor stores the gauge, builds the
' editor from it and docks it to fill the page. ApplyChanges later copies the editor's values back
' onto the same gauge. The other overrides return fixed answers or do nothing.
Imports DevExpress.XtraGauges.Win
Imports DevExpress.XtraGauges.Win.Wizard
Imports System.Drawing
Imports System.ComponentModel
Imports DevExpress.XtraGauges.Win.Gauges.Digital
Imports DevExpress.XtraGauges.Core.Model
Imports DevExpress.XtraGauges.Core.Drawing

Public Class DigitCountDesigner
    Inherits BaseGaugeDesignerPage
    ''' <summary>
    ''' Created only in the constructor; ApplyChanges reads its controls.
    ''' </summary>
    Dim WithEvents DesignerUserControl As DigitalGaugeDesignerPageUC
    Dim Gauge As DigitalGauge

    Protected Overrides Sub ApplyChanges()
        ' Assignments run in order, so an exception in one skips those after it and no message is
        ' shown.
        Try
            ' Non-numeric text keeps the gauge's digit count; the other settings are still applied.
            If IsNumeric(DesignerUserControl.DigitCount.Text) Then Gauge.DigitCount = DesignerUserControl.DigitCount.Text
            Gauge.DisplayMode = DesignerUserControl.DigitDesign.SelectedItem
            ' Each apply builds new SolidBrushObjects from the color edits, replacing the brushes
            ' the on and off appearances had before.
            Gauge.AppearanceOn.ContentBrush = New SolidBrushObject(DesignerUserControl.OnColorEB.Color)
            Gauge.AppearanceOff.ContentBrush = New SolidBrushObject(DesignerUserControl.OffColorEB.Color)
        Catch ex As Exception

        End Try
    End Sub

    Protected Overrides ReadOnly Property IsAllowed() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides ReadOnly Property IsHidden() As Boolean
        Get
            Return False
        End Get
    End Property

    Protected Overrides ReadOnly Property IsModified() As Boolean
        Get
            ' Always reports modified, whatever the user changed on the page.
            Return True
        End Get
    End Property

    Protected Overrides Sub LayoutChanged()
        Try

        Catch ex As Exception

        End Try
    End Sub

    Protected Overrides Sub OnCreate()
        Try

        Catch ex As Exception

        End Try
    End Sub

    Protected Overrides Sub OnDispose()
        Try

        Catch ex As Exception

        End Try
    End Sub

    Protected Overrides Sub OnSetDesignerControl(ByVal designer As GaugeDesignerControl)
        Try
        Catch ex As Exception

        End Try
    End Sub

    Public Sub New(ByVal group As Integer, ByVal index As Integer, ByVal caption As String, ByVal Gauge As DigitalGauge)
        MyBase.New(group, index, caption, Nothing)
        Try
            Me.Gauge = Gauge
            DesignerUserControl = New DigitalGaugeDesignerPageUC(Gauge)
            With DesignerUserControl
                ' Re-applies the digit count and mode that the editor already loaded from the
                ' gauge; here the mode is set by index, using the enum's integer value.
                .DigitCount.Text = Gauge.DigitCount.ToString
                .DigitDesign.SelectedIndex = Gauge.DisplayMode
            End With
            Controls.Add(DesignerUserControl)
            DesignerUserControl.Dock = DockStyle.Fill
        Catch ex As Exception

        End Try
    End Sub
End Class
