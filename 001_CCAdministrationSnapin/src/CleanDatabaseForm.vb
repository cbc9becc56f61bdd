' Provides a dialog that collects a cutoff date and a set of agents, skills and languages for a
' database cleanup. The constructor localizes captions and sets the date editor's default. The
' three lists are filled from the AdminAPI only when the form is first shown. OK asks for a second
' confirmation through a SaveForm before setting the dialog result. The public properties read the
' controls' state at the moment they are called, so they reflect whatever is checked when the
' dialog is read after closing.
Imports System
Imports System.Linq
Imports System.Collections.Generic
Imports VellaTo.GeneralDefinitions
Imports wellevex
Imports myCC.Client
Imports wellevex.Localization
Imports CCAdministrationShared
Imports DevExpress.XtraEditors.Controls

Public Class CleanDatabaseForm

    Private WithEvents API As AdminAPI

    Sub New(ByVal API As AdminAPI)

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.API = API
        Me.Text = Localizer.Localize(Me)
        Me.CleanDatabaseDateLabel.Text = Localizer.Localize(Me.CleanDatabaseDateLabel)
        ' The default cutoff is exactly one year before today's date, with no time part.
        Me.CleanDateEdit.EditValue = DateAndTime.Today.AddYears(-1)
        Me.AgentsLabel.Text = Localizer.Localize("Agents")
        Me.SkillsLabel.Text = Localizer.Localize("Skills")
        Me.LanguagesLabel.Text = Localizer.Localize("Languages")
        Me.AllLanguages_CB.Text = Localizer.Localize("SelectAllLangauges")
        Me.AllSkills_CB.Text = Localizer.Localize("SelectAllSkills")
        Me.AllAgents_CB.Text = Localizer.Localize("SelectAllAgents")
        Me.BTN_OK.Text = Localizer.Localize("OK")
        Me.BTN_Cancel.Text = Localizer.Localize("Cancel")
    End Sub


    Public ReadOnly Property DeleteStartTime As Date
        Get
            ' EditValue holds the Date assigned in the constructor unless the user changes it in
            ' the editor.
            Return CDate(Me.CleanDateEdit.EditValue)
        End Get
    End Property

    Public ReadOnly Property SkillsToDelete As List(Of Struct_Skill)
        Get
            ' When nothing is checked this returns Nothing, not an empty list, so callers must
            ' treat Nothing as "no skills selected".
            If Me.SkillsListBox.CheckedItems.Count > 0 Then
                Dim selectedSkills As New List(Of Struct_Skill)
                For Each skill As DevExpress.XtraEditors.Controls.CheckedListBoxItem In Me.SkillsListBox.CheckedItems
                    ' Each checked entry is read back through its ListBoxItem Value, which is the
                    ' Struct_Skill object added in CleanDatabaseForm_Shown.
                    selectedSkills.Add(CType(skill, DevExpress.XtraEditors.Controls.ListBoxItem).Value)
                Next

                Return selectedSkills
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property AgentsToDelete As List(Of Struct_Agent)
        Get
            ' Same contract as SkillsToDelete: Nothing when no agent is checked, otherwise one
            ' entry per checked item in list order.
            If Me.AgentsListBox.CheckedItems.Count > 0 Then
                Dim selectedAgents As New List(Of Struct_Agent)
                For Each agent As DevExpress.XtraEditors.Controls.CheckedListBoxItem In Me.AgentsListBox.CheckedItems
                    selectedAgents.Add(CType(agent, DevExpress.XtraEditors.Controls.ListBoxItem).Value)
                Next

                Return selectedAgents
            Else
                Return Nothing
            End If
        End Get
    End Property

    Public ReadOnly Property LanguagesToDelete As List(Of Struct_Language)
        Get
            ' Same contract again: Nothing for an empty selection, otherwise the checked
            ' languages.
            If Me.LanguagesListBox.CheckedItems.Count > 0 Then
                Dim selectedLanguages As New List(Of Struct_Language)
                For Each language As DevExpress.XtraEditors.Controls.CheckedListBoxItem In Me.LanguagesListBox.CheckedItems
                    selectedLanguages.Add(CType(language, DevExpress.XtraEditors.Controls.ListBoxItem).Value)
                Next

                Return selectedLanguages
            Else
                Return Nothing
            End If
        End Get
    End Property

    Private Sub CleanDatabaseForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            Me.Cursor = Cursors.WaitCursor
            'Añadimos los agentes
            Me.AgentsListBox.SuspendLayout()
            ' The list is cleared before filling, so a repeated Shown event cannot add duplicate
            ' entries.
            Me.AgentsListBox.Items.Clear()
            Me.AgentsListBox.SortOrder = Windows.Forms.SortOrder.Ascending
            ' Agents are added in one AddRange call, while skills and languages are added one by
            ' one from their own API queries.
            Me.AgentsListBox.Items.AddRange(API.Agents.ToArray)
            Me.AgentsListBox.ResumeLayout()
            'Añadimos los skills
            Me.SkillsListBox.SuspendLayout()
            Me.SkillsListBox.Items.Clear()
            Me.SkillsListBox.SortOrder = Windows.Forms.SortOrder.Ascending
            ' GetFilteredSkills returns a keyed collection, and only its values are placed in the
            ' list.
            For Each skill In API.GetFilteredSkills(True, True).Values

                Me.SkillsListBox.Items.Add(skill)
            Next
            Me.SkillsListBox.ResumeLayout()
            'Añadimos los languages
            Me.LanguagesListBox.SuspendLayout()
            Me.LanguagesListBox.Items.Clear()
            Me.LanguagesListBox.SortOrder = Windows.Forms.SortOrder.Ascending
            For Each Language As Struct_Language In API.GetAllLanguages(True, True)
                Me.LanguagesListBox.Items.Add(Language)
            Next
            Me.LanguagesListBox.ResumeLayout()

        Catch ex As Exception
            'Report the error and block the cleanup, since the lists may be incomplete
            Me.BTN_OK.Enabled = False
            MessageBox.Show(Me, ex.Message, Me.Text, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' The Finally block restores the cursor whether loading succeeded or threw.
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub BTNOK_Click(sender As Object, e As EventArgs) Handles BTN_OK.Click
        'Asking if they want to continue
        Dim SaveForm As New SaveForm(API)
        SaveForm.Text = Localizer.Localize("Info")
        SaveForm.InfoText.Text = Localizer.Localize("AskCleanDataBase")
        ' Any confirmation result other than OK, including closing the confirmation box, turns the
        ' whole dialog into a Cancel.
        If SharedFunctions.ShowDialog(SaveForm) <> Windows.Forms.DialogResult.OK Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
        ' DialogResult is set before Close, so the caller sees OK only after both this dialog and
        ' the confirmation were accepted.
        Me.Close()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub AllAgents_CB_CheckedChanged(sender As Object, e As EventArgs) Handles AllAgents_CB.CheckedChanged
        If AllAgents_CB.Checked Then
            Me.AgentsListBox.CheckAll()
        Else
            ' Unchecking the box clears every check in the list, including items the user checked
            ' individually.
            Me.AgentsListBox.UnCheckAll()
        End If
    End Sub

    Private Sub AllLanguages_CB_CheckedChanged(sender As Object, e As EventArgs) Handles AllLanguages_CB.CheckedChanged
        If AllLanguages_CB.Checked Then
            Me.LanguagesListBox.CheckAll()
        Else
            ' The same all-or-nothing rule as the agent list applies to languages.
            Me.LanguagesListBox.UnCheckAll()
        End If
    End Sub

    Private Sub AllSkills_CB_CheckedChanged(sender As Object, e As EventArgs) Handles AllSkills_CB.CheckedChanged
        If AllSkills_CB.Checked Then
            Me.SkillsListBox.CheckAll()
        Else
            ' The same all-or-nothing rule applies to skills.
            Me.SkillsListBox.UnCheckAll()
        End If
    End Sub
End Class
