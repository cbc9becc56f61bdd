Imports System.Globalization
Imports System.Threading
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports CrystalDecisions.Windows.Forms
Imports DevExpress.Skins
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Mask
Imports DevExpress.XtraEditors.Repository
Imports wellevex.Client.GeneralDefinitions
Imports wellevex.Localization
Imports wellevex.Tracing
Imports wellevex.Versioning
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports OEMSettings.ProjectSpecifics.ProjectConstants
Imports System.Math
Imports System.IO
Imports System.Reflection

''' <summary>
''' Inherits XtraUserControl, so the message boxes raised below can pass on the parent's DevExpress
''' look and feel through LookAndFeel.ParentLookAndFeel.
''' </summary>
Public Class Reporting
    Inherits XtraUserControl

    ''' <summary>
    ''' Holds the lightness and the two colour axes produced by RGBToLAB; ColorsSimilar takes the
    ''' straight-line distance between two of these.
    ''' </summary>
    Private Structure CIELab
        Dim L As Double
        Dim a As Double
        Dim b As Double
    End Structure

    ''' <summary>
    ''' Holds the intermediate values inside RGBToLAB, each one a weighted sum of the raw 0 to 255
    ''' colour channels.
    ''' </summary>
    Private Structure CIEXYZ
        Dim X As Double
        Dim Y As Double
        Dim Z As Double
    End Structure

    ''' <summary>
    ''' Trace target used by the Catch blocks throughout the class; most failures end up here
    ''' instead of reaching the caller.
    ''' </summary>
    Public Trace As New Trace(TraceFacilities.ReportingTraceFacility, TraceSwitches.ReportingTraceSwitch, AssemblyChecker.GetAssemblyVersion(Assembly.GetExecutingAssembly))
    Private CurrentReportFile As String = String.Empty
    ''' <summary>
    ''' The document currently held by the control. PrepareReportDocument loads it only to read
    ''' parameter definitions; CreateReport replaces it with a fresh load for the export and leaves
    ''' the field Nothing afterwards, so the next preparation loads it again.
    ''' </summary>
    Private WithEvents ReportDocument As ReportDocument
    ''' <summary>
    ''' Skills offered in the SELECT_SKILLS list box, keyed by ID and filled only through
    ''' AllowedACDsList. Campaigns are kept in a separate dictionary but end up in the same list
    ''' box.
    ''' </summary>
    Public AllowedACDs As New Dictionary(Of Integer, Struct_Skill)
    Public AllowedCampaigns As New Dictionary(Of Integer, Struct_Skill)
    ''' <summary>
    ''' Agents offered in the SELECT_AGENTS list box; AllowedAgentsList replaces the whole contents.
    ''' </summary>
    Public AllowedAgents As New KeyedCollection(Of DisplayAgent)
    Public AllowedLanguages As New KeyedCollection(Of Struct_Language)
    ''' <summary>
    ''' Defaults to the UI culture of the thread that constructs the control. It is copied into
    ''' Report.Culture when Report is assigned and again at the start of each render.
    ''' </summary>
    Private _ReportCulture As CultureInfo = Thread.CurrentThread.CurrentUICulture
    ''' <summary>
    ''' Server and database handed to SetConnection for the main report and each subreport in
    ''' CreateReport. They are read only there, so they must be set before a render.
    ''' </summary>
    Public DatabaseServer As String
    Public DatabaseName As String

    ''' <summary>
    ''' Raised by ChangeHandler whenever a tracked editor reports a change, on the thread that
    ''' raised the editor's event.
    ''' </summary>
    Public Event ParametersChanged()
    ''' <summary>
    ''' Raised from CreateReport's Catch after the partly built document has been closed;
    ''' CreateReport then returns an empty string.
    ''' </summary>
    Public Event ReportCreationFailed()
    ''' <summary>
    ''' Goes True on any tracked editor change and back to False once a render has been placed in
    ''' the viewer, so it tells whether the shown report still matches the entered values.
    ''' </summary>
    Public Property MustCreateForSave As Boolean = False
    ''' <summary>
    ''' Setting this does not touch the current Report; the new culture reaches Report.Culture on
    ''' the next Report assignment or render.
    ''' </summary>
    Public Property ReportCulture As CultureInfo
        Get
            Return _ReportCulture
        End Get
        Set(value As CultureInfo)
            _ReportCulture = value
        End Set
    End Property

    Private _ShowReportOnly As Boolean = False
    ''' <summary>
    ''' In report-only mode the parameter panel is taken out of Controls and the viewer fills the
    ''' control with its toolbar, status bar and buttons hidden. Turning the mode off puts the panel
    ''' back and undocks the viewer. Both branches leave the tool panel hidden at width zero.
    ''' </summary>
    Public Property ShowReportOnly As Boolean
        Get
            Return _ShowReportOnly
        End Get
        Set(value As Boolean)
            _ShowReportOnly = value

            InvokeIfRequired(Me,
             Sub()
                 Try
                     If _ShowReportOnly Then
                         ' Removing the panel rather than disposing it keeps its rows, so the
                         ' later Controls.Add brings them back as they were.
                         Controls.Remove(ParameterPanel)
                         CrystalReportViewer.Dock = DockStyle.Fill
                     Else
                         Controls.Add(ParameterPanel)
                         CrystalReportViewer.Dock = DockStyle.None
                     End If
                     With CrystalReportViewer
                         .ShowCloseButton = Not _ShowReportOnly
                         .ShowExportButton = Not _ShowReportOnly
                         .ShowGotoPageButton = Not _ShowReportOnly
                         .ShowGroupTreeButton = Not _ShowReportOnly
                         .ShowPageNavigateButtons = Not _ShowReportOnly
                         .ShowParameterPanelButton = Not _ShowReportOnly
                         .ShowPrintButton = Not _ShowReportOnly
                         .ShowRefreshButton = Not _ShowReportOnly
                         .ShowTextSearchButton = Not _ShowReportOnly
                         .ShowZoomButton = Not _ShowReportOnly
                         .DisplayStatusBar = Not _ShowReportOnly
                         .DisplayToolbar = Not _ShowReportOnly
                         .DisplayBackgroundEdge = Not _ShowReportOnly
                         .ToolPanelView = ToolPanelViewType.None
                         .ToolPanelWidth = 0
                     End With
                 Catch ex As Exception
                     Trace.Error(ex)
                 End Try
             End Sub)
        End Set
    End Property

    ''' <summary>
    ''' Clears AllowedAgents and refills it from the list. A Nothing list throws from the For Each,
    ''' and nothing in this setter catches it.
    ''' </summary>
    Public WriteOnly Property AllowedAgentsList As List(Of DisplayAgent)
        Set(value As List(Of DisplayAgent))
            AllowedAgents.Clear()
            For Each Agent In value
                AllowedAgents.Add(Agent)
            Next
        End Set
    End Property
    ''' <summary>
    ''' Clears AllowedLanguages and refills it from the list, which feeds the SELECT_LANGUAGES list
    ''' box. A Nothing list throws uncaught, as with the agents.
    ''' </summary>
    Public WriteOnly Property AllowedLanguagesList As List(Of Struct_Language)
        Set(value As List(Of Struct_Language))
            AllowedLanguages.Clear()
            For Each Language In value
                AllowedLanguages.Add(Language)
            Next
        End Set
    End Property
    ''' <summary>
    ''' Rebuilds AllowedACDs, turning each ACD into a Struct_Skill with IsDummy carried over as
    ''' IsPrivate; the loop converts each element to Struct_ACD. A repeated ID makes Dictionary.Add
    ''' throw, leaving only the entries added before it, and the exception is not caught here.
    ''' </summary>
    Public WriteOnly Property AllowedACDsList As List(Of DisplayACD)
        Set(value As List(Of DisplayACD))
            AllowedACDs.Clear()
            For Each ACD As Struct_ACD In value
                Dim Skill As New Struct_Skill
                With Skill
                    .ID = ACD.ID
                    .Description = ACD.Description
                    .IsPrivate = ACD.IsDummy
                    .Name = ACD.Name
                End With
                AllowedACDs.Add(ACD.ID, Skill)
            Next
        End Set
    End Property
    ''' <summary>
    ''' Same mapping as AllowedACDsList, but into AllowedCampaigns; a repeated campaign ID throws
    ''' uncaught and leaves the dictionary partly filled.
    ''' </summary>
    Public WriteOnly Property AllowedCampaignsList As List(Of DisplayCampaign)
        Set(value As List(Of DisplayCampaign))
            AllowedCampaigns.Clear()
            For Each Campaign As Struct_Campaign In value
                Dim Skill As New Struct_Skill
                With Skill
                    .ID = Campaign.ID
                    .Description = Campaign.Description
                    .IsPrivate = Campaign.IsDummy
                    .Name = Campaign.Name
                End With
                AllowedCampaigns.Add(Campaign.ID, Skill)
            Next
        End Set
    End Property
    ''' <summary>
    ''' Raised after a rendered report has been put into the viewer, from inside the
    ''' InvokeIfRequired block in _RenderReport.
    ''' </summary>
    Public Event ReportShown()
    ''' <summary>
    ''' Raised at the end of _PrepareReportPreview, whether or not the rows were built successfully.
    ''' </summary>
    Public Event ReportPrepared()

    Private _Report As Struct_CrystalReport
    ''' <summary>
    ''' Assigning a non-Nothing Report also stamps it with ReportCulture.Name when a culture is set,
    ''' so the export uses this control's culture even if the caller set another.
    ''' </summary>
    Public Property Report As Struct_CrystalReport
        Get
            Return _Report
        End Get
        Set(value As Struct_CrystalReport)
            _Report = value
            If ReportCulture IsNot Nothing AndAlso value IsNot Nothing Then
                _Report.Culture = ReportCulture.Name
            End If
        End Set
    End Property

    ''' <summary>
    ''' Writes the given bytes to the path from GetFileName, replacing any file already there, and
    ''' returns that path. Returns an empty string when Report is Nothing or the write throws, and
    ''' callers treat that as no file.
    ''' </summary>
    Private Function CreateFile(ByVal Data As Byte()) As String
        Try
            If Report IsNot Nothing Then
                Dim ReportFile As String = GetFileName()
                My.Computer.FileSystem.WriteAllBytes(ReportFile, Data, False)
                Return ReportFile
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return ""
    End Function

    ''' <summary>
    ''' Builds Documents\&lt;OEMPath&gt;\Report&lt;ID&gt;.rpt, creating the folder first; for
    ''' Report.ID 7 the path ends in \Report7.rpt. Every preparation and render of one report uses
    ''' this same name, and CreateReport derives its export name from it. Returns an empty string
    ''' when Report is Nothing or a folder call fails.
    ''' </summary>
    Public Function GetFileName() As String
        Try
            If Report IsNot Nothing Then
                If (IO.Directory.Exists(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\" & OEMPath) = False) Then
                    IO.Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\" & OEMPath)
                End If
                Return Environment.GetFolderPath(Environment.SpecialFolder.MyDocuments) & "\" & OEMPath & "\" & "Report" & Report.ID & ".rpt"
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return String.Empty
    End Function

    ''' <summary>
    ''' Writes the .rpt file from Report.SerializedReportFile on every call, then makes sure
    ''' ReportDocument is loaded. An existing document is dropped when its FilePath is empty or
    ''' differs from the written file, or reading it throws. Reload or a missing FileName loads a
    ''' new one.
    ''' </summary>
    Public Sub PrepareReportDocument(Reload As Boolean)
        Try
            ' The file is rewritten from SerializedReportFile on every call, so changed bytes take
            ' effect at the next preparation. If CreateFile fails, ReportFile is empty and the
            ' Load below throws into the outer Catch.
            Dim ReportFile As String = CreateFile(Report?.SerializedReportFile)
            If ReportDocument IsNot Nothing Then
                Try
                    ' A document loaded from another path, such as the previous report's file, is
                    ' dropped so that the parameter list comes from the current report.
                    If String.IsNullOrEmpty(ReportDocument.FilePath) OrElse ReportDocument.FilePath <> ReportFile Then
                        ReportDocument.Close()
                        ReportDocument.Dispose()
                        ReportDocument = Nothing
                    End If
                Catch ex As Exception
                    ReportDocument.Close()
                    ReportDocument.Dispose()
                    ReportDocument = Nothing
                End Try
            End If
            ' Or and OrElse share one precedence level and are evaluated left to right, so when
            ' ReportDocument is Nothing the test is already True before FileName is read.
            If ReportDocument Is Nothing Or Reload OrElse ReportDocument.FileName Is Nothing Then
                If ReportDocument IsNot Nothing Then
                    ReportDocument.Close()
                    ReportDocument.Dispose()
                End If
                ' The new document is assigned before Load, so a failed Load leaves an unloaded
                ' document in the field instead of Nothing.
                ReportDocument = New ReportDocument
                ReportDocument.Load(ReportFile)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns at once; the rows are built on a thread-pool task, and ReportPrepared marks the end.
    ''' RenderReport reads the rows this builds, so it must be started only after that event.
    ''' </summary>
    Public Sub PrepareReportPreview(Optional ByVal Reload As Boolean = False)
        Task.Factory.StartNew(Sub()
                                  Try
                                      _PrepareReportPreview(Reload)
                                  Catch ex As Exception
                                      Trace.Error(ex)
                                  End Try
                              End Sub)
    End Sub

    ''' <summary>
    ''' Builds the parameter panel in a fixed order. First it hides the viewer behind the loading
    ''' hint, detaches the old change handlers and loads the document. Then it sizes the table and
    ''' adds one panel per parameter, holding a label and a type-specific editor named VALUE plus
    ''' the parameter name. Finally it restores the cursor and shows the panel. An exception in the
    ''' middle is traced and the remaining rows are skipped, but the closing UI restore and
    ''' ReportPrepared still run.
    ''' </summary>
    Private Sub _PrepareReportPreview(ByVal Reload As Boolean)
        Try
            InvokeIfRequired(Me,
                Sub()
                    Try
                        ' The hint is docked to fill the control and stands in for the hidden
                        ' viewer while the document loads; it is hidden again at the end.
                        Hint.SendToBack()
                        Hint.Visible = True
                        Hint.Text = Localization.Localizer.Localize("LoadingReport")
                        Hint.Dock = DockStyle.Fill
                        ' Clearing the rows removes the editors that RenderReport would otherwise
                        ' read back for the previous report.
                        ParameterPanel.Controls.Clear()
                        ParameterPanel.Visible = False
                        Me.Cursor = Cursors.WaitCursor
                        With CrystalReportViewer
                            .Cursor = Cursors.WaitCursor
                            .Visible = False
                            .EnableRefresh = False
                            .ToolPanelView = ToolPanelViewType.None
                            .Zoom(1)
                        End With
                        ParameterPanel.Controls.Clear()
                    Catch ex As Exception
                        Trace.Error(ex)
                    End Try
                End Sub)

            ' Detaches ChangeHandler from the controls tracked so far and forgets them, before new
            ' rows are built.
            RemoveHandlers()
            ' Runs on the calling thread, which is the background task when started through
            ' PrepareReportPreview, so the file write and document load happen off the UI thread.
            PrepareReportDocument(Reload)
            ' If ReportDocument is Nothing or was not loaded, this access throws into the outer
            ' Catch and no rows are built.
            Dim ParameterCount As Integer = ReportDocument.ParameterFields.Count()
            ' One row more than the number of parameters is reserved when any exist. For example,
            ' 3 parameters give 4 rows, and the last is left empty because the loop fills only
            ' rows whose number plus 1 is at most ParameterCount. With 0 parameters there are 0
            ' rows and the panel stays empty.
            Dim RowCount As Integer = ParameterCount
            If ParameterCount <> 0 Then RowCount += 1
            InvokeIfRequired(Me,
             Sub()
                 Try
                     ParameterPanel.Margin = New Padding(0)
                     ParameterPanel.ColumnCount = 1
                     ParameterPanel.RowCount = RowCount
                 Catch ex As Exception
                     Trace.Error(ex)
                 End Try
             End Sub)
            ' Index into ParameterFields. It advances once per filled row, so for every row that
            ' gets a control it equals ParameterRow.
            Dim ControlRow As Integer = 0
            For ParameterRow As Integer = 0 To RowCount - 1
                If ParameterRow + 1 <= ParameterCount Then
                    Dim ParameterFieldName As String = ReportDocument.ParameterFields(ControlRow).Name
                    Dim PromptText As String = ReportDocument.ParameterFields(ControlRow).PromptText
                    ' Each parameter gets its own borderless panel holding the label and the
                    ' editor; RenderReport later searches these panels by control name.
                    Dim ControlPanel As XtraPanel = Nothing
                    InvokeIfRequired(Me, Sub()
                                             Try
                                                 ControlPanel = New XtraPanel

                                                 With ControlPanel
                                                     .Dock = DockStyle.Fill
                                                     .BorderStyle = BorderStyle.None
                                                 End With
                                             Catch ex As Exception
                                                 Trace.Error(ex)
                                             End Try
                                         End Sub)

                    ' Placeholder that the Select Case replaces with the chosen editor; the layout
                    ' step after it uses the editor's exact runtime type to pick sizes.
                    Dim ControlObject As Control = Nothing
                    InvokeIfRequired(Me, Sub()
                                             Try
                                                 ControlObject = New Control
                                             Catch ex As Exception
                                                 Trace.Error(ex)
                                             End Try
                                         End Sub)

                    Dim ControlLabel As LabelControl = Nothing
                    InvokeIfRequired(Me, Sub()
                                             Try
                                                 ControlLabel = New LabelControl
                                             Catch ex As Exception
                                                 Trace.Error(ex)
                                             End Try
                                         End Sub)

                    InvokeIfRequired(Me,
                     Sub()
                         Try
                             With ControlLabel
                                 .AutoSize = True
                                 .SendToBack()
                                 ' The label shows the prompt text, or the parameter name when the
                                 ' prompt is empty; several branches below overwrite it with a
                                 ' localized caption.
                                 If PromptText <> String.Empty Then .Text = PromptText Else .Text = ParameterFieldName
                                 ' The LABEL prefix differs from VALUE in its first five letters,
                                 ' so a label can never be returned by RenderReport's VALUE
                                 ' lookup, even with case ignored.
                                 .Name = "LABEL" & ParameterFieldName
                                 .Height = SimilarLevel
                                 .Top = 0
                             End With
                         Catch ex As Exception
                             Trace.Error(ex)
                         End Try
                     End Sub)

                    ' The editor depends on the parameter's value kind, and for numbers and
                    ' strings also on substrings of the upper-cased parameter name.
                    Select Case (ReportDocument.ParameterFields(ControlRow).ParameterValueType)

                        ' A Boolean row is a single CheckEdit whose own caption takes the label's
                        ' place; the label is not added to this row's panel. A Localize result
                        ' starting with ! falls back to the prompt, or to the name when the prompt
                        ' is empty.
                        Case ParameterValueKind.BooleanParameter
                            Dim ResultBox As New CheckEdit
                            AddChangeHandler(ResultBox)
                            InvokeIfRequired(Me,
                             Sub()
                                 Try
                                     With ResultBox
                                         .Anchor = AnchorStyles.Left
                                         .AutoSize = True
                                         .Text = Localizer.Localize(ParameterFieldName)
                                         If .Text.StartsWith("!") Then
                                             If PromptText <> String.Empty Then .Text = PromptText Else .Text = ParameterFieldName
                                         End If
                                     End With
                                 Catch ex As Exception
                                     Trace.Error(ex)
                                 End Try
                             End Sub)
                            ' A stored value such as True checks the box. A value CBool cannot
                            ' convert throws inside the invoked block, is traced, and the box
                            ' stays unchecked.
                            If Report IsNot Nothing Then
                                If Report.Parameters IsNot Nothing Then
                                    If Report.Parameters IsNot Nothing Then
                                        If Report.Parameters.ContainsKey(ParameterFieldName) Then
                                            InvokeIfRequired(Me,
                                               Sub()
                                                   Try
                                                       ResultBox.Checked = CBool(Report.Parameters(ParameterFieldName))
                                                   Catch ex As Exception
                                                       Trace.Error(ex)
                                                   End Try
                                               End Sub)
                                        End If
                                    End If
                                End If
                            End If
                            ControlObject = ResultBox

                        ' Currency values go into a TextEdit with a numeric mask. Without a stored
                        ' key the box starts at 1, while a stored empty string shows as empty
                        ' because this branch does not test for it.
                        Case ParameterValueKind.CurrencyParameter
                            Dim ResultBox As TextEdit = Nothing
                            InvokeIfRequired(Me, Sub()
                                                     Try
                                                         ResultBox = New TextEdit
                                                     Catch ex As Exception
                                                         Trace.Error(ex)
                                                     End Try
                                                 End Sub)
                            AddChangeHandler(ResultBox)
                            InvokeIfRequired(Me,
                             Sub()
                                 Try
                                     With ResultBox
                                         .Properties.Mask.MaskType = MaskType.Numeric
                                     End With
                                     ControlPanel.Controls.Add(ControlLabel)
                                 Catch ex As Exception
                                     Trace.Error(ex)
                                 End Try
                             End Sub)
                            If Report IsNot Nothing AndAlso Report.Parameters IsNot Nothing AndAlso Report.Parameters IsNot Nothing AndAlso Report.Parameters.ContainsKey(ParameterFieldName) Then
                                InvokeIfRequired(Me,
                                 Sub()
                                     Try
                                         ResultBox.Text = Report.Parameters(ParameterFieldName)
                                     Catch ex As Exception
                                         Trace.Error(ex)
                                     End Try
                                 End Sub)
                            Else
                                InvokeIfRequired(Me,
                                 Sub()
                                     Try
                                         ResultBox.Text = "1"
                                     Catch ex As Exception
                                         Trace.Error(ex)
                                     End Try
                                 End Sub)
                            End If
                            ControlObject = ResultBox

                        Case ParameterValueKind.NumberParameter
                            ' A name containing SELECT_AGENTS, SELECT_SKILLS or SELECT_LANGUAGES
                            ' becomes a multi-select list box, and any other number gets a
                            ' TextEdit. The tests are substring matches on the upper-cased name,
                            ' so extra characters around the phrase do not matter.
                            If ParameterFieldName.ToUpper.Contains("SELECT_AGENTS") Or ParameterFieldName.ToUpper.Contains("SELECT_SKILLS") Or ParameterFieldName.ToUpper.Contains("SELECT_LANGUAGES") Then
                                Dim ResultBox As ListBoxControl = Nothing
                                InvokeIfRequired(Me,
                                    Sub()
                                        Try
                                            ResultBox = New ListBoxControl
                                        Catch ex As Exception
                                            Trace.Error(ex)
                                        End Try
                                    End Sub)
                                If ParameterFieldName.ToUpper.Contains("SELECT_AGENTS") Then
                                    ' The stored selection is a comma list of IDs, and the
                                    ' dictionary collapses duplicates, so 4,9,4 gives keys 4 and
                                    ' 9. A non-numeric piece makes CLng throw into the outer
                                    ' Catch, which ends the whole row build at this parameter.
                                    Dim AgentIDs As New Dictionary(Of Long, Long)
                                    If Report IsNot Nothing AndAlso Report.Parameters IsNot Nothing AndAlso Report.Parameters.ContainsKey(ParameterFieldName) AndAlso Report.Parameters(ParameterFieldName) <> String.Empty Then
                                        Dim Agents() As String = Report.Parameters(ParameterFieldName).Split(",")
                                        For Each Agent In Agents
                                            Dim AgentID As Long = CLng(Agent)
                                            If Not AgentIDs.ContainsKey(AgentID) Then AgentIDs.Add(AgentID, AgentID)
                                        Next
                                    End If
                                    InvokeIfRequired(Me,
                                        Sub()
                                            Try
                                                ' Create_Agent_List receives AllowedAgents and the
                                                ' stored ID set; the label is then replaced by the
                                                ' localized Agents caption.
                                                Create_Agent_List(ResultBox, AllowedAgents, AgentIDs)
                                                ControlLabel.Text = Localizer.Localize("Agents")
                                            Catch ex As Exception
                                                Trace.Error(ex)
                                            End Try
                                        End Sub)

                                ElseIf ParameterFieldName.ToUpper.Contains("SELECT_SKILLS") Then
                                    ' Parsed like the agents but into Integer IDs, so a piece
                                    ' beyond the Integer range also throws into the outer Catch
                                    ' and stops the row build.
                                    Dim SkillIDs As New Dictionary(Of Integer, Integer)
                                    If Report IsNot Nothing AndAlso Report.Parameters IsNot Nothing AndAlso Report.Parameters.ContainsKey(ParameterFieldName) AndAlso Report.Parameters(ParameterFieldName) <> String.Empty Then
                                        Dim Skills() As String = Report.Parameters(ParameterFieldName).Split(",")
                                        For Each Skill In Skills
                                            Dim SkillID As Integer = CInt(Skill)
                                            If Not SkillIDs.ContainsKey(SkillID) Then SkillIDs.Add(SkillID, SkillID)
                                        Next
                                    End If
                                    InvokeIfRequired(Me,
                                        Sub()
                                            Try
                                                ' ACDs and campaigns share one list box and are
                                                ' added in that order, with the same stored ID set
                                                ' passed to both calls.
                                                Create_Skill_List(ResultBox, SkillIDs, AllowedACDs)
                                                Create_Skill_List(ResultBox, SkillIDs, AllowedCampaigns)
                                                ControlLabel.Text = Localizer.Localize("Skills")
                                            Catch ex As Exception
                                                Trace.Error(ex)
                                            End Try
                                        End Sub)
                                Else '' select_Languages
                                    ' Any name that passed the list test but matched neither
                                    ' agents nor skills lands here, so it is treated as a language
                                    ' list.
                                    Dim LanguageIDs As New Dictionary(Of Integer, Integer)
                                    If Report IsNot Nothing AndAlso Report.Parameters IsNot Nothing AndAlso Report.Parameters.ContainsKey(ParameterFieldName) AndAlso Report.Parameters(ParameterFieldName) <> String.Empty Then
                                        Dim Languages() As String = Report.Parameters(ParameterFieldName).Split(",")
                                        For Each Language In Languages
                                            Dim LanguageID As Integer = CInt(Language)
                                            If Not LanguageIDs.ContainsKey(LanguageID) Then LanguageIDs.Add(LanguageID, LanguageID)
                                        Next
                                    End If
                                    InvokeIfRequired(Me,
                                        Sub()
                                            Try
                                                Create_Language_List(ResultBox, LanguageIDs, AllowedLanguages)
                                                ControlLabel.Text = Localizer.Localize("Languages")
                                            Catch ex As Exception
                                                Trace.Error(ex)
                                            End Try
                                        End Sub)
                                End If
                                ' The change handler is attached only after the list has been
                                ' filled, so events raised while filling do not reach
                                ' ChangeHandler.
                                AddChangeHandler(ResultBox)
                                ControlObject = ResultBox
                            Else
                                Dim ResultBox As TextEdit = Nothing
                                InvokeIfRequired(Me, Sub()
                                                         Try
                                                             ResultBox = New TextEdit
                                                         Catch ex As Exception
                                                             Trace.Error(ex)
                                                         End Try
                                                     End Sub)
                                AddChangeHandler(ResultBox)
                                ' A GROUP_TIME_COUNT box also snaps its value through
                                ' Group_Time_Count_TextChanged each time it is validated, and it
                                ' starts at 1 when nothing is stored.
                                If ParameterFieldName.ToUpper.Contains("GROUP_TIME_COUNT") Then
                                    InvokeIfRequired(Me,
                                        Sub()
                                            Try
                                                ControlLabel.Text = Localizer.Localize(ParameterFieldName)
                                                If ControlLabel.Text.StartsWith("!") Then
                                                    If PromptText <> String.Empty Then ControlLabel.Text = PromptText Else ControlLabel.Text = ParameterFieldName
                                                End If
                                                AddHandler ResultBox.Validated, AddressOf Group_Time_Count_TextChanged
                                                ResultBox.Properties.Mask.MaskType = MaskType.Numeric
                                            Catch ex As Exception
                                                Trace.Error(ex)
                                            End Try
                                        End Sub)
                                    If Report IsNot Nothing AndAlso Report.Parameters IsNot Nothing AndAlso Report.Parameters.ContainsKey(ParameterFieldName) AndAlso Report.Parameters(ParameterFieldName) <> String.Empty Then
                                        InvokeIfRequired(Me, Sub()
                                                                 Try
                                                                     ResultBox.Text = Report.Parameters(ParameterFieldName)
                                                                 Catch ex As Exception
                                                                     Trace.Error(ex)
                                                                 End Try
                                                             End Sub)
                                    Else
                                        InvokeIfRequired(Me, Sub()
                                                                 Try
                                                                     ResultBox.Text = "1"
                                                                 Catch ex As Exception
                                                                     Trace.Error(ex)
                                                                 End Try
                                                             End Sub)
                                    End If
                                ElseIf ParameterFieldName.ToUpper.Contains("EFFICIENCY_CUT") Or ParameterFieldName.ToUpper.Contains("EFFICENCY_CUT") Then
                                    ' Both spellings, EFFICIENCY_CUT and EFFICENCY_CUT, are
                                    ' matched, and these boxes default to 0 rather than 1.
                                    InvokeIfRequired(Me,
                                        Sub()
                                            Try
                                                ControlLabel.Text = Localizer.Localize(ParameterFieldName)
                                                If ControlLabel.Text.StartsWith("!") Then
                                                    If PromptText <> String.Empty Then ControlLabel.Text = PromptText Else ControlLabel.Text = ParameterFieldName
                                                End If
                                            Catch ex As Exception
                                                Trace.Error(ex)
                                            End Try
                                        End Sub)
                                    If Report IsNot Nothing AndAlso Report.Parameters IsNot Nothing AndAlso Report.Parameters.ContainsKey(ParameterFieldName) AndAlso Report.Parameters(ParameterFieldName) <> String.Empty Then
                                        InvokeIfRequired(Me, Sub()
                                                                 Try
                                                                     ResultBox.Text = Report.Parameters(ParameterFieldName)
                                                                 Catch ex As Exception
                                                                     Trace.Error(ex)
                                                                 End Try
                                                             End Sub)
                                    Else
                                        InvokeIfRequired(Me, Sub()
                                                                 Try
                                                                     ResultBox.Text = "0"
                                                                 Catch ex As Exception
                                                                     Trace.Error(ex)
                                                                 End Try
                                                             End Sub)
                                    End If
                                    InvokeIfRequired(Me, Sub()
                                                             Try
                                                                 ResultBox.Properties.Mask.MaskType = MaskType.Numeric
                                                             Catch ex As Exception
                                                                 Trace.Error(ex)
                                                             End Try
                                                         End Sub)
                                Else
                                    ' Other numbers get no localized caption, only the prompt or
                                    ' name set earlier, and default to 1 when nothing is stored.
                                    If Report IsNot Nothing AndAlso Report.Parameters IsNot Nothing AndAlso Report.Parameters.ContainsKey(ParameterFieldName) AndAlso Report.Parameters(ParameterFieldName) <> String.Empty Then
                                        InvokeIfRequired(Me, Sub()
                                                                 Try
                                                                     ResultBox.Text = Report.Parameters(ParameterFieldName)
                                                                 Catch ex As Exception
                                                                     Trace.Error(ex)
                                                                 End Try
                                                             End Sub)
                                    Else
                                        InvokeIfRequired(Me, Sub()
                                                                 Try
                                                                     ResultBox.Text = "1"
                                                                 Catch ex As Exception
                                                                     Trace.Error(ex)
                                                                 End Try
                                                             End Sub)
                                    End If
                                    InvokeIfRequired(Me, Sub()
                                                             Try
                                                                 ResultBox.Properties.Mask.MaskType = MaskType.Numeric
                                                             Catch ex As Exception
                                                                 Trace.Error(ex)
                                                             End Try
                                                         End Sub)
                                End If
                                ControlObject = ResultBox
                            End If
                            ' The label is added to the panel for every number row, whether it
                            ' holds a list box or a text box.
                            InvokeIfRequired(Me, Sub()
                                                     Try
                                                         ControlPanel.Controls.Add(ControlLabel)
                                                     Catch ex As Exception
                                                         Trace.Error(ex)
                                                     End Try
                                                 End Sub)

                        ' Date, date-time and time parameters all get a DateEdit for the day and a
                        ' TimeEdit for the time of day, named VALUE and TIMEVALUE plus the
                        ' parameter name; RenderReport needs both to form one value. Stored
                        ' DateParameters are not read back here, so each rebuild starts from
                        ' today.
                        Case ParameterValueKind.DateParameter, ParameterValueKind.DateTimeParameter, ParameterValueKind.TimeParameter
                            Dim ResultBox As DateEdit = Nothing
                            InvokeIfRequired(Me, Sub()
                                                     Try
                                                         ResultBox = New DateEdit
                                                     Catch ex As Exception
                                                         Trace.Error(ex)
                                                     End Try
                                                 End Sub)
                            AddChangeHandler(ResultBox)
                            InvokeIfRequired(Me, Sub()
                                                     Try
                                                         ResultBox.Properties.Mask.MaskType = MaskType.DateTime
                                                     Catch ex As Exception
                                                         Trace.Error(ex)
                                                     End Try
                                                 End Sub)
                            Dim ResultTimeBox As TimeEdit = Nothing
                            InvokeIfRequired(Me, Sub()
                                                     Try
                                                         ResultTimeBox = New TimeEdit
                                                     Catch ex As Exception
                                                         Trace.Error(ex)
                                                     End Try
                                                 End Sub)
                            AddChangeHandler(ResultTimeBox)
                            InvokeIfRequired(Me,
                             Sub()
                                 Try
                                     ResultTimeBox.Properties.Mask.MaskType = MaskType.DateTime
                                     ResultTimeBox.Name = "TIMEVALUE" & ParameterFieldName
                                 Catch ex As Exception
                                     Trace.Error(ex)
                                 End Try
                             End Sub)
                            ' A begin-time parameter starts at midnight today in both boxes.
                            If ParameterFieldName.ToUpper.Contains("SELECT_BEGIN_TIME") Then
                                InvokeIfRequired(Me,
                                    Sub()
                                        Try
                                            ControlLabel.Text = Localizer.Localize(ParameterFieldName)
                                            If ControlLabel.Text.StartsWith("!") Then
                                                If PromptText <> String.Empty Then ControlLabel.Text = PromptText Else ControlLabel.Text = ParameterFieldName
                                            End If
                                            ResultBox.DateTime = Today
                                            ResultTimeBox.Time = Today
                                        Catch ex As Exception
                                            Trace.Error(ex)
                                        End Try
                                    End Sub)

                            ElseIf ParameterFieldName.ToUpper.Contains("SELECT_END_TIME") Then
                                InvokeIfRequired(Me,
                                    Sub()
                                        Try
                                            ControlLabel.Text = Localizer.Localize(ParameterFieldName)
                                            If ControlLabel.Text.StartsWith("!") Then
                                                If PromptText <> String.Empty Then ControlLabel.Text = PromptText Else ControlLabel.Text = ParameterFieldName
                                            End If
                                            ' An end-time parameter starts at the last millisecond
                                            ' of today: midnight plus 24 hours minus 1 ms is
                                            ' 23:59:59.999.
                                            ResultBox.DateTime = Today.AddHours(24).AddMilliseconds(-1)
                                            ResultTimeBox.Time = Today.AddHours(24).AddMilliseconds(-1)
                                        Catch ex As Exception

                                            Trace.Error(ex)
                                        End Try
                                    End Sub)
                            Else
                                InvokeIfRequired(Me, Sub()
                                                         Try
                                                             ResultBox.DateTime = Today
                                                             ResultTimeBox.Time = Today
                                                         Catch ex As Exception
                                                             Trace.Error(ex)
                                                         End Try
                                                     End Sub)
                            End If
                            ' The date box is 80 wide. The time box sits to its right at left 80,
                            ' is 90 wide and sits 13 down, level with where the date box is placed
                            ' below the label.
                            InvokeIfRequired(Me, Sub()
                                                     Try
                                                         ResultBox.Width = 80
                                                         ResultTimeBox.Height = SimilarLevel
                                                         ResultTimeBox.Top = 13
                                                         ResultTimeBox.Width = 90
                                                         ResultTimeBox.Left = ResultBox.Width
                                                         ControlPanel.Controls.Add(ResultTimeBox)
                                                         ControlPanel.Controls.Add(ControlLabel)
                                                         ControlObject = ResultBox
                                                     Catch ex As Exception
                                                         Trace.Error(ex)
                                                     End Try
                                                 End Sub)

                        Case ParameterValueKind.StringParameter
                            ' GROUP_TIME_TYPE becomes a combo built by
                            ' Create_Group_Time_Type_List. Changing its selection re-runs
                            ' Group_Time_Count_TextChanged, so the count box is snapped whenever
                            ' the grouping changes.
                            If ParameterFieldName.ToUpper.Contains("GROUP_TIME_TYPE") Then
                                InvokeIfRequired(Me,
                                    Sub()
                                        Try
                                            ControlLabel.Text = Localizer.Localize(ParameterFieldName)
                                            If ControlLabel.Text.StartsWith("!") Then
                                                If PromptText <> String.Empty Then ControlLabel.Text = PromptText Else ControlLabel.Text = ParameterFieldName
                                            End If
                                        Catch ex As Exception
                                            Trace.Error(ex)
                                        End Try
                                    End Sub)
                                Dim ResultBox As ComboBoxEdit = Nothing
                                InvokeIfRequired(Me, Sub()
                                                         Try
                                                             ResultBox = Create_Group_Time_Type_List()
                                                         Catch ex As Exception
                                                             Trace.Error(ex)
                                                         End Try
                                                     End Sub)
                                AddChangeHandler(ResultBox)
                                AddHandler ResultBox.SelectedIndexChanged, AddressOf Group_Time_Count_TextChanged
                                InvokeIfRequired(Me, Sub()
                                                         Try
                                                             ResultBox.Width = 150
                                                         Catch ex As Exception
                                                             Trace.Error(ex)
                                                         End Try
                                                     End Sub)
                                ' The stored value is compared with each item's Tag. With no
                                ' match, the selection stays as the list builder left it.
                                If Report IsNot Nothing AndAlso Report.Parameters IsNot Nothing AndAlso Report.Parameters.ContainsKey(ParameterFieldName) AndAlso Report.Parameters(ParameterFieldName) <> String.Empty Then
                                    InvokeIfRequired(Me, Sub()
                                                             Try
                                                                 For Each entry As timeGroupItem In ResultBox.Properties.Items
                                                                     If entry.Tag = Report.Parameters(ParameterFieldName) Then ResultBox.SelectedItem = entry
                                                                 Next
                                                             Catch ex As Exception
                                                                 Trace.Error(ex)
                                                             End Try
                                                         End Sub)
                                End If
                                ' Snaps the count once after loading. This row's own panel is not
                                ' yet in ParameterPanel, so only rows built before it are
                                ' searched.
                                InvokeIfRequired(Me, Sub() Group_Time_Count_TextChanged(Me, New EventArgs))
                                ControlObject = ResultBox
                            Else
                                ' Other strings show the stored text. Without Report, Parameters
                                ' or the key, the indexer throws inside the block, which leaves an
                                ' empty TextEdit that is still tracked and laid out.
                                InvokeIfRequired(Me, Sub()
                                                         Try
                                                             ControlObject = New TextEdit
                                                             ControlObject.Text = Report.Parameters(ParameterFieldName)
                                                         Catch ex As Exception
                                                             Trace.Error(ex)
                                                         End Try
                                                     End Sub)
                                AddChangeHandler(ControlObject)
                            End If
                            InvokeIfRequired(Me, Sub()
                                                     Try
                                                         ControlPanel.Controls.Add(ControlLabel)
                                                     Catch ex As Exception
                                                         Trace.Error(ex)
                                                     End Try
                                                 End Sub)
                        ' Other kinds get a TextEdit whose starting text is the localized
                        ' parameter name rather than a stored value; a Localize result starting
                        ' with ! falls back to the prompt or the name.
                        Case Else
                            Dim ResultBox As TextEdit = Nothing
                            InvokeIfRequired(Me, Sub()
                                                     Try
                                                         ResultBox = New TextEdit
                                                     Catch ex As Exception
                                                         Trace.Error(ex)
                                                     End Try
                                                 End Sub)
                            AddChangeHandler(ResultBox)
                            InvokeIfRequired(Me, Sub()
                                                     Try
                                                         ResultBox.Text = Localizer.Localize(ParameterFieldName)
                                                         If ResultBox.Text.StartsWith("!") Then
                                                             If PromptText <> String.Empty Then ResultBox.Text = PromptText Else ResultBox.Text = ParameterFieldName
                                                         End If
                                                         ControlObject = ResultBox
                                                         ControlPanel.Controls.Add(ControlLabel)
                                                     Catch ex As Exception
                                                         Trace.Error(ex)
                                                     End Try
                                                 End Sub)
                    End Select
                    InvokeIfRequired(Me, Sub()
                                             Try
                                                 ' VALUE plus the exact parameter name is the key
                                                 ' RenderReport uses to find this editor, so both
                                                 ' sides must build the name the same way.
                                                 ControlObject.Name = "VALUE" & ParameterFieldName
                                                 ' GetType Is compares exact types, so a subclass of
                                                 ' ListBoxControl or CheckEdit falls into the last
                                                 ' branch. List boxes are 200 by 80 below the label;
                                                 ' check boxes fill a panel 20 high; other editors
                                                 ' are 20 high below the label, which makes their
                                                 ' panel the label height plus 20.
                                                 If ControlObject.GetType Is GetType(ListBoxControl) Then
                                                     ControlObject.Height = 80
                                                     ControlObject.Width = 200
                                                     ControlPanel.Controls.Add(ControlObject)
                                                     ControlPanel.Height = ControlObject.Height + ControlLabel.Height
                                                     ControlObject.Top = ControlLabel.Height
                                                     ControlObject.Left = 0
                                                     ControlLabel.Left = 0
                                                 ElseIf ControlObject.GetType Is GetType(CheckEdit) Then
                                                     ControlObject.Dock = DockStyle.Fill
                                                     ControlPanel.Controls.Add(ControlObject)
                                                     ControlPanel.Height = SimilarLevel
                                                 Else
                                                     ControlObject.Height = SimilarLevel
                                                     ControlPanel.Controls.Add(ControlObject)
                                                     ControlPanel.Height = ControlObject.Height + ControlLabel.Height
                                                     ControlObject.Top = ControlLabel.Height
                                                     ControlObject.Left = 0
                                                     ControlLabel.Left = 0
                                                 End If
                                                 ' Only the first column style and row style are
                                                 ' switched to AutoSize; each ControlPanel is then
                                                 ' placed in column 0 at its own row.
                                                 ParameterPanel.ColumnStyles(0).SizeType = SizeType.AutoSize
                                                 ParameterPanel.RowStyles(0).SizeType = SizeType.AutoSize
                                                 ParameterPanel.SetColumn(ControlPanel, 0)
                                                 ParameterPanel.SetRow(ControlPanel, ParameterRow)
                                                 ParameterPanel.Controls.Add(ControlPanel)
                                             Catch ex As Exception
                                                 Trace.Error(ex)
                                             End Try
                                         End Sub)
                    ControlRow += 1
                End If
            Next
            InvokeIfRequired(Me, Sub()
                                     Try
                                         ' Applies the half-width column and scrolling settings
                                         ' once the rows exist.
                                         ParameterPanel_Resize(Nothing, Nothing)
                                     Catch ex As Exception
                                         Trace.Error(ex)
                                     End Try
                                 End Sub)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        ' Runs after the outer Try even when building failed, so the wait cursor and hint are
        ' cleared after a failure too. The viewer is left hidden; _RenderReport makes it visible
        ' again.
        InvokeIfRequired(Me,
         Sub()
             Try
                 Me.Cursor = Cursors.Default
                 CrystalReportViewer.Cursor = Cursors.Default
                 Hint.Visible = False
                 ' The IsDisposed check keeps this block from touching a panel that was disposed
                 ' while the task ran.
                 If ParameterPanel IsNot Nothing AndAlso Not ParameterPanel.IsDisposed Then ParameterPanel.Visible = True
             Catch ex As Exception
                 Trace.Error(ex)
             End Try
         End Sub)
        ' Raised outside InvokeIfRequired, on whatever thread runs this method; that is the task
        ' thread when the build was started through PrepareReportPreview.
        RaiseEvent ReportPrepared()
    End Sub

    ''' <summary>
    ''' Like PrepareReportPreview, it returns at once and renders on a thread-pool task. Success is
    ''' signalled by ReportShown, and failure by ReportCreationFailed or a message box.
    ''' </summary>
    Public Sub RenderReport()
        Task.Factory.StartNew(Sub()
                                  Try
                                      _RenderReport()
                                  Catch ex As Exception
                                      Trace.Error(ex)
                                  End Try
                              End Sub)
    End Sub

    ''' <summary>
    ''' Collects the editor values into Report, exports the filled report as an .rpt through
    ''' CreateReport, and swaps that file into the viewer. ReportCulture must be set and the panel
    ''' rows must already exist, because values are read only from controls named VALUE plus a
    ''' parameter name.
    ''' </summary>
    Private Sub _RenderReport()
        Try
            InvokeIfRequired(Me,
                Sub()
                    Try
                        Hint.Visible = True
                        Hint.Text = Localization.Localizer.Localize("CalculateReport")
                        Hint.Dock = DockStyle.Fill
                        Me.Cursor = Cursors.WaitCursor
                        CrystalReportViewer.Cursor = Cursors.WaitCursor
                        ParameterPanel.Visible = False
                        CrystalReportViewer.Visible = False
                    Catch ex As Exception
                        Trace.Error(ex)
                    End Try
                End Sub)
            ' Copies the current ReportCulture into Report so that CreateReport exports with it; a
            ' Nothing Report or culture throws into the outer Catch and shows the message box.
            Report.Culture = ReportCulture.Name
            ' Reuses the loaded document when it already points at this report's file; here it is
            ' needed only for its parameter definitions.
            PrepareReportDocument(False)

            ' Both maps are created on demand so that the Add and indexer calls below have
            ' somewhere to write.
            If Report.Parameters Is Nothing Then Report.Parameters = New Dictionary(Of String, String)
            If Report.DateParameters Is Nothing Then Report.DateParameters = New Dictionary(Of String, Date)
            ' For each parameter, the row panels are scanned in order until one holds a VALUE
            ' control for it, and Exit For stops at that row. Rows whose lookup finds nothing
            ' simply move on, since the name indexer returns Nothing for a missing key.
            For Each ReportParameter As ParameterField In ReportDocument.ParameterFields
                For Each ParameterRow As XtraPanel In ParameterPanel.Controls()
                    ' An exception for one row, such as a cast failure on a control of another
                    ' type, is traced and the scan continues with the next row.
                    Try
                        Select Case ReportParameter.ParameterValueType
                            Case ParameterValueKind.BooleanParameter
                                ' Boolean values are stored as the CheckEdit's Checked.ToString,
                                ' that is True or False, which CreateReport reads back with CBool.
                                Dim ControlObject As CheckEdit = ParameterRow.Controls("VALUE" & ReportParameter.Name)
                                If ControlObject IsNot Nothing Then
                                    If Not Report.Parameters.ContainsKey(ReportParameter.Name) Then
                                        Report.Parameters.Add(ReportParameter.Name, ControlObject.Checked.ToString)
                                    Else
                                        Report.Parameters(ReportParameter.Name) = ControlObject.Checked.ToString
                                    End If
                                    Exit For
                                End If
                            Case ParameterValueKind.CurrencyParameter
                                Dim ControlObject As TextEdit = ParameterRow.Controls("VALUE" & ReportParameter.Name)
                                If ControlObject IsNot Nothing Then
                                    If Not Report.Parameters.ContainsKey(ReportParameter.Name) Then
                                        Report.Parameters.Add(ReportParameter.Name, ControlObject.Text)
                                    Else
                                        Report.Parameters(ReportParameter.Name) = ControlObject.Text
                                    End If
                                    Exit For
                                End If
                            Case ParameterValueKind.NumberParameter
                                If ReportParameter.Name.ToUpper.Contains("SELECT_AGENTS") Or ReportParameter.Name.ToUpper.Contains("SELECT_SKILLS") Or ReportParameter.Name.ToUpper.Contains("SELECT_LANGUAGES") Then
                                    Dim ControlObject As ListBoxControl = ParameterRow.Controls("VALUE" & ReportParameter.Name)
                                    If ControlObject IsNot Nothing Then
                                        ' Selected IDs are joined with commas: picking IDs 4 and 9
                                        ' builds 4,9, and Mid then drops the trailing comma. With
                                        ' nothing selected the stored value becomes an empty
                                        ' string, which CreateReport turns into a single
                                        ' Long.MinValue.
                                        If ControlObject.SelectedItems.Count > 0 Then
                                            If Not Report.Parameters.ContainsKey(ReportParameter.Name) Then
                                                Report.Parameters.Add(ReportParameter.Name, String.Empty)
                                            Else
                                                Report.Parameters(ReportParameter.Name) = String.Empty
                                            End If
                                            Dim CValues As New ParameterValues
                                            For Each entry In ControlObject.SelectedItems
                                                Dim CValue As New ParameterDiscreteValue
                                                If ReportParameter.Name.ToUpper.Contains("SELECT_AGENTS") Then
                                                    ' Each list item is cast to the structure matching
                                                    ' the list type to get its ID; an item of another
                                                    ' type throws into the row's Catch.
                                                    CValue.Value = CType(entry, Struct_Agent).ID
                                                ElseIf ReportParameter.Name.ToUpper.Contains("SELECT_SKILLS") Then
                                                    CValue.Value = CType(entry, Struct_Skill).ID
                                                ElseIf ReportParameter.Name.ToUpper.Contains("SELECT_LANGUAGES") Then
                                                    CValue.Value = CType(entry, Struct_Language).ID
                                                End If
                                                CValues.Add(CValue)
                                                Report.Parameters(ReportParameter.Name) &= CValue.Value.ToString & ","
                                            Next
                                            If Report.Parameters(ReportParameter.Name).Length >= 1 Then Report.Parameters(ReportParameter.Name) = Mid(Report.Parameters(ReportParameter.Name), 1, Report.Parameters(ReportParameter.Name).Length - 1)
                                        Else
                                            Report.Parameters(ReportParameter.Name) = ""
                                        End If
                                        Exit For
                                    End If

                                Else
                                    ' Plain numbers store the TextEdit text as typed; conversion
                                    ' to Integer or Double happens only in CreateReport.
                                    Dim ControlObject As TextEdit = ParameterRow.Controls("VALUE" & ReportParameter.Name)
                                    If ControlObject IsNot Nothing Then
                                        If Not Report.Parameters.ContainsKey(ReportParameter.Name) Then
                                            Report.Parameters.Add(ReportParameter.Name, ControlObject.Text)
                                        Else
                                            Report.Parameters(ReportParameter.Name) = ControlObject.Text
                                        End If
                                        Exit For
                                    End If
                                End If
                            Case ParameterValueKind.DateParameter, ParameterValueKind.DateTimeParameter, ParameterValueKind.TimeParameter
                                Dim ControlObject As DateEdit = ParameterRow.Controls("VALUE" & ReportParameter.Name)
                                If ControlObject IsNot Nothing Then
                                    Dim ControlboxTime As TimeEdit = ParameterRow.Controls("TIMEVALUE" & ReportParameter.Name)
                                    If ControlboxTime IsNot Nothing Then
                                        ' Starts from the DateEdit value, removes its time of day,
                                        ' then adds the TimeEdit's hours, minutes, seconds and
                                        ' milliseconds. A day D at 10:15 in the date box with
                                        ' 08:30 in the time box gives D at 08:30.
                                        Dim DateTimeValue As Date = ControlObject.DateTime
                                        DateTimeValue = DateTimeValue.AddHours(0 - ControlObject.DateTime.Hour)
                                        DateTimeValue = DateTimeValue.AddMinutes(0 - ControlObject.DateTime.Minute)
                                        DateTimeValue = DateTimeValue.AddSeconds(0 - ControlObject.DateTime.Second)
                                        DateTimeValue = DateTimeValue.AddMilliseconds(0 - ControlObject.DateTime.Millisecond)
                                        DateTimeValue = DateTimeValue.AddHours(ControlboxTime.Time.Hour)
                                        DateTimeValue = DateTimeValue.AddMinutes(ControlboxTime.Time.Minute)
                                        DateTimeValue = DateTimeValue.AddSeconds(ControlboxTime.Time.Second)
                                        DateTimeValue = DateTimeValue.AddMilliseconds(ControlboxTime.Time.Millisecond)
                                        ' Dates go into DateParameters, not Parameters;
                                        ' CreateReport takes the begin and end times from there.
                                        If Not Report.DateParameters.ContainsKey(ReportParameter.Name) Then
                                            Report.DateParameters.Add(ReportParameter.Name, DateTimeValue)
                                        Else
                                            Report.DateParameters(ReportParameter.Name) = DateTimeValue
                                        End If
                                        Exit For
                                    End If
                                End If
                            Case ParameterValueKind.StringParameter
                                ' The Tag of the selected timeGroupItem is stored, which is the
                                ' same value used to reselect the item when the rows are rebuilt.
                                If ReportParameter.Name.ToUpper.Contains("GROUP_TIME_TYPE") Then
                                    Dim ControlObject As ComboBoxEdit = ParameterRow.Controls("VALUE" & ReportParameter.Name)
                                    If ControlObject IsNot Nothing Then
                                        If Not Report.Parameters.ContainsKey(ReportParameter.Name) Then
                                            Report.Parameters.Add(ReportParameter.Name, CType(ControlObject.SelectedItem, timeGroupItem).Tag)
                                        Else
                                            Report.Parameters(ReportParameter.Name) = CType(ControlObject.SelectedItem, timeGroupItem).Tag
                                        End If
                                        Exit For
                                    End If
                                Else
                                    Dim ControlObject As TextEdit = ParameterRow.Controls("VALUE" & ReportParameter.Name)
                                    If ControlObject IsNot Nothing Then
                                        If Not Report.Parameters.ContainsKey(ReportParameter.Name) Then
                                            Report.Parameters.Add(ReportParameter.Name, ControlObject.Text)
                                        Else
                                            Report.Parameters(ReportParameter.Name) = ControlObject.Text
                                        End If
                                        Exit For
                                    End If
                                End If
                            Case Else
                                Dim ControlObject As TextEdit = ParameterRow.Controls("VALUE" & ReportParameter.Name)
                                If ControlObject IsNot Nothing Then
                                    If Not Report.Parameters.ContainsKey(ReportParameter.Name) Then
                                        Report.Parameters.Add(ReportParameter.Name, ControlObject.Text)
                                    Else
                                        Report.Parameters(ReportParameter.Name) = ControlObject.Text
                                    End If
                                    Exit For
                                End If
                        End Select
                    Catch ex As Exception
                        Trace.Error(ex)
                    End Try
                Next
            Next

            ' Passing New Date for both times makes CreateReport take Select_Begin_Time and
            ' Select_End_Time from DateParameters. The CrystalReport format exports an .rpt of the
            ' filled report, which is loaded into a second document for display. An empty return
            ' from a failed CreateReport makes this Load throw into the Catch.
            Dim CreatedReportFile As String = CreateReport(New Date, New Date, ExportFormatType.CrystalReport)
            Dim CreatedReportDocument As New ReportDocument
            CreatedReportDocument.Load(CreatedReportFile)
            InvokeIfRequired(Me,
             Sub()
                 Try
                     With CrystalReportViewer
                         .Visible = True
                         .EnableRefresh = False
                         ' The previous viewer source is closed and disposed only after the new
                         ' one is set, and only if it is a different object.
                         Dim PreviousSource As ReportDocument = TryCast(.ReportSource, ReportDocument)
                         .ReportSource = CreatedReportDocument
                         If PreviousSource IsNot Nothing AndAlso PreviousSource IsNot CreatedReportDocument Then
                             PreviousSource.Close()
                             PreviousSource.Dispose()
                         End If
                         .Visible = True
                         .Zoom(1)
                     End With
                     ' The shown report now matches the editors, so no regeneration for saving is
                     ' needed until the next edit.
                     MustCreateForSave = False
                     RaiseEvent ReportShown()
                 Catch ex As Exception
                     Trace.Error(ex)
                 End Try
             End Sub)
        Catch ex As Exception
            ' A failure is shown to the user as the full exception text in a message box that uses
            ' the parent's look and feel.
            Trace.Error(ex)
            Try
                InvokeIfRequired(Me,
                    Sub()
                        Try
                            DevExpress.XtraEditors.XtraMessageBox.AllowCustomLookAndFeel = True
                            XtraMessageBox.Show(LookAndFeel.ParentLookAndFeel, ex.ToString)
                        Catch ex2 As Exception
                            Trace.Error(ex2)
                        End Try
                    End Sub)
            Catch ex2 As Exception
                Trace.Error(ex2)
            End Try
        Finally
            ' Restores the cursor, panel, hint and viewer visibility whether the render succeeded
            ' or failed.
            InvokeIfRequired(Me,
             Sub()
                 Try
                     Me.Cursor = Cursors.Default
                     CrystalReportViewer.Cursor = Cursors.Default
                     ParameterPanel.Visible = True
                     Hint.Visible = False
                     CrystalReportViewer.Visible = True
                 Catch ex As Exception
                     Trace.Error(ex)
                 End Try
             End Sub)
        End Try
    End Sub

    ''' <summary>
    ''' Produces an exported file from a freshly loaded ReportDocument and returns its path, or an
    ''' empty string on failure. It replaces the shared ReportDocument and finally disposes it, so
    ''' the field is Nothing afterwards. It reads Report.Parameters, Report.DateParameters,
    ''' DatabaseServer and DatabaseName, so these must be filled first.
    ''' </summary>
    Public Function CreateReport(ByVal StartTime As Date, ByVal EndTime As Date, ByVal ExportFormatType As ExportFormatType) As String
        Try
            ' #12:00:00 AM# is the default Date value, so a caller passing New Date gets the times
            ' stored under "Select_Begin_Time" and "Select_End_Time". These keys are matched
            ' ignoring case, like the parameter match below. Report.DateParameters must not be
            ' Nothing here, or the call fails and raises ReportCreationFailed.
            If StartTime = #12:00:00 AM# AndAlso Report.DateParameters.Keys.Any(Function(k) String.Equals(k, "Select_Begin_Time", StringComparison.OrdinalIgnoreCase)) Then
                StartTime = Report.DateParameters.First(Function(p) String.Equals(p.Key, "Select_Begin_Time", StringComparison.OrdinalIgnoreCase)).Value
                Trace.Info("Start time extracted from Parameters")
            End If
            If EndTime = #12:00:00 AM# AndAlso Report.DateParameters.Keys.Any(Function(k) String.Equals(k, "Select_End_Time", StringComparison.OrdinalIgnoreCase)) Then
                EndTime = Report.DateParameters.First(Function(p) String.Equals(p.Key, "Select_End_Time", StringComparison.OrdinalIgnoreCase)).Value
                Trace.Info("End time extracted from Parameters")

            End If
            Trace.Info("Render Report ", Me.Name, "(", Report.Name, ") StartTime = ", StartTime, ", EndTime = ", EndTime)
            ' Any open document, including the one PrepareReportDocument loaded, is closed first,
            ' so each export starts from a fresh load of the file.
            If ReportDocument IsNot Nothing Then
                ReportDocument.Close()
                ReportDocument.Dispose()
            End If
            ReportDocument = New ReportDocument
            Trace.Info("Render Report ", Me.Name, "(", Report.Name, ") Report Document created")
            Dim ReportFile As String = GetFileName()
            Trace.Info("Render Report ", Me.Name, "(", Report.Name, ") File is ", ReportFile)

            If ReportFile <> String.Empty Then
                ' check if file exists 
                If Not File.Exists(ReportFile) Then
                    ' The .rpt is rewritten from SerializedReportFile only when it is missing, so
                    ' a file left by an earlier preparation is reused as it is.
                    ReportFile = CreateFile(Report?.SerializedReportFile)
                End If
                ReportDocument.Load(ReportFile)
                Trace.Info("Render Report ", Me.Name, "(", Report.Name, ") Report File loaded")
                With ReportDocument
                    Trace.Info("Attach Data Source Server[", DatabaseServer, "] Database[", DatabaseName, "] User[", "myContactCenterReport", "]")
                    ' Only the first data source connection of the main report and of each
                    ' subreport is pointed at DatabaseServer and DatabaseName with a fixed login,
                    ' and integrated security is switched off only on the main report's
                    ' connection. VerifyDatabase then checks each one, and a failure here ends the
                    ' whole export in the Catch.
                    .DataSourceConnections.Item(0).IntegratedSecurity = False
                    .DataSourceConnections.Item(0).SetConnection(DatabaseServer, DatabaseName, "myContactCenterReport", "<report-db-password>")
                    .VerifyDatabase()
                    For Each ReportObject As ReportDocument In .Subreports
                        ReportObject.DataSourceConnections.Item(0).SetConnection(DatabaseServer, DatabaseName, "myContactCenterReport", "<report-db-password>")
                        ReportObject.VerifyDatabase()
                    Next
                End With
                Trace.Info("Render Report ", Me.Name, "(", Report.Name, ") DB connect verified")

                ' Parameters with a Nothing name are skipped; every other parameter is converted
                ' from its stored string according to its kind before SetParameterValue.
                For Each ReportParameter As ParameterField In ReportDocument.ParameterFields
                    If ReportParameter.Name IsNot Nothing Then
                        Trace.Info("Render Report ", Me.Name, "(", Report.ID, ") Parameter: ", ReportParameter.Name, " with type ", ReportParameter.ParameterValueType)
                        ' Each parameter is set inside its own Try. An exception from one is
                        ' traced, and the loop carries on with the next.
                        Try
                            Select Case ReportParameter.ParameterValueType
                                Case ParameterValueKind.BooleanParameter
                                    ' RenderReport stores Boolean values as True or False, which
                                    ' CBool reads back; a missing key throws into this parameter's
                                    ' Catch.
                                    Call TraceParam(ReportParameter, CBool(Report.Parameters(ReportParameter.Name)), Report)
                                    ReportDocument.SetParameterValue(ReportParameter.Name, CBool(Report.Parameters(ReportParameter.Name)))
                                Case ParameterValueKind.CurrencyParameter
                                    ' Currency goes through CLng, which rounds to the nearest
                                    ' whole number with ties to even: 12.6 becomes 13 and 12.5
                                    ' becomes 12.
                                    Call TraceParam(ReportParameter, CLng(Report.Parameters(ReportParameter.Name)), Report)
                                    ReportDocument.SetParameterValue(ReportParameter.Name, CLng(Report.Parameters(ReportParameter.Name)))
                                Case ParameterValueKind.DateParameter, ParameterValueKind.DateTimeParameter, ParameterValueKind.TimeParameter
                                    ' Only a parameter named exactly Select_Begin_Time or
                                    ' Select_End_Time, in any case, takes StartTime or EndTime.
                                    ' Other date parameters read Report.DateParameters. A missing
                                    ' key there throws into the Catch, so that parameter is
                                    ' left unset.
                                    If ReportParameter.Name.ToUpper = ("SELECT_BEGIN_TIME") Then
                                        Call TraceParam(ReportParameter, StartTime, Report)
                                        ReportDocument.SetParameterValue(ReportParameter.Name, StartTime)
                                    ElseIf ReportParameter.Name.ToUpper = ("SELECT_END_TIME") Then
                                        Call TraceParam(ReportParameter, EndTime, Report)
                                        ReportDocument.SetParameterValue(ReportParameter.Name, EndTime)
                                    Else
                                        Call TraceParam(ReportParameter, Report.DateParameters(ReportParameter.Name), Report)
                                        ReportDocument.SetParameterValue(ReportParameter.Name, Report.DateParameters(ReportParameter.Name))
                                    End If
                                Case ParameterValueKind.NumberParameter
                                    ' Each comma piece is tried as an Integer, then as a Double.
                                    ' The literal passed to TryParse only receives a discarded
                                    ' result, and CInt or CDbl does the actual conversion. The
                                    ' value 4,x,9 sends 4 and 9 and traces an error for x.
                                    If ReportParameter.Name.ToUpper.Contains("SELECT_AGENTS") Or ReportParameter.Name.ToUpper.Contains("SELECT_SKILLS") Or ReportParameter.Name.ToUpper.Contains("SELECT_LANGUAGES") Then
                                        Dim CValues As New ParameterValues
                                        For Each Value As String In Report.Parameters(ReportParameter.Name).Split(",")
                                            Dim CValue As New ParameterDiscreteValue
                                            If Integer.TryParse(Value, 0) Then
                                                CValue.Value = CInt(Value)
                                                CValues.Add(CValue)
                                            ElseIf Double.TryParse(Value, 0.0) Then
                                                CValue.Value = CDbl(Value)
                                                CValues.Add(CValue)
                                            Else
                                                Trace.Error("Parameter ", ReportParameter.Name, " of kind ", ReportParameter.ParameterValueType, " has no data")
                                            End If

                                        Next
                                        Call TraceParam(ReportParameter, CValues, Report)
                                        ' When no piece parses, for instance after an empty
                                        ' selection stored as an empty string, a single
                                        ' Long.MinValue is sent so that the parameter still
                                        ' receives a value.
                                        If CValues.Count = 0 Then
                                            CValues.Add(New ParameterDiscreteValue With {.Value = Long.MinValue})
                                            ReportDocument.SetParameterValue(ReportParameter.Name, CValues)
                                        Else
                                            ReportDocument.SetParameterValue(ReportParameter.Name, CValues)
                                        End If
                                    Else
                                        ' A scalar number is sent as an Integer when it fits and
                                        ' otherwise as a Double: 3000000000 fails the Integer test
                                        ' and goes as a Double.
                                        If Integer.TryParse(Report.Parameters(ReportParameter.Name), 0) Then
                                            Call TraceParam(ReportParameter, CInt(Report.Parameters(ReportParameter.Name)), Report)
                                            ReportDocument.SetParameterValue(ReportParameter.Name, CInt(Report.Parameters(ReportParameter.Name)))
                                        ElseIf Double.TryParse(Report.Parameters(ReportParameter.Name), 0.0) Then
                                            Call TraceParam(ReportParameter, CDbl(Report.Parameters(ReportParameter.Name)), Report)
                                            ReportDocument.SetParameterValue(ReportParameter.Name, CDbl(Report.Parameters(ReportParameter.Name)))
                                        Else
                                            Trace.Error("Parameter ", ReportParameter.Name, " of kind ", ReportParameter.ParameterValueType, " has no data")
                                        End If
                                    End If
                                Case ParameterValueKind.StringParameter
                                    ' Strings and any other kinds pass the stored text through
                                    ' unchanged; a missing key throws into this parameter's Catch,
                                    ' which leaves the parameter unset.
                                    Call TraceParam(ReportParameter, Report.Parameters(ReportParameter.Name), Report)
                                    ReportDocument.SetParameterValue(ReportParameter.Name, Report.Parameters(ReportParameter.Name))
                                Case Else
                                    Call TraceParam(ReportParameter, Report.Parameters(ReportParameter.Name), Report)
                                    ReportDocument.SetParameterValue(ReportParameter.Name, Report.Parameters(ReportParameter.Name))
                            End Select
                        Catch ex As Exception
                            Trace.Error(ex)
                        End Try
                    End If
                Next
                ' The export name is the .rpt name with .rpt replaced by _exported. plus an
                ' extension for the format, so Report7.rpt gives Report7_exported.PDF for a PDF
                ' export. A CrystalReport export therefore does not overwrite the source file. A
                ' format not in this list leaves the name ending in a bare dot.
                Dim ExportedFile As String = GetFileName.Replace(".rpt", "_exported.")
                Select Case ExportFormatType
                    Case CrystalDecisions.[Shared].ExportFormatType.PortableDocFormat
                        ExportedFile &= "PDF"
                    Case CrystalDecisions.[Shared].ExportFormatType.CharacterSeparatedValues, CrystalDecisions.[Shared].ExportFormatType.TabSeperatedText
                        ExportedFile &= "CSV"
                    Case CrystalDecisions.[Shared].ExportFormatType.CrystalReport
                        ExportedFile &= "RPT"
                    Case CrystalDecisions.[Shared].ExportFormatType.RichText, CrystalDecisions.[Shared].ExportFormatType.EditableRTF
                        ExportedFile &= "RTF"
                    Case CrystalDecisions.[Shared].ExportFormatType.Excel, CrystalDecisions.[Shared].ExportFormatType.ExcelRecord, CrystalDecisions.[Shared].ExportFormatType.ExcelWorkbook
                        ExportedFile &= "XLS"
                    Case CrystalDecisions.[Shared].ExportFormatType.HTML32, CrystalDecisions.[Shared].ExportFormatType.HTML40
                        ExportedFile &= "HTM"
                    Case CrystalDecisions.[Shared].ExportFormatType.RPTR
                        ExportedFile &= "RPTR"
                    Case CrystalDecisions.[Shared].ExportFormatType.[Text]
                        ExportedFile &= "TXT"
                    Case CrystalDecisions.[Shared].ExportFormatType.WordForWindows
                        ExportedFile &= "DOC"
                    Case CrystalDecisions.[Shared].ExportFormatType.Xml
                        ExportedFile &= "XML"
                End Select
                Trace.Info("Render Report ", Me.Name, "(", Report.ID, ") set colors to ", Report.Theme)
                ' Colouring must come after the parameter loop, because ColorizeReport also fills
                ' the HEADER text from the parameters' current values.
                Call ColorizeReport()
                ' An earlier export of the same report and format is deleted first.
                If My.Computer.FileSystem.FileExists(ExportedFile) Then
                    My.Computer.FileSystem.DeleteFile(ExportedFile)
                End If
                Trace.Info("Render Report ", Me.Name, "(", Report.ID, ") Export file to ", ExportedFile)
                ' This pass only traces: for each parameter it logs whether a value exists in
                ' Parameters or DateParameters, and it changes nothing.
                For Each ReportParameter As ParameterField In ReportDocument.ParameterFields
                    Dim Found As Boolean = False
                    If Report IsNot Nothing AndAlso Report.Parameters IsNot Nothing Then
                        If Report.Parameters.ContainsKey(ReportParameter.Name) Then
                            Trace.Info(":: Report has Parameter ", ReportParameter.Name, " defined ", Localizer.Localize(Report.Parameters(ReportParameter.Name)))
                            Found = True
                        End If
                    Else
                        Trace.Info(":: Report has not Parameters defined")
                    End If
                    If Not Found Then
                        If Report IsNot Nothing AndAlso Report.DateParameters IsNot Nothing Then
                            If Report.DateParameters.ContainsKey(ReportParameter.Name) Then
                                Trace.Info(":: Report has Date Parameter ", ReportParameter.Name, " defined ", Localizer.Localize(Report.DateParameters(ReportParameter.Name)))
                                Found = True
                            End If
                        Else
                            Trace.Info(":: Report has not DateParameters defined")
                        End If
                    End If
                    If Not Found Then
                        Trace.Info(":: Report has Date Parameter ", ReportParameter.Name, " not defined")
                    End If
                Next
                ' Report.Culture is applied to the UI thread and then to the thread running this
                ' export. Neither is restored afterwards, so later formatting on both threads
                ' keeps this culture.
                InvokeIfRequired(Me,
                 Sub()
                     Try
                         Thread.CurrentThread.CurrentUICulture = New CultureInfo(Report.Culture)
                         Thread.CurrentThread.CurrentCulture = New CultureInfo(Report.Culture)
                     Catch ex As Exception
                         Trace.Error(ex)
                     End Try
                 End Sub)

                Thread.CurrentThread.CurrentUICulture = New CultureInfo(Report.Culture)
                Thread.CurrentThread.CurrentCulture = New CultureInfo(Report.Culture)
                ' Exports in the format requested by the caller, then closes and disposes the
                ' document and clears the field before returning the path.
                ReportDocument.ExportToDisk(ExportFormatType, ExportedFile)
                ReportDocument.Close()
                ReportDocument.Dispose()
                ReportDocument = Nothing
                Trace.Info("Report ", Me.Name, "(", Report.ID, ") Exported file to ", ExportedFile)
                Return ExportedFile
            Else
                ' GetFileName returned an empty string, so nothing was loaded, and an empty string
                ' is returned without raising ReportCreationFailed.
                Trace.Warning("Report File could not be created")
            End If
        Catch ex As Exception
            ' Any failure in loading, connecting or exporting disposes the partly built document,
            ' raises ReportCreationFailed on the calling thread, and falls through to return an
            ' empty string.
            Trace.Error(ex)
            Try
                If ReportDocument IsNot Nothing Then
                    ReportDocument.Close()
                    ReportDocument.Dispose()
                    ReportDocument = Nothing
                End If
            Catch ex2 As Exception
                Trace.Error(ex2)
            End Try
            RaiseEvent ReportCreationFailed()
        End Try
        Return String.Empty
    End Function

    ''' <summary>
    ''' Sets the single column to an absolute width of half the panel, rounded by CInt with ties to
    ''' even: a width of 501 gives 250 and 503 gives 252. It also turns on vertical scrolling for
    ''' long parameter lists.
    ''' </summary>
    Private Sub ParameterPanel_Resize(sender As Object, e As EventArgs)
        Try
            InvokeIfRequired(Me,
                Sub()
                    Try
                        ParameterPanel.ColumnStyles.Item(0).SizeType = SizeType.Absolute
                        ParameterPanel.ColumnStyles.Item(0).Width = CInt(ParameterPanel.Width / 2)
                        ParameterPanel.AutoScroll = True
                        ParameterPanel.VerticalScroll.Visible = True
                        ParameterPanel.VerticalScroll.Enabled = True
                    Catch ex As Exception
                        Trace.Error(ex)
                    End Try
                End Sub)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Holds every control passed to AddChangeHandler since the rows were last rebuilt.
    ''' </summary>
    Private HandlerList As New List(Of Control)
    ''' <summary>
    ''' Records the control in HandlerList and hooks ChangeHandler to the event that signals a value
    ''' change for its exact type. Any type not listed, including subclasses of the listed ones, is
    ''' hooked on Validated instead. RemoveHandlers keeps the same mapping, so each handler is
    ''' detached from the same event it was attached to.
    ''' </summary>
    Private Sub AddChangeHandler(ByVal HandlerControl As Control)
        Try
            HandlerList.Add(HandlerControl)
            ' Select Case compares the runtime type with each listed type for equality, so
            ' DateEdit and TimeEdit match their own cases regardless of where TextEdit appears.
            Select Case HandlerControl.GetType
                Case GetType(ListBoxControl)
                    Dim ControlObject As ListBoxControl = CType(HandlerControl, ListBoxControl)
                    AddHandler ControlObject.SelectedIndexChanged, AddressOf ChangeHandler
                Case GetType(ComboBoxEdit)
                    Dim ControlObject As ComboBoxEdit = CType(HandlerControl, ComboBoxEdit)
                    AddHandler ControlObject.SelectedIndexChanged, AddressOf ChangeHandler
                Case GetType(CheckEdit)
                    Dim ControlObject As CheckEdit = CType(HandlerControl, CheckEdit)
                    AddHandler ControlObject.CheckedChanged, AddressOf ChangeHandler
                Case GetType(DateEdit)
                    Dim ControlObject As DateEdit = CType(HandlerControl, DateEdit)
                    AddHandler ControlObject.EditValueChanged, AddressOf ChangeHandler
                Case GetType(TimeEdit)
                    Dim ControlObject As TimeEdit = CType(HandlerControl, TimeEdit)
                    AddHandler ControlObject.EditValueChanged, AddressOf ChangeHandler
                Case GetType(TextEdit)
                    Dim ControlObject As TextEdit = CType(HandlerControl, TextEdit)
                    AddHandler ControlObject.EditValueChanged, AddressOf ChangeHandler
                Case Else
                    AddHandler HandlerControl.Validated, AddressOf ChangeHandler
            End Select
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Detaches ChangeHandler from the event each tracked control was given, then clears the list.
    ''' </summary>
    Private Sub RemoveHandlers()
        Try
            ' Only ChangeHandler is detached here; the Group_Time_Count_TextChanged handlers added
            ' while building rows stay attached to their controls.
            For Each HandlerControl In HandlerList
                Select Case HandlerControl.GetType
                    Case GetType(ListBoxControl)
                        RemoveHandler CType(HandlerControl, ListBoxControl).SelectedIndexChanged, AddressOf ChangeHandler
                    Case GetType(ComboBoxEdit)
                        RemoveHandler CType(HandlerControl, ComboBoxEdit).SelectedIndexChanged, AddressOf ChangeHandler
                    Case GetType(CheckEdit)
                        RemoveHandler CType(HandlerControl, CheckEdit).CheckedChanged, AddressOf ChangeHandler
                    Case GetType(DateEdit)
                        RemoveHandler CType(HandlerControl, DateEdit).EditValueChanged, AddressOf ChangeHandler
                    Case GetType(TimeEdit)
                        RemoveHandler CType(HandlerControl, TimeEdit).EditValueChanged, AddressOf ChangeHandler
                    Case GetType(TextEdit)
                        RemoveHandler CType(HandlerControl, TextEdit).EditValueChanged, AddressOf ChangeHandler
                    Case Else
                        RemoveHandler HandlerControl.Validated, AddressOf ChangeHandler
                End Select
            Next
            HandlerList.Clear()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Any tracked edit marks the rendered report as out of date and notifies listeners; it does
    ''' not re-render by itself.
    ''' </summary>
    Private Sub ChangeHandler(sender As Object, e As EventArgs)
        Try
            MustCreateForSave = True
            RaiseEvent ParametersChanged()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Snaps the GROUP_TIME_COUNT value up to the nearest of 5, 10, 15, 20 or 30 when grouping is
    ''' by minutes. If a GROUP_TIME_TYPE combo exists and its selected item's text does not contain
    ''' MINUT, the count is left alone; if there is no such combo, the count is snapped anyway.
    ''' </summary>
    Private Sub Group_Time_Count_TextChanged(sender As Object, e As EventArgs)
        Try
            For Each ParameterRow As XtraPanel In ParameterPanel.Controls()
                For Each child As Control In ParameterRow.Controls()
                    ' Controls are matched on the whole name VALUEGROUP_TIME_TYPE with case
                    ' ignored, whereas row building picks this parameter by substring; a parameter
                    ' whose name only contains the phrase is therefore not found here.
                    If child.Name.ToString.ToUpper = "VALUE" & "Group_Time_Type".ToUpper Then
                        Dim ControlObject As ComboBoxEdit = child
                        If Not ControlObject.SelectedItem.ToString.ToUpper.Contains("MINUT") Then Exit Sub
                    End If
                Next
            Next
            ' Walks the steps upward and stops at the first one not below the value: 15 stays, 7
            ' becomes 10 and 3 becomes 5, while 45 passes every step and is set to 30. Text that
            ' CInt cannot convert throws, is traced, and leaves the box unchanged.
            Dim iVals() As Integer = {5, 10, 15, 20, 30}
            For Each ParameterRow As XtraPanel In ParameterPanel.Controls()
                For Each child As Control In ParameterRow.Controls()
                    If child.Name.ToString.ToUpper = "VALUE" & "Group_Time_Count".ToUpper Then
                        For Each iVal In iVals
                            If iVal = CInt(child.Text.Trim) Then Exit Sub
                            If iVal > CInt(child.Text.Trim) Then
                                child.Text = iVal.ToString
                                Exit Sub
                            End If
                        Next
                        child.Text = "30"
                    End If
                Next
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Applies theme colours to the export document's areas and to its text and field objects,
    ''' loading DevExpress skin assemblies from SkinSearchPath\Skins when the theme differs from
    ''' CurrentSkin. It also replaces %1 and %2 in a text object named HEADER with the current
    ''' values of the begin-time and end-time parameters, which is why it must run after those
    ''' values are set. With an empty SkinSearchPath none of this happens.
    ''' </summary>
    Private Sub ColorizeReport()
        Try
            If Not String.IsNullOrEmpty(SkinSearchPath) Then
                ' Skins are reloaded only when the theme name changes, and the colour cache is
                ' cleared at the same time because its entries belong to the old skin.
                If CurrentSkin Is Nothing OrElse CurrentSkin.Name <> Report.Theme Then
                    Colors.Clear()
                    Try
                        ' All registered skins are cleared and every DLL in the Skins folder is
                        ' loaded and registered. A file that fails to load or register is skipped
                        ' silently, and a failure listing the folder skips the reload altogether.
                        SkinManager.Default.Skins.Clear()
                        Dim CheckPath As New DirectoryInfo(SkinSearchPath & "\Skins")
                        Dim AllFiles() As FileInfo = CheckPath.GetFiles("*.dll")
                        For Each FoundFile In AllFiles

                            Try
                                Dim Asm As System.Reflection.Assembly = System.Reflection.Assembly.LoadFile(FoundFile.FullName)
                                SkinManager.Default.RegisterAssembly(Asm)

                            Catch ex As Exception
                            End Try
                        Next
                    Catch ex As Exception
                    End Try
                    For Each SkinContainer As SkinContainer In SkinManager.Default.Skins
                        Trace.Info("Check skin for Report: ", SkinContainer.SkinName)

                        ' Within the matching skin, the variant with the most elements is chosen,
                        ' and its GetProductId supplies the index into GetSkins. If no container
                        ' matches the theme, CurrentSkin keeps its previous value.
                        If SkinContainer.SkinName = Report.Theme Then

                            Dim SkinVariantIndex As Integer = 0
                            Dim MaxElementCount As Integer = 0
                            For Each SkinVariant As Skin In SkinContainer.GetSkins()
                                If SkinVariant.GetElements.Count > MaxElementCount Then
                                    MaxElementCount = SkinVariant.GetElements.Count
                                    SkinVariantIndex = CInt(SkinVariant.GetProductId)
                                End If
                            Next
                            CurrentSkin = SkinContainer.GetSkins()(SkinVariantIndex)
                            Trace.Info("Skin used for Report: ", CurrentSkin.Name)
                            Exit For
                        End If
                    Next
                End If

                For Each ReportArea As Area In ReportDocument.ReportDefinition.Areas
                    ' The theme - turns off every background and foreground colour change, while
                    ' the HEADER text substitution further down still runs.
                    If Report.Theme <> "-" Then
                        ' Group areas are coloured by the digits 1 to 7 in their names, each
                        ' checked in turn, so a name containing both 1 and 2 ends up with the
                        ' Group2 colour. An area whose kind value is 255 takes the WholeReport
                        ' colour.
                        If ReportArea.Kind = AreaSectionKind.GroupHeader Or ReportArea.Kind = AreaSectionKind.GroupFooter Then
                            If ReportArea.Name.Contains("1") Then
                                For Each ReportSection As Section In ReportArea.Sections
                                    ReportSection.SectionFormat.BackgroundColor = GetSpecificColor(ElementType.Group1, ColorLocation.Back)
                                Next
                            End If
                            If ReportArea.Name.Contains("2") Then
                                For Each ReportSection As Section In ReportArea.Sections
                                    ReportSection.SectionFormat.BackgroundColor = GetSpecificColor(ElementType.Group2, ColorLocation.Back)
                                Next
                            End If
                            If ReportArea.Name.Contains("3") Then
                                For Each ReportSection As Section In ReportArea.Sections
                                    ReportSection.SectionFormat.BackgroundColor = GetSpecificColor(ElementType.Group3, ColorLocation.Back)
                                Next
                            End If
                            If ReportArea.Name.Contains("4") Then
                                For Each ReportSection As Section In ReportArea.Sections
                                    ReportSection.SectionFormat.BackgroundColor = GetSpecificColor(ElementType.Group4, ColorLocation.Back)
                                Next
                            End If
                            If ReportArea.Name.Contains("5") Then
                                For Each ReportSection As Section In ReportArea.Sections
                                    ReportSection.SectionFormat.BackgroundColor = GetSpecificColor(ElementType.Group5, ColorLocation.Back)
                                Next
                            End If
                            If ReportArea.Name.Contains("6") Then
                                For Each ReportSection As Section In ReportArea.Sections
                                    ReportSection.SectionFormat.BackgroundColor = GetSpecificColor(ElementType.Group6, ColorLocation.Back)
                                Next
                            End If
                            If ReportArea.Name.Contains("7") Then
                                For Each ReportSection As Section In ReportArea.Sections
                                    ReportSection.SectionFormat.BackgroundColor = GetSpecificColor(ElementType.Group7, ColorLocation.Back)
                                Next
                            End If
                        ElseIf ReportArea.Kind = AreaSectionKind.Detail Then
                            For Each ReportSection As Section In ReportArea.Sections
                                ReportSection.SectionFormat.BackgroundColor = GetSpecificColor(ElementType.Details, ColorLocation.Back)
                            Next
                        ElseIf ReportArea.Kind = AreaSectionKind.ReportHeader Or ReportArea.Kind = AreaSectionKind.ReportFooter Then
                            For Each ReportSection As Section In ReportArea.Sections
                                ReportSection.SectionFormat.BackgroundColor = GetSpecificColor(ElementType.Report, ColorLocation.Back)
                            Next
                        ElseIf ReportArea.Kind = AreaSectionKind.PageHeader Or ReportArea.Kind = AreaSectionKind.PageFooter Then
                            For Each ReportSection As Section In ReportArea.Sections
                                ReportSection.SectionFormat.BackgroundColor = GetSpecificColor(ElementType.Page, ColorLocation.Back)
                            Next
                        ElseIf CInt(ReportArea.Kind) = 255 Then
                            For Each ReportSection As Section In ReportArea.Sections
                                ReportSection.SectionFormat.BackgroundColor = GetSpecificColor(ElementType.WholeReport, ColorLocation.Back)
                            Next
                        End If
                    End If
                    ' Text and field objects get foreground colours by the same area rules, but
                    ' only for group digits 1 to 5. A group area whose name holds 6 or 7 and none
                    ' of 1 to 5 matches no branch and gets black.
                    For Each ReportSection As Section In ReportArea.Sections
                        For Each ReportObjectItem In ReportSection.ReportObjects
                            If Report.Theme <> "-" Then
                                If ReportObjectItem.GetType Is GetType(TextObject) Then
                                    Dim TextObjectItem As TextObject = ReportObjectItem
                                    If ReportArea.Name.Contains("1") And (ReportArea.Kind = AreaSectionKind.GroupHeader Or ReportArea.Kind = CrystalDecisions.Shared.AreaSectionKind.GroupFooter) Then
                                        TextObjectItem.Color = GetSpecificColor(ElementType.Group1, ColorLocation.Front)
                                    ElseIf ReportArea.Name.Contains("2") And (ReportArea.Kind = AreaSectionKind.GroupHeader Or ReportArea.Kind = AreaSectionKind.GroupFooter) Then
                                        TextObjectItem.Color = GetSpecificColor(ElementType.Group2, ColorLocation.Front)
                                    ElseIf ReportArea.Name.Contains("3") And (ReportArea.Kind = AreaSectionKind.GroupHeader Or ReportArea.Kind = AreaSectionKind.GroupFooter) Then
                                        TextObjectItem.Color = GetSpecificColor(ElementType.Group3, ColorLocation.Front)
                                    ElseIf ReportArea.Name.Contains("4") And (ReportArea.Kind = AreaSectionKind.GroupHeader Or ReportArea.Kind = AreaSectionKind.GroupFooter) Then
                                        TextObjectItem.Color = GetSpecificColor(ElementType.Group4, ColorLocation.Front)
                                    ElseIf ReportArea.Name.Contains("5") And (ReportArea.Kind = AreaSectionKind.GroupHeader Or ReportArea.Kind = AreaSectionKind.GroupFooter) Then
                                        TextObjectItem.Color = GetSpecificColor(ElementType.Group5, ColorLocation.Front)
                                    ElseIf ReportArea.Kind = AreaSectionKind.Detail Then
                                        TextObjectItem.Color = GetSpecificColor(ElementType.Details, ColorLocation.Front)
                                    ElseIf ReportArea.Kind = AreaSectionKind.ReportHeader Or ReportArea.Kind = AreaSectionKind.ReportFooter Then
                                        TextObjectItem.Color = GetSpecificColor(ElementType.Report, ColorLocation.Front)
                                    ElseIf ReportArea.Kind = AreaSectionKind.PageHeader Or ReportArea.Kind = AreaSectionKind.PageFooter Then
                                        TextObjectItem.Color = GetSpecificColor(ElementType.Page, ColorLocation.Front)
                                    ElseIf CInt(ReportArea.Kind) = 255 Then
                                        TextObjectItem.Color = GetSpecificColor(ElementType.WholeReport, ColorLocation.Front)
                                    Else
                                        TextObjectItem.Color = Color.Black
                                    End If
                                End If
                                If ReportObjectItem.GetType Is GetType(FieldObject) Then
                                    Dim FieldObjectItem As FieldObject = ReportObjectItem
                                    If Report.Theme <> "-" Then
                                        If ReportArea.Name.Contains("1") And (ReportArea.Kind = AreaSectionKind.GroupHeader Or ReportArea.Kind = AreaSectionKind.GroupFooter) Then
                                            FieldObjectItem.Color = GetSpecificColor(ElementType.Group1, ColorLocation.Front)
                                        ElseIf ReportArea.Name.Contains("2") And (ReportArea.Kind = AreaSectionKind.GroupHeader Or ReportArea.Kind = AreaSectionKind.GroupFooter) Then
                                            FieldObjectItem.Color = GetSpecificColor(ElementType.Group2, ColorLocation.Front)
                                        ElseIf ReportArea.Name.Contains("3") And (ReportArea.Kind = AreaSectionKind.GroupHeader Or ReportArea.Kind = AreaSectionKind.GroupFooter) Then
                                            FieldObjectItem.Color = GetSpecificColor(ElementType.Group3, ColorLocation.Front)
                                        ElseIf ReportArea.Name.Contains("4") And (ReportArea.Kind = AreaSectionKind.GroupHeader Or ReportArea.Kind = AreaSectionKind.GroupFooter) Then
                                            FieldObjectItem.Color = GetSpecificColor(ElementType.Group4, ColorLocation.Front)
                                        ElseIf ReportArea.Name.Contains("5") And (ReportArea.Kind = AreaSectionKind.GroupHeader Or ReportArea.Kind = AreaSectionKind.GroupFooter) Then
                                            FieldObjectItem.Color = GetSpecificColor(ElementType.Group5, ColorLocation.Front)
                                        ElseIf ReportArea.Kind = AreaSectionKind.Detail Then
                                            FieldObjectItem.Color = GetSpecificColor(ElementType.Details, ColorLocation.Front)
                                        ElseIf ReportArea.Kind = AreaSectionKind.ReportHeader Or ReportArea.Kind = AreaSectionKind.ReportFooter Then
                                            FieldObjectItem.Color = GetSpecificColor(ElementType.Report, ColorLocation.Front)
                                        ElseIf ReportArea.Kind = AreaSectionKind.PageHeader Or ReportArea.Kind = AreaSectionKind.PageFooter Then
                                            FieldObjectItem.Color = GetSpecificColor(ElementType.Page, ColorLocation.Front)
                                        ElseIf CInt(ReportArea.Kind) = 255 Then
                                            FieldObjectItem.Color = GetSpecificColor(ElementType.WholeReport, ColorLocation.Front)
                                        Else
                                            FieldObjectItem.Color = Color.Black
                                        End If
                                    End If
                                End If
                            End If
                            If ReportObjectItem.GetType Is GetType(TextObject) Then
                                Try
                                    Dim TextObjectItem As TextObject = ReportObjectItem
                                    ' A text object named HEADER, with case ignored, has %1 and %2
                                    ' replaced by the first current value of the begin-time and
                                    ' end-time parameters. CStr formats these with the thread's
                                    ' culture at this point, and CreateReport applies
                                    ' Report.Culture only after colouring. A parameter with no
                                    ' current value throws here and is traced.
                                    If TextObjectItem.Name.ToUpper = "HEADER" Then
                                        For Each ReportParameter As ParameterField In ReportDocument.ParameterFields
                                            If ReportParameter.Name.ToUpper.Contains("SELECT_BEGIN_TIME") Then
                                                Dim DValue As ParameterDiscreteValue = ReportParameter.CurrentValues(0)
                                                TextObjectItem.Text = TextObjectItem.Text.Replace("%1", CStr(DValue.Value))
                                            End If
                                            If ReportParameter.Name.ToUpper.Contains("SELECT_END_TIME") Then
                                                Dim DValue As ParameterDiscreteValue = ReportParameter.CurrentValues(0)
                                                TextObjectItem.Text = TextObjectItem.Text.Replace("%2", CStr(DValue.Value))
                                            End If
                                        Next
                                    End If
                                Catch ex As Exception
                                    Trace.Error(ex)
                                End Try
                            End If
                        Next
                    Next
                Next
            Else
                Trace.Info("Skin search path is empty")
            End If
        Catch ex As Exception
            ' A failure in colouring is traced and reported in a localized warning box, and
            ' CreateReport still carries on with the export.
            Trace.Error(ex)
            Try
                InvokeIfRequired(Me,
                Sub()
                    Try
                        DevExpress.XtraEditors.XtraMessageBox.AllowCustomLookAndFeel = True
                        XtraMessageBox.Show(LookAndFeel.ParentLookAndFeel, Localizer.Localize("ColorsettingsFailed"), Localizer.Localize("Warning"), MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Catch ex2 As Exception
                        Trace.Error(ex2)
                    End Try
                End Sub)
            Catch ex2 As Exception
                Trace.Error(ex2)
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Cache of resolved colours for CurrentSkin, per location and element type; it is cleared
    ''' whenever another skin is loaded.
    ''' </summary>
    Private Colors As New Dictionary(Of ColorLocation, Dictionary(Of ElementType, Color))
    ''' <summary>
    ''' Height in pixels used for labels, editors and check-box rows in the parameter panel.
    ''' </summary>
    Private Const SimilarLevel As Integer = 20
    ''' <summary>
    ''' Set by ColorizeReport; while it is Nothing, GetSpecificColor returns plain black for text
    ''' and white for backgrounds.
    ''' </summary>
    Private CurrentSkin As Skin = Nothing ' if set selected skin is used
    ''' <summary>
    ''' Resolves a colour for an element type and location. The BlackAndWhite theme yields black
    ''' text on white; otherwise a cached value is returned when present. Without a skin the answer
    ''' is black or white and is not cached. Otherwise the element is the skin element whose
    ''' position in GetElements equals the numeric value of Type, and the result is cached.
    ''' </summary>
    Private Function GetSpecificColor(ByVal Type As ElementType, ByVal Location As ColorLocation) As Color
        Try
            If Report.Theme = "BlackAndWhite" Then
                If Location = ColorLocation.Front Then
                    GetSpecificColor = Color.Black
                Else
                    GetSpecificColor = Color.White
                End If
                Exit Function
            End If
            Dim backgroundColor As Color = Color.White
            If Colors.ContainsKey(Location) Then
                If Colors(Location).ContainsKey(Type) Then
                    GetSpecificColor = Colors(Location)(Type)
                    Exit Function
                End If
            Else
                Colors.Add(Location, New Dictionary(Of ElementType, Color))
            End If
            If CurrentSkin Is Nothing Then
                If Location = ColorLocation.Front Then
                    GetSpecificColor = Color.Black
                Else
                    GetSpecificColor = Color.White
                End If
                Exit Function
            End If
            Dim SkinItem As SkinElement = Nothing
            Dim i As Integer = 0
            For Each SkinElement As SkinElement In CurrentSkin.GetElements()
                ' Type is compared by its underlying number, so the ElementType values must line
                ' up with the order of the skin's elements.
                If i = Type Then
                    SkinItem = SkinElement
                    Exit For
                End If
                i += 1
            Next

            If SkinItem IsNot Nothing Then
                Dim ElementBackColor As Color = GetColor(SkinItem, ColorLocation.Back)
                If Location = ColorLocation.Back Then
                    backgroundColor = ElementBackColor
                Else
                    backgroundColor = GetColor(SkinItem, ColorLocation.Front)
                    ' A foreground too close to its background is replaced by the background
                    ' shifted by 127 per channel with wraparound: a background of 200,200,200
                    ' gives 71,71,71, since 327 mod 256 is 71.
                    If ColorsSimilar(backgroundColor, ElementBackColor) Then
                        Dim NewCol As Color = Color.FromArgb(255, ((ElementBackColor.R + 127) Mod 256), ((ElementBackColor.G + 127) Mod 256), ((ElementBackColor.B + 127) Mod 256))
                        backgroundColor = NewCol
                    Else
                        ' A fully transparent black foreground is treated as unset and replaced by
                        ' 255 minus half the background in each channel: a background of 200,100,0
                        ' gives 155,205,255.
                        If backgroundColor.A = 0 And backgroundColor.R = 0 And backgroundColor.G = 0 And backgroundColor.B = 0 Then
                            backgroundColor = Color.FromArgb(255, CInt(255 - (ElementBackColor.R / 2)), CInt(255 - (ElementBackColor.G / 2)), CInt(255 - (ElementBackColor.B / 2)))
                        End If
                    End If
                End If
            Else
                ' When Type's number is past the last skin element, black text on WhiteSmoke is
                ' used, and that value is cached too.
                If Location = ColorLocation.Front Then
                    backgroundColor = Color.Black
                Else
                    backgroundColor = Color.WhiteSmoke
                End If
            End If

            ' The cache is written only here, and an earlier cache hit would already have
            ' returned, so this Add never meets a duplicate key.
            Colors(Location).Add(Type, backgroundColor)
            GetSpecificColor = backgroundColor

        Catch ex As Exception
            ' On an exception the function returns an empty Color, the default value of its return
            ' variable.
            Trace.Error(ex)
        End Try
    End Function

    ''' <summary>
    ''' Converts both colours to Lab and treats a straight-line distance below 5 as too similar to
    ''' tell apart; a colour compared with itself gives 0. Any conversion failure answers True,
    ''' which makes GetSpecificColor use the shifted colour.
    ''' </summary>
    Private Function ColorsSimilar(ByVal ColorA As Color, ByVal ColorB As Color) As Boolean
        Try
            Dim cA As CIELab = RGBToLAB(ColorA)
            Dim cB As CIELab = RGBToLAB(ColorB)
            Dim d As Double = Sqrt((cA.L - cB.L) ^ 2 + (cA.a - cB.a) ^ 2 + (cA.b - cB.b) ^ 2)
            Return d < 5
        Catch ex As Exception
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Applies a linear RGB-to-XYZ matrix directly to the 0 to 255 channels, without gamma removal
    ''' or scaling to 0 to 1, then the cube-root Lab formula with no linear segment. Black gives L
    ''' -16, a 0 and b 0. For white, Y is about 255 and Y/Yn is 2.55, whose cube root is about
    ''' 1.366, so L is about 142.5. The results are consistent with one another for ColorsSimilar
    ''' but lie outside the usual Lab ranges.
    ''' </summary>
    Private Function RGBToLAB(ByVal Col As Color) As CIELab
        Dim XYZ As New CIEXYZ
        XYZ.X = 0.4124564 * CDbl(Col.R) + 0.35757561 * CDbl(Col.G) + 0.1804375 * CDbl(Col.B)
        XYZ.Y = 0.2126729 * CDbl(Col.R) + 0.7151522 * CDbl(Col.G) + 0.072175 * CDbl(Col.B)
        XYZ.Z = 0.0193339 * CDbl(Col.R) + 0.119192 * CDbl(Col.G) + 0.9503041 * CDbl(Col.B)
        Dim Res As New CIELab
        Res.L = 116 * ((XYZ.Y / Yn) ^ (1 / 3)) - 16
        Res.a = 500 * (((XYZ.X / Xn) ^ (1 / 3)) - ((XYZ.Y / Yn) ^ (1 / 3)))
        Res.b = 200 * (((XYZ.Y / Yn) ^ (1 / 3)) - ((XYZ.Z / Zn) ^ (1 / 3)))
        Return Res
    End Function

    ''' <summary>
    ''' Divisors that scale X, Y and Z before the cube roots in RGBToLAB.
    ''' </summary>
    Const Xn As Double = 94.81
    Const Yn As Double = 100.0
    Const Zn As Double = 107.43

    ''' <summary>
    ''' Takes a skin element's colour from the pixel at 1,1 of its glyph image, else of its image,
    ''' else from its fore or back colour according to Location. Location matters only for that last
    ''' fallback, so an image-backed element gives the same colour for front and back, which
    ''' ColorsSimilar then reports as similar.
    ''' </summary>
    Private Function GetColor(ByVal Element As SkinElement, ByVal Location As ColorLocation) As Color
        Try
            If Element.Glyph IsNot Nothing Then
                Return GetPixelColor(Element.Glyph.Image)
            End If
            If Element.Image IsNot Nothing Then
                Return GetPixelColor(Element.Image.Image)
            End If
            If Location = ColorLocation.Front Then
                Return Element.Color.ForeColor
            End If
            Return Element.Color.BackColor


        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return Color.Black
    End Function

    ''' <summary>
    ''' Reads the pixel at x 1, y 1 of a bitmap copy of the image; an image smaller than 2 by 2
    ''' throws, and black is returned.
    ''' </summary>
    Private Function GetPixelColor(ByVal Image As Image) As Color
        Try
            Using map As Bitmap = New Bitmap(Image)
                Return map.GetPixel(1, 1)
            End Using
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return Color.Black
    End Function

    Private _SkinSearchPath As String = String.Empty
    ''' <summary>
    ''' Folder whose Skins subfolder holds the skin DLLs. While it is empty, ColorizeReport does
    ''' nothing at all, including the HEADER substitution.
    ''' </summary>
    Public Property SkinSearchPath As String
        Get
            Return _SkinSearchPath
        End Get
        Set(value As String)
            _SkinSearchPath = value
        End Set
    End Property

    ''' <summary>
    ''' The viewer stays hidden until a render makes it visible.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        CrystalReportViewer.Visible = False
    End Sub

End Class
