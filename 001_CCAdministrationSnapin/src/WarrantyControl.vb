' Shows on a Gantt chart how many months of SUS each licensed feature and package has left or
' lacks at a chosen test date, and builds an order text for what is lacking. CreateDiagram asks
' the key aggregator for month counts and adds one bar per item, running from the test date to the
' test date plus those months. It also records in _featureMapping which item each bar index stands
' for. The custom-draw handlers later read that mapping and the bar dates to write axis and bar
' labels, so they rely on CreateDiagram having run first. The diagram is rebuilt when the test
' date changes, when licensing data arrives and when the control is shown.
Imports System.Collections.Generic
Imports System.Linq
Imports DevExpress.Utils
Imports DevExpress.XtraBars
Imports DevExpress.XtraCharts
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid
Imports DevExpress.XtraRichEdit
Imports wellevex
Imports wellevex.Client
Imports wellevex.LicensingFramework
Imports wellevex.Localization
Imports VellaTo

Public Class WarrantyControl


    Public WithEvents API As AdminAPI

    ''' <summary>
    ''' Added to package type values so they can share _featureMapping and _missingSus with feature
    ''' type values without clashing; CustomDrawAxisLabel subtracts it again before localizing.
    ''' </summary>
    Private Const _PackageOffset As Integer = 100000
    ''' <summary>
    ''' Maps a 1-based chart X index to a feature type value, or to a package type value plus
    ''' _PackageOffset; it is rebuilt from empty on every CreateDiagram.
    ''' </summary>
    Private _featureMapping As New Dictionary(Of Integer, Integer)
    ''' <summary>
    ''' Keyed like the values of _featureMapping, it holds the absolute number of missing months for
    ''' each item whose month count is negative.
    ''' </summary>
    Private _missingSus As New Dictionary(Of Integer, Integer)
    Private _checkingDate As Date = Now()
    ''' <summary>
    ''' Count of feature entries in _featureMapping; X indexes up to it are features and higher ones
    ''' are packages, because features are numbered first.
    ''' </summary>
    Private _maxFeature As Integer = 0
    Public Sub New()
        InitializeComponent()
        Me.TestDateLabel.Text = Localization.Localizer.Localize("TestDate")
        Me.CreateOrderButton.Text = Localization.Localizer.Localize("CreateOrder")
    End Sub

    ''' <summary>
    ''' Replaces X-axis labels with localized feature or package names; an index missing from the
    ''' mapping gets an empty label, and any exception is only traced so drawing goes on.
    ''' </summary>
    Private Sub ChartControl_CustomDrawAxisLabel(sender As Object, e As CustomDrawAxisLabelEventArgs) Handles ChartControl.CustomDrawAxisLabel
        Try
            If TypeOf e.Item.Axis Is AxisXBase Then
                If CInt(e.Item.AxisValue) <= _maxFeature Then
                    Dim fType As Integer
                    If _featureMapping.TryGetValue(CInt(e.Item.AxisValue), fType) Then
                        e.Item.Text = Localization.Localizer.Localize(CType(fType, LicensingFramework.FeatureType))
                    Else
                        e.Item.Text = String.Empty
                    End If
                Else
                    Dim pType As Integer
                    If _featureMapping.TryGetValue(CInt(e.Item.AxisValue), pType) Then
                        e.Item.Text = Localization.Localizer.Localize(CType(pType - _PackageOffset, LicensingFramework.PackageType))
                    Else
                        e.Item.Text = String.Empty
                    End If
                End If
            End If
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    Private Sub LicenseManager_Load(sender As Object, e As EventArgs) Handles Me.Load
        TestDateEdit.DateTime = Today()
        ' find the maximum date possible
        Dim dates As New List(Of Date)
        dates.Add(Today())
        dates.Add(API.Licensing.ReleaseDate)
        dates.Add(API.Licensing.KeyAggregator.GetMaximumDateApplied)
        ' The earliest allowed test date is the latest of today, the release date and the maximum
        ' date applied by the key aggregator, so a test date can never lie before any of them.
        TestDateEdit.Properties.MinValue = dates.Max
    End Sub

    Private Sub DateEdit1_DateTimeChanged(sender As Object, e As EventArgs) Handles TestDateEdit.DateTimeChanged
        ' Stores the picked date before redrawing, because CreateDiagram and the order button read
        ' _checkingDate rather than the editor.
        _checkingDate = TestDateEdit.DateTime
        CreateDiagram()
    End Sub

    Private Sub CreateDiagram()
        Try
            ' Without licensing data or a usable date there is nothing to plot, and the chart
            ' keeps its earlier points.
            If API Is Nothing OrElse API.Licensing Is Nothing OrElse _checkingDate <= Date.MinValue Then
                Exit Sub
            End If
            Dim seriesAvailableSUS As DevExpress.XtraCharts.Series = ChartControl.Series("AvailableSUS")
            Dim seriesMissingSUS As DevExpress.XtraCharts.Series = ChartControl.Series("MissingSUS")

            ' Points and mappings are cleared together so that bar indexes and mapping keys stay
            ' in step.
            seriesAvailableSUS.Points.Clear()
            seriesMissingSUS.Points.Clear()

            _featureMapping.Clear()
            _missingSus.Clear()

            Dim index As Integer = 1

            For Each fTupel As KeyValuePair(Of FeatureType, Integer) In API.Licensing.KeyAggregator.GetNumberOfMonthsTillSusExpirationForFeatures(_checkingDate)

                ' Features with no licenses are skipped and take no index, so the bars stay
                ' numbered without gaps.
                If API.Licensing.Feature(fTupel.Key).TotalNumberOfLicenses <= 0 Then
                    Continue For
                End If

                Dim months As Integer = fTupel.Value
                Dim ExpDate As Date = _checkingDate.AddMonths(months)
                ' Each bar runs from the test date to the expiry date; for a negative count the
                ' end lies before the start and the point goes into MissingSUS instead. Example:
                ' test date 15 Mar with -3 months gives a bar ending 15 Dec of the year before.
                Dim seriesPoint As New SeriesPoint(index, New DateTime() {_checkingDate.Date, ExpDate.Date})

                If months < 0 Then
                    seriesMissingSUS.Points.Add(seriesPoint)
                    _missingSus.Add(fTupel.Key, Math.Abs(months))
                Else
                    seriesAvailableSUS.Points.Add(seriesPoint)
                End If

                _featureMapping.Add(index, fTupel.Key)
                index += 1
            Next

            ' Taken before the package loop so that it counts features only.
            _maxFeature = _featureMapping.Count

            ' Packages are not filtered by license count, and their indexes continue after the
            ' last feature.
            For Each pTupel As KeyValuePair(Of PackageType, Integer) In API.Licensing.KeyAggregator.GetNumberOfMonthsTillSusExpirationForPackages(_checkingDate)
                Dim months As Integer = pTupel.Value
                Dim ExpDate As Date = _checkingDate.AddMonths(months)
                Dim seriesPoint As New SeriesPoint(index, New DateTime() {_checkingDate.Date, ExpDate.Date})

                If months < 0 Then
                    seriesMissingSUS.Points.Add(seriesPoint)
                    _missingSus.Add(pTupel.Key + _PackageOffset, Math.Abs(months))
                Else
                    seriesAvailableSUS.Points.Add(seriesPoint)
                End If

                _featureMapping.Add(index, pTupel.Key + _PackageOffset)
                index += 1
            Next

            ' Fixing the axis range to 1 through the number of bars shows every item, features and
            ' packages together.
            CType(ChartControl.Diagram, GanttDiagram).AxisX.WholeRange.MinValue = 1
            CType(ChartControl.Diagram, GanttDiagram).AxisX.WholeRange.MaxValue = _featureMapping.Count
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    Private Sub ChartControl1_CustomDrawSeriesPoint(sender As Object, e As CustomDrawSeriesPointEventArgs) Handles ChartControl.CustomDrawSeriesPoint
        Try
            ' The month count is recomputed from the bar's two dates rather than looked up.
            ' Example: 15 Mar to 15 Dec of the year before gives -1 * 12 + (12 - 3) = -3, which is
            ' labelled as 3 missing months.
            Dim monthsDifference As Integer = GetMonthsDifference(e.SeriesPoint.DateTimeValues(0), e.SeriesPoint.DateTimeValues(1))
            If monthsDifference < 0 Then
                e.LabelText = "Missing: " & Math.Abs(monthsDifference) & " Months"
            Else
                e.LabelText = "Available: " & monthsDifference & " Months"
            End If
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    Private Function GetMonthsDifference(dateA As DateTime, dateB As DateTime) As Integer
        Dim monthsDifference As Integer = 0
        ' The day span is laid onto the start date and calendar months are counted. Example: a 59-day span
        ' from 1 Jan ends on 1 Mar, giving 2. Counting from the start date matches the month count
        ' used around the test date.
        Dim timeDifference As TimeSpan = dateB - dateA
        ' Adding the span back to dateA yields dateB itself, so only the year and month fields of
        ' the two dates count and the day is ignored; 31 Jan to 1 Feb gives 1.
        Dim finalDate As DateTime = dateA + timeDifference
        ' Calculate the year difference
        Dim yearDifference As Integer = finalDate.Year - dateA.Year
        ' Calculate the month difference
        Dim monthDifference As Integer = finalDate.Month - dateA.Month
        ' Result is yearDifference * 12 + monthDifference
        monthsDifference = (yearDifference * 12) + monthDifference
        Return monthsDifference
    End Function


    Private Sub OrderSusButton_Click(sender As Object, e As EventArgs) Handles CreateOrderButton.Click
        Dim TextString As String = String.Empty
        Try

            If API Is Nothing OrElse API.Licensing Is Nothing OrElse _checkingDate <= Date.MinValue Then
                Exit Sub
            End If
            Dim orderNecessary As Boolean = False
            ' Unlike CreateDiagram, features without licenses are not skipped here; an item only
            ' appears in the text when its month count is negative.
            For Each fTupel As KeyValuePair(Of FeatureType, Integer) In API.Licensing.KeyAggregator.GetNumberOfMonthsTillSusExpirationForFeatures(_checkingDate)
                Dim months As Integer = fTupel.Value
                Dim ExpDate As Date = _checkingDate.AddMonths(months)
                Dim numberOfLicensesRequireSUS As Integer = API.Licensing.KeyAggregator.GetFeatureKeyAggregator(fTupel.Key).NumberOfLicensesWhichRequireSUS

                If months < 0 Then
                    orderNecessary = True
                    ' Each line gives the localized name, the number of licenses needing SUS and
                    ' the missing months; for example, 5 licenses lacking 2 months gives "5 * 2"
                    ' followed by the localized Months word.
                    TextString &= Localizer.Localize(fTupel.Key) & ": " & Math.Abs(numberOfLicensesRequireSUS) & " * " & Math.Abs(months) & " " & Localizer.Localize("Months") & vbCrLf
                End If

            Next

            For Each pTupel As KeyValuePair(Of PackageType, Integer) In API.Licensing.KeyAggregator.GetNumberOfMonthsTillSusExpirationForPackages(_checkingDate)
                Dim months As Integer = pTupel.Value
                Dim ExpDate As Date = _checkingDate.AddMonths(months)
                Dim numberOfLicensesRequireSUS As Integer = API.Licensing.KeyAggregator.GetPackageKeyAggregator(pTupel.Key).NumberOfLicensesWhichRequireSUS

                If months < 0 Then
                    orderNecessary = True
                    TextString &= Localizer.Localize(pTupel.Key) & ": " & Math.Abs(numberOfLicensesRequireSUS) & " * " & Math.Abs(months) & " " & Localizer.Localize("Months") & vbCrLf
                End If

            Next

            If orderNecessary = False Then
                ' With no order, %1% in the localized text becomes the test date; with an order,
                ' %1% takes the system identifier, %2% the test date, and the item lines follow
                ' after a blank line.
                TextString = Localizer.Localize("NoOrderNeeded").Replace("%1%", _checkingDate.ToString())
            Else
                TextString = Localizer.Localize("OrderDetails").Replace("%1%", API.Licensing.SystemIdentifier.ToString()).Replace("%2%", _checkingDate.ToString()) & vbCrLf & vbCrLf & TextString
            End If

            ' Every click opens a new window without blocking and shows the text in a rich edit
            ' control that fills it.
            Dim form As New XtraForm() With {.Width = 700, .Height = 500}
            Dim richTextBox As New RichEditControl() With {
                 .Dock = System.Windows.Forms.DockStyle.Fill,
                 .Text = TextString
                }
            form.Controls.Add(richTextBox)
            form.Show()

        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    Private Sub API_LicensingReceived(sender As Object, e As LicensingEventArgs) Handles API.LicensingReceived
        ' The rebuild goes through InvokeIfRequired with this control, since chart points must
        ' only be changed on the thread that owns the control.
        VellaTo.ControlExtensions.InvokeIfRequired(Me, Sub() CreateDiagram())
    End Sub

    ' Redraw the diagram whenever the control becomes visible
    Private Sub WarrantyControl_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        ' Hiding the control raises the same event, and this check keeps it from rebuilding then.
        If (Me.Visible) Then
            CreateDiagram()
        End If
    End Sub
End Class
