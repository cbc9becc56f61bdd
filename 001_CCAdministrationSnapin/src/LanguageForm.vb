' Edits one language record (name, description, a mail reply tag of at most five characters and a
' spell-check dictionary) and sends it to the server through the admin API given to the
' constructor. Callers set Language and IsNew before showing the form; Shown then copies Language
' into the editors, fills the dictionary list and applies the administrator's permission profile.
' SaveLanguage copies the editors back and picks the create or update path from IsNew.
' CancelClicked decides whether closing asks to save: Save and Cancel set it before Close, so only
' other ways of closing reach the save prompt.
Imports System.Windows.Forms
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors
Imports System.ComponentModel
Imports System.Runtime.CompilerServices
Imports CCAdministrationShared
Imports VellaTo

Public Class LanguageForm

#Region " Private Members "
    Private WithEvents AdminAPI As wellevex.AdminAPI
    Private AgentData As Collection
    Private LanguageQualifications As Collection
    ''' <summary>
    ''' Set by the caller before the form is shown; SaveLanguage writes the edited values into this
    ''' field before sending it.
    ''' </summary>
    Public Language As VellaTo.GeneralDefinitions.Struct_Language = New VellaTo.GeneralDefinitions.Struct_Language()
    ''' <summary>
    ''' Chooses the create or save text in the close prompt, the window title in Shown, and whether
    ''' the ID is reset to -1 on save.
    ''' </summary>
    Public IsNew As Boolean = False
    Private IsClosed As Boolean = False
    ''' <summary>
    ''' Set by the edit handlers and cleared in Shown after the editors are filled, because filling
    ''' NameValue and DescriptionValue raises TextChanged.
    ''' </summary>
    Private HasChanges As Boolean = False
    ''' <summary>
    ''' True only when Close comes from the Save or Cancel button, which makes FormClosing skip the
    ''' save prompt.
    ''' </summary>
    Private CancelClicked As Boolean = False
#End Region

#Region " Eventhandler "
    ''' <summary>
    ''' Drops the references to the API and the data once the form is gone.
    ''' </summary>
    Private Sub LanguageForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            AdminAPI = Nothing
            Language = Nothing
            AgentData = Nothing
            LanguageQualifications = Nothing
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Without a button click, the user is asked whether to save. No closes without saving, OK
    ''' saves and keeps the form open if SaveLanguage throws, and Abort keeps it open. Any other
    ''' result leaves e.Cancel as it was.
    ''' </summary>
    Private Sub LanguageForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            If Not CancelClicked Then
                Me.BeginInvokeIfRequired(
                        Sub()
                            Try
                                Dim SaveDialog As SaveForm = New SaveForm(Me.AdminAPI)
                                If Me.IsNew Then
                                    SaveDialog.InfoText.Text = (wellevex.Localization.Localizer.Localize("LanguageCreate") + Environment.NewLine + Me.NameValue.Text)
                                Else
                                    SaveDialog.InfoText.Text = (wellevex.Localization.Localizer.Localize("LanguageSave") + Environment.NewLine + Me.NameValue.Text)
                                End If
                                SaveDialog.Text = wellevex.Localization.Localizer.Localize("LanguageSave")
                                Select Case CCAdministrationShared.SharedFunctions.ShowDialog(SaveDialog)
                                    Case DialogResult.No
                                        e.Cancel = False
                                        Exit Select
                                    Case DialogResult.OK
                                        Try
                                            Me.SaveLanguage()
                                        Catch
                                            e.Cancel = True
                                        End Try
                                        Exit Select
                                    Case DialogResult.Abort
                                        e.Cancel = True
                                        Exit Select
                                End Select
                            Catch ex As Exception
                                VellaTo.GeneralTrace.Trace.Error(ex)
                            End Try
                        End Sub)
            Else
                e.Cancel = False
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        Finally
            ' Dispose runs only when the close is not cancelled, so a form kept open stays usable.
            If Not e.Cancel Then Me.Dispose()
        End Try
    End Sub

    Private Sub LanguageForm_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        Try
            Me.NameLabel.Text = wellevex.Localization.Localizer.Localize("Name")
            Me.DescriptionLabel.Text = wellevex.Localization.Localizer.Localize("Description")
            Me.MailReplyTagLBL.Text = wellevex.Localization.Localizer.Localize("MailReplyTag")
            Me.DictionaryLabel.Text = wellevex.Localization.Localizer.Localize("SpellCheckCulture")
            Me.BTNCancel.Text = wellevex.Localization.Localizer.Localize(Me.BTNCancel)
            Me.BTNSave.Text = wellevex.Localization.Localizer.Localize("BTNSave")
            If Me.IsNew Then
                Me.Text = wellevex.Localization.Localizer.Localize("Language")
            Else
                Me.Text = wellevex.Localization.Localizer.Localize("Language") + ": " + Me.Language.Name
            End If
            Me.DescriptionValue.Text = Me.Language.Description
            Me.NameValue.Text = Me.Language.Name
            Me.MailReplyTagEB.Text = Me.Language.MailReplyTag
            ' Must follow the assignments above, which already set the flag through TextChanged.
            Me.HasChanges = False
            ApplyProfile()

            'Load Dictionaries
            For Each SpellCheckDict As VellaTo.GeneralDefinitions.Struct_SpellCheckerDictionary In Me.AdminAPI.SpellCheckerDictionaries
                Me.DictionaryComboBox.Properties.Items.Add(SpellCheckDict)
                ' A dictionary is selected only if its DictionaryOriginalName equals the
                ' language's DictionaryName; every dictionary is still added, and if several
                ' match, the last one stays selected.
                If Me.Language IsNot Nothing Then
                    If SpellCheckDict.DictionaryOriginalName = Me.Language.DictionaryName Then
                        Me.DictionaryComboBox.SelectedItem = SpellCheckDict
                    End If
                End If
            Next

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
        ' Outside the Try, so the name field gets focus even when loading failed.
        Me.NameValue.Focus()
    End Sub

    ''' <summary>
    ''' The API given here is later used for dictionaries, saving, permissions and the help
    ''' location.
    ''' </summary>
    Public Sub New(ByVal server As wellevex.AdminAPI)
        MyBase.New()
        Try
            Me.AdminAPI = server
            InitializeComponent()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub BTNSave_Click(sender As Object, e As EventArgs) Handles BTNSave.Click
        Try
            ' SaveLanguage has already shown the error message, so this Catch only traces it.
            SaveLanguage()
            HasChanges = False
            ' This stops FormClosing from asking to save again. SaveLanguage passes its errors
            ' on, so the form stays open when saving throws.
            CancelClicked = True
            Me.Close()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Try
            ' Lets FormClosing skip the prompt and dispose the form without saving.
            CancelClicked = True
            Me.Close()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub Language_Validated(sender As Object, e As EventArgs) Handles NameValue.Validated
        Me.HasChanges = True
    End Sub

    Private Sub Description_Validated(sender As Object, e As EventArgs) Handles DescriptionValue.Validated
        Me.HasChanges = True
    End Sub

    ''' <summary>
    ''' Keeps the title in step with the typed name, in new mode too, replacing the plain title set
    ''' in Shown.
    ''' </summary>
    Private Sub Language_EditControl_TextChanged(sender As Object, e As EventArgs) Handles NameValue.TextChanged
        Try
            Me.Text = wellevex.Localization.Localizer.Localize("Language") + ": " + Me.NameValue.Text
            Me.HasChanges = True
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub Description_EditControl_TextChanged(sender As Object, e As EventArgs) Handles DescriptionValue.TextChanged
        Me.HasChanges = True
    End Sub

    ''' <summary>
    ''' Rejects any edit that would make the tag longer than five characters: typing a sixth
    ''' character into "ABCDE" gives NewValue "ABCDEF", length 6, so the change is cancelled, a beep
    ''' sounds and "ABCDE" remains. An empty new value is allowed.
    ''' </summary>
    Private Sub MailReplyTagEB_EditValueChanging(sender As Object, e As ChangingEventArgs) Handles MailReplyTagEB.EditValueChanging
        Try
            If e.NewValue IsNot Nothing Then
                If e.NewValue.ToString.Length > 5 Then
                    e.Cancel = True
                    Beep()
                End If
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
    Private Sub Help_Requested(ByVal sender As System.Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles MyBase.HelpRequested

        Try
            ' Opens the help location from the API with the shell's default handler.
            Process.Start(Me.AdminAPI.GetHelpLocation)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub

#End Region
#Region " Private Methods "

    ''' <summary>
    ''' Copies the editors into Language and sends it. If no item is selected, or the selection is
    ''' not a dictionary record, an empty dictionary name is stored. Errors are traced, shown in a
    ''' message box and rethrown, so BTNSave_Click and the close prompt can keep the form open.
    ''' </summary>
    Private Sub SaveLanguage()
        Try
            Language.Description = Me.DescriptionValue.Text
            Language.Name = Me.NameValue.Text
            Language.MailReplyTag = Me.MailReplyTagEB.Text
            If Me.DictionaryComboBox.SelectedItem IsNot Nothing AndAlso TypeOf (Me.DictionaryComboBox.SelectedItem) Is VellaTo.GeneralDefinitions.Struct_SpellCheckerDictionary Then
                Language.DictionaryName = CType(Me.DictionaryComboBox.SelectedItem, VellaTo.GeneralDefinitions.Struct_SpellCheckerDictionary).DictionaryOriginalName
            Else
                Language.DictionaryName = String.Empty
            End If

            If Me.IsNew Then
                LanguageAdded(Language)
            Else
                LanguageChanged(Language)
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
            XtraMessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
            Throw
        End Try
    End Sub

    Private Sub LanguageAdded(
            ByVal Language As VellaTo.GeneralDefinitions.Struct_Language
    )
        Try
            ' A new language is always sent with ID -1, whatever ID the record held before.
            Language.ID = -1
            AdminAPI.Request_Admin_Save_Language(Language)

        Catch ex As Exception
            AdminTrace.Error(ex)
            Throw
        End Try
    End Sub

    Private Sub LanguageChanged(
            ByVal Language As VellaTo.GeneralDefinitions.Struct_Language
    )
        Try

            ' Same request as for a new record, but the ID is left as it was loaded.
            AdminAPI.Request_Admin_Save_Language(Language)

        Catch ex As Exception
            AdminTrace.Error(ex)
            Throw
        End Try
    End Sub

#End Region
#Region " Controlmanagement "

    ''' <summary>
    ''' Runs the profile check through BeginInvokeIfRequired so control states are changed on the
    ''' form's thread; errors from either level are only traced.
    ''' </summary>
    Private Sub ApplyProfile()
        Try
            Me.BeginInvokeIfRequired(
                    Sub()
                        Try
                            _ApplyProfile()
                        Catch ex As Exception
                            AdminTrace.Error(ex)
                        End Try
                    End Sub)

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub _ApplyProfile()
        Try

            ' With no permission for this configuration area, the controls keep their designer
            ' state.
            If Me.AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.BoilerPlate_Configuration) = VellaTo.Permissions.Base.Permission.None Then Exit Try

            ' Sets the form's controls from the administrator's permission level for this area.
            CTRHelpers.SetControlState(Me, Me.AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.General_PermissionElement.BoilerPlate_Configuration).Permission)

            ' Re-enabled after the state change so an administrator with reduced rights can still
            ' leave without saving.
            Me.BTNCancel.Enabled = True
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

#End Region
End Class
