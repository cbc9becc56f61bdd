' Shows one grid row per performance indicator. Each row has a threshold cell for every severity,
' plus the indicator's e-mail, supervisor, SNMP trap and passive-server settings, and each
' committed row edit goes back through AdminAPI as a severity mapping. OnShow takes the AdminAPI
' from the view's tag, loads the supervisor list and calls UpdateOnSeverityMappings. That method
' rebuilds the DataTable from AdminAPI.Severities, PerformanceIndicators and SeverityMappings and
' binds it to the grid. MappingTable_RowChanged turns an edited row back into a typed mapping and
' requests the save once the user confirms, while MappingControl_CellEdit picks an editor for each
' cell from the row's indicator type. CanUpdateTable and AllowChangeEvent set the order: one
' rebuild per show, and row events are ignored until that rebuild has finished.
Imports Microsoft.ManagementConsole
Imports CCAdministrationShared
Imports CCAdministrationShared.SharedFunctions
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports wellevex.PerformanceIndicators
Imports VellaTo.AlarmSystem
Imports CCAdministrationSnapin.SeverityMappingViewControl
Imports wellevex.EMail
Imports wellevex.Localization
Imports System.Collections.Concurrent
Imports DevExpress.XtraEditors


''' <summary>
''' The handlers read AdminAPI and MappingControl, which OnInitialize and OnShow assign, so both
''' must be set before the grid raises events.
''' </summary>
Public Class SeverityMappingView
    Inherits FormView


    ''' <summary>
    ''' Reassigned from ViewDescriptionTag on every OnShow; every lookup of indicators, severities,
    ''' mappings and agents in this class goes through it.
    ''' </summary>
    Private WithEvents AdminAPI As wellevex.AdminAPI
    Private Visible As Boolean = False

    ''' <summary>
    ''' Set in OnInitialize; because the field is WithEvents, assigning it attaches
    ''' MappingControl_CellEdit to the control's CellEdit event.
    ''' </summary>
    Private WithEvents MappingControl As SeverityMappingViewControl

    ''' <summary>
    ''' Grid data source. Its schema is dropped and recreated on each rebuild, so the severity
    ''' columns follow AdminAPI.Severities as they are at show time, and its RowChanged event drives
    ''' saving.
    ''' </summary>
    Public WithEvents MappingTable As New DataTable("Mapping")

    ''' <summary>
    ''' Gate for UpdateOnSeverityMappings. OnShow sets it True, while OnHide and the rebuild itself
    ''' set it False, so each show triggers one rebuild and later calls return at once until the
    ''' next show.
    ''' </summary>
    Private CanUpdateTable As Boolean = False

    ''' <summary>
    ''' While False, row changes are neither confirmed with the user nor saved. The rebuild sets
    ''' it back to True when done.
    ''' </summary>
    Private AllowChangeEvent As Boolean = False

    ''' <summary>
    ''' Rebuilds MappingTable from the AdminAPI collections and then reconfigures the grid columns.
    ''' It expects AllowChangeEvent to be False on entry, which OnShow arranges, so the rows added
    ''' below do not reach the save path in MappingTable_RowChanged.
    ''' </summary>
    Private Sub UpdateOnSeverityMappings()
        Try
            If CanUpdateTable = False Then Exit Sub
            ' Cleared first so the rebuild does not repeat until OnShow enables it again.
            CanUpdateTable = False
            ' The grid is detached and its view columns cleared before the schema changes, so
            ' rebinding at the end lets the grid build its columns from the new table in table
            ' order.
            Me.MappingControl.MappingGrid.DataSource = Nothing
            Me.MappingControl.MappingView.Columns.Clear()
            Me.MappingTable.Rows.Clear()
            Me.MappingTable.Columns.Clear()
            ' The seven fixed columns take indices 0 to 6 in this order, and
            ' MappingControl_CellEdit relies on those positions: 3 is EMailAddresses, 4
            ' Supervisors, 5 SNMPTrap and 6 RaiseOnPassiveServer.
            MappingTable.Columns.Add("ID", GetType(System.Int32))
            MappingTable.Columns.Add("Type", GetType(System.String))
            MappingTable.Columns.Add("Indicator", GetType(System.String))
            MappingTable.Columns.Add("EMailAddresses", GetType(System.String))
            MappingTable.Columns.Add("Supervisors", GetType(System.String))
            MappingTable.Columns.Add("SNMPTrap", GetType(System.Boolean))
            MappingTable.Columns.Add("RaiseOnPassiveServer", GetType(System.Boolean))
            If AdminAPI.Severities IsNot Nothing Then
                If AdminAPI.Severities.Count > 0 Then
                    For Each S As Severity In AdminAPI.Severities
                        ' One Object column per severity, named after the severity, starting at
                        ' index 7; with two severities named Warning and Critical they become
                        ' columns 7 and 8. Object is needed because one column holds Boolean,
                        ' numeric, TimeSpan, DateTime or string thresholds depending on the row's
                        ' indicator.
                        MappingTable.Columns.Add(S.Name, GetType(System.Object))
                    Next
                End If
            End If
            If AdminAPI.PerformanceIndicators IsNot Nothing Then
                If AdminAPI.PerformanceIndicators.Count > 0 Then
                    For Each PI As PerformanceIndicator In AdminAPI.PerformanceIndicators
                        ' PlainCompile runs before ResultType is read, here and again in the
                        ' column loop below, because the branch chosen for each cell depends on
                        ' that type.
                        PI.PlainCompile
                        Dim NewDataRow As DataRow = MappingTable.NewRow
                        NewDataRow.Item("ID") = PI.ID
                        NewDataRow.Item("Indicator") = PI.Name
                        NewDataRow.Item("Type") = Localizer.Localize(PI.PerformanceIndicatorType)
                        For Each S As Severity In AdminAPI.Severities
                            ' A threshold is shown only when a mapping exists under the
                            ' indicator's ID. Each branch below reads it only if the stored
                            ' mapping is exactly SeverityMapping(Of T) for the indicator's
                            ' ResultType, so a mapping of another value type leaves the cell empty
                            ' instead of failing the cast.
                            If AdminAPI.SeverityMappings IsNot Nothing AndAlso AdminAPI.SeverityMappings.ContainsKey(PI.ID) Then
                                If PI.ResultType = GetType(Boolean) Then
                                    ' Thresholds are keyed by the severity's Index, while the
                                    ' table column is found by the severity's Name.
                                    If AdminAPI.SeverityMappings.TryGetValue(PI.ID).GetType Is GetType(SeverityMapping(Of Boolean)) Then
                                        Dim Thresholds As ConcurrentDictionary(Of Integer, Boolean) = (CType(AdminAPI.SeverityMappings.TryGetValue(PI.ID), SeverityMapping(Of Boolean))).Thresholds
                                        If Thresholds IsNot Nothing AndAlso Thresholds.ContainsKey(S.Index) Then
                                            NewDataRow.Item(S.Name) = Thresholds.Item(S.Index)
                                        Else
                                            NewDataRow.Item(S.Name) = Nothing
                                        End If
                                    Else
                                        NewDataRow.Item(S.Name) = Nothing
                                    End If
                                ElseIf PI.ResultType = GetType(Short) Then
                                    If AdminAPI.SeverityMappings.TryGetValue(PI.ID).GetType Is GetType(SeverityMapping(Of Short)) Then
                                        Dim Thresholds As ConcurrentDictionary(Of Integer, Short) = (CType(AdminAPI.SeverityMappings.TryGetValue(PI.ID), SeverityMapping(Of Short))).Thresholds
                                        If Thresholds IsNot Nothing AndAlso Thresholds.ContainsKey(S.Index) Then
                                            NewDataRow.Item(S.Name) = Thresholds.Item(S.Index)
                                        Else
                                            NewDataRow.Item(S.Name) = Nothing
                                        End If
                                    Else
                                        NewDataRow.Item(S.Name) = Nothing
                                    End If
                                ElseIf PI.ResultType = GetType(Integer) Then
                                    If AdminAPI.SeverityMappings.TryGetValue(PI.ID).GetType Is GetType(SeverityMapping(Of Integer)) Then
                                        Dim Thresholds As ConcurrentDictionary(Of Integer, Integer) = (CType(AdminAPI.SeverityMappings.TryGetValue(PI.ID), SeverityMapping(Of Integer))).Thresholds
                                        If Thresholds IsNot Nothing AndAlso Thresholds.ContainsKey(S.Index) Then
                                            NewDataRow.Item(S.Name) = Thresholds.Item(S.Index)
                                        Else
                                            NewDataRow.Item(S.Name) = Nothing
                                        End If
                                    Else
                                        NewDataRow.Item(S.Name) = Nothing
                                    End If
                                ElseIf PI.ResultType = GetType(Long) Then
                                    If AdminAPI.SeverityMappings.TryGetValue(PI.ID).GetType Is GetType(SeverityMapping(Of Long)) Then
                                        Dim Thresholds As ConcurrentDictionary(Of Integer, Long) = (CType(AdminAPI.SeverityMappings.TryGetValue(PI.ID), SeverityMapping(Of Long))).Thresholds
                                        If Thresholds IsNot Nothing AndAlso Thresholds.ContainsKey(S.Index) Then
                                            NewDataRow.Item(S.Name) = Thresholds.Item(S.Index)
                                        Else
                                            NewDataRow.Item(S.Name) = Nothing
                                        End If
                                    Else
                                        NewDataRow.Item(S.Name) = Nothing
                                    End If
                                ElseIf PI.ResultType = GetType(Integer) Then
                                    If AdminAPI.SeverityMappings.TryGetValue(PI.ID).GetType Is GetType(SeverityMapping(Of Integer)) Then
                                        Dim Thresholds As ConcurrentDictionary(Of Integer, Integer) = (CType(AdminAPI.SeverityMappings.TryGetValue(PI.ID), SeverityMapping(Of Integer))).Thresholds
                                        If Thresholds IsNot Nothing AndAlso Thresholds.ContainsKey(S.Index) Then
                                            NewDataRow.Item(S.Name) = Thresholds.Item(S.Index)
                                        Else
                                            NewDataRow.Item(S.Name) = Nothing
                                        End If
                                    Else
                                        NewDataRow.Item(S.Name) = Nothing
                                    End If
                                ElseIf PI.ResultType = GetType(UShort) Then
                                    If AdminAPI.SeverityMappings.TryGetValue(PI.ID).GetType Is GetType(SeverityMapping(Of UShort)) Then
                                        Dim Thresholds As ConcurrentDictionary(Of Integer, UShort) = (CType(AdminAPI.SeverityMappings.TryGetValue(PI.ID), SeverityMapping(Of UShort))).Thresholds
                                        If Thresholds IsNot Nothing AndAlso Thresholds.ContainsKey(S.Index) Then
                                            NewDataRow.Item(S.Name) = Thresholds.Item(S.Index)
                                        Else
                                            NewDataRow.Item(S.Name) = Nothing
                                        End If
                                    Else
                                        NewDataRow.Item(S.Name) = Nothing
                                    End If
                                ElseIf PI.ResultType = GetType(UInteger) Then
                                    If AdminAPI.SeverityMappings.TryGetValue(PI.ID).GetType Is GetType(SeverityMapping(Of UInteger)) Then
                                        Dim Thresholds As ConcurrentDictionary(Of Integer, UInteger) = (CType(AdminAPI.SeverityMappings.TryGetValue(PI.ID), SeverityMapping(Of UInteger))).Thresholds
                                        If Thresholds IsNot Nothing AndAlso Thresholds.ContainsKey(S.Index) Then
                                            NewDataRow.Item(S.Name) = Thresholds.Item(S.Index)
                                        Else
                                            NewDataRow.Item(S.Name) = Nothing
                                        End If
                                    Else
                                        NewDataRow.Item(S.Name) = Nothing
                                    End If
                                ElseIf PI.ResultType = GetType(ULong) Then
                                    If AdminAPI.SeverityMappings.TryGetValue(PI.ID).GetType Is GetType(SeverityMapping(Of ULong)) Then
                                        Dim Thresholds As ConcurrentDictionary(Of Integer, ULong) = (CType(AdminAPI.SeverityMappings.TryGetValue(PI.ID), SeverityMapping(Of ULong))).Thresholds
                                        If Thresholds IsNot Nothing AndAlso Thresholds.ContainsKey(S.Index) Then
                                            NewDataRow.Item(S.Name) = Thresholds.Item(S.Index)
                                        Else
                                            NewDataRow.Item(S.Name) = Nothing
                                        End If
                                    Else
                                        NewDataRow.Item(S.Name) = Nothing
                                    End If
                                ElseIf PI.ResultType = GetType(UInteger) Then
                                    If AdminAPI.SeverityMappings.TryGetValue(PI.ID).GetType Is GetType(SeverityMapping(Of UInteger)) Then
                                        Dim Thresholds As ConcurrentDictionary(Of Integer, UInteger) = (CType(AdminAPI.SeverityMappings.TryGetValue(PI.ID), SeverityMapping(Of UInteger))).Thresholds
                                        If Thresholds IsNot Nothing AndAlso Thresholds.ContainsKey(S.Index) Then
                                            NewDataRow.Item(S.Name) = Thresholds.Item(S.Index)
                                        Else
                                            NewDataRow.Item(S.Name) = Nothing
                                        End If
                                    Else
                                        NewDataRow.Item(S.Name) = Nothing
                                    End If
                                ElseIf PI.ResultType = GetType(TimeSpan) Then
                                    If AdminAPI.SeverityMappings.TryGetValue(PI.ID).GetType Is GetType(SeverityMapping(Of TimeSpan)) Then
                                        Dim Thresholds As ConcurrentDictionary(Of Integer, TimeSpan) = (CType(AdminAPI.SeverityMappings.TryGetValue(PI.ID), SeverityMapping(Of TimeSpan))).Thresholds
                                        If Thresholds IsNot Nothing AndAlso Thresholds.ContainsKey(S.Index) Then
                                            NewDataRow.Item(S.Name) = Thresholds.Item(S.Index)
                                        Else
                                            NewDataRow.Item(S.Name) = Nothing
                                        End If
                                    Else
                                        NewDataRow.Item(S.Name) = Nothing
                                    End If
                                ElseIf PI.ResultType = GetType(DateTime) Then
                                    If AdminAPI.SeverityMappings.TryGetValue(PI.ID).GetType Is GetType(SeverityMapping(Of DateTime)) Then
                                        Dim Thresholds As ConcurrentDictionary(Of Integer, DateTime) = (CType(AdminAPI.SeverityMappings.TryGetValue(PI.ID), SeverityMapping(Of DateTime))).Thresholds
                                        If Thresholds IsNot Nothing AndAlso Thresholds.ContainsKey(S.Index) Then
                                            NewDataRow.Item(S.Name) = Thresholds.Item(S.Index)
                                        Else
                                            NewDataRow.Item(S.Name) = Nothing
                                        End If
                                    Else
                                        NewDataRow.Item(S.Name) = Nothing
                                    End If
                                ElseIf PI.ResultType = GetType(DateTime) Then
                                    If AdminAPI.SeverityMappings.TryGetValue(PI.ID).GetType Is GetType(SeverityMapping(Of DateTime)) Then
                                        Dim Thresholds As ConcurrentDictionary(Of Integer, DateTime) = (CType(AdminAPI.SeverityMappings.TryGetValue(PI.ID), SeverityMapping(Of DateTime))).Thresholds
                                        If Thresholds IsNot Nothing AndAlso Thresholds.ContainsKey(S.Index) Then
                                            NewDataRow.Item(S.Name) = Thresholds.Item(S.Index)
                                        Else
                                            NewDataRow.Item(S.Name) = Nothing
                                        End If
                                    Else
                                        NewDataRow.Item(S.Name) = Nothing
                                    End If
                                ElseIf PI.ResultType IsNot Nothing AndAlso PI.ResultType.IsEnum Then
                                    If AdminAPI.SeverityMappings.TryGetValue(PI.ID).GetType Is GetType(SeverityMapping(Of String)) Then
                                        Dim Thresholds As ConcurrentDictionary(Of Integer, String) = (CType(AdminAPI.SeverityMappings.TryGetValue(PI.ID), SeverityMapping(Of String))).Thresholds
                                        If Thresholds IsNot Nothing AndAlso Thresholds.ContainsKey(S.Index) Then
                                            NewDataRow.Item(S.Name) = Thresholds.Item(S.Index)
                                        Else
                                            NewDataRow.Item(S.Name) = Nothing
                                        End If
                                    Else
                                        NewDataRow.Item(S.Name) = Nothing
                                    End If
                                Else
                                    ' Every other result type reaches this branch, including
                                    ' Nothing, Double and Single, and reads a string mapping;
                                    ' RowChanged saves the same types through its String branch,
                                    ' so reading and writing agree.
                                    If AdminAPI.SeverityMappings.TryGetValue(PI.ID).GetType Is GetType(SeverityMapping(Of String)) Then
                                        Dim Thresholds As ConcurrentDictionary(Of Integer, String) = (CType(AdminAPI.SeverityMappings.TryGetValue(PI.ID), SeverityMapping(Of String))).Thresholds
                                        If Thresholds IsNot Nothing AndAlso Thresholds.ContainsKey(S.Index) Then
                                            NewDataRow.Item(S.Name) = Thresholds.Item(S.Index)
                                        Else
                                            NewDataRow.Item(S.Name) = Nothing
                                        End If
                                    Else
                                        NewDataRow.Item(S.Name) = Nothing
                                    End If
                                End If
                                ' These per-indicator settings are copied inside the severity
                                ' loop, so they are written once per severity with the same
                                ' values, and only when a mapping exists. If there are no
                                ' severities the loop body never runs and these columns stay
                                ' unset.
                                If AdminAPI.SeverityMappings.TryGetValue(PI.ID).EMailAddresses IsNot Nothing Then
                                    NewDataRow.Item("EMailAddresses") = AdminAPI.SeverityMappings.TryGetValue(PI.ID).EMailAddresses
                                End If
                                ' Supervisor IDs are joined with commas and the trailing comma is
                                ' cut. IDs 12 and 40 give "12,40," and then "12,40", and an empty
                                ' list stays an empty string, which the Length > 1 check leaves
                                ' alone. RowChanged splits this same comma form when saving.
                                Dim Supervisors As String = String.Empty
                                If AdminAPI.SeverityMappings.TryGetValue(PI.ID).Supervisors IsNot Nothing Then
                                    For Each A As String In AdminAPI.SeverityMappings.TryGetValue(PI.ID).Supervisors
                                        Supervisors &= A & ","
                                    Next
                                    If Supervisors.Length > 1 Then Supervisors = Mid(Supervisors, 1, Supervisors.Length - 1)
                                End If
                                NewDataRow.Item("Supervisors") = Supervisors
                                NewDataRow.Item("RaiseOnPassiveServer") = AdminAPI.SeverityMappings.TryGetValue(PI.ID).RaiseOnPassiveServer
                                NewDataRow.Item("SNMPTrap") = AdminAPI.SeverityMappings.TryGetValue(PI.ID).SNMPTrap
                            Else
                                ' With no mapping for this indicator, each severity cell is left
                                ' without a threshold.
                                NewDataRow.Item(S.Name) = Nothing
                            End If
                        Next
                        MappingTable.Rows.Add(NewDataRow)
                    Next
                End If
            End If
            ' Accepting here marks every rebuilt row Unchanged, so only later user edits reach
            ' MappingTable_RowChanged with a modified row state.
            MappingTable.AcceptChanges()
            MappingControl.MappingGrid.DataSource = MappingTable
            MappingControl.MappingView.RefreshData()
            With MappingControl.MappingView
                ' ID is hidden but stays column 0, which keeps the AbsoluteIndex checks in
                ' MappingControl_CellEdit aligned with the table.
                .Columns("ID").Visible = False
                .Columns("Type").Caption = Localizer.Localize("IndicatorType")
                ' Type and Indicator are display-only, read-only and not focusable, and are drawn
                ' bold on an azure background to set them apart from the editable cells.
                .Columns("Type").RealColumnEdit.ReadOnly = True
                .Columns("Type").RealColumnEdit.AllowFocused = False
                .Columns("Type").AppearanceCell.BackColor = Color.Azure
                .Columns("Type").AppearanceCell.Font = New Font(.Columns("Type").AppearanceCell.Font.FontFamily, .Columns("Type").AppearanceCell.Font.SizeInPoints, FontStyle.Bold)
                .Columns("Type").AppearanceHeader.Font = New Font(.Columns("Type").AppearanceHeader.Font.FontFamily, .Columns("Type").AppearanceHeader.Font.SizeInPoints, FontStyle.Bold)
                .Columns("Indicator").Caption = Localizer.Localize("Indicator")
                .Columns("Indicator").RealColumnEdit.ReadOnly = True
                .Columns("Indicator").RealColumnEdit.AllowFocused = False
                .Columns("Indicator").AppearanceCell.BackColor = Color.Azure
                .Columns("Indicator").AppearanceCell.Font = New Font(.Columns("Indicator").AppearanceCell.Font.FontFamily, .Columns("Indicator").AppearanceCell.Font.SizeInPoints, FontStyle.Bold)
                .Columns("Indicator").AppearanceHeader.Font = New Font(.Columns("Indicator").AppearanceHeader.Font.FontFamily, .Columns("Indicator").AppearanceHeader.Font.SizeInPoints, FontStyle.Bold)
                ' Editors are assigned per severity column, and each indicator overwrites the
                ' previous indicator's choice. The column-level editor therefore ends up matching
                ' the last indicator in the collection, and per-row editors are supplied by
                ' MappingControl_CellEdit.
                If AdminAPI.PerformanceIndicators IsNot Nothing Then
                    If AdminAPI.PerformanceIndicators.Count > 0 Then
                        For Each PI As PerformanceIndicator In AdminAPI.PerformanceIndicators
                            PI.PlainCompile
                            For Each S As Severity In AdminAPI.Severities
                                If PI.ResultType IsNot Nothing Then
                                    Select Case PI.ResultType
                                        ' All integer result types share the numeric whole-number
                                        ' editor set up in New; Double and Single get the float
                                        ' editor.
                                        Case GetType(Integer), GetType(Short), GetType(Integer), GetType(Long), GetType(UShort), GetType(UInteger), GetType(ULong), GetType(UInteger)
                                            .Columns(S.Name).ColumnEdit = Column_IntegerEdit
                                        Case GetType(Double), GetType(Single)
                                            .Columns(S.Name).ColumnEdit = Column_FloatEdit
                                        Case GetType(TimeSpan)
                                            .Columns(S.Name).ColumnEdit = Column_TimeSpanEdit
                                        Case GetType(DateTime), GetType(Date)
                                            .Columns(S.Name).ColumnEdit = Column_DateEdit
                                        Case GetType(Boolean)
                                            .Columns(S.Name).ColumnEdit = Column_CheckEdit
                                        Case Else
                                            If PI.ResultType.IsEnum Then
                                                .Columns(S.Name).ColumnEdit = Column_TextEdit
                                            Else
                                                .Columns(S.Name).ColumnEdit = Column_TextEdit
                                            End If
                                    End Select
                                    .Columns(S.Name).RealColumnEdit.AllowFocused = True
                                    .Columns(S.Name).RealColumnEdit.ReadOnly = False
                                Else
                                    ' An indicator whose ResultType is still Nothing after
                                    ' PlainCompile gets its severity cells locked and filled with
                                    ' the localized WrongFormula text. MappingControl_CellEdit
                                    ' recognises that text and keeps such cells read-only.
                                    .Columns(S.Name).RealColumnEdit.AllowFocused = False
                                    .Columns(S.Name).RealColumnEdit.ReadOnly = True
                                    .Columns(S.Name).RealColumnEdit.NullText = String.Empty
                                    Try
                                        ' The filter selects the row by ID, for example "ID = 17".
                                        ' If no row matches, indexing the empty result throws and
                                        ' the empty Catch skips the marker. These writes happen
                                        ' after AcceptChanges while AllowChangeEvent is still
                                        ' False, so they trigger no save and leave the row
                                        ' Modified.
                                        Dim FF As String = ("ID = " & PI.ID)
                                        MappingTable.Select(FF)(0).Item(S.Name) = Localizer.Localize("WrongFormula")
                                    Catch ex As Exception
                                    End Try
                                End If
                            Next
                        Next
                    End If
                End If
                ' The four settings columns are made editable for every row. Column_CheckEdit is
                ' shared by both flag columns and by Boolean threshold cells, so its ReadOnly
                ' setting applies to all of them at once.
                .Columns("EMailAddresses").Caption = Localizer.Localize("EMailAddresses")
                .Columns("EMailAddresses").ColumnEdit = Column_TextEdit
                .Columns("EMailAddresses").ColumnEdit.ReadOnly = False
                .Columns("Supervisors").Caption = Localizer.Localize("Supervisors")
                .Columns("Supervisors").ColumnEdit = Column_Supervisors
                .Columns("Supervisors").ColumnEdit.ReadOnly = False
                .Columns("SNMPTrap").Caption = Localizer.Localize("SNMPTrap")
                .Columns("SNMPTrap").ColumnEdit = Column_CheckEdit
                .Columns("SNMPTrap").ColumnEdit.ReadOnly = False
                .Columns("RaiseOnPassiveServer").Caption = Localizer.Localize("RaiseOnPassiveServer")
                .Columns("RaiseOnPassiveServer").ColumnEdit = Column_CheckEdit
                .Columns("RaiseOnPassiveServer").ColumnEdit.ReadOnly = False
            End With
        Catch ex As Exception
            ' Failures are only logged; the grid keeps whatever state the rebuild had reached.
            AdminTrace.Error(ex)
        Finally
            ' Done in Finally so that user edits are still handled after a rebuild that threw.
            AllowChangeEvent = True
        End Try
    End Sub

    ''' <summary>
    ''' Runs before OnShow and gives the view access to its hosted control.
    ''' </summary>
    Protected Overrides Sub OnInitialize(ByVal status As AsyncStatus)
        MyBase.OnInitialize(status)
        ' Assigning the WithEvents field hooks up MappingControl_CellEdit; OnShow and the rebuild
        ' dereference MappingControl, so this must already have happened.
        Me.MappingControl = CType(Control, SeverityMappingViewControl)
    End Sub

    ''' <summary>
    ''' Clearing CanUpdateTable stops any rebuild while the view is hidden; OnShow turns it back on.
    ''' </summary>
    Protected Overrides Sub OnHide()
        Me.Visible = False
        CanUpdateTable = False
        MyBase.OnHide()
    End Sub

    ''' <summary>
    ''' The order matters. AllowChangeEvent goes off before the rebuild so the rows it adds are not
    ''' saved, AdminAPI and the supervisor list are loaded before UpdateOnSeverityMappings reads
    ''' them, and the base OnShow runs after the grid is filled.
    ''' </summary>
    Protected Overrides Sub OnShow()
        AllowChangeEvent = False
        Visible = True
        CanUpdateTable = True
        AdminAPI = CType(ViewDescriptionTag, wellevex.AdminAPI)
        Column_Supervisors.Items.Clear()
        If AdminAPI.Agents IsNot Nothing Then
            ' Only agents whose effective profile is a supervisor are offered. The LINQ query is
            ' deferred, so it is evaluated when the editor reads its items. If Agents is Nothing,
            ' the previous data source stays in place.
            Column_Supervisors.DataSource = AdminAPI.Agents.Values.Where(Function(Supervisor As wellevex.Client.GeneralDefinitions.DisplayAgent) Supervisor.EffectiveAgentProfile.IsSupervisor)
        End If
        ' Checked entries stand for agent IDs and are shown by ListName; those IDs are what the
        ' Supervisors column holds as a comma-separated list.
        Column_Supervisors.ValueMember = "ID"
        Column_Supervisors.DisplayMember = "ListName"
        UpdateOnSeverityMappings()
        MyBase.OnShow()
    End Sub

    ''' <summary>
    ''' Turns a committed row back into a SeverityMapping of the indicator's value type and requests
    ''' the save. The severity cells are added in ascending Severity order. A
    ''' WrongOrderAddedException marks the offending cell with a column error, and a row with any
    ''' error is neither saved nor rolled back.
    ''' </summary>
    Private Sub MappingTable_RowChanged(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs) Handles MappingTable.RowChanged
        Try
            ' Save keeps this default when the row is already Unchanged, in which case no question
            ' is asked.
            Dim Save As Boolean = True
            ' Rows written by the rebuild are neither confirmed nor saved.
            If AllowChangeEvent = False Then Exit Sub
            If AllowChangeEvent And e.Row.RowState <> DataRowState.Unchanged Then
                ' The answer is awaited, so Save is known before it is read below. Until this row is
                ' saved, the changes it raises (the grid committing its cell again) are not asked for.
                AllowChangeEvent = False
                SnapIn.InvokeIfRequired(Sub()
                                            Try
                                                Save = XtraMessageBox.Show($"{Localizer.Localize("Save")} [{e.Row.Item("Indicator")}]", Localizer.Localize("Save"), MessageBoxButtons.OKCancel, MessageBoxIcon.Exclamation) = System.Windows.Forms.DialogResult.OK
                                            Catch ex As Exception
                                                GeneralTrace.Trace.Error(ex)
                                            End Try
                                        End Sub)
            End If
            ' Nothing is built when there are no severities, and the row is left as it is.
            If AdminAPI.Severities IsNot Nothing AndAlso AdminAPI.Severities.Count > 0 Then
                Dim NewMapping As SeverityMappingBase = Nothing
                Dim PID As Integer = CInt(e.Row.Item("ID"))
                ' FirstOrDefault yields Nothing when no indicator has this ID, which skips
                ' everything below, including the final AcceptChanges.
                Dim PI As PerformanceIndicator = AdminAPI.PerformanceIndicators.Values.Where(Function(PerformanceI As PerformanceIndicator) PerformanceI.ID = PID).FirstOrDefault
                If PI IsNot Nothing Then
                    ' Errors from an earlier attempt are cleared, so HasErrors further down
                    ' reflects only this conversion.
                    e.Row.ClearErrors()
                    ' Each Case builds the same generic mapping type that the rebuild reads for
                    ' that ResultType. A ResultType of Nothing falls through to Case Else and
                    ' builds no mapping.
                    Select Case PI.ResultType
                        Case GetType(Boolean)
                            Dim NewMapping_Bool As New SeverityMapping(Of Boolean)(PI.Order)
                            ' The mapping is built with PI.Order and fed severities sorted by
                            ' their Severity value. WrongOrderAddedException is the only exception
                            ' caught per cell, so a value that fails to convert, such as text in
                            ' an Integer cell, ends the whole handler in the outer Catch.
                            For Each Sev As Severity In AdminAPI.Severities.Values.OrderBy(Function(S As Severity) S.Severity)
                                Try
                                    If IsDBNull(e.Row.Item(Sev.Name)) = False Then
                                        ' DBNull cells are skipped, leaving that severity without
                                        ' a threshold in the new mapping.
                                        NewMapping_Bool.AddOrUpdate(Sev, CBool(e.Row.Item(Sev.Name)))
                                    Else
                                    End If
                                Catch ex As WrongOrderAddedException
                                    ' The loop goes on after an order error, so one pass can mark
                                    ' several cells.
                                    e.Row.SetColumnError(Sev.Name, Localizer.Localize(ex))
                                End Try
                            Next
                            NewMapping = NewMapping_Bool
                        Case GetType(Short)
                            Dim NewMapping_short As New SeverityMapping(Of Short)(PI.Order)
                            For Each Sev As Severity In AdminAPI.Severities.Values.OrderBy(Function(S As Severity) S.Severity)
                                Try
                                    If IsDBNull(e.Row.Item(Sev.Name)) = False Then
                                        NewMapping_short.AddOrUpdate(Sev, CShort(e.Row.Item(Sev.Name)))
                                    Else
                                    End If
                                Catch ex As WrongOrderAddedException
                                    e.Row.SetColumnError(Sev.Name, Localizer.Localize(ex))
                                End Try
                            Next
                            NewMapping = NewMapping_short
                        Case GetType(Integer), GetType(Integer)
                            Dim NewMapping_int As New SeverityMapping(Of Integer)(PI.Order)
                            For Each Sev As Severity In AdminAPI.Severities.Values.OrderBy(Function(S As Severity) S.Severity)
                                Try
                                    If IsDBNull(e.Row.Item(Sev.Name)) = False Then
                                        NewMapping_int.AddOrUpdate(Sev, CInt(e.Row.Item(Sev.Name)))
                                    Else
                                    End If
                                Catch ex As WrongOrderAddedException
                                    e.Row.SetColumnError(Sev.Name, Localizer.Localize(ex))
                                End Try
                            Next
                            NewMapping = NewMapping_int
                        Case GetType(Long), GetType(Long)
                            Dim NewMapping_long As New SeverityMapping(Of Long)(PI.Order)
                            For Each Sev As Severity In AdminAPI.Severities.Values.OrderBy(Function(S As Severity) S.Severity)
                                Try
                                    If IsDBNull(e.Row.Item(Sev.Name)) = False Then
                                        NewMapping_long.AddOrUpdate(Sev, CLng(e.Row.Item(Sev.Name)))
                                    Else
                                    End If
                                Catch ex As WrongOrderAddedException
                                    e.Row.SetColumnError(Sev.Name, Localizer.Localize(ex))
                                End Try
                            Next
                            NewMapping = NewMapping_long
                        Case GetType(UShort)
                            Dim NewMapping_UShort As New SeverityMapping(Of UShort)(PI.Order)
                            For Each Sev As Severity In AdminAPI.Severities.Values.OrderBy(Function(S As Severity) S.Severity)
                                Try
                                    If IsDBNull(e.Row.Item(Sev.Name)) = False Then
                                        NewMapping_UShort.AddOrUpdate(Sev, CUShort(e.Row.Item(Sev.Name)))
                                    Else
                                    End If
                                Catch ex As WrongOrderAddedException
                                    e.Row.SetColumnError(Sev.Name, Localizer.Localize(ex))
                                End Try
                            Next
                            NewMapping = NewMapping_UShort
                        Case GetType(UInteger), GetType(UInteger)
                            Dim NewMapping_UInteger As New SeverityMapping(Of UInteger)(PI.Order)
                            For Each Sev As Severity In AdminAPI.Severities.Values.OrderBy(Function(S As Severity) S.Severity)
                                Try
                                    If IsDBNull(e.Row.Item(Sev.Name)) = False Then
                                        NewMapping_UInteger.AddOrUpdate(Sev, CUInt(e.Row.Item(Sev.Name)))
                                    Else
                                    End If
                                Catch ex As WrongOrderAddedException
                                    e.Row.SetColumnError(Sev.Name, Localizer.Localize(ex))
                                End Try
                            Next
                            NewMapping = NewMapping_UInteger
                        Case GetType(ULong), GetType(ULong)
                            Dim NewMapping_Ulong As New SeverityMapping(Of ULong)(PI.Order)
                            For Each Sev As Severity In AdminAPI.Severities.Values.OrderBy(Function(S As Severity) S.Severity)
                                Try
                                    If IsDBNull(e.Row.Item(Sev.Name)) = False Then
                                        NewMapping_Ulong.AddOrUpdate(Sev, CULng(e.Row.Item(Sev.Name)))
                                    Else
                                    End If
                                Catch ex As WrongOrderAddedException
                                    e.Row.SetColumnError(Sev.Name, Localizer.Localize(ex))
                                End Try
                            Next
                            NewMapping = NewMapping_Ulong
                        Case GetType(TimeSpan)
                            Dim NewMapping_TimeSpan As New SeverityMapping(Of TimeSpan)(PI.Order)
                            For Each Sev As Severity In AdminAPI.Severities.Values.OrderBy(Function(S As Severity) S.Severity)
                                Try
                                    If IsDBNull(e.Row.Item(Sev.Name)) = False Then
                                        ' The time editor can leave a DateTime in the cell. Only
                                        ' its time of day is kept, so a DateTime at 00:05:30
                                        ' becomes the TimeSpan 00:05:30.
                                        If e.Row.Item(Sev.Name).GetType Is GetType(TimeSpan) Then
                                            NewMapping_TimeSpan.AddOrUpdate(Sev, CType(e.Row.Item(Sev.Name), TimeSpan))
                                        Else
                                            NewMapping_TimeSpan.AddOrUpdate(Sev, CDate(e.Row.Item(Sev.Name)).TimeOfDay)
                                        End If
                                    Else
                                    End If
                                Catch ex As WrongOrderAddedException
                                    e.Row.SetColumnError(Sev.Name, Localizer.Localize(ex))
                                End Try
                            Next
                            NewMapping = NewMapping_TimeSpan
                        Case GetType(DateTime)
                            Dim NewMapping_Datetime As New SeverityMapping(Of DateTime)(PI.Order)
                            For Each Sev As Severity In AdminAPI.Severities.Values.OrderBy(Function(S As Severity) S.Severity)
                                Try
                                    If IsDBNull(e.Row.Item(Sev.Name)) = False Then
                                        NewMapping_Datetime.AddOrUpdate(Sev, CDate(e.Row.Item(Sev.Name)))
                                    Else
                                    End If
                                Catch ex As WrongOrderAddedException
                                    e.Row.SetColumnError(Sev.Name, Localizer.Localize(ex))
                                End Try
                            Next
                            NewMapping = NewMapping_Datetime
                        Case GetType(DateTime)
                            Dim NewMapping_Datetime As New SeverityMapping(Of DateTime)(PI.Order)
                            For Each Sev As Severity In AdminAPI.Severities.Values.OrderBy(Function(S As Severity) S.Severity)
                                Try
                                    If IsDBNull(e.Row.Item(Sev.Name)) = False Then
                                        NewMapping_Datetime.AddOrUpdate(Sev, CDate(e.Row.Item(Sev.Name)))
                                    Else
                                    End If
                                Catch ex As WrongOrderAddedException
                                    e.Row.SetColumnError(Sev.Name, Localizer.Localize(ex))
                                End Try
                            Next
                            NewMapping = NewMapping_Datetime
                        Case Else
                            ' Enum types and every other non-Nothing type, Double and Single
                            ' included, are stored as strings through CStr.
                            If PI.ResultType IsNot Nothing Then
                                If PI.ResultType.IsEnum Then
                                    Dim NewMapping_String As New SeverityMapping(Of String)(PI.Order)
                                    For Each Sev As Severity In AdminAPI.Severities.Values.OrderBy(Function(S As Severity) S.Severity)
                                        Try
                                            If IsDBNull(e.Row.Item(Sev.Name)) = False Then
                                                NewMapping_String.AddOrUpdate(Sev, CStr(e.Row.Item(Sev.Name)))
                                            Else
                                            End If
                                        Catch ex As WrongOrderAddedException
                                            e.Row.SetColumnError(Sev.Name, Localizer.Localize(ex))
                                        End Try
                                    Next
                                    NewMapping = NewMapping_String
                                Else
                                    Dim NewMapping_String As New SeverityMapping(Of String)(PI.Order)
                                    For Each Sev As Severity In AdminAPI.Severities.Values.OrderBy(Function(S As Severity) S.Severity)
                                        Try
                                            If IsDBNull(e.Row.Item(Sev.Name)) = False Then
                                                NewMapping_String.AddOrUpdate(Sev, CStr(e.Row.Item(Sev.Name)))
                                            Else
                                            End If
                                        Catch ex As WrongOrderAddedException
                                            e.Row.SetColumnError(Sev.Name, Localizer.Localize(ex))
                                        End Try
                                    Next
                                    NewMapping = NewMapping_String
                                End If
                            Else
                            End If
                    End Select
                    ' NewMapping is Nothing only when ResultType is Nothing, and such rows are not
                    ' saved.
                    If NewMapping IsNot Nothing Then
                        NewMapping.ID = CInt(e.Row.Item("ID"))
                        ' A DBNull Supervisors cell leaves the list as the constructor set it, and
                        ' an empty string gives an empty list. "12,40" is split into 12 and 40; a
                        ' part that is not a number throws into the outer Catch.
                        If IsDBNull(e.Row.Item("Supervisors")) = False Then
                            NewMapping.Supervisors = New List(Of Long)
                            If String.IsNullOrEmpty(CStr(e.Row.Item("Supervisors"))) = False Then
                                For Each A As String In CStr(e.Row.Item("Supervisors")).Split(",")
                                    NewMapping.Supervisors.Add(CLng(A))
                                Next
                            End If
                        End If

                        ' E-mail addresses default to an empty string, so a DBNull or empty cell
                        ' clears them in the saved mapping.
                        NewMapping.EMailAddresses = String.Empty
                        If IsDBNull(e.Row.Item("EMailAddresses")) = False Then
                            If String.IsNullOrEmpty(CStr(e.Row.Item("EMailAddresses"))) = False Then
                                NewMapping.EMailAddresses = CStr(e.Row.Item("EMailAddresses"))
                            End If
                        End If
                        ' The two flags are assigned only when their cells hold a value; otherwise
                        ' the new mapping keeps its own default.
                        If IsDBNull(e.Row.Item("SNMPTrap")) = False Then NewMapping.SNMPTrap = CBool(e.Row.Item("SNMPTrap"))
                        If IsDBNull(e.Row.Item("RaiseOnPassiveServer")) = False Then NewMapping.RaiseOnPassiveServer = CBool(e.Row.Item("RaiseOnPassiveServer"))
                        ' A row with column errors keeps its edited values and is not sent,
                        ' whatever the user answered.
                        If e.Row.HasErrors = False Then
                            If Save Then
                                ' The mapping carries the row's ID and is handed to AdminAPI to be
                                ' saved.
                                AdminAPI.Request_Save_SeverityMapping(NewMapping)
                            Else
                                ' Cancel restores the row's original values and accepts them, so
                                ' the grid shows the earlier state again. Change events raised
                                ' meanwhile return at once because AllowChangeEvent is still
                                ' False.
                                e.Row.RejectChanges()
                                MappingTable.AcceptChanges()
                            End If
                        End If
                    End If
                    ' Accepting leaves the row Unchanged for the next edit, whether it was saved
                    ' or kept its errors.
                    If e.Row.RowState <> DataRowState.Unchanged Then MappingTable.AcceptChanges()
                End If
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
        ' Placed after the Try block so that event handling resumes even when the handler failed.
        AllowChangeEvent = True
    End Sub

    ''' <summary>
    ''' These editors are shared repository items. The same instance is given to columns in
    ''' UpdateOnSeverityMappings and to single cells in MappingControl_CellEdit, so a property set
    ''' on one instance takes effect everywhere it is used.
    ''' </summary>
    Private Column_IntegerEdit As New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Private Column_FloatEdit As New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Private Column_DateEdit As New DevExpress.XtraEditors.Repository.RepositoryItemDateEdit
    ''' <summary>
    ''' WithEvents so that Column_TimeSpanEdit_EditValueChanged can turn its value into a TimeSpan.
    ''' </summary>
    Private WithEvents Column_TimeSpanEdit As New DevExpress.XtraEditors.Repository.RepositoryItemTimeEdit
    Private Column_TextEdit As New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit
    Private Column_ComboboxEdit As New DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    ''' <summary>
    ''' Checked list of supervisors; OnShow fills it from the agents.
    ''' </summary>
    Private Column_Supervisors As New DevExpress.XtraEditors.Repository.RepositoryItemCheckedComboBoxEdit
    Private Column_CheckEdit As New DevExpress.XtraEditors.Repository.RepositoryItemCheckEdit

    ''' <summary>
    ''' Configures the shared editors once. Integer cells take whole numbers (mask "d"), float cells
    ''' take numbers with decimals (mask "n"), the supervisor drop-down shows ten rows, and time
    ''' cells use hours, minutes and seconds.
    ''' </summary>
    Public Sub New()
        Column_IntegerEdit.Mask.EditMask = "d"
        Column_IntegerEdit.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Column_FloatEdit.Mask.EditMask = "n"
        Column_FloatEdit.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
        Column_Supervisors.DropDownRows = 10
        Column_TimeSpanEdit.EditMask = "HH:mm:ss"
    End Sub

    ''' <summary>
    ''' Replaces a DateTime edit value with its TimeOfDay, so the cell holds a TimeSpan, the type
    ''' the rebuild writes and RowChanged checks for first. A value that is already a TimeSpan is
    ''' left alone, and a Nothing value makes GetType throw, which is only logged.
    ''' </summary>
    Private Sub Column_TimeSpanEdit_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Column_TimeSpanEdit.EditValueChanged
        Try
            Dim TimeSpanEdit As DevExpress.XtraEditors.TimeEdit = CType(sender, DevExpress.XtraEditors.TimeEdit)
            If TimeSpanEdit.EditValue.GetType Is GetType(TimeSpan) Then
            Else
                TimeSpanEdit.EditValue = CDate(TimeSpanEdit.EditValue).TimeOfDay
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Picks the editor for each cell as the grid shows or edits it, because one severity column
    ''' holds different value types from row to row. Positions come from the table built in
    ''' UpdateOnSeverityMappings: above 6 are severity columns, 3 to 6 the settings, and 0 to 2 ID,
    ''' Type and Indicator.
    ''' </summary>
    Private Sub MappingControl_CellEdit(sender As Object, e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs) Handles MappingControl.CellEdit
        Try
            Dim R As DataRow = MappingControl.MappingView.GetDataRow(e.RowHandle)
            ' The indicator is found by the row's hidden ID; if none matches, PlainCompile fails
            ' on Nothing and the exception is only logged.
            Dim PI As PerformanceIndicator = (From A As PerformanceIndicator In AdminAPI.PerformanceIndicators.Values Where A.ID = CInt(R.Item("ID"))).FirstOrDefault
            PI.PlainCompile()
            If PI.ResultType IsNot Nothing Then
                ' For a row with a valid indicator, every column after Indicator is made editable
                ' at column level. A row without a ResultType makes them read-only in the Else
                ' branch below, so this setting follows the row handled last.
                If e.Column.AbsoluteIndex > 2 Then e.Column.RealColumnEdit.ReadOnly = False
                If e.Column.AbsoluteIndex > 6 Then
                    Select Case PI.ResultType
                        ' Same type-to-editor rule as the rebuild, but applied to this row's
                        ' indicator only.
                        Case GetType(Integer), GetType(Short), GetType(Integer), GetType(Long), GetType(UShort), GetType(UInteger), GetType(ULong), GetType(UInteger)
                            e.RepositoryItem = Column_IntegerEdit
                        Case GetType(Double), GetType(Single)
                            e.RepositoryItem = Column_FloatEdit
                        Case GetType(TimeSpan)
                            e.RepositoryItem = Column_TimeSpanEdit
                        Case GetType(DateTime), GetType(Date)
                            e.RepositoryItem = Column_DateEdit
                        Case GetType(Boolean)
                            e.RepositoryItem = Column_CheckEdit
                        Case Else
                            ' This test uses the type of the cell value, not ResultType, so a cell
                            ' holding a string goes to the other branch.
                            If e.CellValue.GetType.IsEnum Then
                                e.RepositoryItem = Column_TextEdit
                            Else
                                ' A cell showing the WrongFormula marker keeps the editor it
                                ' already has but is locked and not focusable; any other cell gets
                                ' plain text editing.
                                If IsDBNull(e.CellValue) = False AndAlso CStr(e.CellValue) = Localizer.Localize("WrongFormula") Then
                                    e.RepositoryItem.AllowFocused = False
                                    e.RepositoryItem.ReadOnly = True
                                Else
                                    e.RepositoryItem = Column_TextEdit
                                End If
                            End If
                    End Select
                Else
                    ' Supervisors gets the checked supervisor list, EMailAddresses plain text, and
                    ' the two flag columns a check box. Columns 0 to 2 keep the editors set during
                    ' the rebuild.
                    If e.Column.AbsoluteIndex = 4 Then
                        e.RepositoryItem = Column_Supervisors
                    ElseIf e.Column.AbsoluteIndex = 3 Then
                        e.RepositoryItem = Column_TextEdit
                    ElseIf e.Column.AbsoluteIndex = 5 Or e.Column.AbsoluteIndex = 6 Then
                        e.RepositoryItem = Column_CheckEdit
                    End If
                End If
            Else
                ' Rows whose formula gave no ResultType make every column after Indicator
                ' read-only.
                If e.Column.AbsoluteIndex > 2 Then e.Column.RealColumnEdit.ReadOnly = True
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

End Class
