' Dialog for naming a skill qualification: the caller creates it with an AdminAPI, then assigns
' Qualification, which fills the name box. Save copies the edited name into the stored structure,
' sends it to the server and closes; Cancel closes without sending.
Imports wellevex.Localization
Imports wellevex
Imports VellaTo.GeneralDefinitions
Imports CCAdministrationShared

Public Class SkillQualificationForm
    Private AdminAPI As AdminAPI
    Private _Qualification As VellaTo.GeneralDefinitions.Struct_SkillQualification

    Public Property Qualification As VellaTo.GeneralDefinitions.Struct_SkillQualification
        Get
            Return _Qualification
        End Get
        Set(value As VellaTo.GeneralDefinitions.Struct_SkillQualification)
            _Qualification = value
            NameValue.Text = _Qualification.Name
            ' Both values being -1 marks a new record, which gets the next level above the
            ' server's current maximum, e.g. maximum 4 gives 5.
            If _Qualification.Qualification = -1 And _Qualification.ID = -1 Then _Qualification.Qualification = AdminAPI.MaxSkillQualification() + 1
        End Set
    End Property

    Private Sub QualificationForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Try
            Me.Text = Localizer.Localize("Qualification")
            ' The label reuses the localized window title instead of its own text.
            NameLabel.Text = Me.Text
            BTNCancel.Text = Localizer.Localize(BTNCancel)
            BTNSave.Text = Localizer.Localize(BTNSave)
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try

    End Sub

    Public Sub New(ByVal server As AdminAPI)
        MyBase.New()
        Try
            ' Stored first because the Qualification setter calls AdminAPI.
            AdminAPI = server
            InitializeComponent()
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try

    End Sub

    Private Sub BTNSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNSave.Click
        ' With on the field edits the stored structure itself, not a copy.
        With _Qualification
            .Name = NameValue.Text
        End With

        AdminAPI.Request_Admin_Save_SkillQualification(_Qualification)
        Me.Close()

    End Sub

    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.Close()
    End Sub

    Private Sub Help_Requested(
        sender As Object,
        hlpevent As HelpEventArgs) Handles Me.HelpRequested

        Try
            ' open the help information
            Process.Start(AdminAPI.GetHelpLocation)
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try

    End Sub

End Class
