' Builds one wallboard display from a stored configuration. It fills a FilteredWallboardData from
' the WBAPI source, restores a read-only DevExpress layout from the serialized layout, and gives
' every WallboardControl the same data object before compiling the control's expression. Updates
' run from UpdateData through TryUpdateData to DoUpdateData, which applies the display's filter
' into the shared data and then updates all controls in parallel. A lock makes an overlapping
' update call return at once instead of waiting. Most public members log exceptions to the
' wallboard trace instead of throwing them.
Imports wellevex.Client
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports WallboardDefinitions
Imports wellevex.Tracing
Imports wellevex.LocalizationSupport
Imports System.Text
Imports System.Threading
Imports wellevex.Versioning
Imports wellevex

Public Class WallboardDisplay

#Region "Properties"

    Public Property Name As String = String.Empty
    Public Property Culture As String
    Public Property Theme As String
    Public Property Filter As MCCFilter
    Public Property WallboardControls As List(Of WallboardControl)
    Public Property LayoutControl As DevExpress.XtraLayout.LayoutControl

#End Region

#Region "Constructor"

    ''' <summary>
    ''' WallboardAPI is assigned before anything else, and InitalizeWallbardData must run before the
    ''' loop at the end. Unlike most members, this constructor catches nothing, so exceptions from
    ''' GetSerializer or from CompileExpression reach the caller.
    ''' </summary>
    Public Sub New(WallboardAPI As WBAPI.WBAPI, Configuration As Struct_WallboardDisplayConfiguration)

        Me.WallboardAPI = WallboardAPI
        InitalizeWallbardData(WallboardAPI, Configuration)

        Dim LayoutControlSerializer As LayoutControlSerializer = _
            WallboardDefinitions.LayoutControlSerializer.GetSerializer(Configuration.SerializedLayoutControl)
        LayoutControl = DeserializeLayoutControl(LayoutControlSerializer)
        ' The control list comes from the serializer, not from the restored layout. It is still
        ' read even when DeserializeLayoutControl failed and returned Nothing.
        WallboardControls = LayoutControlSerializer.ControlList

        Name = Configuration.Name
        Filter = Configuration.Filter
        Culture = Configuration.Culture
        Theme = Configuration.Theme

        For Each Control As WallboardControl In WallboardControls
            ' Every control gets the same FilteredWallboardData instance, so the single
            ' ApplyFilter call in DoUpdateData feeds all of them.
            Control.filteredWallboardData = FilteredWallboardData
            Control.CompileExpression()
        Next

    End Sub

#End Region

#Region "Initalize WallbardData"

    ''' <summary>
    ''' Skills and Languages are copied into new lists with ToList. The qualification and statistics
    ''' members are assigned as references taken from the API.
    ''' </summary>
    Private Sub InitalizeWallbardData(WallboardAPI As WBAPI.WBAPI, ByRef Configuration As Struct_WallboardDisplayConfiguration)

        FilteredWallboardData = New FilteredWallboardData()
        FilteredWallboardData.Init(WallboardAPI.StatisticsConfiguration)
        FilteredWallboardData.Skills = WallboardAPI.Skills.ToList()
        FilteredWallboardData.SkillQualifications = WallboardAPI.SkillQualifications
        FilteredWallboardData.Languages = WallboardAPI.Languages.ToList()
        FilteredWallboardData.LanguageQualifications = WallboardAPI.LanguageQualifications
        FilteredWallboardData.Configuration = Configuration
        FilteredWallboardData.RealtimeConversationStatistics = WallboardAPI.RealtimeConversationStatistics
        FilteredWallboardData.RealtimeAgentStatistics = WallboardAPI.RealtimeAgentStatistics

    End Sub

#End Region

#Region "DeserializeLayoutControl"

    Private Function DeserializeLayoutControl(Serializer As LayoutControlSerializer) As DevExpress.XtraLayout.LayoutControl

        Try

            Dim LayoutControl As New DevExpress.XtraLayout.LayoutControl() With {
                                                                                .Dock = DockStyle.Fill}
            LayoutControl.Root.GroupBordersVisible = False
            LayoutControl.BackColor = Color.Transparent
            ' The mode is set by casting the number 2 to AutoSizeModes.
            LayoutControl.OptionsView.AutoSizeInLayoutControl = CType(2, DevExpress.XtraLayout.AutoSizeModes)
            Serializer.Restore(LayoutControl)
            ' Set after Restore, so the restored layout is shown with customization turned off.
            LayoutControl.AllowCustomization = False
            Return LayoutControl

        Catch ex As Exception

            wallboardTrace.Error(ex)

        End Try

        ' Reached only after a failure. The LayoutControl property then holds Nothing, and
        ' BringToFront later logs the resulting exception.
        Return Nothing

    End Function

#End Region

#Region "UpdateData"

    Public Sub UpdateData()

        TryUpdateData()

    End Sub

#End Region

#Region "TryUpdateData"

    Public Sub TryUpdateData()

        ' TryEnter with no timeout returns False at once while another update holds the lock. The
        ' overlapping call is then dropped, not queued.
        If Monitor.TryEnter(UpdateLock) = False Then

            Exit Sub

        End If

        Try

            DoUpdateData()

        Catch ex As Exception

            wallboardTrace.Error(ex)

        Finally

            ' Released in Finally, so an update that throws still leaves the lock free for the
            ' next call.
            Monitor.Exit(UpdateLock)

        End Try

    End Sub

#End Region

#Region "DoUpdateData"

    Private Sub DoUpdateData()

        Try

            Dim Watch As New Stopwatch()
            Watch.Start()


            ' The filter is applied once into the shared data before any control reads it. After
            ' that, the controls read the same object concurrently.
            WallboardAPI.ApplyFilter(Filter, FilteredWallboardData)

            ' This is a process-wide DevExpress setting, and it is set again on every update.
            DevExpress.Utils.FormatInfo.AlwaysUseThreadFormat = True

            Parallel.ForEach(WallboardControls,
                             Sub(Control)

                                 ' Catching per control means one failing control neither stops
                                 ' the others nor turns Parallel.ForEach's aggregated exception
                                 ' into a whole-update failure.
                                 Try

                                     Control.UpdateData()

                                 Catch ex As Exception

                                     wallboardTrace.Error(ex)

                                 End Try

                             End Sub)


            Watch.Stop()
            ' Elapsed.Ticks counts 100 ns units, so dividing by 10000 gives milliseconds. For
            ' example, 2,500,000 ticks is logged as 250 ms.
            wallboardTrace.Info("Wallboard display updated in ", Watch.Elapsed.Ticks / 10000, " ms")

        Catch ex As Exception

            wallboardTrace.Error(ex)

        End Try

    End Sub

#End Region

#Region "RefreshControl"

    Public Sub RefreshControls()

        Try
            ' Unlike DoUpdateData, this loop runs sequentially, and the first exception skips the
            ' refresh of every remaining control.
            For Each Control As WallboardControl In WallboardControls
                Control.RefreshControl()
            Next
        Catch ex As Exception

            wallboardTrace.Error(ex)

        End Try


    End Sub

#End Region

#Region "BringToFront"

    Public Sub BringToFront()

        Try

            LayoutControl.BringToFront()

        Catch ex As Exception

            wallboardTrace.Error(ex)

        End Try

    End Sub

#End Region

#Region "TraceData"

    Public Sub TraceData()

        Try

            ' Returns before building the string unless the data switch is at Info or Verbose.
            If dataTrace.Switch.Level < TraceLevel.Info Then Exit Sub

            Dim stringBuilder = New StringBuilder()
            stringBuilder.AppendLine(ToString())
            stringBuilder.AppendLine(If(Filter Is Nothing, "WBData Filter: -", Filter.TraceString("WBData ")))

            For Each Control As WallboardControl In WallboardControls

                stringBuilder.AppendLine("WBData " & Control.TraceString)

            Next
            dataTrace.Info(stringBuilder)

        Catch ex As Exception

            wallboardTrace.Error(ex)

        End Try

    End Sub

#End Region

#Region "ToString"

    Public Overrides Function ToString() As String

        Try

            ' The Catch below falls back to the fixed text "WallboardDisplay" if CreateString
            ' throws.
            Return Trace.CreateString("WallboardDisplay ", Name)

        Catch ex As Exception

            wallboardTrace.Error(ex)

        End Try

        Return "WallboardDisplay"

    End Function

#End Region

#Region "UpdateTraceHeads"

    Public Sub UpdateTraceHeads()

        Try

            ' Uses the class name when no API is set, so both heads would read "WallboardDisplay:
            ' ".
            Dim tracePrefix = If(WallboardAPI Is Nothing, Me.GetType().Name, WallboardAPI.Name)
            wallboardTrace.Head = Trace.CreateString(tracePrefix, ": ")
            dataTrace.Head = Trace.CreateString(tracePrefix, ": ")

        Catch ex As Exception

            wallboardTrace.Error(ex)

            ' Both traces get a fixed head, so later messages still carry a prefix after a
            ' failure.
            wallboardTrace.Head = "Wallboard: "
            dataTrace.Head = "Wallboard: "

        End Try

    End Sub

#End Region

#Region "WallboardAPI"

    Private WithEvents WallboardAPI As WBAPI.WBAPI

#End Region

#Region "WallboardAPI_Statistics ..."

    ''' <summary>
    ''' Hands the same FilteredWallboardData reference back to each control. It does not take
    ''' UpdateLock and runs on whichever thread raises the event.
    ''' </summary>
    Private Sub WallboardAPI_StatisticsConfigurationChanged(sender As Object, e As StatisticsConfigurationChangedEventArgs) Handles WallboardAPI.StatisticsConfigurationChanged

        For Each Control As WallboardControl In WallboardControls
            Control.filteredWallboardData = FilteredWallboardData
        Next

    End Sub

#End Region

#Region "Variables"

    Private FilteredWallboardData As FilteredWallboardData

    Private ReadOnly wallboardTrace As New Trace(TraceFacilities.WallboardTraceFacility,
                                        TraceSwitches.WallboardTraceSwitch,
                                        AssemblyChecker.GetAssemblyVersion(Reflection.Assembly.GetExecutingAssembly()))

    Private ReadOnly dataTrace As New Trace(TraceFacilities.DataTraceFacility,
                                            TraceSwitches.DataTraceSwitch,
                                            AssemblyChecker.GetAssemblyVersion(Reflection.Assembly.GetExecutingAssembly()))

    ''' <summary>
    ''' Guards only the update path through TryUpdateData. RefreshControls and the event handler do
    ''' not use it.
    ''' </summary>
    Private UpdateLock As Object = New Object()

#End Region

End Class
