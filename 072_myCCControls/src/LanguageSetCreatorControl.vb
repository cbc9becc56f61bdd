' Shows a grid of languages, each with a qualification picked from a drop-down, and turns the
' edited grid back into a dictionary of language-qualification entries keyed by language ID.
' Assigning Languages, Qualifications or LanguageQualificationEntries, or any add, change or
' remove inside the two keyed collections, runs UIUpdate. UIUpdate rebuilds the combo items and
' every data-table row from scratch. The data table is the only state the grid edits, and
' GetLanguageQualificationEntries reads it back, so results should be read before any of those
' three properties is assigned again, because each assignment throws away the edited rows.
' Permission decides whether qualifications can be edited and whether a "-" choice is offered.
Imports System.ComponentModel
Imports VellaTo
Imports wellevex

Public Class LanguageSetCreatorControl
    Inherits myCCLayoutControl

    ''' <summary>
    ''' Backing store for the grid, with one row per shown language. Each row keeps the language,
    ''' the chosen qualification name and the entry object it came from, so
    ''' GetLanguageQualificationEntries can reuse that entry and overwrite only LanguageID and
    ''' Qualification.
    ''' </summary>
    ReadOnly _dataTable As New DataTable
    Private WithEvents QualificationCombo As New DevExpress.XtraEditors.Repository.RepositoryItemComboBox
    ''' <summary>
    ''' Read as a number: below 1 the qualification cell cannot be edited, and exactly 2 also adds a
    ''' "-" choice to the combo.
    ''' </summary>
    Public Permission As New Permissions.Permission With {.Permission = 0}
    Public Event OnChange(sender As Object)
    Public Event LayoutChanged(sender As Object, e As EventArgs)

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

        BTNReset.Text = wellevex.Localization.Localizer.Localize(BTNReset)
        With GridView.OptionsCustomization
            .AllowColumnMoving = False
            .AllowColumnResizing = True
            .AllowFilter = False
            .AllowGroup = False
            .AllowQuickHideColumns = False
            .AllowRowSizing = False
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
            .Add("Language", GetType(GeneralDefinitions.Struct_Language))
            .Add("Qualification", GetType(String))
            .Add("Entry", GetType(GeneralDefinitions.Struct_LanguageQualificationEntry))
        End With

        GridControl.DataSource = _dataTable
        ' Rows are ordered by the language column's display text, ascending, and the sort is also
        ' registered in SortInfo so it is active as soon as the grid binds.
        GridView.Columns("Language").SortMode = DevExpress.XtraGrid.ColumnSortMode.DisplayText
        GridView.Columns("Language").SortOrder = DevExpress.Data.ColumnSortOrder.Ascending
        GridView.SortInfo.Add(GridView.Columns("Language"), DevExpress.Data.ColumnSortOrder.Ascending)
        ' Entry only carries each row's source object; a visible index of -1 hides it, and
        ' AllowShowHide False stops users from bringing it back through the column chooser.
        GridView.Columns("Entry").VisibleIndex = -1
        GridView.Columns("Entry").OptionsColumn.AllowShowHide = False

        QualificationCombo.Sorted = True
        ' Hiding the text editor means a qualification can only be picked from the list, never
        ' typed, so cell text always matches a combo item.
        QualificationCombo.TextEditStyle = DevExpress.XtraEditors.Controls.TextEditStyles.HideTextEditor

        GridView.Columns("Qualification").ColumnEdit = QualificationCombo

        ' Captions are set here once; SetUI is public so the captions can be localized again
        ' later.
        SetUI()
    End Sub

    Public Sub SetUI()
        Try
            GridView.Columns("Qualification").Caption = Localization.Localizer.Localize("Qualification")
            GridView.Columns("Language").Caption = Localization.Localizer.Localize("Language")
        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try
    End Sub

#Region "Qualifications"

    Private WithEvents _Qualifications As KeyedCollection(Of GeneralDefinitions.Struct_LanguageQualification)
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Qualifications As KeyedCollection(Of GeneralDefinitions.Struct_LanguageQualification)
        Get
            Return _Qualifications
        End Get
        Set(value As KeyedCollection(Of GeneralDefinitions.Struct_LanguageQualification))
            ' Reassigning a WithEvents field moves the ValueAdded/Changed/Removed handlers from
            ' the old collection to the new one before the grid is rebuilt.
            _Qualifications = value
            UIUpdate()
        End Set
    End Property

    ReadOnly UpdateLock As New Object

    ''' <summary>
    ''' Rebuilds the combo items and all rows from Qualifications, Languages and
    ''' LanguageQualificationEntries; it is called by every property setter and collection event.
    ''' </summary>
    Private Sub UIUpdate()
        InvokeIfRequired(Sub()
                             ' The lock keeps two rebuilds from clearing and refilling the table
                             ' at the same time.
                             SyncLock UpdateLock
                                 Try
                                     QualificationCombo.Items.Clear()
                                     ' The "-" item is offered only at permission 2;
                                     ' GetLanguageQualificationEntries also treats an empty
                                     ' qualification cell as "-".
                                     If Permission = 2 Then QualificationCombo.Items.Add("-")
                                     _dataTable.Rows.Clear()
                                     If Qualifications IsNot Nothing Then
                                         For Each qualification In Qualifications.Values
                                             QualificationCombo.Items.Add(qualification.Name)
                                         Next
                                     End If
                                     If Languages IsNot Nothing Then
                                         ' Languages hands back only languages that are neither
                                         ' deleted nor private, so hidden ones get no row and no
                                         ' entry in the result.
                                         For Each language In Languages.Values
                                             Dim dr = _dataTable.NewRow
                                             dr("Language") = language
                                             dr("Qualification") = GetLanguageQualification(language)
                                             ' Kept in the row so GetLanguageQualificationEntries
                                             ' can reuse it; it is Nothing when no entries have
                                             ' been assigned or after a reset.
                                             dr("Entry") = GetLanguageQualificationEntry(language)
                                             _dataTable.Rows.Add(dr)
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

#Region "Languages"

    Private WithEvents _Languages As KeyedCollection(Of GeneralDefinitions.Struct_Language)
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Languages As KeyedCollection(Of GeneralDefinitions.Struct_Language)
        Get
            ' Inside the getter, Languages names the return value rather than calling the property
            ' again. Each read builds a new filtered copy: of three languages where one is Deleted
            ' and one IsPrivate, only one is returned, and adding to the returned copy leaves
            ' _Languages unchanged.
            If _Languages IsNot Nothing Then
                Languages = New KeyedCollection(Of GeneralDefinitions.Struct_Language)
                Languages.UpdateTraceHead($"{MyReferenceName} {Name}")
                For Each item In _Languages.Values
                    If item.Deleted = False AndAlso item.IsPrivate = False Then
                        Languages.Add(item)
                    End If
                Next
                Return Languages
            Else
                Return Nothing
            End If
        End Get
        Set(value As KeyedCollection(Of GeneralDefinitions.Struct_Language))
            _Languages = value
            UIUpdate()
        End Set
    End Property

#End Region

#Region "LanguageQualificationEntries"
    Private _LanguageQualificationEntries As Dictionary(Of Integer, GeneralDefinitions.Struct_LanguageQualificationEntry)
    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property LanguageQualificationEntries As Dictionary(Of Integer, GeneralDefinitions.Struct_LanguageQualificationEntry)
        Get
            Return _LanguageQualificationEntries
        End Get
        Set(value As Dictionary(Of Integer, GeneralDefinitions.Struct_LanguageQualificationEntry))
            ' Keeps what GeneralFunctions.Clone returns rather than the caller's dictionary
            ' itself, then refreshes the rows from it.
            _LanguageQualificationEntries = GeneralFunctions.Clone(value)
            UIUpdate()
        End Set
    End Property

    Private Function GetLanguageQualificationEntry(ByVal language As GeneralDefinitions.Struct_Language) As GeneralDefinitions.Struct_LanguageQualificationEntry
        If LanguageQualificationEntries IsNot Nothing Then
            Return GeneralDefinitions.Struct_LanguageQualificationEntry.GetEntry(LanguageQualificationEntries.Values, language)
        Else
            Return Nothing
        End If
    End Function

    Private Function GetLanguageQualification(ByVal language As GeneralDefinitions.Struct_Language) As GeneralDefinitions.Struct_LanguageQualification
        If LanguageQualificationEntries IsNot Nothing Then
            Return GeneralDefinitions.Struct_LanguageQualificationEntry.GetLanguageQualification(LanguageQualificationEntries.Values, Qualifications, language)
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Turns a combo text into a qualification level, using -1 whenever no Qualifications are set,
    ''' whatever the text.
    ''' </summary>
    Private Function GetLanguageQualificationLevel(ByVal qualificationString As String) As Integer
        If Qualifications IsNot Nothing Then
            Return GeneralDefinitions.Struct_LanguageQualificationEntry.GetQualification(Qualifications, qualificationString)
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' Example: a row for language ID 7 with empty Qualification and Entry cells yields a new entry
    ''' with LanguageID 7 and Qualification set to GetLanguageQualificationLevel("-"). An existing
    ''' entry object is reused, and only those two fields are overwritten.
    ''' </summary>
    Public Function GetLanguageQualificationEntries() As Dictionary(Of Integer, GeneralDefinitions.Struct_LanguageQualificationEntry)
        Dim Result As New Dictionary(Of Integer, GeneralDefinitions.Struct_LanguageQualificationEntry)
        For Each row As DataRow In _dataTable.Rows
            Dim entry As GeneralDefinitions.Struct_LanguageQualificationEntry = If(IsDBNull(row("Entry")) = True, Nothing, CType(row("Entry"), GeneralDefinitions.Struct_LanguageQualificationEntry))
            If entry Is Nothing Then entry = New GeneralDefinitions.Struct_LanguageQualificationEntry
            Dim Language As GeneralDefinitions.Struct_Language = CType(row("Language"), GeneralDefinitions.Struct_Language)
            entry.LanguageID = Language.ID
            Dim qualificationString As String = If(IsDBNull(row("Qualification")) = True, "-", CType(row("Qualification"), String))
            entry.Qualification = GetLanguageQualificationLevel(qualificationString)
            ' Dictionary.Add throws if two rows share a language ID, and the exception is not
            ' caught here.
            Result.Add(entry.LanguageID, entry)
        Next
        Return Result
    End Function
#End Region

    Private Sub GridView_RowUpdated(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowObjectEventArgs) Handles GridView.RowUpdated
        Try
            ' Raised after the grid commits an edited row, so listeners know to call
            ' GetLanguageQualificationEntries again.
            RaiseEvent OnChange(Me)
        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try
    End Sub

    Private Sub GridView_ShowingEditor(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles GridView.ShowingEditor
        Try
            ' The language column is never editable; only qualifications can change.
            If GridView.FocusedColumn.FieldName = "Language" Then
                e.Cancel = True
            End If
            If GridView.FocusedColumn.FieldName = "Qualification" Then
                ' With Permission 0 the qualification editor is cancelled, so the grid is
                ' read-only.
                If Permission < 1 Then
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try
    End Sub

    <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property AllowReset As Boolean
        Get
            Return BTNReset.Visible
        End Get
        Set(value As Boolean)
            ' When shown, the reset button needs room, so the grid is undocked; when hidden, the
            ' grid fills the control.
            InvokeIfRequired(Sub()
                                 Try
                                     BTNReset.Visible = value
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

    Private Sub BTNReset_Click(sender As Object, e As EventArgs) Handles BTNReset.Click
        Try
            DevExpress.XtraEditors.XtraMessageBox.AllowCustomLookAndFeel = True
            If DevExpress.XtraEditors.XtraMessageBox.Show(LookAndFeel.ActiveLookAndFeel, Localization.Localizer.Localize("ReallyReset"), wellevex.Localization.Localizer.Localize(BTNReset), MessageBoxButtons.OKCancel, MessageBoxIcon.Question) = DialogResult.OK Then
                ' Assigning Nothing runs UIUpdate, which leaves every row with no entry, and
                ' OnChange is not raised for it.
                LanguageQualificationEntries = Nothing
            End If
        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Any add, change or remove in the language collection rebuilds the whole grid, dropping
    ''' unsaved edits.
    ''' </summary>
    Private Sub _Languages_ValueAdded(sender As Object, e As ValueEventArgs(Of GeneralDefinitions.Struct_Language)) Handles _Languages.ValueAdded, _Languages.ValueChanged, _Languages.ValueRemoved
        UIUpdate()
    End Sub
    Private Sub _Qualifications_ValueAdded(sender As Object, e As ValueEventArgs(Of GeneralDefinitions.Struct_LanguageQualification)) Handles _Qualifications.ValueAdded, _Qualifications.ValueChanged, _Qualifications.ValueRemoved
        UIUpdate()
    End Sub


    Private Sub GridView_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles GridView.CustomDrawCell
        Try
            ' Only language cells are changed: the cell shows the localized name while the cell
            ' value stays the language object.
            If TypeOf e.CellValue Is GeneralDefinitions.Struct_Language Then
                e.DisplayText = Localization.Localizer.Localize(CType(e.CellValue, GeneralDefinitions.Struct_Language))
            End If
        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try
    End Sub

    Private Sub GridView_Layout(sender As Object, e As EventArgs) Handles GridView.Layout
        Try
            ' Passes grid layout changes on to the control's own LayoutChanged listeners, with the
            ' grid view as sender.
            RaiseEvent LayoutChanged(sender, e)
        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try
    End Sub
End Class
