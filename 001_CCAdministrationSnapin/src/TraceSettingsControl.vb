' Shows a trace configuration as editable DevExpress grids and converts it back again. Assigning
' TraceSettings keeps the struct, then fills six facility tables (one row per enum value with a
' TraceLevel) and an agent table (one row per agent in Server.Agents with a Trace flag). Reading
' TraceSettings builds a new struct from whatever the tables and the syslog box hold at that
' moment. Init runs from the constructor and must come first, because the table fill writes to
' columns by name ("Facility", "Level", "Agent", "Trace") that Init creates. Server must be set
' before TraceSettings is assigned, since the agent rows come from it.
Imports System.ComponentModel
Imports DevExpress.XtraGrid.Views.Base
Imports wellevex
Imports wellevex.Client
Imports VellaTo
Imports VellaTo.Tracing
Imports wellevex.Tracing
Imports wellevex.Localization


Public Class TraceSettingsControl
    Private ServerTraceTable As New DataTable("Server")
    Private AdminTraceTable As New DataTable("Admin")
    Private AgentTraceTable As New DataTable("Agent")
    ''' <summary>
    ''' Holds one row per agent with a Boolean "Trace" column; it is read back as a list of agent
    ''' IDs rather than a dictionary of levels.
    ''' </summary>
    Private AgentsTable As New DataTable("Agent")
    Private WallboardTraceTable As New DataTable("Wallboard")
    Private DispatcherTraceTable As New DataTable("Dispatcher")
    Private PBXScriptTraceTable As New DataTable("PBXScript")
    ''' <summary>
    ''' Read by CreateTraceTables for its Agents list; if it is still Nothing when TraceSettings is
    ''' assigned, the fill stops at the agent table and the Wallboard, Dispatcher and PBXScript
    ''' tables keep their old rows.
    ''' </summary>
    Public Server As AdminAPI
    ''' <summary>
    ''' One combo box editor is shared by the Level column of all six facility grids, so its item
    ''' list is filled once per settings assignment and serves every grid.
    ''' </summary>
    Private TraceLevelEdit As New DevExpress.XtraEditors.Repository.RepositoryItemComboBox()

    ''' <summary>
    ''' Holds the struct as last assigned; grid edits change only the DataTables, not this value.
    ''' </summary>
    Private _TraceSettings As New VellaTo.Tracing.Struct_TraceSettings

    ''' <summary>
    ''' Hidden from the designer and property grid: the getter reads live tables and the setter
    ''' needs Server, so neither should run at design time or be written into generated code.
    ''' </summary>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    <Browsable(False)>
    Public Property TraceSettings() As VellaTo.Tracing.Struct_TraceSettings
        Get
            ' Returns a new struct on each read, reflecting current grid edits, rather than the
            ' stored _TraceSettings.
            Return CreateTraceSettingsFromTables()
        End Get
        Set(value As VellaTo.Tracing.Struct_TraceSettings)
            _TraceSettings = value

            ' Rebuilds every table from the new value; rows from a previous assignment are cleared
            ' first, so assigning repeatedly does not pile up rows.
            CreateTraceTables()

            ' The syslog host box is written through BeginInvokeIfRequired, and any exception
            ' raised while writing it is swallowed inside the delegate.
            Me.BeginInvokeIfRequired(Sub()
                                         Try
                                             SyslogHostEB.Text = _TraceSettings.SyslogHost
                                         Catch ex As Exception

                                         End Try
                                     End Sub)

        End Set
    End Property

    ''' <summary>
    ''' Gives the value passed to the setter, unaffected by edits, so a caller can hold it next to
    ''' the edited result from TraceSettings.
    ''' </summary>
    Public ReadOnly Property OriginalTraceSettings As VellaTo.Tracing.Struct_TraceSettings
        Get
            Return _TraceSettings
        End Get
    End Property

    ''' <summary>
    ''' Fills each member of the result in the order written; each helper catches its own
    ''' exceptions, so a failing table yields a partial or empty collection instead of aborting the
    ''' rest.
    ''' </summary>
    Private Function CreateTraceSettingsFromTables() As VellaTo.Tracing.Struct_TraceSettings
        Dim res As New VellaTo.Tracing.Struct_TraceSettings

        Try
            With res
                ' Takes the host straight from the text box, so the value is whatever the user
                ' typed, with no validation here.
                .SyslogHost = SyslogHostEB.Text
                .Administrator = CreateAdministrationTraceSettingsFromTable()
                .Agent = CreateAgentTraceSettingsFromTable()
                .Agents = CreateAgentsFromTable()
                .Dispatcher = CreateDispatcherTraceSettingsFromTable()
                .PBXScript = CreatePBXScriptTraceSettingsFromTable()
                .Server = CreateServerTraceSettingsFromTable()
                .Wallboard = CreateWallboardTraceSettingsFromTable()
            End With

        Catch ex As Exception

        End Try

        Return res
    End Function

    ''' <summary>
    ''' Like the other facility readers, relies on column 0 holding the facility key and column 1
    ''' the level, the order Init adds them in.
    ''' </summary>
    Private Function CreateWallboardTraceSettingsFromTable() As Dictionary(Of Wallboard_TraceKeys, TraceLevel)
        Dim res As New Dictionary(Of Wallboard_TraceKeys, TraceLevel)

        Try
            For Each e As DataRow In WallboardTraceTable.Rows
                ' Dictionary.Add throws on a repeated key; the catch then ends the loop and the
                ' entries added so far are returned.
                res.Add(e(0), e(1))
            Next
        Catch ex As Exception

        End Try

        Return res
    End Function

    Private Function CreateServerTraceSettingsFromTable() As Dictionary(Of Server_TraceKeys, TraceLevel)
        Dim res As New Dictionary(Of Server_TraceKeys, TraceLevel)

        Try
            For Each e As DataRow In ServerTraceTable.Rows
                res.Add(e(0), e(1))
            Next
        Catch ex As Exception

        End Try

        Return res
    End Function

    Private Function CreatePBXScriptTraceSettingsFromTable() As Dictionary(Of PBXScript_TraceKeys, TraceLevel)
        Dim res As New Dictionary(Of PBXScript_TraceKeys, TraceLevel)

        Try
            For Each e As DataRow In PBXScriptTraceTable.Rows
                res.Add(e(0), e(1))
            Next
        Catch ex As Exception

        End Try

        Return res
    End Function

    Private Function CreateDispatcherTraceSettingsFromTable() As Dictionary(Of Dispatcher_TraceKeys, TraceLevel)
        Dim res As New Dictionary(Of Dispatcher_TraceKeys, TraceLevel)

        Try
            For Each e As DataRow In DispatcherTraceTable.Rows
                res.Add(e(0), e(1))
            Next
        Catch ex As Exception

        End Try

        Return res
    End Function

    Private Function CreateAgentTraceSettingsFromTable() As Dictionary(Of Agent_TraceKeys, TraceLevel)
        Dim res As New Dictionary(Of Agent_TraceKeys, TraceLevel)

        Try
            For Each e As DataRow In AgentTraceTable.Rows
                res.Add(e(0), e(1))
            Next
        Catch ex As Exception

        End Try

        Return res
    End Function

    ''' <summary>
    ''' Returns the IDs of agents whose Trace box is checked; for example, rows (A, True), (B,
    ''' False), (C, True) yield the IDs of A and C in table order.
    ''' </summary>
    Private Function CreateAgentsFromTable() As List(Of Long)
        Dim res As New List(Of Long)

        Try
            For Each e As DataRow In AgentsTable.Rows
                ' Column 1 is the Boolean "Trace" column, and column 0 holds the agent object
                ' itself, which is why it is cast back to DisplayAgent to get its ID.
                If e(1) Then
                    res.Add(CType(e(0), wellevex.Client.GeneralDefinitions.DisplayAgent).ID)
                End If
            Next
        Catch ex As Exception

        End Try

        Return res
    End Function

    Private Function CreateAdministrationTraceSettingsFromTable() As Dictionary(Of Administration_TraceKeys, TraceLevel)
        Dim res As New Dictionary(Of Administration_TraceKeys, TraceLevel)

        Try
            For Each e As DataRow In AdminTraceTable.Rows
                res.Add(e(0), e(1))
            Next
        Catch ex As Exception

        End Try
        Return res
    End Function

    ''' <summary>
    ''' A single Try wraps all seven fills, so an exception in one table skips every table after it
    ''' in this method.
    ''' </summary>
    Private Sub CreateTraceTables()
        Try
            ' Cleared first because this runs on every settings assignment and Add would otherwise
            ' repeat the five levels in the shared editor.
            TraceLevelEdit.Items.Clear()
            TraceLevelEdit.Items.Add(TraceLevel.Off)
            TraceLevelEdit.Items.Add(TraceLevel.Error)
            TraceLevelEdit.Items.Add(TraceLevel.Warning)
            TraceLevelEdit.Items.Add(TraceLevel.Info)
            TraceLevelEdit.Items.Add(TraceLevel.Verbose)

            ServerTraceTable.Rows.Clear()
            ' One row per value of the enum, so facilities absent from the settings still appear
            ' and can be edited.
            For Each e As Server_TraceKeys In [Enum].GetValues(GetType(Server_TraceKeys))
                Dim row = ServerTraceTable.NewRow()
                row("Facility") = e
                ' A facility with no stored level is shown as Error; for example, an empty Server
                ' dictionary gives Error on every Server row.
                If _TraceSettings.Server.ContainsKey(e) Then
                    row("Level") = _TraceSettings.Server(e)
                Else
                    row("Level") = TraceLevel.Error
                End If
                ServerTraceTable.Rows.Add(row)
            Next

            AdminTraceTable.Rows.Clear()
            For Each e As Administration_TraceKeys In [Enum].GetValues(GetType(Administration_TraceKeys))
                Dim row = AdminTraceTable.NewRow()
                row("Facility") = e
                If _TraceSettings.Administrator.ContainsKey(e) Then
                    row("Level") = _TraceSettings.Administrator(e)
                Else
                    row("Level") = TraceLevel.Error
                End If
                AdminTraceTable.Rows.Add(row)
            Next

            AgentTraceTable.Rows.Clear()
            For Each e As Agent_TraceKeys In [Enum].GetValues(GetType(Agent_TraceKeys))
                Dim row = AgentTraceTable.NewRow()
                row("Facility") = e
                If _TraceSettings.Agent.ContainsKey(e) Then
                    row("Level") = _TraceSettings.Agent(e)
                Else
                    row("Level") = TraceLevel.Error
                End If
                AgentTraceTable.Rows.Add(row)
            Next

            AgentsTable.Rows.Clear()
            ' Rows follow the order of Server.Agents; agents listed in the settings but not
            ' returned by the server get no row and so are dropped when the settings are read
            ' back.
            For Each e As wellevex.Client.GeneralDefinitions.DisplayAgent In Server.Agents
                Dim row = AgentsTable.NewRow()
                row("Agent") = e
                ' A checked box means the agent's ID is in the settings list; everyone else starts
                ' unchecked.
                If _TraceSettings.Agents.Contains(e.ID) Then
                    row("Trace") = True
                Else
                    row("Trace") = False
                End If
                AgentsTable.Rows.Add(row)
            Next

            WallboardTraceTable.Rows.Clear()
            For Each e As Wallboard_TraceKeys In [Enum].GetValues(GetType(Wallboard_TraceKeys))
                Dim row = WallboardTraceTable.NewRow()
                row("Facility") = e
                If _TraceSettings.Wallboard.ContainsKey(e) Then
                    row("Level") = _TraceSettings.Wallboard(e)
                Else
                    row("Level") = TraceLevel.Error
                End If
                WallboardTraceTable.Rows.Add(row)
            Next

            DispatcherTraceTable.Rows.Clear()
            For Each e As Dispatcher_TraceKeys In [Enum].GetValues(GetType(Dispatcher_TraceKeys))
                Dim row = DispatcherTraceTable.NewRow()
                row("Facility") = e
                If _TraceSettings.Dispatcher.ContainsKey(e) Then
                    row("Level") = _TraceSettings.Dispatcher(e)
                Else
                    row("Level") = TraceLevel.Error
                End If
                DispatcherTraceTable.Rows.Add(row)
            Next

            PBXScriptTraceTable.Rows.Clear()
            For Each e As PBXScript_TraceKeys In [Enum].GetValues(GetType(PBXScript_TraceKeys))
                Dim row = PBXScriptTraceTable.NewRow()
                row("Facility") = e
                If _TraceSettings.PBXScript.ContainsKey(e) Then
                    row("Level") = _TraceSettings.PBXScript(e)
                Else
                    row("Level") = TraceLevel.Error
                End If
                PBXScriptTraceTable.Rows.Add(row)
            Next

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Column 0 shows the enum member name unchanged, column 1 the localized level text; the
    ''' indexes match the column order set up in Init, so reordering the table columns would break
    ''' the casts.
    ''' </summary>
    Private Sub AdminTraceView_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles AdminTraceView.CustomDrawCell
        Try
            If e.Column.AbsoluteIndex = 0 Then
                e.DisplayText = (CType(e.CellValue, Administration_TraceKeys)).ToString
            ElseIf e.Column.AbsoluteIndex = 1 Then
                ' Only the displayed text is changed; the cell value stays a TraceLevel, which is
                ' what the reader functions copy out.
                e.DisplayText = Localizer.Localize(CType(e.CellValue, TraceLevel))
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same display rule as the other facility grids, applied with the Agent facility enum for
    ''' column 0.
    ''' </summary>
    Private Sub AgentTraceView_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles AgentTraceView.CustomDrawCell
        Try
            If e.Column.AbsoluteIndex = 0 Then
                e.DisplayText = (CType(e.CellValue, Agent_TraceKeys)).ToString
            ElseIf e.Column.AbsoluteIndex = 1 Then
                e.DisplayText = Localizer.Localize(CType(e.CellValue, TraceLevel))
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same display rule, with the Dispatcher facility enum for column 0.
    ''' </summary>
    Private Sub DispatcherTraceView_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles DispatcherTraceView.CustomDrawCell
        Try
            If e.Column.AbsoluteIndex = 0 Then
                e.DisplayText = (CType(e.CellValue, Dispatcher_TraceKeys)).ToString
            ElseIf e.Column.AbsoluteIndex = 1 Then
                e.DisplayText = Localizer.Localize(CType(e.CellValue, TraceLevel))
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same display rule, with the PBXScript facility enum for column 0.
    ''' </summary>
    Private Sub PBXScriptTraceView_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles PBXScriptTraceView.CustomDrawCell
        Try
            If e.Column.AbsoluteIndex = 0 Then
                e.DisplayText = (CType(e.CellValue, PBXScript_TraceKeys)).ToString
            ElseIf e.Column.AbsoluteIndex = 1 Then
                e.DisplayText = Localizer.Localize(CType(e.CellValue, TraceLevel))
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same display rule, with the Server facility enum for column 0.
    ''' </summary>
    Private Sub ServerTraceView_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles ServerTraceView.CustomDrawCell
        Try
            If e.Column.AbsoluteIndex = 0 Then
                e.DisplayText = (CType(e.CellValue, Server_TraceKeys)).ToString
            ElseIf e.Column.AbsoluteIndex = 1 Then
                e.DisplayText = Localizer.Localize(CType(e.CellValue, TraceLevel))
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Same display rule, with the Wallboard facility enum for column 0; a cast failure leaves the
    ''' default text.
    ''' </summary>
    Private Sub WallboardTraceView_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles WallboardTraceView.CustomDrawCell
        Try
            If e.Column.AbsoluteIndex = 0 Then
                e.DisplayText = (CType(e.CellValue, Wallboard_TraceKeys)).ToString
            ElseIf e.Column.AbsoluteIndex = 1 Then
                e.DisplayText = Localizer.Localize(CType(e.CellValue, TraceLevel))
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs InitializeComponent before Init because Init configures the designer-created grids,
    ''' views and label.
    ''' </summary>
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Init
        Init()
    End Sub

    ''' <summary>
    ''' Each table gets its columns and becomes its grid's data source before the view's columns are
    ''' reached by index, so the views must have columns once the source is bound.
    ''' </summary>
    Private Sub Init()
        SyslogHostLBL.Text = Localizer.Localize("SyslogHost")
        ' Typed columns make the table reject values of any other type, keeping the casts in the
        ' draw handlers and readers valid.
        ServerTraceTable.Columns.Add("Facility", GetType(Server_TraceKeys))
        ServerTraceTable.Columns.Add("Level", GetType(TraceLevel))
        ServerTraceGrid.DataSource = ServerTraceTable
        ' The facility column is fixed: it cannot be edited, focused or moved, so only levels
        ' change.
        With ServerTraceView.Columns(0)
            .Caption = Localizer.Localize("TraceFacility")
            .OptionsColumn.AllowEdit = False
            .OptionsColumn.AllowFocus = False
            .OptionsColumn.AllowMove = False
            .OptionsColumn.ReadOnly = True
        End With
        With ServerTraceView.Columns(1)
            .Caption = Localizer.Localize("TraceLevel")
            ' Level cells are edited with the shared combo box, limiting choices to the five
            ' levels it lists.
            .ColumnEdit = TraceLevelEdit
        End With

        AdminTraceTable.Columns.Add("Facility", GetType(Administration_TraceKeys))
        AdminTraceTable.Columns.Add("Level", GetType(TraceLevel))
        AdminTraceGrid.DataSource = AdminTraceTable
        With AdminTraceView.Columns(0)
            .Caption = Localizer.Localize("TraceFacility")
            .OptionsColumn.AllowEdit = False
            .OptionsColumn.AllowFocus = False
            .OptionsColumn.AllowMove = False
            .OptionsColumn.ReadOnly = True
        End With
        With AdminTraceView.Columns(1)
            .Caption = Localizer.Localize("TraceLevel")
            .ColumnEdit = TraceLevelEdit
        End With

        AgentTraceTable.Columns.Add("Facility", GetType(Agent_TraceKeys))
        AgentTraceTable.Columns.Add("Level", GetType(TraceLevel))
        AgentTraceGrid.DataSource = AgentTraceTable
        With AgentTraceView.Columns(0)
            .Caption = Localizer.Localize("TraceFacility")
            .OptionsColumn.AllowEdit = False
            .OptionsColumn.AllowFocus = False
            .OptionsColumn.AllowMove = False
            .OptionsColumn.ReadOnly = True
        End With
        With AgentTraceView.Columns(1)
            .Caption = Localizer.Localize("TraceLevel")
            .ColumnEdit = TraceLevelEdit
        End With

        ' The agent column stores the DisplayAgent object, not just its ID, so the reader can
        ' recover the ID from the row.
        AgentsTable.Columns.Add("Agent", GetType(wellevex.Client.GeneralDefinitions.DisplayAgent))
        AgentsTable.Columns.Add("Trace", GetType(Boolean))
        AgentsGrid.DataSource = AgentsTable
        With AgentsView.Columns(0)
            .Caption = Localizer.Localize("Agents")
            .OptionsColumn.AllowEdit = False
            .OptionsColumn.AllowFocus = False
            .OptionsColumn.AllowMove = False
            .OptionsColumn.ReadOnly = True
        End With
        ' The Trace column keeps its default editor and stays editable, unlike the locked
        ' agent-name column.
        With AgentsView.Columns(1)
            .Caption = Localizer.Localize("Active")
            .Width = 20
        End With

        WallboardTraceTable.Columns.Add("Facility", GetType(Wallboard_TraceKeys))
        WallboardTraceTable.Columns.Add("Level", GetType(TraceLevel))
        WallboardTraceGrid.DataSource = WallboardTraceTable
        With WallboardTraceView.Columns(0)
            .Caption = Localizer.Localize("TraceFacility")
            .OptionsColumn.AllowEdit = False
            .OptionsColumn.AllowFocus = False
            .OptionsColumn.AllowMove = False
            .OptionsColumn.ReadOnly = True
        End With
        With WallboardTraceView.Columns(1)
            .Caption = Localizer.Localize("TraceLevel")
            .ColumnEdit = TraceLevelEdit
        End With

        DispatcherTraceTable.Columns.Add("Facility", GetType(Dispatcher_TraceKeys))
        DispatcherTraceTable.Columns.Add("Level", GetType(TraceLevel))
        DispatcherTraceGrid.DataSource = DispatcherTraceTable
        With DispatcherTraceView.Columns(0)
            .Caption = Localizer.Localize("TraceFacility")
            .OptionsColumn.AllowEdit = False
            .OptionsColumn.AllowFocus = False
            .OptionsColumn.AllowMove = False
            .OptionsColumn.ReadOnly = True
        End With
        With DispatcherTraceView.Columns(1)
            .Caption = Localizer.Localize("TraceLevel")
            .ColumnEdit = TraceLevelEdit
        End With

        ' The PBXScript table is set up last, the same way as the other facility tables.
        PBXScriptTraceTable.Columns.Add("Facility", GetType(PBXScript_TraceKeys))
        PBXScriptTraceTable.Columns.Add("Level", GetType(TraceLevel))
        PBXScriptTraceGrid.DataSource = PBXScriptTraceTable
        With PBXScriptTraceView.Columns(0)
            .Caption = Localizer.Localize("TraceFacility")
            .OptionsColumn.AllowEdit = False
            .OptionsColumn.AllowFocus = False
            .OptionsColumn.AllowMove = False
            .OptionsColumn.ReadOnly = True
        End With
        With PBXScriptTraceView.Columns(1)
            .Caption = Localizer.Localize("TraceLevel")
            .ColumnEdit = TraceLevelEdit
        End With


    End Sub

End Class
