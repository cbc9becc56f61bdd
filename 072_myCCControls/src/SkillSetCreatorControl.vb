' Shows one grid row per skill, with one combo-box column for each nonzero qualification type and
' a hidden column that carries the skill's existing qualification entry. Assigning Skills,
' Qualifications or SkillQualificationEntries, or any add, change or remove in the first two
' collections, runs UIUpdate, which refills the combo items and rebuilds every row.
' GetSkillQualificationEntries reads the rows back into entries keyed by skill ID.
' SkillQualificationPermissions is read at rebuild time and whenever an editor opens, so it should
' be filled before data is assigned.
Option Strict Off
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.Utils
Imports System.ComponentModel
Imports DevExpress.XtraEditors.Repository
Imports wellevex.Localization
Imports VellaTo
Imports VellaTo.Permissions.Base
Imports VellaTo.Permissions.Core

Public Class SkillSetCreatorControl

#Region " Events "
    ''' <summary>
    ''' Relays GridView.Layout unchanged; OnChange below fires only when the user commits a row, not
    ''' when UIUpdate rebuilds the rows.
    ''' </summary>
    Public Event LayoutChanged(sender As Object, e As EventArgs)
    Public Delegate Sub OnChangeEventHandler(sender As Object)
    Public Event OnChange As OnChangeEventHandler
#End Region

    ''' <summary>
    ''' Columns are "Skill", one String column named by each nonzero enum value's ToString, and
    ''' "Entry"; the same names are rebuilt in UIUpdate, ShowingEditor and
    ''' GetSkillQualificationEntries, so all four places must agree.
    ''' </summary>
    Private ReadOnly _dataTable As New DataTable

    ''' <summary>
    ''' Per qualification type: Full adds a "-" choice to that column's combo, and None makes the
    ''' column read-only. ShowingEditor indexes this dictionary directly, so each nonzero type needs
    ''' a key there.
    ''' </summary>
    Public Property SkillQualificationPermissions As New Dictionary(Of VellaTo.GeneralEnums.SkillQualificationType, VellaTo.Permissions.Base.Permission)

    Public Sub New()
        InitializeComponent()

        BTNReset.Text = Localizer.Localize(BTNReset)

        With GridView.OptionsCustomization
            .AllowColumnMoving = False
            .AllowColumnResizing = True
            .AllowFilter = False
            .AllowGroup = False
            .AllowQuickHideColumns = False
            .AllowRowSizing = True
            .AllowSort = True
        End With
        With GridView.OptionsMenu
            .EnableGroupPanelMenu = False
            .EnableColumnMenu = False
            .EnableFooterMenu = False
            .ShowGroupSummaryEditorItem = False
            .ShowGroupSortSummaryItems = False
        End With
        With GridView.OptionsView
            .ShowGroupPanel = False
        End With
        With _dataTable.Columns
            .Add("Skill", GetType(VellaTo.GeneralDefinitions.Struct_Skill))
            For Each _type As VellaTo.GeneralEnums.SkillQualificationType In [Enum].GetValues(GetType(VellaTo.GeneralEnums.SkillQualificationType))
                ' Enum value 0 is skipped here and in every later loop, so it never gets a column.
                If CInt(_type) <> 0 Then
                    .Add(_type.ToString, GetType(String))
                End If
            Next
            .Add("Entry", GetType(VellaTo.GeneralDefinitions.Struct_SkillQualificationEntry))
        End With
        ' The grid generates its columns from the table on this assignment, so the lookups by
        ' field name below depend on it coming first.
        GridControl.DataSource = _dataTable
        ' The Skill column is sorted ascending by its display text rather than by the stored
        ' object.
        GridView.Columns("Skill").SortMode = DevExpress.XtraGrid.ColumnSortMode.DisplayText
        GridView.Columns("Skill").SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
        GridView.SortInfo.Add(GridView.Columns("Skill"), DevExpress.Data.ColumnSortOrder.Ascending)
        ' Entry is hidden and cannot be shown by the user, but it still keeps the row's original
        ' entry for GetSkillQualificationEntries.
        GridView.Columns("Entry").VisibleIndex = -1
        GridView.Columns("Entry").OptionsColumn.AllowShowHide = False

        For Each _type As VellaTo.GeneralEnums.SkillQualificationType In [Enum].GetValues(GetType(VellaTo.GeneralEnums.SkillQualificationType))
            If CInt(_type) <> 0 Then
                With GridView.Columns(_type.ToString)
                    .Caption = Localizer.Localize(_type)
                    ' HideTextEditor lets the user only pick from the list, not type; the items
                    ' themselves are filled later in UIUpdate.
                    .ColumnEdit = New RepositoryItemComboBox With {.Sorted = True, .TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor}
                End With
            End If
        Next
        ' SetUI sets the captions again, including the Skill caption, which the constructor does
        ' not set.
        SetUI()

    End Sub

    ''' <summary>
    ''' Public, so captions can be refreshed later without touching the rows; errors are logged, not
    ''' thrown.
    ''' </summary>
    Public Sub SetUI()
        Try

            GridView.Columns("Skill").Caption = Localizer.Localize("Skill")

            For Each _type As VellaTo.GeneralEnums.SkillQualificationType In [Enum].GetValues(GetType(VellaTo.GeneralEnums.SkillQualificationType))
                If CInt(_type) <> 0 Then
                    With GridView.Columns(_type.ToString)
                        .Caption = Localizer.Localize(_type)
                    End With
                End If
            Next
        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try
    End Sub

#Region " Qualifications "
    ''' <summary>
    ''' WithEvents lets the handler near the end of the class rebuild the grid when this collection
    ''' raises ValueAdded, ValueChanged or ValueRemoved.
    ''' </summary>
    Private WithEvents _Qualifications As KeyedCollection(Of VellaTo.GeneralDefinitions.Struct_SkillQualification)
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Qualifications As KeyedCollection(Of VellaTo.GeneralDefinitions.Struct_SkillQualification)
        Get
            Return _Qualifications
        End Get
        Set(value As KeyedCollection(Of VellaTo.GeneralDefinitions.Struct_SkillQualification))
            _Qualifications = value
            UIUpdate()
        End Set
    End Property

#End Region

#Region " Update "
    ''' <summary>
    ''' Rebuilds run on the UI thread through InvokeIfRequired, and the lock keeps two rebuilds from
    ''' clearing and refilling the table at the same time.
    ''' </summary>
    Private UpdateLock As New Object
    Private Sub UIUpdate()
        Me.InvokeIfRequired(Sub()
                                SyncLock UpdateLock
                                    Try
                                        For Each _skillQualificationType As VellaTo.GeneralEnums.SkillQualificationType In [Enum].GetValues(GetType(VellaTo.GeneralEnums.SkillQualificationType))
                                            If CInt(_skillQualificationType) <> 0 Then
                                                With GridView.Columns(_skillQualificationType.ToString)
                                                    ' Items are rebuilt from scratch. For example, with
                                                    ' Full permission and qualifications A and B, the
                                                    ' list becomes "-", A and B, sorted by the combo.
                                                    CType(.ColumnEdit, RepositoryItemComboBox).Items.Clear()
                                                    If SkillQualificationPermissions.ContainsKey(_skillQualificationType) AndAlso SkillQualificationPermissions(_skillQualificationType) = VellaTo.Permissions.Base.Permission.Full Then
                                                        CType(.ColumnEdit, RepositoryItemComboBox).Items.Add("-")
                                                    End If
                                                    If Qualifications IsNot Nothing Then
                                                        For Each _qualification As VellaTo.GeneralDefinitions.Struct_SkillQualification In Qualifications.Values
                                                            CType(.ColumnEdit, RepositoryItemComboBox).Items.Add(_qualification.Name)
                                                            ' ReadOnly is set inside the qualification loop, so
                                                            ' when there are no qualifications the column keeps
                                                            ' whatever ReadOnly value it had before.
                                                            If SkillQualificationPermissions.ContainsKey(_skillQualificationType) AndAlso SkillQualificationPermissions(_skillQualificationType) = VellaTo.Permissions.Base.Permission.None Then
                                                                .ColumnEdit.ReadOnly = True
                                                            Else
                                                                .ColumnEdit.ReadOnly = False
                                                            End If
                                                        Next
                                                    End If
                                                End With
                                            End If
                                        Next
                                        ' Clearing the rows discards any edits not yet read
                                        ' through GetSkillQualificationEntries, and every setter
                                        ' or collection event triggers this.
                                        _dataTable.Rows.Clear()
                                        ' Skills returns a new filtered copy on each call, so
                                        ' deleted and private skills never get a row.
                                        If Skills IsNot Nothing Then
                                            For Each _Skill As VellaTo.GeneralDefinitions.Struct_Skill In Skills.Values
                                                Dim _row As DataRow = _dataTable.NewRow()
                                                _row("Skill") = _Skill
                                                For Each _type As VellaTo.GeneralEnums.SkillQualificationType In [Enum].GetValues(GetType(VellaTo.GeneralEnums.SkillQualificationType))
                                                    If CInt(_type) <> 0 Then
                                                        ' Each qualification cell starts with the value
                                                        ' looked up from the current entries; with no
                                                        ' entries set it gets Nothing.
                                                        _row(_type.ToString) = GetSkillQualification(_Skill, _type)
                                                    End If
                                                Next
                                                ' Keeps the existing entry object on the row so its
                                                ' other data survives a round trip through
                                                ' GetSkillQualificationEntries.
                                                _row("Entry") = GetSkillQualificationEntry(_Skill)
                                                _dataTable.Rows.Add(_row)
                                            Next
                                        End If
                                        GridControl.RefreshDataSource()
                                    Catch ex As Exception
                                        ControlsTrace.Trace.Error(ex)
                                    End Try
                                End SyncLock
                            End Sub)
    End Sub
#End Region

#Region " Skills "
    Private WithEvents _Skills As KeyedCollection(Of VellaTo.GeneralDefinitions.Struct_Skill)
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Skills As KeyedCollection(Of VellaTo.GeneralDefinitions.Struct_Skill)
        Get
            If _Skills IsNot Nothing Then
                ' Builds a fresh collection on every get, so changes made to the returned copy do
                ' not reach _Skills or raise its events.
                Dim _skillSet As New KeyedCollection(Of VellaTo.GeneralDefinitions.Struct_Skill)
                ' Labels the copy's trace output with this control's reference name and instance
                ' name.
                _skillSet.UpdateTraceHead(String.Format("{0} {1}", MyReferenceName, Name))
                For Each _skill As VellaTo.GeneralDefinitions.Struct_Skill In _Skills.Values
                    If Not _skill.Deleted AndAlso Not _skill.IsPrivate Then
                        _skillSet.Add(_skill)
                    End If
                Next
                Return _skillSet
            Else
                Return Nothing
            End If
        End Get
        Set(value As KeyedCollection(Of VellaTo.GeneralDefinitions.Struct_Skill))
            ' Only the unfiltered collection is stored; the filtering happens on each read of the
            ' getter.
            _Skills = value
            UIUpdate()
        End Set
    End Property
#End Region

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property AllowReset As Boolean
        Get
            ' Visibility of the reset button is the stored state; there is no separate field.
            Return BTNReset.Visible
        End Get
        Set(value As Boolean)
            Me.InvokeIfRequired(Sub()
                                    Try
                                        BTNReset.Visible = value
                                        ' The grid fills the whole control only when the reset
                                        ' button is hidden.
                                        If value Then
                                            GridControl.Dock = DockStyle.None
                                        Else
                                            GridControl.Dock = DockStyle.Fill
                                        End If
                                    Catch ex As Exception
                                        ControlsTrace.Trace.Error(ex)
                                    End Try
                                End Sub)
        End Set
    End Property

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property SkillQualificationEntries As Dictionary(Of Integer, VellaTo.GeneralDefinitions.Struct_SkillQualificationEntry)
        Get
            Return _SkillQualificationEntries
        End Get
        Set(value As Dictionary(Of Integer, VellaTo.GeneralDefinitions.Struct_SkillQualificationEntry))
            ' The value goes through GeneralFunctions.Clone before it is stored, and assigning
            ' Nothing here is how the reset button clears the grid.
            _SkillQualificationEntries = VellaTo.GeneralFunctions.Clone(value)
            UIUpdate()
        End Set
    End Property
    Private _SkillQualificationEntries As Dictionary(Of Integer, VellaTo.GeneralDefinitions.Struct_SkillQualificationEntry)

    ''' <summary>
    ''' Returns Nothing when no entries are set; otherwise GetEntry picks the entry for this skill
    ''' from the current values.
    ''' </summary>
    Private Function GetSkillQualificationEntry(skill As VellaTo.GeneralDefinitions.Struct_Skill) As VellaTo.GeneralDefinitions.Struct_SkillQualificationEntry
        If SkillQualificationEntries IsNot Nothing Then
            Return VellaTo.GeneralDefinitions.Struct_SkillQualificationEntry.GetEntry(SkillQualificationEntries.Values, skill)
        End If
        Return Nothing
    End Function
    Private Function GetSkillQualification(skill As VellaTo.GeneralDefinitions.Struct_Skill, skillQualificationType As VellaTo.GeneralEnums.SkillQualificationType) As VellaTo.GeneralDefinitions.Struct_SkillQualification
        If SkillQualificationEntries IsNot Nothing Then
            ' Finds the qualification chosen for this skill and type, looking its definition up in
            ' Qualifications.
            Return VellaTo.GeneralDefinitions.Struct_SkillQualificationEntry.GetSkillQualification(SkillQualificationEntries.Values, Qualifications, skill, skillQualificationType)
        End If
        Return Nothing
    End Function
    ''' <summary>
    ''' Turns a cell's text back into a level through Qualifications; empty cells reach here as "-".
    ''' </summary>
    Private Function GetSkillQualificationLevel(qualificationString As String) As Integer
        Return VellaTo.GeneralDefinitions.Struct_SkillQualification.GetQualification(Qualifications, qualificationString)
    End Function
    ''' <summary>
    ''' Builds a new dictionary from the rows as they are now, including user edits. For example, a
    ''' row for skill ID 7 with no stored Entry gets a new entry with SkillID 7, and each type's
    ''' level comes from that cell's text. Two rows with the same skill ID would make Add throw.
    ''' </summary>
    Public Function GetSkillQualificationEntries() As Dictionary(Of Integer, VellaTo.GeneralDefinitions.Struct_SkillQualificationEntry)
        Dim _entries As New Dictionary(Of Integer, VellaTo.GeneralDefinitions.Struct_SkillQualificationEntry)
        For Each _row As DataRow In _dataTable.Rows
            ' An existing entry is changed in place on the row's own object; a new one is created
            ' only when the row had none.
            Dim _entry As VellaTo.GeneralDefinitions.Struct_SkillQualificationEntry = If(IsDBNull(_row("Entry")), Nothing, CType(_row("Entry"), VellaTo.GeneralDefinitions.Struct_SkillQualificationEntry))
            If _entry Is Nothing Then
                _entry = New VellaTo.GeneralDefinitions.Struct_SkillQualificationEntry
            End If
            Dim _skill As VellaTo.GeneralDefinitions.Struct_Skill = CType(_row("Skill"), VellaTo.GeneralDefinitions.Struct_Skill)
            _entry.SkillID = _skill.ID
            For Each _type As VellaTo.GeneralEnums.SkillQualificationType In [Enum].GetValues(GetType(VellaTo.GeneralEnums.SkillQualificationType))
                If CInt(_type) <> 0 Then
                    ' An empty cell is treated the same as the "-" choice.
                    Dim _qualificationString As String = If(IsDBNull(_row(_type.ToString)), "-", CType(_row(_type.ToString), String))
                    _entry.Qualification.KnowledgeLevel(_type) = GetSkillQualificationLevel(_qualificationString)
                End If
            Next
            _entries.Add(_entry.SkillID, _entry)
        Next
        Return _entries
    End Function

    ''' <summary>
    ''' Fires after the user commits an edit to a row; Reset and programmatic rebuilds do not raise
    ''' OnChange.
    ''' </summary>
    Private Sub GridView_RowUpdated(sender As Object, e As RowObjectEventArgs) Handles GridView.RowUpdated
        Try
            RaiseEvent OnChange(Me)
        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try
    End Sub

    Private Sub GridView_ShowingEditor(sender As Object, e As CancelEventArgs) Handles GridView.ShowingEditor
        Try
            ' The Skill column is never editable.
            If GridView.FocusedColumn.FieldName = "Skill" Then
                e.Cancel = True
            End If
            For Each _skillQualificationType As VellaTo.GeneralEnums.SkillQualificationType In [Enum].GetValues(GetType(VellaTo.GeneralEnums.SkillQualificationType))
                If CInt(_skillQualificationType) <> 0 Then
                    If GridView.FocusedColumn.FieldName = _skillQualificationType.ToString Then
                        ' The check is numeric, so any permission at or below None blocks the
                        ' editor. A type missing from the dictionary throws here, and the catch
                        ' only logs the error.
                        If CInt(SkillQualificationPermissions(_skillQualificationType)) <= CInt(VellaTo.Permissions.Base.Permission.None) Then
                            e.Cancel = True
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try
    End Sub

    Private Sub BTNReset_Click(sender As Object, e As EventArgs) Handles BTNReset.Click
        Try
            ' Asks for confirmation first. On OK, the entries are cleared and the rows are rebuilt
            ' with no qualifications chosen, without raising OnChange.
            XtraMessageBox.AllowCustomLookAndFeel = True
            If XtraMessageBox.Show(LookAndFeel.ActiveLookAndFeel, Localizer.Localize("ReallyReset"), Localizer.Localize(BTNReset), MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.OK Then
                SkillQualificationEntries = Nothing
            End If
        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' One handler covers add, change and remove, each of which triggers a full rebuild.
    ''' </summary>
    Private Sub _Skills_ValueAdded(sender As Object, e As ValueEventArgs(Of VellaTo.GeneralDefinitions.Struct_Skill)) Handles _Skills.ValueAdded, _Skills.ValueChanged, _Skills.ValueRemoved
        UIUpdate()
    End Sub

    Private Sub _Qualifications_ValueAdded(sender As Object, e As ValueEventArgs(Of VellaTo.GeneralDefinitions.Struct_SkillQualification)) Handles _Qualifications.ValueAdded, _Qualifications.ValueChanged, _Qualifications.ValueRemoved
        UIUpdate()
    End Sub

    Private Sub GridView_CustomDrawCell(sender As Object, e As RowCellCustomDrawEventArgs) Handles GridView.CustomDrawCell
        Try
            ' Only cells holding a Struct_Skill, which are those in the Skill column, are drawn
            ' with the localized skill name; the stored value stays unchanged.
            If TypeOf e.CellValue Is VellaTo.GeneralDefinitions.Struct_Skill Then
                e.DisplayText = Localizer.Localize(CType(e.CellValue, VellaTo.GeneralDefinitions.Struct_Skill))
            End If
        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try
    End Sub

    Private Sub GridView_Layout(sender As Object, e As EventArgs) Handles GridView.Layout
        Try
            ' Forwards the view's own sender and arguments, not this control.
            RaiseEvent LayoutChanged(sender, e)
        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try
    End Sub

End Class
