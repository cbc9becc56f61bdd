' Edits the name and description of a routing group in a dialog. The constructor keeps the
' AdminAPI, the RoutingGroup setter copies the group's fields into the text boxes, and Save hands
' the stored group to AdminAPI before closing. Captions are localized when the form is shown.
Imports CCAdministrationShared
Imports CCAdministrationShared.SharedFunctions
Imports VellaTo

Public Class RoutingGroupForm
    Private AdminAPI As wellevex.AdminAPI

    Private _RoutingGroup As VellaTo.struct_RoutingGroup
    ''' <summary>
    ''' Assign only after construction, because the setter writes straight into controls that
    ''' InitializeComponent creates.
    ''' </summary>
    Property RoutingGroup() As VellaTo.struct_RoutingGroup
        Get
            Return _RoutingGroup
        End Get
        Set(ByVal value As VellaTo.struct_RoutingGroup)
            _RoutingGroup = value

            NameValue.Text = _RoutingGroup.Name
            DescriptionTextEdit.Text = _RoutingGroup.Description

        End Set
    End Property

    Private Sub RoutingGroupForm_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        Try
            ' Localization failures are logged rather than raised, which leaves the designer texts
            ' in place.
            Me.Text = wellevex.Localization.Localizer.Localize("RoutingGroup")
            NameLabel.Text = Me.Text
            DescriptionLabelControl.Text = wellevex.Localization.Localizer.Localize("Description")
            BTNCancel.Text = wellevex.Localization.Localizer.Localize(BTNCancel)
            BTNSave.Text = wellevex.Localization.Localizer.Localize(BTNSave)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub

    Sub New(ByVal server As wellevex.AdminAPI)

        ' This call is required by the Windows Form Designer.
        Try
            ' AdminAPI is kept before InitializeComponent so that Save and Help can use it. Any
            ' exception here is only logged.
            AdminAPI = server
            InitializeComponent()

            ' Add any initialization after the InitializeComponent() call.

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub

    Private Sub BTNSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNSave.Click
        Dim RG As struct_RoutingGroup
        RG = _RoutingGroup
        RG.Name = NameValue.Text
        RG.Description = DescriptionTextEdit.Text
        RG = Nothing

        ' Sends the _RoutingGroup field to AdminAPI and closes the form without setting a
        ' DialogResult.
        AdminAPI.Request_Save_RoutingGroup(_RoutingGroup)
        Me.Close()
    End Sub

    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.Close()
    End Sub

    Private Sub Help_Requested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        Try
            ' Opens the location that AdminAPI reports, and logs any failure to launch it.
            Process.Start(AdminAPI.GetHelpLocation())
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub


End Class
