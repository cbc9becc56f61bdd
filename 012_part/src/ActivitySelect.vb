' A dialog for choosing one of the activities offered by an AgentAPI and requesting permission for
' it. Assigning the API property fills the combo box from API.Activities on the control's thread.
' OK passes the selected activity to Request_Activity_Permission for API.Agent and closes the
' dialog, while Cancel closes it without a request.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports wellevex.Agent
Imports wellevex.Client
Imports wellevex.CoreLib.Classes
Imports wellevex.CTI.Contracts
Imports wellevex.CTI.Interfaces
Imports wellevex.CTI.Presenters
Imports wellevex.Localization
Imports VellaTo
Imports VellaTo.GeneralEnumeration
Imports VellaTo.ControlExtensions
Imports VellaTo.My_Definitions.Classes

Public Class ActivitySelect
    Implements myCCControls.IUITranslation

    Private _API As AgentAPI

    Sub New()
        InitializeComponent()
        TranslateUI()
    End Sub

    Public Property API As AgentAPI
        Get
            Return _API
        End Get
        Set(value As AgentAPI)
            _API = value
            ' Each assignment rebuilds the list, so the caller sets API after construction to
            ' populate the selector.
            InitSelector()
        End Set
    End Property

    Public Sub TranslateUI() Implements myCCControls.IUITranslation.TranslateUI
        ' InvokeIfRequired runs the label updates on the control's own thread when TranslateUI is
        ' called from another thread.
        InvokeIfRequired(Me, Sub()
                                 Text = Localizer.Localize("ActivitySelect")
                                 SelectActivityLabelControl.Text = Localizer.Localize("ActivitySelect")

                                 BTN_Cancel.Text = Localizer.Localize("Cancel")
                                 BTN_OK.Text = Localizer.Localize("OK")
                             End Sub)
    End Sub

    Private Sub InitSelector()

        InvokeIfRequired(Me, Sub()
                                 Try
                                     ' Clearing first stops a repeated API assignment from adding
                                     ' every activity twice.
                                     ActivitiesComboBoxEdit.Properties.Items.Clear()

                                     For Each ACTIVITY As VellaTo.GeneralDefinitions.Struct_Activity In API.Activities
                                         ActivitiesComboBoxEdit.Properties.Items.Add(ACTIVITY)
                                     Next
                                 Catch ex As Exception
                                     ' The error is only logged, so the list keeps whatever items
                                     ' were added before the failure.
                                     GeneralTrace.Trace.Error(ex)
                                 End Try
                             End Sub)
    End Sub

    Private Sub BTN_OK_Click(sender As Object, e As EventArgs) Handles BTN_OK.Click
        Try
            ' With nothing selected, OK closes the dialog without sending any request.
            If ActivitiesComboBoxEdit.SelectedItem IsNot Nothing Then
                API.Request_Activity_Permission(API.Agent, ActivitiesComboBoxEdit.SelectedItem)
            End If
            Me.Close()
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
            ' On failure the dialog stays open and shows the message, using the window title as
            ' the caption.
            XtraMessageBox.Show(ex.Message, Text)
        End Try
    End Sub

    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        Me.Close()
    End Sub
End Class
