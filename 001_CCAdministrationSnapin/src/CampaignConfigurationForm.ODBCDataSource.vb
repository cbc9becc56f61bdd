' Configures a campaign's ODBC data source and refreshes its qualification, language and
' preview-campaign pickers from AdminAPI data. Choosing an ODBC source is a chain of requests and
' replies. The DSN-list reply fills DsnCB and selects a DSN, and that selection change requests
' tables. The tables reply fills TablesCB and selects a table, whose change requests fields, and
' the fields reply fills SourceFields. Each step disables the controls further down until its
' reply re-enables them, so nothing is picked for a source still being analyzed. The mapping grid
' is bound to FieldsTable, whose SourceField column is filled by dragging a source field onto a
' row and cleared by double-click or ClearListBTN.
Imports System.Data.Odbc
Imports DevExpress.Data
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports wellevex
Imports wellevex.Localization
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralStructures
Imports VellaTo.ControlExtensions
Imports CCAdministrationShared.SharedFunctions


Partial Public Class CampaignConfigurationForm
    Inherits XtraForm

#Region "Properties"

#Region "Skill Qualification"

    ''' <summary>
    ''' Refreshes the skill qualification list.
    ''' </summary>
    Private Sub RefreshSkillQualificationList()
        ' Rebuilds the combo from AdminAPI.SkillQualifications, then selects the entry whose
        ' Qualification equals the campaign's escalation minimum; if nothing matches, this method
        ' selects nothing.
        Try
            MinSkillQualificationComboBox.Properties.Items.Clear()
            If (AdminAPI.SkillQualifications IsNot Nothing) Then
                For Each skillQualification As Struct_SkillQualification In AdminAPI.SkillQualifications
                    MinSkillQualificationComboBox.Properties.Items.Add(skillQualification)
                Next
            End If
            ' Matching runs over the combo's items rather than the API list, so it also works when
            ' the API list was Nothing and the combo is empty.
            For Each skillQualification As Struct_SkillQualification In MinSkillQualificationComboBox.Properties.Items
                If skillQualification.Qualification = CampaignConfiguration.EscalationConfiguration.MinSkillQualification Then
                    MinSkillQualificationComboBox.SelectedItem = skillQualification
                    Exit For
                End If
            Next
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
#End Region

#Region "Language Qualificationn"

    ''' <summary>
    ''' Refreshes the language qualification list.
    ''' </summary>
    Private Sub RefreshLanguageQualificationList()
        Try
            MinLanguageQualificationComboBox.Properties.Items.Clear()
            If (AdminAPI.LanguageQualifications IsNot Nothing) Then
                For Each languageQualification As Struct_LanguageQualification In AdminAPI.LanguageQualifications
                    MinLanguageQualificationComboBox.Properties.Items.Add(languageQualification)
                Next
            End If
            ' Same matching as the skill list, keyed on MinLanguageQualification; the first equal
            ' entry wins.
            For Each languageQualification As Struct_LanguageQualification In MinLanguageQualificationComboBox.Properties.Items
                If languageQualification.Qualification = CampaignConfiguration.EscalationConfiguration.MinLanguageQualification Then
                    MinLanguageQualificationComboBox.SelectedItem = languageQualification
                    Exit For
                End If
            Next
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

#End Region
#End Region

#Region "Methods"

#Region "Language"

    ''' <summary>
    ''' Routes the rebuild through InvokeIfRequired with this form as target; errors inside the
    ''' lambda are logged there, so they never reach the outer Catch.
    ''' </summary>
    Private Sub RefreshLanguageList()
        Try
            InvokeIfRequired(Me,
                Sub()
                    Try
                        _RefreshLanguageList()
                    Catch ex As Exception
                        AdminTrace.Error(ex)
                    End Try
                End Sub)

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub _RefreshLanguageList()
        Try
            LanguageCheckBox.Properties.Items.Clear()
            If (AdminAPI.GetAllLanguages IsNot Nothing) Then
                For Each myLanguage As Struct_Language In AdminAPI.GetAllLanguages(False, False).Values
                    LanguageCheckBox.Properties.Items.Add(myLanguage)
                Next
            End If
            ' Languages are matched by Name, not by reference, because the list holds fresh copies
            ' from GetAllLanguages; with no campaign language the selection is left untouched.
            If CampaignConfiguration.Language IsNot Nothing Then
                For Each myLanguage As Struct_Language In LanguageCheckBox.Properties.Items
                    If myLanguage.Name = CampaignConfiguration.Language.Name Then
                        LanguageCheckBox.SelectedItem = myLanguage
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

#End Region

#Region "ODBC"

#Region "Disconnect ODBC Def"

    ''' <summary>
    ''' Sets SourceField on each row of the view, leaving CampaignField intact, so the mapping grid
    ''' keeps its rows but loses every assignment.
    ''' </summary>
    Private Sub ClearListBTN_Click(sender As Object, e As EventArgs) Handles ClearListBTN.Click
        Try
            For indexCampaignFieldsGridView As Integer = 0 To CampaignFieldsGridView.RowCount - 1
                Dim thisCampaignFieldGridRow As DataRowView = CampaignFieldsGridView.GetRow(indexCampaignFieldsGridView)
                ' Assigning Nothing through the DataRowView stores DBNull in the column.
                thisCampaignFieldGridRow("SourceField") = Nothing
            Next
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Entry point of the ODBC chain: AdminAPI raises this with the DSN list, and the work is
    ''' handed to _ODBCDriversReceived through InvokeIfRequired.
    ''' </summary>
    Private Sub Server_OnODBCDriversReceived(sender As Object, e As ODBCDataSourcesEventArgs) Handles AdminAPI.ODBCDataSourcesReceived
        Try
            InvokeIfRequired(Me, Sub() _ODBCDriversReceived(e.Sources))
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the whole ODBC section, then restores the DSN stored in
    ''' CampaignConfiguration.DataSource. For example, with a stored string "DSN=Sales;..." and
    ''' "Sales" among the received sources, Sales is selected; otherwise the first source is.
    ''' </summary>
    Private Sub _ODBCDriversReceived(ODBCSources As Dictionary(Of String, String))
        Try
            ' Table, field and grid controls stay disabled until their own replies arrive; only
            ' DsnCB is usable now.
            ReloadBTN.Enabled = False
            TablesCB.Enabled = False
            SourceFields.Enabled = False
            CampaignFieldsGrid.Enabled = False
            DsnCB.Enabled = True
            DsnCB.Properties.Items.Clear()

            DsnCB.SelectedItem = Nothing
            If ODBCSources IsNot Nothing Then
                For Each ODBCSource As String In ODBCSources.Values
                    DsnCB.Properties.Items.Add(ODBCSource)
                Next
                ' OdbcConnectionStringBuilder parses the stored connection string so its Dsn key
                ' can be compared with the list entries.
                Dim listDSN As New OdbcConnectionStringBuilder(CampaignConfiguration.DataSource)
                ' The stored DSN is used only if it is not the literal "DSN", differs from the
                ' current selection and is actually offered by the server.
                If listDSN.Dsn <> "DSN" AndAlso CStr(DsnCB.SelectedItem) <> listDSN.Dsn AndAlso DsnCB.Properties.Items.Contains(listDSN.Dsn) Then
                    DsnCB.SelectedItem = listDSN.Dsn
                Else
                    ' Changing SelectedItem here raises DsnCB_SelectedIndexChanged, which sends
                    ' the table request; an empty list selects nothing and the chain stops.
                    If DsnCB.Properties.Items.Count > 0 Then
                        DsnCB.SelectedItem = DsnCB.Properties.Items(0)
                    End If
                End If

            End If
            ' Marks the DSN list as loaded before ReadDataToForm copies the configuration into the
            ' form.
            ODBCSourcesReceived = True
            ReadDataToForm()
        Catch ex As Exception
            AdminTrace.Error(ex)
        Finally
            ' SetChangeHandler runs in Finally, so it is reapplied even when loading the sources
            ' failed.
            SetChangeHandler(Me)
        End Try
    End Sub


    ''' <summary>
    ''' Second step: rebuilds the DSN string, shows a placeholder in both lists and locks the
    ''' section until the tables reply arrives.
    ''' </summary>
    Private Sub DsnCB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles DsnCB.SelectedIndexChanged
        Try
            CreateDSNString(False)
            TablesCB.Properties.Items.Clear()
            ' %DS% is replaced by the chosen DSN, so picking "Sales" shows the analyzing message
            ' naming Sales as the only table entry.
            TablesCB.Properties.Items.Add(Localizer.Localize("ODBCAnalyzingDataSource").Replace("%DS%", DsnCB.SelectedItem))

            SourceFields.Items.Clear()
            SourceFields.Items.Add(Localizer.Localize("ODBCAnalyzingDataSource").Replace("%DS%", DsnCB.SelectedItem))
            ' DsnCB is disabled too, so a second DSN cannot be chosen while a request is pending;
            ' _ODBCTablesReceieved is what re-enables it.
            DsnCB.Enabled = False
            TablesCB.Enabled = False
            SourceFields.Enabled = False
            CampaignFieldsGrid.Enabled = False
            AdminTrace.Info("ODBC Source selected: ", DsnCB.SelectedItem)
        Catch ex As Exception
            AdminTrace.Error(ex)
        Finally
            Try
                ' The request sits in Finally, so it is sent even when preparing the UI threw, and
                ' the reply that re-enables the controls still follows.
                AdminAPI.Request_All_ODBCDataSourceTables(DsnCB.SelectedItem, CampaignConfiguration)
            Catch ex As Exception
                AdminTrace.Error(ex)
            End Try
        End Try
    End Sub

    ''' <summary>
    ''' Tables reply from AdminAPI, passed to the UI handler with the source it belongs to.
    ''' </summary>
    Private Sub Server_OnODBCTablesReceieved(sender As Object, e As ODBCDataSourceTablesEventArgs) Handles AdminAPI.ODBCDataSourceTablesReceived
        Try
            InvokeIfRequired(Me, Sub() _ODBCTablesReceieved(e.Source, e.Tables))
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Third step: lists the tables, selects one and, if the server reported an error, may ask the
    ''' user about it.
    ''' </summary>
    Private Sub _ODBCTablesReceieved(ODBCSource As String, ODBCTables As Dictionary(Of String, String))
        Try
            ' Enable the data sources list
            Dim ErrorOcured As Boolean = False
            ' DSN and table lists become usable again; fields and the grid wait for the field
            ' reply.
            DsnCB.Enabled = True
            TablesCB.Enabled = True
            TablesCB.Properties.Items.Clear()
            SourceFields.Enabled = False
            CampaignFieldsGrid.Enabled = False
            SourceFields.Items.Clear()
            Dim FirstTable As String = ""
            Try
                For Each ODBCTable As String In ODBCTables.Values
                    ' Entries containing "ERROR" are not offered as tables but set ErrorOcured.
                    ' For example, values "Orders" and "ERROR ..." list only Orders, select it as
                    ' FirstTable and flag the error.
                    If Not ODBCTable.Contains("ERROR") Then
                        If String.IsNullOrEmpty(FirstTable) Then
                            FirstTable = ODBCTable
                        End If
                        TablesCB.Properties.Items.Add(ODBCTable)
                    Else
                        ErrorOcured = True
                    End If
                Next
                ' The configured table wins if present, else the first valid one; either
                ' assignment raises TablesCB_SelectedIndexChanged and requests that table's
                ' fields.
                If TablesCB.Properties.Items.Contains(CampaignConfiguration.TableName) Then
                    TablesCB.SelectedItem = CampaignConfiguration.TableName
                ElseIf Not String.IsNullOrEmpty(FirstTable) Then
                    TablesCB.SelectedItem = FirstTable
                End If
            Catch ex As Exception
                ' A failure while filling the list is treated the same as a reported error.
                ErrorOcured = True
            End Try
            ' The prompt is considered only when an error was seen and Info is Nothing.
            If ErrorOcured And Info Is Nothing Then
                If ODBCTables.Values.Count > 0 Then
                    For Each ODBCTable As String In ODBCTables.Values
                        ' Only the first entry containing "xceptio" triggers the question; Exit
                        ' For keeps it to one dialog, and answering Yes selects that literal as
                        ' the DSN.
                        If ODBCTable.Contains("xceptio") Then
                            InvokeIfRequired(Me,
                                Sub()
                                    If XtraMessageBox.Show(Me, Localizer.Localize("DataOperatorXceptioDetected"), Localizer.Localize("DataQuestion"), Windows.Forms.MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Warning) = DialogResult.Yes Then
                                        DsnCB.SelectedItem = "xceptio"
                                    End If
                                End Sub)

                            Exit For
                        End If
                    Next

                End If
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub
    Private Sub TablesCB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TablesCB.SelectedIndexChanged
        Try
            ' With an empty list, for example right after the tables reply cleared it, there is no
            ' table to request fields for.
            If TablesCB.Properties.Items.Count = 0 Then
                Exit Sub
            End If
            ' Locks tables, fields and grid until _ODBCTableFieldsReceived re-enables them.
            TablesCB.Enabled = False
            SourceFields.Enabled = False
            CampaignFieldsGrid.Enabled = False
            SourceFields.Items.Clear()

            SourceFields.Items.Add(Localizer.Localize("ODBCAnalyzingDataFields").Replace("%DT%", TablesCB.SelectedItem))
            AdminTrace.Info("ODBC Table selected: ", TablesCB.SelectedItem)
            ' Requests the fields of the chosen table from the chosen DSN; the reply arrives
            ' through Server_OnODBCTableFieldsReceived.
            AdminAPI.Request_All_ODBCDataSourceTableFields(DsnCB.SelectedItem, TablesCB.SelectedItem, CampaignConfiguration)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub
    Private Sub Server_OnODBCTableFieldsReceived(sender As Object, e As ODBCDataSourceTableFieldsEventArgs) Handles AdminAPI.ODBCDataSourceTableFieldsReceived
        Try
            InvokeIfRequired(Me, Sub() _ODBCTableFieldsReceived(e.Source, e.Table, e.Fields))
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Last step: unlocks the whole section and fills SourceFields with the table's field names.
    ''' </summary>
    Private Sub _ODBCTableFieldsReceived(ODBCDataSource As String, ODBCDataSourceTable As String, ODBCDataSourceTableFields As Dictionary(Of String, ODBCField))
        Try
            DsnCB.Enabled = True
            TablesCB.Enabled = True
            SourceFields.Enabled = True
            CampaignFieldsGrid.Enabled = True
            CampaignFieldsGrid.Enabled = True
            SourceFields.Items.Clear()
            Try
                ' A reply with exactly one field is only checked for "xceptio" and is not added to
                ' SourceFields; two or more fields are all listed by Name.
                If ODBCDataSourceTableFields.Values.Count = 1 Then
                    For Each Open As ODBCField In ODBCDataSourceTableFields.Values
                        If Open.Name.Contains("xceptio") Then
                            InvokeIfRequired(Me,
                                Sub()
                                    If XtraMessageBox.Show(Me, Localizer.Localize("DataOperatorXceptioDetected"), Localizer.Localize("DataQuestion"), Windows.Forms.MessageBoxButtons.YesNo, Windows.Forms.MessageBoxIcon.Warning) = DialogResult.Yes Then
                                        DsnCB.SelectedItem = "xceptio"
                                    End If
                                End Sub)

                        End If
                    Next
                Else
                    For Each ODBCDataSourceTableField As ODBCField In ODBCDataSourceTableFields.Values
                        SourceFields.Items.Add(ODBCDataSourceTableField.Name)
                    Next
                End If
            Catch ex As Exception
                AdminTrace.Error(ex)
            End Try
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Marshals the grid-table construction to _CreateTable, logging any failure.
    ''' </summary>
    Private Sub CreateTable()
        Try
            InvokeIfRequired(Me,
                Sub()
                    Try
                        _CreateTable()
                    Catch ex As Exception
                        AdminTrace.Error(ex)
                    End Try
                End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the mapping table: one row per campaign field name, with an empty SourceField, then
    ''' binds it to the grid.
    ''' </summary>
    Private Sub _CreateTable()
        Try
            Dim FieldTable As DataTable = FieldsTable
            ' Columns.Add throws for a name already present, so this method can run only once on
            ' the same FieldsTable; a second call is logged and adds no rows.
            FieldTable.Columns.Add("CampaignField")
            FieldTable.Columns.Add("SourceField")
            ' Only the local alias is cleared; FieldsTable keeps the added columns.
            FieldTable = Nothing


            For Each FieldName As String In MyFields

                ' DataSource and TableName are set through the DSN and table combos, so they get
                ' no mapping row.
                If FieldName <> "DataSource" And FieldName <> "TableName" Then
                    Dim NewRow As DataRow
                    NewRow = FieldsTable.NewRow()
                    NewRow.Item("SourceField") = Nothing
                    NewRow.Item("CampaignField") = FieldName
                    FieldsTable.Rows.Add(NewRow)
                End If
            Next
            ' AcceptChanges marks the new rows as unchanged, so only later user mappings show up
            ' as row changes.
            FieldsTable.AcceptChanges()
            CampaignFieldsGrid.DataSource = FieldsTable
            ' Captions are set by position, which relies on CampaignField being added before
            ' SourceField.
            CampaignFieldsGridView.Columns(0).Caption = Localizer.Localize("DataCampaignField")
            CampaignFieldsGridView.Columns(1).Caption = Localizer.Localize("DataSourceField")
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Records where the press happened and a hit test against the grid view, kept in form fields.
    ''' </summary>
    Private Sub SourceFields_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles SourceFields.MouseDown
        Try
            MousePositionAtMouseDown = New Point(e.X, e.Y)
            hitInfo = CampaignFieldsGridView.CalcHitInfo(MousePositionAtMouseDown)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' The dropped value is SourceFields.SelectedItem, not the drag payload, and the target row is
    ''' found by hit-testing the current mouse position.
    ''' </summary>
    Private Sub CampaignFields_DragDrop(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles CampaignFieldsGrid.DragDrop

        Try
            ' MousePosition is in screen coordinates, so it is converted to grid client
            ' coordinates before CalcHitInfo.
            Dim point As System.Drawing.Point = CampaignFieldsGrid.PointToClient(System.Windows.Forms.Control.MousePosition)
            Dim info As DevExpress.XtraGrid.Views.Grid.ViewInfo.GridHitInfo = CampaignFieldsGridView.CalcHitInfo(point.X, point.Y)
            CurrentRow = info.RowHandle
            Dim thisCampaignFieldGridRow As DataRowView = CampaignFieldsGridView.GetRow(CurrentRow)
            ' Writes to the underlying DataRow, so the bound grid shows the new mapping.
            thisCampaignFieldGridRow.Row("SourceField") = SourceFields.SelectedItem
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub

    Private Sub CampaignFields_DragEnter(sender As Object, e As System.Windows.Forms.DragEventArgs) Handles CampaignFieldsGrid.DragEnter
        Try
            ' Every drag entering the grid is accepted as a move, whatever data it carries.
            e.Effect = DragDropEffects.Move
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    Private Sub CampaignFields_CellMouseDoubleClick(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowCellClickEventArgs) Handles CampaignFieldsGridView.RowCellClick
        Try

            ' A double click on any cell clears that row's source field.
            If e.Clicks < 2 Then
                Exit Sub
            End If
            ' The clicked row handle is stored in CurrentRow, the same field the drop handler
            ' sets.
            CurrentRow = e.RowHandle
            Dim thisCampaignFieldGridRow As DataRowView = CampaignFieldsGridView.GetRow(CurrentRow)
            thisCampaignFieldGridRow.Row("SourceField") = Nothing
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Marshals the preview-campaign refresh to _RefreshSkillList.
    ''' </summary>
    Private Sub RefreshSkillList()
        Try
            InvokeIfRequired(Me,
                Sub()
                    Try
                        _RefreshSkillList()
                    Catch ex As Exception
                        AdminTrace.Error(ex)
                    End Try
                End Sub)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills PreviewCampaignLB with a placeholder plus every other inbound e-mail campaign, then
    ''' selects the one in CampaignConfiguration.SwitchToPreview.
    ''' </summary>
    Private Sub _RefreshSkillList()
        Try
            PreviewCampaignLB.Properties.Items.Clear()

            ' Placeholder entry with ID -1 and name "-", selected by default so a campaign without
            ' a preview target still shows a selection.
            Dim thisSkillItem As Struct_Campaign = New Struct_Campaign
            thisSkillItem.ID = -1
            thisSkillItem.Name = "-"

            PreviewCampaignLB.Properties.Items.Add(thisSkillItem)

            PreviewCampaignLB.SelectedItem = thisSkillItem

            If AllCampaigns IsNot Nothing Then

                For Each thisSkill As Struct_Campaign In AllCampaigns.Values
                    ' Each campaign is handled in its own Try, so one failing lookup skips only
                    ' that campaign.
                    Try
                        Dim mySkill As Struct_Skill = AdminAPI.GetFilteredSkills(True, True).TryGetValue(thisSkill.ID.ToString)
                        If thisSkill.ConversationType = ConversationType.InboundEMail Then
                            ' The campaign is compared by Name, so the campaign being edited never
                            ' appears as its own preview target.
                            If thisSkill.Name <> CampaignConfiguration.Name Then
                                PreviewCampaignLB.Properties.Items.Add(thisSkill)
                            End If
                        End If
                    Catch ex As Exception
                    End Try

                Next

            End If

            ' There is no Exit For, so with duplicate IDs the last match is selected; if
            ' SwitchToPreview is -1 the placeholder matches.
            For Each thisSkill As Struct_Campaign In PreviewCampaignLB.Properties.Items
                If thisSkill.ID = CampaignConfiguration.SwitchToPreview Then
                    PreviewCampaignLB.SelectedItem = thisSkill
                End If
            Next
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' The check and clear buttons are shown only while the contacts tab is visible and the
    ''' administrator's RecordsInstantConnectResponse permission is above None and Read.
    ''' </summary>
    Private Sub ContactsTAB_VisibleChanged(sender As Object, e As EventArgs) Handles ContactsTAB.VisibleChanged
        Try
            If ContactsTAB.Visible = True Then

                ' None and Read both hide the buttons and leave early, so read-only administrators
                ' cannot alter the mapping from here.
                If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.RecordsInstantConnectResponse).Permission = Permissions.Base.Permission.None Then
                    CheckConfigBTN.Visible = False
                    ClearListBTN.Visible = False
                    Exit Sub
                End If

                If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(Permissions.Base.General_PermissionElement.RecordsInstantConnectResponse).Permission = Permissions.Base.Permission.Read Then
                    CheckConfigBTN.Visible = False
                    ClearListBTN.Visible = False
                    Exit Sub
                End If
                CheckConfigBTN.Visible = True
                ClearListBTN.Visible = True
            Else
                ' Leaving the tab always hides both buttons, whatever the permission.
                ClearListBTN.Visible = False
                CheckConfigBTN.Visible = False

            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

#End Region

End Class
