Imports VellaTo.GeneralDefinitions
Imports wellevex.Client
Imports wellevex.Client.GeneralDefinitions

<Collection("Wallboard")>
Public Class DisplayElementTests

    Private Shared Function Statistics(ParamArray names() As String) As FilteredWallboardData
        Dim data As New FilteredWallboardData
        For Each name In names
            data.Agents.Add(New DisplayAgent(New Struct_Agent With {.Name = name}))
        Next
        Return data
    End Function

    <Fact>
    Public Sub DigitalGaugeShowsTheFormulasValueOverTheStatistics()
        Using gauge As New WallboardDefinitions.WallboardDigitalGaugeControl
            gauge.filteredWallboardData = Statistics("a", "b", "c")
            gauge.FormulaString = "Agents.Count() * 2"

            Dim shown = gauge.Controls.OfType(Of DevExpress.XtraGauges.Win.GaugeControl)().SelectMany(Function(c) c.Gauges.OfType(Of DevExpress.XtraGauges.Win.Gauges.Digital.DigitalGauge)()).Single()
            Assert.Equal(6.0, gauge.Value)
            Assert.Equal("6", shown.Text)

            gauge.filteredWallboardData.Agents.RemoveAt(0)
            gauge.UpdateData()
            Assert.Equal("4", shown.Text)
        End Using
    End Sub

    <Fact>
    Public Sub AFormulaThatDoesNotCompileShowsZeroAndItsError()
        Using gauge As New WallboardDefinitions.WallboardHalfCircularGaugeControl
            gauge.filteredWallboardData = Statistics("a")
            gauge.FormulaString = "Agents.Count() *"

            Assert.Equal(0.0, gauge.Value)
            Assert.NotEqual(String.Empty, gauge.ErrorString)
        End Using
    End Sub

End Class
