' Editor control for a digital gauge's digit count, display mode and on and off segment colors,
' filled from the gauge when it is built.
Imports System.Windows.Forms
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGauges.Win
Imports DevExpress.XtraGauges.Win.Gauges.Digital
Imports DevExpress.XtraGauges.Core.Model
Imports DevExpress.XtraGauges.Core.Drawing

Public Class DigitalGaugeDesignerPageUC
    Dim Gauge As DigitalGauge
    Public Sub New(ByRef Gauge As DigitalGauge)

        ' This call is required by the designer.
        Try
            Me.Gauge = Gauge
            InitializeComponent()
            ' Lists every DigitalGaugeDisplayMode value so that the gauge's current mode can be
            ' selected below.
            Me.DigitDesign.Properties.Items.AddRange([Enum].GetValues(GetType(DigitalGaugeDisplayMode)))

            ' Add any initialization after the InitializeComponent() call.
            Me.DigitCount.Text = Gauge.DigitCount.ToString
            Me.DigitDesign.SelectedItem = Gauge.DisplayMode
            ' Reads each brush's color through a pen it produces; only the color is kept.
            Me.OnColorEB.Color = Gauge.AppearanceOn.ContentBrush.GetPen(5).Color
            Me.OffColorEB.Color = Gauge.AppearanceOff.ContentBrush.GetPen(5).Color
        Catch ex As Exception

        End Try
    End Sub

End Class
