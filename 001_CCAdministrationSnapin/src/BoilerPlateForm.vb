' Edits a single boilerplate text template: its name, description, HTML text per language,
' skill-channel map and best-match filters. Assigning a record with an ID asks the admin API for
' the full record, which comes back through the BoilerPlates.ValueChanged event and is then pushed
' into the controls. The language combo box keeps a per-language dictionary of HTML in the record:
' the editor text is stored under the current language before the selection moves, and the new
' language's text is loaded after it moves. Saving flushes the editor, builds a fresh record,
' sends it and closes the form.
Imports VellaTo
Imports myCCControls
Imports wellevex.Client
Imports wellevex.Localization

Public Class BoilerPlateForm

#Region "Members"

    ''' <summary>
    ''' Stays Nothing until a caller sets BoilerPlate; the Shown handler then creates a blank
    ''' record.
    ''' </summary>
    Private _BoilerPlate As VellaTo.GeneralDefinitions.Struct_BoilerPlate = Nothing
#End Region

#Region "Properties"

    Public Property BoilerPlate() As VellaTo.GeneralDefinitions.Struct_BoilerPlate
        Get
            Return _BoilerPlate
        End Get

        Set(ByVal value As VellaTo.GeneralDefinitions.Struct_BoilerPlate)
            ' Only the full fetch is triggered here; the controls are filled once
            ' BoilerPlate_Received gets the answer.
            Try
                _BoilerPlate = value
                If Not value Is Nothing Then
                    ' A record whose ID still has its type's default value is stored without a
                    ' server request, which is how the blank record made in the Shown handler
                    ' avoids a fetch.
                    If Not value.ID = Nothing Then
                        AdminAPI.Request_GetBoilerPlate(value.ID)
                    End If
                End If
            Catch ex As Exception
                GeneralTrace.Trace.Error(ex)
            End Try
        End Set
    End Property


#End Region

#Region "Construction"
    Public Sub New(ByVal AdminAPI As wellevex.AdminAPI)
        Try
            ' This call is required by the designer.
            InitializeComponent()
            ' Add any initialization after the InitializeComponent() call.
            TemplateTextEditor.BodyEB.Dock = DockStyle.Fill
            TemplateTextEditor.CommentPageGroup.Visible = False
            Me.AdminAPI = AdminAPI
            ' The handler is detached again in both FormClosing and Closed.
            AddHandler AdminAPI.BoilerPlates.ValueChanged, AddressOf BoilerPlate_Received
            ' The skill and filter tables use the same API instance and are given Nothing on
            ' close.
            Me.SkillSelectTable.AdminAPI = AdminAPI
            Me.BestMatchFilterTable.AdminAPI = AdminAPI
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Set only in the constructor and cleared in the Closed handler.
    ''' </summary>
    Private WithEvents AdminAPI As wellevex.AdminAPI

#Region "Methods"
    Private Function CreateData() As VellaTo.GeneralDefinitions.Struct_BoilerPlate
        Try
            Dim newData As VellaTo.GeneralDefinitions.Struct_BoilerPlate = New VellaTo.GeneralDefinitions.Struct_BoilerPlate

            ' Stores the editor's current HTML under the selected language first, so edits made
            ' since the last language switch are part of the saved record.
            LanguageComboBox_Click(Nothing, Nothing)

            With newData
                .Name = CStr(NameEdit.EditValue)
                .Description = CStr(DescriptionEdit.EditValue)
                .ID = Me.BoilerPlate.ID
                ' Reuses the existing per-language dictionary rather than copying it.
                .Content = BoilerPlate.Content
                .SkillChannelMap = Me.SkillSelectTable.ActivatedSkills
                .BestMatchFilterList = BestMatchFilterTable.BestMatchFilters
            End With
            ' The new record replaces the field directly, so the setter's fetch is not triggered.
            _BoilerPlate = newData
            Return newData
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
        ' Reached only after an exception, which is then traced.
        Return Nothing
    End Function
#End Region

#Region "Events"
    Private Sub BTNSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNSave.Click
        Try
            ' Close runs only if the request returns without throwing; otherwise the form stays
            ' open.
            AdminAPI.Request_Set_BoilerPlate(Me.CreateData)
            Me.Close()
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    Private Sub BoilerPlateForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Try
            RemoveHandler AdminAPI.BoilerPlates.ValueChanged, AddressOf BoilerPlate_Received
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    Private Sub TextTemplateForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            Me.TemplateTextEditor.addAttachmentsAllowed = False
            Dim LanguageList As New List(Of VellaTo.GeneralDefinitions.Struct_Language)()
            ' Copied into a typed list so the whole set can be passed to AddRange in one call.
            For Each Lang As VellaTo.GeneralDefinitions.Struct_Language In AdminAPI.GetAllLanguages(False, False)
                LanguageList.Add(Lang)
            Next
            LanguageComboBox.Properties.Items.AddRange(LanguageList)

            NameLabel.Text = Localizer.Localize("Name")
            DescriptionLabel.Text = Localizer.Localize("Description")
            GeneralTAB.Text = Localizer.Localize("General")
            TextTAB.Text = Localizer.Localize("Text")
            UsageMatrixTAB.Text = Localizer.Localize("UsageMatrix")
            LanguageLabel.Text = Localizer.Localize("Language")
            BestMatchFilterTAB.Text = Localizer.Localize("BestMatchFilter")

            BTNCancel.Text = Localizer.Localize("Cancel")
            BTNSave.Text = Localizer.Localize("Save")
            Text = Localizer.Localize("TextTemplate")
            ' No record was assigned before showing, so a blank one is made. Going through the
            ' setter with a default ID sends no request, and the ID is set to -1 afterwards.
            If BoilerPlate Is Nothing Then
                BoilerPlate = New GeneralDefinitions.Struct_BoilerPlate
                With BoilerPlate
                    .Description = String.Empty
                    .Name = String.Format("{0} {1}", Localizer.Localize("New"), Localizer.Localize("TextTemplate"))
                    .SkillChannelMap = Nothing
                    .BestMatchFilterList = Nothing
                    .ID = -1
                End With
            End If
            If LanguageComboBox.Properties.Items.Count > 0 Then
                ' Fires SelectedIndexChanged, which loads that language's text if the record
                ' already has content.
                LanguageComboBox.SelectedIndex = 0
            End If
            ReadDataInForm()
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    Private Sub BoilerPlate_Received(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' Written to the field rather than the property so that no second fetch request is
            ' sent.
            _BoilerPlate = CType(e, ValueEventArgs(Of VellaTo.GeneralDefinitions.Struct_BoilerPlate)).Value
            ' ReadDataInForm touches controls, so it goes through BeginInvokeIfRequired. It has
            ' its own Try because an exception in a posted delegate would not reach the outer
            ' Catch.
            Me.BeginInvokeIfRequired(Sub()
                                         Try
                                             ReadDataInForm()
                                         Catch ex As Exception
                                             GeneralTrace.Trace.Error(ex)
                                         End Try
                                     End Sub)
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    Private Sub ReadDataInForm()
        Try
            If Not BoilerPlate Is Nothing Then
                With BoilerPlate
                    NameEdit.EditValue = .Name
                    DescriptionEdit.EditValue = .Description
                    Me.SkillSelectTable.ActivatedSkills = .SkillChannelMap
                    BestMatchFilterTable.BestMatchFilters = .BestMatchFilterList
                End With
                ' Reloads the editor and spell-check dictionary for the selected language from the
                ' new record's content.
                LanguageComboBox_SelectedIndexChanged(Nothing, Nothing)
            Else
                SkillSelectTable.ActivatedSkills = Nothing
                BestMatchFilterTable.BestMatchFilters = Nothing
            End If
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Try
            Me.Close()
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Click and Enter happen before the user picks another item. For example, with language A
    ''' selected, the edited text is saved as Content(A), and only then does SelectedIndexChanged
    ''' replace the editor with language B's text.
    ''' </summary>
    Private Sub LanguageComboBox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles LanguageComboBox.Click, LanguageComboBox.Enter
        Try
            If LanguageComboBox.SelectedItem IsNot Nothing Then
                Dim Lang As VellaTo.GeneralDefinitions.Struct_Language = CType(LanguageComboBox.SelectedItem, VellaTo.GeneralDefinitions.Struct_Language)

                ' Content is created on first use; until then SelectedIndexChanged leaves the
                ' editor text untouched.
                If BoilerPlate.Content Is Nothing Then
                    BoilerPlate.Content = New Dictionary(Of VellaTo.GeneralDefinitions.Struct_Language, String)
                End If
                ' Overwrites an existing entry so a language never gets two keys.
                If BoilerPlate.Content.ContainsKey(Lang) Then
                    BoilerPlate.Content(Lang) = TemplateTextEditor.HtmlText
                Else
                    BoilerPlate.Content.Add(Lang, TemplateTextEditor.HtmlText)
                End If
            End If
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    Private Sub LanguageComboBox_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LanguageComboBox.SelectedIndexChanged
        Try
            If BoilerPlate.Content IsNot Nothing Then
                If LanguageComboBox.SelectedItem IsNot Nothing Then
                    Dim Lang As VellaTo.GeneralDefinitions.Struct_Language = CType(LanguageComboBox.SelectedItem, VellaTo.GeneralDefinitions.Struct_Language)

                    If Lang IsNot Nothing Then
                        If BoilerPlate.Content.ContainsKey(Lang) Then
                            Me.TemplateTextEditor.HtmlText = BoilerPlate.Content(Lang)
                        Else
                            ' A language with no stored text starts with an empty editor instead
                            ' of keeping the previous language's text.
                            Me.TemplateTextEditor.HtmlText = String.Empty
                        End If

                        If AdminAPI.SpellCheckerDictionaries IsNot Nothing Then
                            ' The first dictionary whose original name equals the language's
                            ' dictionary name is used. If none matches, the editor keeps whatever
                            ' dictionary it had.
                            Dim Dict = AdminAPI.SpellCheckerDictionaries.Values.Where(Function(DictItem As VellaTo.GeneralDefinitions.Struct_SpellCheckerDictionary) DictItem.DictionaryOriginalName = Lang.DictionaryName).FirstOrDefault()
                            If Not (Dict Is Nothing) Then
                                ' An unknown culture name throws here; the Catch below traces it.
                                Dim Culture As New System.Globalization.CultureInfo(Dict.Culture)
                                Me.TemplateTextEditor.SpellCheckDictionary(Culture)
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    Private Sub Help_Requested(sender As Object, hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        Try
            ' Opens whatever location the API reports through the shell.
            Process.Start(AdminAPI.GetHelpLocation())
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    Private Sub BoilerPlateForm_Closed(sender As System.Object, e As System.EventArgs) Handles Me.Closed
        Try
            RemoveHandler AdminAPI.BoilerPlates.ValueChanged, AddressOf BoilerPlate_Received
            ' Clearing the WithEvents field and the child tables' references releases the form's
            ' ties to the shared API instance.
            AdminAPI = Nothing
            Me.SkillSelectTable.AdminAPI = Nothing
            Me.BestMatchFilterTable.AdminAPI = Nothing
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub
#End Region

End Class
