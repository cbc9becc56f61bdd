' Edits one conversation class filter (its name, description, regular expression and conversation
' class) together with a grid of per-skill channel flags, and saves both through AdminAPI. The
' caller sets IsNew and ContactClassFilter before showing the form. On Shown it fills the editors,
' requests the skill filters and builds the grid and class list, and it closes itself with a
' notice if either list is empty. Skill filters arriving through
' SkillConversationClassFiltersReceived replace Filters and rebuild SkillTable. Saving sends the
' class filter first, then one skill filter per grid row, matched to stored entries by the regex
' held before editing, while CancelClicked and ClosingOnError decide whether closing prompts to
' save.
Imports DevExpress.XtraEditors
Imports VellaTo
Imports CCAdministrationShared

Public Class ContactClassFilterForm
    Public Event OnContactChanged(ContactForm As ContactClassFilterForm)

    ''' <summary>
    ''' Set by the caller before the form is shown. True makes the title, the save prompt and the
    ''' class selection treat the filter as new, and builds the grid with every channel unchecked,
    ''' ignoring any received skill filters.
    ''' </summary>
    Public IsNew As Boolean = False
    ''' <summary>
    ''' Declared WithEvents so server_OnSkillContactsReceived is hooked as soon as the constructor
    ''' assigns it. Every request, permission check and lookup in the form goes through this
    ''' instance.
    ''' </summary>
    Private WithEvents AdminAPI As wellevex.AdminAPI

    ''' <summary>
    ''' The filter being edited. Shown reads its fields into the editors, and SaveContactS writes
    ''' the editor values back into it before sending it.
    ''' </summary>
    Public ContactClassFilter As New VellaTo.GeneralDefinitions.Struct_ConversationClassFilter

    Dim HasChanges As Boolean = False

    ''' <summary>
    ''' Skill filters last received; only the values are used, searched by SkillID and regular
    ''' expression. It starts empty rather than Nothing, so in edit mode the grid is first built
    ''' with all channels unchecked and is rebuilt when filters arrive. A Nothing from the event
    ''' makes that rebuild keep the old rows and makes Get_SkillContact find nothing.
    ''' </summary>
    Dim Filters As New Dictionary(Of Integer, VellaTo.GeneralDefinitions.Struct_SkillConversationClassFilter)

    ''' <summary>
    ''' Set just before a notice closes the form, so Contacts_FormClosing skips the save prompt for
    ''' a form whose lists could not be loaded.
    ''' </summary>
    Dim ClosingOnError As Boolean = False

    ''' <summary>
    ''' Set by both buttons before closing: Cancel to close without saving, Save because it has
    ''' already saved. Either way the closing prompt is skipped.
    ''' </summary>
    Dim CancelClicked As Boolean = False

    Private Sub ApplyProfile()
        Try
            ' Hands the work to BeginInvokeIfRequired and logs exceptions both from inside the
            ' delegate and from handing it over; the other wrapper and underscore pairs below
            ' follow the same pattern.
            Me.BeginInvokeIfRequired(Sub()
                                         Try
                                             _ApplyProfile()
                                         Catch ex As Exception
                                             SharedFunctions.AdminTrace.Error(ex)
                                         End Try
                                     End Sub)
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub _ApplyProfile()
        Try

            If AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.Skill_Configuration) = VellaTo.Permissions.Base.Permission.Full Then Exit Sub

            ' Applies the Skill permission to every control, then re-enables Cancel so the form
            ' can always be closed. Full rights return early and leave control states untouched.
            CTRHelpers.SetControlState(Me, AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.Skill_Configuration).Permission)
            BTNCancel.Enabled = True

        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs for every close, including those started by the buttons and the notices. Only a close
    ''' not flagged by CancelClicked or ClosingOnError, such as the window's close box, asks whether
    ''' to save.
    ''' </summary>
    Private Sub Contacts_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            If Not CancelClicked Then
                If Not ClosingOnError Then
                    Dim SaveForm As New SaveForm(AdminAPI)
                    If IsNew = True Then
                        ' The prompt names the filter by the name currently typed, not the one
                        ' last saved.
                        SaveForm.InfoText.Text = wellevex.Localization.Localizer.Localize("ContactCreate") + Environment.NewLine + NameValue.Text
                        SaveForm.Text = wellevex.Localization.Localizer.Localize("ContactCreate")
                    Else
                        SaveForm.InfoText.Text = wellevex.Localization.Localizer.Localize("ContactSave") + Environment.NewLine + NameValue.Text
                        SaveForm.Text = wellevex.Localization.Localizer.Localize("ContactSave")
                    End If

                    ' OK saves and keeps the form open if saving throws, Abort keeps it open, and
                    ' No closes without saving. Any other result leaves e.Cancel untouched.
                    Select Case SharedFunctions.ShowDialog(SaveForm)
                        Case DialogResult.OK
                            Try
                                SaveContactS()
                            Catch
                                e.Cancel = True
                            End Try
                        Case DialogResult.Abort
                            e.Cancel = True
                        Case DialogResult.No
                            e.Cancel = False
                    End Select
                End If
            End If
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Sends the edited class filter, then one skill filter per grid row. Failures are logged and
    ''' rethrown so the caller can keep the form open: the closing handler cancels the close, and
    ''' BTNSave_Click never reaches Me.Close.
    ''' </summary>
    Private Sub SaveContactS()
        Try
            ' The stored skill filters still carry the regex from before editing, so that value,
            ' not the new text, is the key for finding them.
            Dim oldfilter As String
            oldfilter = ContactClassFilter.RegExpression

            ' The editor values are copied into ContactClassFilter before anything is sent, so the
            ' field holds the new values even if a later skill request throws.
            ContactClassFilter.RegExpression = NumberFilter.Text
            ContactClassFilter.Description = DescriptionValue.Text
            ContactClassFilter.Name = NameValue.Text
            ' If no contact class is selected, this line throws before any save request goes out,
            ' so nothing is saved and the form stays open.
            ContactClassFilter.ConversationClass = DirectCast(ContactClassComboBox.SelectedItem, VellaTo.GeneralDefinitions.Struct_ConversationClass).ID
            AdminAPI.Request_Admin_Save_ContactClassFilter(ContactClassFilter)
            For Each Line As DataRow In SkillTable.Rows
                Dim skill As VellaTo.GeneralDefinitions.Struct_Skill = Line("Skill")

                ' Reuses the stored entry when one exists, so it is rewritten rather than
                ' duplicated. With the old regex ^1 changed to ^2, this skill's entry holding ^1
                ' is found, given ^2 below and saved again; with no match, a new entry is created.
                Dim sphone As VellaTo.GeneralDefinitions.Struct_SkillConversationClassFilter = Get_SkillContact(skill.ID, oldfilter)
                If sphone Is Nothing Then
                    sphone = New VellaTo.GeneralDefinitions.Struct_SkillConversationClassFilter()
                End If
                sphone.SkillID = skill.ID
                sphone.RegExpression = ContactClassFilter.RegExpression

                ' Walks every channel except Undefined, the same set the constructor turned into
                ' grid columns, so each channel name indexes a Boolean column of the row. An
                ' existing key is overwritten and a missing one is added.
                For Each channel As VellaTo.GeneralEnums.ChannelType In System.Enum.GetValues(GetType(VellaTo.GeneralEnums.ChannelType))
                    If channel <> VellaTo.GeneralEnums.ChannelType.Undefined Then
                        If sphone.AppliesTo IsNot Nothing AndAlso sphone.AppliesTo.ContainsKey(channel) Then
                            sphone.AppliesTo(channel) = Not IsDBNull(Line) AndAlso CBool(Line(channel.ToString))
                        Else
                            sphone.AppliesTo.Add(channel, Not IsDBNull(Line) AndAlso CBool(Line(channel.ToString)))
                        End If
                    End If
                Next

                ' One request per skill row, sent after the class filter. If a later row throws,
                ' the requests for earlier rows have already been sent.
                AdminAPI.Request_Admin_Save_SkillContact(sphone)
            Next
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Linear search over the received filters. Returns the first value whose SkillID matches and
    ''' whose RegExpression equals the given text as is, without trimming. Returns Nothing when
    ''' Filters is Nothing, when nothing matches, or when the search throws.
    ''' </summary>
    Private Function Get_SkillContact(Skill As Integer, RegExpress As String) As VellaTo.GeneralDefinitions.Struct_SkillConversationClassFilter
        Try
            If Filters IsNot Nothing Then
                For Each phone As VellaTo.GeneralDefinitions.Struct_SkillConversationClassFilter In Filters.Values
                    If phone.SkillID = Skill And phone.RegExpression = RegExpress Then
                        Return phone
                    End If
                Next
            End If
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' The editors are filled and the skill filters requested before the lists are built. The grid
    ''' therefore starts from the initial empty Filters and is rebuilt whenever
    ''' SkillConversationClassFiltersReceived fires. ApplyProfile comes last, so the permission
    ''' limits reach controls that are already loaded.
    ''' </summary>
    Private Sub Contacts_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        Try
            ' A new filter has no name yet, so the title carries the name only when editing.
            If IsNew = True Then
                Text = wellevex.Localization.Localizer.Localize("ContactClass_Filters")
            Else
                Text = wellevex.Localization.Localizer.Localize("ContactClass_Filters") + ": " + ContactClassFilter.Name
            End If

            NameLabel.Text = wellevex.Localization.Localizer.Localize("Name")
            DescriptionLabel.Text = wellevex.Localization.Localizer.Localize("Description")
            NumberLabel.Text = wellevex.Localization.Localizer.Localize("RegularExpressionFilter")
            PhoneClassLBL.Text = wellevex.Localization.Localizer.Localize("ContactClass")
            BTNCancel.Text = wellevex.Localization.Localizer.Localize("BTNCancel")
            BTNSave.Text = wellevex.Localization.Localizer.Localize("BTNSave")

            NumberFilter.Text = ContactClassFilter.RegExpression
            DescriptionValue.Text = ContactClassFilter.Description
            NameValue.Text = ContactClassFilter.Name

            AdminAPI.Request_Admin_Get_All_SkillPhones(ContactClassFilter)
            HasChanges = False
            OriginalNumber = ContactClassFilter.RegExpression

            NameValue.Focus()

            UpdateOnSkills()
            Update_OnContactClassList()

            ApplyProfile()

        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub UpdateContactClasses()
        Try
            Me.BeginInvokeIfRequired(Sub()
                                         Try
                                             _UpdateContactClasses()
                                         Catch ex As Exception
                                             SharedFunctions.AdminTrace.Error(ex)
                                         End Try
                                     End Sub)
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Refills the class list from AdminAPI.ConversationClasses. When editing, the entry whose ID
    ''' equals the filter's ConversationClass is selected; if none matches, nothing is selected. A
    ''' new filter gets the first entry, and this method is only reached after
    ''' Update_OnContactClassList found the list non-empty.
    ''' </summary>
    Private Sub _UpdateContactClasses()
        Try
            ContactClassComboBox.Properties.Items.Clear()

            For Each CC As VellaTo.GeneralDefinitions.Struct_ConversationClass In AdminAPI.ConversationClasses
                ContactClassComboBox.Properties.Items.Add(CC)

                If IsNew = False Then
                    If Me.ContactClassFilter.ConversationClass = CC.ID Then
                        Me.ContactClassComboBox.SelectedItem = CC
                    End If
                End If
            Next
            If IsNew = True Then
                ContactClassComboBox.SelectedIndex = 0
            End If
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub UpdateSkillListBox()
        Try
            Me.BeginInvokeIfRequired(Sub()
                                         Try
                                             _UpdateSkillListBox()
                                         Catch ex As Exception
                                             SharedFunctions.AdminTrace.Error(ex)
                                         End Try
                                     End Sub)
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Backing store for SkillGrid: one row per skill. Each row holds a Skill column with the skill
    ''' object and one Boolean column per channel other than Undefined, named by the channel's
    ''' ToString; the constructor fixes this column set.
    ''' </summary>
    Private SkillTable As New DataTable
    ''' <summary>
    ''' Rebuilds SkillTable from the skills returned by AdminAPI.GetFilteredSkills(False, False). A
    ''' new filter gets every channel unchecked. When editing, a skill's flags come from its
    ''' received filters whose trimmed regex equals the edited filter's trimmed regex, and a skill
    ''' with none gets an all-unchecked row. With Filters Nothing, the existing rows are kept.
    ''' </summary>
    Private Sub _UpdateSkillListBox()
        Try
            If IsNew = True Then
                SkillTable.Rows.Clear()
                For Each Skill As VellaTo.GeneralDefinitions.Struct_Skill In AdminAPI.GetFilteredSkills(False, False)
                    Dim Line As DataRow = SkillTable.NewRow
                    Line("Skill") = Skill
                    For Each channel As VellaTo.GeneralEnums.ChannelType In System.Enum.GetValues(GetType(VellaTo.GeneralEnums.ChannelType))
                        If channel <> VellaTo.GeneralEnums.ChannelType.Undefined Then
                            Line(channel.ToString) = False
                        End If
                    Next
                    SkillTable.Rows.Add(Line)
                Next
                SkillTable.AcceptChanges()
            Else
                If Filters Is Nothing Then Return
                SkillTable.Rows.Clear()
                For Each Skill As VellaTo.GeneralDefinitions.Struct_Skill In AdminAPI.GetFilteredSkills(False, False)
                    Dim Published As Boolean = False
                    ' Nothing entries are skipped, and both regexes are trimmed before comparing,
                    ' so a stored " ^1" counts for a filter holding "^1".
                    For Each phone As VellaTo.GeneralDefinitions.Struct_SkillConversationClassFilter In Filters.Values.Where(Function(SContact) SContact IsNot Nothing AndAlso SContact.SkillID = Skill.ID AndAlso SContact.RegExpression.Trim = Me.ContactClassFilter.RegExpression.Trim)
                        Published = True
                        Dim add As Boolean = False
                        Dim Line As DataRow = Nothing
                        ' Looks for a row already made for this skill during this rebuild. The
                        ' check uses Is, so it only finds a row whose stored object is the same
                        ' instance as Skill; otherwise a new row is made.
                        For Each LineToCheck As DataRow In SkillTable.Rows
                            If LineToCheck("Skill") Is Skill Then
                                add = True
                                Line = LineToCheck
                                Exit For
                            End If
                        Next
                        If Not add Then
                            Line = SkillTable.NewRow
                        End If

                        ' The row gets the object found in AdminAPI.Skills under the skill ID as
                        ' text, replacing whatever it held.
                        Line("Skill") = AdminAPI.Skills.TryGetValue(phone.SkillID.ToString)

                        If IsNew = True Then
                            For Each channel As VellaTo.GeneralEnums.ChannelType In System.Enum.GetValues(GetType(VellaTo.GeneralEnums.ChannelType))
                                If channel <> VellaTo.GeneralEnums.ChannelType.Undefined Then
                                    Line(channel.ToString) = False
                                End If
                            Next
                        Else
                            ' A channel missing from AppliesTo, or a Nothing AppliesTo, shows
                            ' unchecked. For example, an AppliesTo holding a single channel set to
                            ' True checks that one column and leaves the rest False.
                            For Each channel As VellaTo.GeneralEnums.ChannelType In System.Enum.GetValues(GetType(VellaTo.GeneralEnums.ChannelType))
                                If channel <> VellaTo.GeneralEnums.ChannelType.Undefined Then
                                    If phone.AppliesTo IsNot Nothing AndAlso phone.AppliesTo.ContainsKey(channel) Then
                                        Line(channel.ToString) = phone.AppliesTo(channel)
                                    Else
                                        Line(channel.ToString) = False
                                    End If
                                End If
                            Next
                        End If
                        If Not add Then
                            SkillTable.Rows.Add(Line)
                        End If
                        ' AcceptChanges marks the loaded rows unchanged, so only later grid edits
                        ' count as changes in the table.
                        SkillTable.AcceptChanges()
                    Next
                    ' A skill with no matching filter still gets a row with all channels
                    ' unchecked, so it can be enabled in the grid and SaveContactS will create its
                    ' entry.
                    If Not Published Then
                        Dim add As Boolean = False
                        Dim Line As DataRow = Nothing
                        For Each LineToCheck As DataRow In SkillTable.Rows
                            If LineToCheck("Skill") Is Skill Then
                                add = True
                                Line = LineToCheck
                                Exit For
                            End If
                        Next
                        If Not add Then
                            Line = SkillTable.NewRow
                        End If
                        Line("Skill") = AdminAPI.Skills.TryGetValue(Skill.ID.ToString)
                        For Each channel As VellaTo.GeneralEnums.ChannelType In System.Enum.GetValues(GetType(VellaTo.GeneralEnums.ChannelType))
                            If channel <> VellaTo.GeneralEnums.ChannelType.Undefined Then
                                Line(channel.ToString) = False
                            End If
                        Next
                        If Not add Then
                            SkillTable.Rows.Add(Line)
                        End If
                        SkillTable.AcceptChanges()
                    End If
                Next

            End If

        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' An empty or Nothing skill list leaves nothing to edit, so the notice closes the form instead
    ''' of building the grid. GetFilteredSkills is called here twice and once more inside
    ''' _UpdateSkillListBox.
    ''' </summary>
    Private Sub UpdateOnSkills()
        Try
            If AdminAPI.GetFilteredSkills(False, False) IsNot Nothing Then
                If AdminAPI.GetFilteredSkills(False, False).Count <> 0 Then
                    UpdateSkillListBox()
                Else
                    SkillWarning()
                End If
            Else
                SkillWarning()
            End If
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
        HasChanges = False
    End Sub

    Private Sub SkillWarning()
        Try
            Me.BeginInvokeIfRequired(Sub()
                                         Try
                                             _SkillWarning()
                                         Catch ex As Exception
                                             SharedFunctions.AdminTrace.Error(ex)
                                         End Try
                                     End Sub)
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the missing-skill notice as a dialog and only then closes. ClosingOnError is set
    ''' before Me.Close so the closing handler does not offer to save.
    ''' </summary>
    Private Sub _SkillWarning()
        Try
            Me.BeginInvokeIfRequired(Sub()
                                         Try
                                             Dim InfoForm As New InfoForm(AdminAPI, 300)
                                             InfoForm.Text = wellevex.Localization.Localizer.Localize("ContactCreateFirstSkill")
                                             InfoForm.InfoText.Text = wellevex.Localization.Localizer.Localize("ContactCreateFirstSkill")
                                             SharedFunctions.ShowDialog(InfoForm)
                                             ClosingOnError = True
                                             Me.Close()
                                         Catch ex As Exception
                                             VellaTo.GeneralTrace.Trace.Error(ex)
                                         End Try
                                     End Sub)
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces Filters wholesale with the received set and rebuilds the grid from it; for a new
    ''' filter the rebuild ignores Filters and resets every row.
    ''' </summary>
    Private Sub server_OnSkillContactsReceived(sender As Object, e As wellevex.SkillConversationClassFiltersEventArgs) Handles AdminAPI.SkillConversationClassFiltersReceived
        Try
            Filters = e.Filters
            UpdateSkillListBox()
            HasChanges = False

        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the same guard as UpdateOnSkills to conversation classes. With none, the filter
    ''' cannot be given a class, so the form shows a notice and closes.
    ''' </summary>
    Private Sub Update_OnContactClassList()
        Try
            If Me.AdminAPI.ConversationClasses IsNot Nothing Then
                If Me.AdminAPI.ConversationClasses.Count <> 0 Then
                    UpdateContactClasses()
                Else
                    Warning()
                End If
            Else
                Warning()
            End If

            HasChanges = False
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try

    End Sub

    Private Sub Warning()
        Try
            Me.BeginInvokeIfRequired(Sub()
                                         Try
                                             _Warning()
                                         Catch ex As Exception
                                             SharedFunctions.AdminTrace.Error(ex)
                                         End Try
                                     End Sub)
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors _SkillWarning with the missing-class text. When both lists are empty, both notices
    ''' are handed on.
    ''' </summary>
    Private Sub _Warning()
        Try
            Me.BeginInvokeIfRequired(Sub()
                                         Try
                                             Dim InfoForm As New InfoForm(AdminAPI, 300)
                                             InfoForm.Text = wellevex.Localization.Localizer.Localize("ContactCreateFirstContactClass")
                                             InfoForm.InfoText.Text = wellevex.Localization.Localizer.Localize("ContactCreateFirstContactClass")
                                             SharedFunctions.ShowDialog(InfoForm)
                                             ClosingOnError = True
                                             Me.Close()
                                         Catch ex As Exception
                                             VellaTo.GeneralTrace.Trace.Error(ex)
                                         End Try
                                     End Sub)
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' AdminAPI is assigned before InitializeComponent, and the table columns are created before
    ''' SkillGrid is bound. The captions below look up the view's columns by the same names the
    ''' table uses.
    ''' </summary>
    Sub New(server As wellevex.AdminAPI)
        Try
            AdminAPI = server

            InitializeComponent()

            With SkillTable
                .Columns.Add("Skill", GetType(VellaTo.GeneralDefinitions.Struct_Skill))
                For Each ch As VellaTo.GeneralEnums.ChannelType In System.Enum.GetValues(GetType(VellaTo.GeneralEnums.ChannelType))
                    If ch <> VellaTo.GeneralEnums.ChannelType.Undefined Then .Columns.Add(ch.ToString, GetType(Boolean))
                Next
            End With

            SkillGrid.DataSource = SkillTable

            Me.SkillGridView.Columns("Skill").Caption = wellevex.Localization.Localizer.Localize("Skill")
            ' Only the channel flags are editable; the skill column is for display.
            Me.SkillGridView.Columns("Skill").OptionsColumn.AllowEdit = False

            For Each ch As VellaTo.GeneralEnums.ChannelType In System.Enum.GetValues(GetType(VellaTo.GeneralEnums.ChannelType))
                If ch <> VellaTo.GeneralEnums.ChannelType.Undefined Then Me.SkillGridView.Columns(ch.ToString).Caption = wellevex.Localization.Localizer.Localize(ch)
            Next
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Saves directly without the prompt. CancelClicked is then set so the close this starts skips
    ''' the prompt, and a failed save leaves the form open because the exception skips Me.Close.
    ''' </summary>
    Private Sub BTNSave_Click(sender As Object, e As EventArgs) Handles BTNSave.Click
        Try
            SaveContactS()
            HasChanges = False
            CancelClicked = True
            Me.Close()
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Try
            CancelClicked = True
            Me.Close()
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub Namen_Validated(sender As Object, e As EventArgs) Handles NameValue.Validated
        HasChanges = True
    End Sub

    Private Sub Description_Validated(sender As Object, e As EventArgs) Handles DescriptionValue.Validated
        HasChanges = True
    End Sub

    Private Sub Number_Validated(sender As Object, e As EventArgs) Handles NumberFilter.Validated
        HasChanges = True
    End Sub

    Private Sub ContactClassComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ContactClassComboBox.SelectedIndexChanged
        HasChanges = True
    End Sub

    ''' <summary>
    ''' Retitles the window as the name is typed, using the ContactPhone text rather than the one
    ''' Shown uses.
    ''' </summary>
    Private Sub Namen_EditControl_TextChanged(sender As Object, e As EventArgs) Handles NameValue.TextChanged
        Try
            Text = wellevex.Localization.Localizer.Localize("ContactPhone") + ": " + NameValue.Text
            HasChanges = True
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub Description_EditControl_TextChanged(sender As Object, e As EventArgs) Handles DescriptionValue.TextChanged
        HasChanges = True
    End Sub

    Private Sub Number_EditControl_TextChanged(sender As Object, e As EventArgs) Handles NumberFilter.TextChanged
        HasChanges = True
    End Sub

    ''' <summary>
    ''' Every edit revalidates the regex. Valid text restores the default colour and gives Save only
    ''' the state the Skill permission allows, so fixing the regex does not enable Save for a
    ''' restricted administrator. Invalid text, or a failure while checking, colours the field and
    ''' disables Save.
    ''' </summary>
    Private Sub NumberFilter_EditValueChanged(sender As Object, e As EventArgs) Handles NumberFilter.EditValueChanged
        Try
            If VellaTo.RegExParser.IsRegExpression(NumberFilter.Text) Then

                NumberFilter.ResetBackColor()

                CTRHelpers.SetControlState(BTNSave, AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.Skill_Configuration).Permission)

            Else
                NumberFilter.BackColor = Color.Coral
                BTNSave.Enabled = False
            End If

        Catch ex As Exception

            Try
                NumberFilter.BackColor = Color.Coral
                BTNSave.Enabled = False
            Catch ex7 As Exception
                SharedFunctions.AdminTrace.Error(ex)
            End Try

        End Try
    End Sub

    ''' <summary>
    ''' A help request opens the location AdminAPI reports through Process.Start; a failure is only
    ''' logged.
    ''' </summary>
    Private Sub Help_Requested(sender As Object, hlpevent As HelpEventArgs) Handles Me.HelpRequested
        Try
            Process.Start(AdminAPI.GetHelpLocation())
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Public OriginalNumber As String = ""
End Class
