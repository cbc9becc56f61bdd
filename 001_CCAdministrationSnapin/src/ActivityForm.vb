#Region " Imports "

Imports DevExpress.XtraEditors
Imports wellevex
Imports wellevex.Localization
Imports CCAdministrationShared.SharedFunctions
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralTrace

Imports VellaTo.AgentAPI.Functions
Imports VellaTo.Permissions.Base
Imports VellaTo.Permissions.Permissions_Definitions
Imports CCAdministrationShared

#End Region

''' <summary>
''' Dialog that edits one Struct_Activity in place; SaveActivity writes the editor values into the
''' same object and sends it to the admin server.
''' </summary>
Public Class ActivityForm

#Region " Declarations "

    ''' <summary>
    ''' gets or sets the current ActivityType
    ''' </summary>
    Private m_ActivityType As Struct_Activity

    ''' <summary>
    ''' inidicates of we create a new activitytype
    ''' </summary>
    Public IsNew As Boolean

    Private WithEvents AdminAPI As AdminAPI ' The instance of the SA layer

    Private AgentData As Collection 'The instance of the Agent cc-layer Client

    Private IsClosed As Boolean = False 'Indicates if the form is closed

    Private HasChanges As Boolean = False ' indicates, if the formdata has changed

    Private CancelClicked As Boolean = False ' indicates, if the cancel button was clicked

    ''' <summary>
    ''' Name the activity had when it was handed in, kept apart from Activity.Name, which
    ''' SaveActivity overwrites; empty for a new activity.
    ''' </summary>
    Public OriginalActivityName As String

#End Region

#Region " Profile "

    Private Sub ApplyProfile()

        Try
            ' _ApplyProfile touches controls, so it goes through BeginInvokeIfRequired; errors
            ' inside the delegate are traced there, because they need not surface at this call.
            Me.BeginInvokeIfRequired(Sub()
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

            ' do nothing if loggedin admin has full access
            If (AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Activity_Configuration) = (Permission.Full)) Then
                Return
            End If

            ' Without full access, the controls follow the PermissionsManagment permission of the
            ' logged-in profile.
            CTRHelpers.SetControlState(Me, AdminAPI.LoggedinAdministrator.PermissionProfile.Permission(General_PermissionElement.Admin_ProfileConfiguration).Permission)

            ' SetControlState may disable every control, so Cancel is re-enabled to leave the user
            ' a way out.
            Me.BTNCancel.Enabled = True

            ' Marks the dialog as cancelled so that closing it never offers to save for an
            ' administrator whose controls were restricted above.
            CancelClicked = True

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub

#End Region

#Region " ACTIONS "

#Region " Control "

    ''' <summary>
    ''' gets or sets the activitytype to edit...
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Property Activity() As Struct_Activity
        Get
            Return m_ActivityType
        End Get
        Set(ByVal Value As Struct_Activity)
            m_ActivityType = Value

            Try
                If Value IsNot Nothing Then
                    ' Remembered here so the name before editing is still known after SaveActivity
                    ' changes it.
                    OriginalActivityName = Value.Name
                Else
                    OriginalActivityName = ""
                End If

            Catch ex As Exception
                AdminTrace.Error(ex)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' handles the closed state of the form
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub ActivityTypesForm_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed

        Try
            ' discarding cc-layer connection...
            AdminAPI = Nothing
            ' Drops the references to the admin server and agent data once the form has closed.
            AgentData = Nothing

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' handles the closing state of the form
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ActivityTypesForm_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        Try
            ' check, if the form data has changed and 
            ' if an activitytype is assigned..

            If CancelClicked = False AndAlso HasChanges AndAlso Me.NameValue.Text <> "" Then
                Try
                    Me.BeginInvokeIfRequired(Sub()
                                                 Try

                                                     Dim dialogForm As New SaveForm(AdminAPI)
                                                     dialogForm.InfoText.Text = Localizer.Localize("SaveActivityType") & System.Environment.NewLine & Me.NameValue.Text

                                                     ' No discards, OK saves, Abort keeps the form open;
                                                     ' any other result leaves e.Cancel as it is.
                                                     Select Case CCAdministrationShared.SharedFunctions.ShowDialog(dialogForm)

                                                         Case Windows.Forms.DialogResult.No
                                                             ' discard the data...
                                                             e.Cancel = False

                                                         Case Windows.Forms.DialogResult.OK
                                                             ' save the data...
                                                             SaveActivity()


                                                         Case Windows.Forms.DialogResult.Abort
                                                             e.Cancel = True
                                                     End Select

                                                 Catch ex As Exception
                                                     Trace.Error(ex)
                                                 End Try
                                             End Sub)
                Catch ex As Exception
                    AdminTrace.Error(ex)
                Finally
                    ' The form is disposed unless the prompt kept it open.
                    If Not e.Cancel Then
                        Me.Dispose()
                    End If
                End Try

            Else
                e.Cancel = False
                Me.Dispose()
            End If

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Sets the values specified by the form contrls
    ''' to the Activity given to this form control... 
    ''' (ActivityType)...
    ''' </summary>
    ''' <remarks></remarks>
	Private Sub SaveActivity()
		Try
            Activity.Description = Me.DescriptionValue.Text
            Activity.Name = Me.NameValue.Text

            ' The duration is stored in whole seconds, e.g. 00:10:00 becomes 600.
            Activity.Duration = CInt(Me.MaxDuartionValue.EditTimeSpan.TotalSeconds)
            Activity.IsBusyTime = Me.IsBusyBTN.Checked
            Activity.AllowCalls = Me.AllowCallsCB.Checked
            Activity.AnswerBySupervisor = Me.AnswerBySuvervisorCheckEdit.Checked
            Activity.AutomaticRelease = Me.AutomaticReleaseCheckEdit.Checked
            Activity.SkipInEscalation = Me.SkipInEscalationCheckEdit.Checked

            ' tell the SA to set the Activity (ActivityType)...
            AdminAPI.Request_Admin_Save_Activity(Activity)

        Catch ex As Exception
            AdminTrace.Error(ex)
            Throw
        End Try
	End Sub

    ''' <summary>
    ''' handles the shown state of the form.
    ''' loads the data for the given activitytype from
    ''' the rm-layer...
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
	Private Sub ActivityTypesForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown

		Try

			Me.NameLabel.Text = Localizer.Localize("Name")
			Me.DescriptionLabel.Text = Localizer.Localize("Description")
			Me.MaxDuartionLabel.Text = Localizer.Localize("MaxDuration")

			If (IsNew) Then
				Me.Text = Localizer.Localize("Activity")
			Else
				Me.Text = Localizer.Localize("Activity") & ": " & Localizer.Localize(Activity)
			End If

			Me.BTNCancel.Text = Localizer.Localize(Me.BTNCancel)
			Me.BTNSave.Text = Localizer.Localize("BTNSave")
			Me.IsBusyBTN.Text = Localizer.Localize("IsBusyTime")
            Me.AllowCallsCB.Text = Localizer.Localize("AllowContacts")
            Me.AnswerBySuvervisorCheckEdit.Text = Localizer.Localize(Me.AnswerBySuvervisorCheckEdit)
            Me.AutomaticReleaseCheckEdit.Text = Localizer.Localize(Me.AutomaticReleaseCheckEdit)
            Me.SkipInEscalationCheckEdit.Text = Localizer.Localize(Me.SkipInEscalationCheckEdit)


		Catch ex As Exception
			AdminTrace.Error(ex)
		End Try

		' Setting the editors below fires their TextChanged handlers, so HasChanges is cleared
		' again at the end of this block.
		Try

			' add a new element if this formdata is defined to be NEW
			If (IsNew = True) Then
				' A new activity replaces whatever was assigned through the Activity property.
				m_ActivityType = New VellaTo.GeneralDefinitions.Struct_Activity()
                OriginalActivityName = ""
                Me.DescriptionValue.Text = ""
				Me.NameValue.Text = ""
				' A new activity starts with 600 seconds, i.e. ten minutes.
				Me.MaxDuartionValue.EditTimeSpan = New TimeSpan(0, 0, 600)

			Else
				Me.DescriptionValue.Text = Activity.Description
				Me.NameValue.Text = Activity.Name
				If (Activity.Duration >= 0) Then
                    ' Seconds above 59 carry into minutes and hours, e.g. 3725 shows as 01:02:05.
                    Me.MaxDuartionValue.EditTimeSpan = New TimeSpan(0, 0, Activity.Duration)
                Else
                    ' A negative stored duration is shown as zero, and saving writes that zero
                    ' back.
                    Me.MaxDuartionValue.EditTimeSpan = TimeSpan.Zero
                End If
				Me.IsBusyBTN.Checked = Activity.IsBusyTime
                Me.AllowCallsCB.Checked = Activity.AllowCalls
                Me.AnswerBySuvervisorCheckEdit.Checked = Activity.AnswerBySupervisor
                Me.AutomaticReleaseCheckEdit.Checked = Activity.AutomaticRelease
                Me.SkipInEscalationCheckEdit.Checked = Activity.SkipInEscalation

			End If

            ' reset the changes field...
            HasChanges = False

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

        Me.NameValue.Focus()

        ' Apply the profile...
        ApplyProfile()

    End Sub

#End Region

#Region " CTR "

    ''' <summary>
    ''' the form contructor
    ''' </summary>
    ''' <param name="server"></param>
	Public Sub New(ByVal server As AdminAPI)

		Try
			Me.AdminAPI = server

			' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
			InitializeComponent()

			' Hinzufügungen nach dem InitializeComponent()-Aufruf.

		Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub

#End Region

#Region " GUI "

    ''' <summary>
    ''' saves the values given by this form
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub BTNSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNSave.Click

        Try

            SaveActivity()
            HasChanges = False
            ' Keeps FormClosing from offering to save a second time.
            CancelClicked = True
            Me.Close()

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' cancels any data entry...
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub BTNCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles BTNCancel.Click

        Try

            ' Escape also ends up here, since this button is the form's CancelButton; the flag
            ' makes closing skip the save prompt and drop the edits.
            CancelClicked = True
            Me.Close()

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' sets the hasChanges flag to true...
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub NameEB_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles NameValue.Validated
        HasChanges = True
    End Sub

    ''' <summary>
    ''' sets the hasChanges flag to true...
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub DescriptionEB_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles DescriptionValue.Validated
        HasChanges = True
    End Sub

    ''' <summary>
    ''' set the hasChanges flag to true...
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub DurationSpan_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MaxDuartionValue.TextChanged
        HasChanges = True
    End Sub


    ''' <summary>
    ''' sets the hasChanges flag to true...
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub DescriptionEB_EditControl_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DescriptionValue.TextChanged
        Me.HasChanges = True
    End Sub

    ''' <summary>
    ''' sets the haschanged flag to true
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    Private Sub NameEB_EditControl_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles NameValue.TextChanged
        Try
            HasChanges = True
            ' The title follows the typed name, replacing the title set when the form was shown.
            Me.Text = String.Format("{0}: {1}", Localizer.Localize("ActivityManagement"), NameValue.Text)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub Help_Requested(sender As Object, hlpevent As System.Windows.Forms.HelpEventArgs) Handles MyBase.HelpRequested
        Try
            ' Opens the help location supplied by the admin server with the shell's default
            ' handler.
            Process.Start(AdminAPI.GetHelpLocation)
		Catch ex As Exception
			AdminTrace.Error(ex)
        End Try
    End Sub

#End Region

#End Region

End Class
