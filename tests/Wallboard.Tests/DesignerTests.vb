Imports System.Globalization
Imports System.Threading
Imports System.Windows.Forms

<Collection("Wallboard")>
Public Class DesignerTests

    Private Shared Function Find(Of T As Control)(parent As Control, name As String) As T
        Return CType(parent.Controls.Find(name, True).Single(), T)
    End Function

    <Fact>
    Public Sub ClosingTheLabelDesignerWithoutSavePutsTheFormulaAndFlagBack()
        Dim label As New WallboardDefinitions.WallboardLabelControl With {.Formula = "Agents.Count()"}
        Using designer As New WallboardDefinitions.Label_Designer(label)
            designer.Show()
            Application.DoEvents()
            Find(Of Control)(designer, "FormulaEdit").Text = "Agents.Count() * 2"
            Find(Of CheckBox)(designer, "BackgroundColorByRangesCB").Checked = True
            designer.Close()
        End Using
        Assert.Equal("Agents.Count()", label.Formula)
        Assert.False(label.BackcolourByRanges)
    End Sub

    <Fact>
    Public Sub TheDecimalSampleFollowsTheCultureOfTheDisplay()
        Dim culture = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
        Try
            Using control As New WallboardDefinitions.FormatPatternControl With {.DataType = GetType(Double)}
                Find(Of ComboBox)(control, "PatternComboBox").SelectedItem = "#.00"
                Assert.Equal("1,23", Find(Of Control)(control, "TestOutputLabel").Text)
            End Using
        Finally
            Thread.CurrentThread.CurrentCulture = culture
        End Try
    End Sub

End Class
