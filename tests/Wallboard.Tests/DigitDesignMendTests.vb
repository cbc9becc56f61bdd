Imports System.Windows.Forms
Imports DevExpress.XtraGauges.Core.Model
Imports DevExpress.XtraGauges.Win.Gauges.Digital

<Collection("Wallboard")>
Public Class DigitDesignMendTests

    <Fact>
    Public Sub ADigitCountThatIsNoNumberLeavesTheDisplayModeApplied()
        Dim gauge As New DigitalGauge With {.DigitCount = 5, .DisplayMode = DigitalGaugeDisplayMode.Default}
        gauge.AppearanceOn.ContentBrush = New DevExpress.XtraGauges.Core.Drawing.SolidBrushObject(Drawing.Color.Black)
        gauge.AppearanceOff.ContentBrush = New DevExpress.XtraGauges.Core.Drawing.SolidBrushObject(Drawing.Color.Gray)
        Dim page As New WallboardDefinitions.DigitCountDesigner(1, 5, "DigitDesign", gauge)
        Using dialog As New DevExpress.XtraGauges.Win.Wizard.GaugeDesignerForm(gauge) With {.StartPosition = FormStartPosition.Manual, .Location = New Drawing.Point(0, 0)}
            dialog.Pages = {page}
            AddHandler dialog.Shown, Sub()
                                         page.Controls.Find("DigitCount", True).Single().Text = "five"
                                         CType(page.Controls.Find("DigitDesign", True).Single(), DevExpress.XtraEditors.ComboBoxEdit).SelectedItem = DigitalGaugeDisplayMode.SevenSegment
                                         Application.DoEvents()
                                         XClick.At(dialog.AcceptButton)
                                     End Sub
            Assert.Equal(DialogResult.OK, dialog.ShowDialog())
        End Using
        Assert.Equal(DigitalGaugeDisplayMode.SevenSegment, gauge.DisplayMode)
        Assert.Equal(5, gauge.DigitCount)
    End Sub
End Class
