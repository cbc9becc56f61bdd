' Lets a user ask the client API to delete or anonymize a given piece of personal data, and shows
' the server's result in an info form. The toggle switch picks the request type. The Api property
' must be set before the button is clicked, and results arrive through the WithEvents field it
' assigns.
Imports wellevex.Client.EventArgClasses
Imports wellevex.Localization
Imports DevExpress.XtraEditors
Imports VellaTo
Public Class PersonalDataManager
    Implements IUITranslation
    ''' <summary>
    ''' Because the field is WithEvents, assigning a new API through the property moves both result
    ''' handlers to the new instance.
    ''' </summary>
    Private WithEvents _Api As wellevex.Client.ClientAPI
    Public Sub New()
        InitializeComponent()
        TranslateUI()
    End Sub

    Public Property Api As wellevex.Client.ClientAPI
        Get
            Return _Api
        End Get
        Set(value As wellevex.Client.ClientAPI)
            _Api = value
        End Set
    End Property

    Public Sub TranslateUI() Implements IUITranslation.TranslateUI
        ModeToggleSwitch.Properties.OnText = Localizer.Localize("Delete")
        ModeToggleSwitch.Properties.OffText = Localizer.Localize("Anonymize")
        PersonalDataLabelControl.Text = Localizer.Localize("PersonalData")
        CharsToHideLabelControl.Text = Localizer.Localize("CharsToHide")
        SendRequestSimpleButton.Text = Localizer.Localize("OK")
    End Sub

    Private Sub SendRequestSimpleButton_Click(sender As Object, e As EventArgs) Handles SendRequestSimpleButton.Click
        Try
            ' On means Delete, matching the OnText set in TranslateUI.
            If ModeToggleSwitch.IsOn Then
                Api.RequestDeletePersonalData(PersonalDataTextEdit.Text)
            Else
                ' CShort throws on empty or non-numeric text or values above 32767. That
                ' exception, like one from an unset Api, is caught and traced, so no request is
                ' sent.
                Api.RequestAnonymizePersonalData(PersonalDataTextEdit.Text, CShort(NumberOfCharsToHideTextEdit.Text))
            End If
        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try
    End Sub

    Private Sub _Api_AnonymizedPersonalDataResultReceived(sender As Object, e As AnonymizedPersonalDataResultEventArgs) Handles _Api.AnonymizedPersonalDataResultReceived
        Dim infoform As InfoForm
        ' Fills the %P% and %N% placeholders of the localized template with the data and the
        ' affected-entry count.
        infoform = New InfoForm(Localizer.Localize("AnonymizedPersonalDataResult").Replace("%P%", e.PersonalData).Replace("%N%", e.NumberOfEntriesAffected.ToString), Localizer.Localize("Info"), False)
        Me.InvokeIfRequired(Sub() infoform.Show())
    End Sub

    Private Sub _Api_DeletedPersonalDataResultReceived(sender As Object, e As DeletedPersonalDataResultEventArgs) Handles _Api.DeletedPersonalDataResultReceived
        Dim infoform As InfoForm
        ' Same as the anonymize handler, but uses the deletion template.
        infoform = New InfoForm(Localizer.Localize("DeletedPersonalDataResult").Replace("%P%", e.PersonalData).Replace("%N%", e.NumberOfEntriesAffected.ToString), Localizer.Localize("Info"), False)
        Me.InvokeIfRequired(Sub() infoform.Show())
    End Sub
End Class
