' Dialog for editing one language qualification record. The caller passes an admin API to the
' constructor and sets Qualification before showing the form. Save copies the name box into the
' record, sends it to the server and closes, while Cancel just closes.
Imports CCAdministrationShared.SharedFunctions
Imports VellaTo.GeneralDefinitions
Imports wellevex.Localization

Public Class LanguageQualificationForm
    Private AdminAPI As wellevex.AdminAPI
    Private _Qualification As Struct_LanguageQualification

    Public Property Qualification() As Struct_LanguageQualification
        Get
            Return _Qualification
        End Get
        Set(ByVal value As Struct_LanguageQualification)
            _Qualification = value
            NameValue.Text = _Qualification.Name
            ' Both fields at -1 marks a new record, which gets the level one above the server's
            ' current maximum (max 3 gives 4).
            If (_Qualification.Qualification = -1 And _Qualification.ID = -1) Then
                _Qualification.Qualification = AdminAPI.MaxLanguageQualification + 1
            End If
        End Set
    End Property

    Private Sub QualificationForm_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        Try
            Text = Localizer.Localize("Qualification")
            ' The label reuses the localized window title.
            NameLabel.Text = Text
            BTNCancel.Text = Localizer.Localize(BTNCancel)
            BTNSave.Text = Localizer.Localize(BTNSave)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Public Sub New(ByVal server As wellevex.AdminAPI)
        Try
            ' The Qualification setter reads MaxLanguageQualification from this API, so it must be
            ' stored first.
            AdminAPI = server
            InitializeComponent()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub BTNSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNSave.Click
        With _Qualification
            .Name = NameValue.Text
        End With
        AdminAPI.Request_Admin_Save_LanguageQualification(_Qualification)
        Me.Close()
    End Sub

    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.Close()
    End Sub

    Private Sub Help_Requested(ByVal sender As Object, ByVal hlpevent As HelpEventArgs) Handles Me.HelpRequested
        Try
            ' Opens the help location through the shell, and failures are only logged.
            Process.Start(AdminAPI.GetHelpLocation)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

End Class
