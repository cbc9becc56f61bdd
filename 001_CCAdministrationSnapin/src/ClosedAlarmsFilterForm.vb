' A dialog for requesting closed alarms: the user enters how many to fetch and picks a severity
' limit. When the form is shown, the severity list is filled from AdminAPI and the last entry is
' selected. OK passes both values to AdminAPI.Request_Closed_Alarms and closes the form, while
' Cancel closes it without a request.
Imports VellaTo
Imports VellaTo.AlarmSystem
Imports CCAdministrationShared.SharedFunctions
Imports wellevex
Imports wellevex.Localization

Public Class ClosedAlarmsFilterForm
    Private WithEvents AdminAPI As AdminAPI
    Sub New(ByVal server As AdminAPI)
        ' Dieser Aufruf ist für den Designer erforderlich.
        AdminAPI = server
        InitializeComponent()
        Text = Localizer.Localize(Me)
        RequestNumberLabel.Text = Localizer.Localize(RequestNumberLabel)
        UptoSeverityLabel.Text = Localizer.Localize(UptoSeverityLabel)
    End Sub
    ''' <summary>
    ''' Returns Nothing while the combobox has no selection. The OK handler checks for that case.
    ''' </summary>
    Public ReadOnly Property Severity As Severity
        Get
            Return DirectCast(UptoSeverityCombobox.SelectedItem, Severity)
        End Get
    End Property
    ''' <summary>
    ''' Falls back to 0 when the edit value is empty or does not parse as an integer. For example,
    ''' "25" gives 25, while "abc" or no value gives 0.
    ''' </summary>
    Public ReadOnly Property Number As Integer
        Get
            Dim i As Integer = 0
            If RequestNumberEditControl.EditValue IsNot Nothing Then
                If Integer.TryParse(RequestNumberEditControl.EditValue, i) Then
                    Return i
                End If
            End If
            Return i
        End Get
    End Property

    Private Sub BTNOK_Click(sender As Object, e As EventArgs) Handles BTNOK.Click
        ' With no severity selected, OK does nothing and the dialog stays open.
        If Severity Is Nothing Then
            Return
        End If
        ' The request takes the inner Severity value of the selected item, not the item itself.
        AdminAPI.Request_Closed_Alarms(Number, Severity.Severity)
        Close()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub RequestNumberForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub ClosedAlarmsFilterForm_Shown(sender As Object, e As EventArgs) Handles MyBase.Shown
        ' The items are added on Shown, so the list reflects AdminAPI.Severities at the time the
        ' form is displayed.
        UptoSeverityCombobox.Properties.Items.AddRange(AdminAPI.Severities)
        Me.BeginInvokeIfRequired(Sub()
                                     Try
                                         ' The last severity becomes the default selection. Any
                                         ' error from setting the index is traced instead of being
                                         ' raised.
                                         UptoSeverityCombobox.SelectedIndex = AdminAPI.Severities.Count - 1
                                     Catch ex As Exception
                                         VellaTo.GeneralTrace.Trace.Error(ex)
                                     End Try
                                 End Sub)
    End Sub

    Private Sub Help_Requested(sender As Object, hlpevent As HelpEventArgs) Handles Me.HelpRequested
        Try
            Process.Start(AdminAPI.GetHelpLocation)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
End Class
