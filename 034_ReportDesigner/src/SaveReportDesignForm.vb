' Asks for a name and description under which to save a report design. The constructor localizes
' every caption, and the two properties expose the edit box texts. The buttons set DialogResult so
' that a caller of ShowDialog can tell Save from Cancel before reading the properties.
Imports VellaTo.ControlExtensions

Public Class SaveReportDesignForm

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        DesignDescriptionLabel.Text = wellevex.Localization.Localizer.Localize("Description")
        DesignNameLabel.Text = wellevex.Localization.Localizer.Localize("Name")
        BTN_Cancel.Text = wellevex.Localization.Localizer.Localize("Cancel")
        BTN_Save.Text = wellevex.Localization.Localizer.Localize("Save")
        HeaderLabel.Text = wellevex.Localization.Localizer.Localize("SaveReport")
        Text = wellevex.Localization.Localizer.Localize("SaveReport")
    End Sub

    Public Property DesignDescription() As String
        Get
            Return DesignDescriptionEditControl.Text
        End Get
        Set(ByVal value As String)
            ' The setters go through InvokeIfRequired so that they can be called from a thread
            ' other than the form's. The getters read Text directly.
            Me.InvokeIfRequired(Sub() Me.DesignDescriptionEditControl.Text = value)
        End Set
    End Property

    Public Property DesignName() As String
        Get
            Return DesignNameEditControl.Text
        End Get
        Set(ByVal value As String)
            Me.InvokeIfRequired(Sub() Me.DesignNameEditControl.Text = value)
        End Set
    End Property

    Private Sub BTN_Save_Click(sender As Object, e As EventArgs) Handles BTN_Save.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
End Class
