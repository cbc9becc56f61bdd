' The form edits one alarm severity: its name, its description, an event log setting taken from
' the EventLogType enum, and the e-mail and SNMP flags. Assigning the Severity property decides
' whether Save creates a new severity (when the value is Nothing) or updates the assigned one, and
' it loads the editors from that value. Save builds or updates the object from the editors, passes
' it to Request_Save_Severity on the AdminAPI given to the constructor, and then closes the form.
' Each step catches its own exceptions and traces them instead of raising them.
Imports wellevex
Imports wellevex.Localization
Imports VellaTo
Imports CCAdministrationShared

Public Class SeverityForm

#Region "Declarations"

    Dim AdminAPI As wellevex.AdminAPI

    ''' <summary>
    ''' Holds the severity being edited. Nothing here means a new severity is being created.
    ''' </summary>
    Private _Severity As AlarmSystem.Severity = Nothing
    ''' <summary>
    ''' Only the Severity setter changes this flag. It starts as False, so if Severity is never
    ''' assigned, Save takes the update path.
    ''' </summary>
    Private IsNew As Boolean = False

#End Region

#Region "Initialization"

    ''' <summary>
    ''' The labels are localized after InitializeComponent because the controls exist only after
    ''' that call. The combo box is filled here so that the setter's SelectedIndex = 0 has an item
    ''' to select.
    ''' </summary>
    Public Sub New(ByVal server As wellevex.AdminAPI)

        Try
            AdminAPI = server
            InitializeComponent()

            Me.Text = Localizer.Localize("Severity")
            Me.NameLBL.Text = Localizer.Localize("Name")
            Me.DescriptionLBL.Text = Localizer.Localize("Description")
            Me.BTNCancel.Text = Localizer.Localize(Me.BTNCancel)
            Me.BTNSave.Text = Localizer.Localize(BTNSave)

            'Eventlog
            EventlogLBL.Text = Localizer.Localize("EventlogState")
            SendMailCB.Text = Localizer.Localize("SendMail")
            SendSNMPCB.Text = Localizer.Localize("SendAsSNMP")

            FillEventlogCB()

        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try


    End Sub

#End Region

#Region "Property"

    Public Property Severity() As AlarmSystem.Severity
        Get
            Return _Severity
        End Get
        Set(ByVal value As AlarmSystem.Severity)
            _Severity = value

            ' The flag is True only when Nothing is assigned, for example by Cancel.
            IsNew = True
            If value IsNot Nothing Then
                IsNew = False
            End If

            Me.BeginInvokeIfRequired(Sub()
                                         Try

                                             ' The lambda reads the Severity property at the
                                             ' moment it runs, not the value captured by the
                                             ' setter. It therefore shows whatever was assigned
                                             ' most recently.
                                             If Severity IsNot Nothing Then

                                                 Me.NameEB.EditValue = Severity.Name
                                                 Me.DescriptionEB.EditValue = Severity.Description

                                                 Me.EventlogCB.SelectedItem = Severity.Eventlog
                                                 Me.SendMailCB.Checked = Severity.SendEMail
                                                 Me.SendSNMPCB.Checked = Severity.SendSnmp
                                             Else
                                                 ' A new entry gets the localized word "Severity" as
                                                 ' its default name and the first enum value as its
                                                 ' event log setting.
                                                 Me.NameEB.EditValue = Localizer.Localize("Severity")
                                                 Me.DescriptionEB.EditValue = String.Empty


                                                 Me.EventlogCB.SelectedIndex = 0

                                                 Me.SendMailCB.Checked = False
                                                 Me.SendSNMPCB.Checked = False

                                             End If

                                         Catch ex As Exception
                                             GeneralTrace.Trace.Error(ex)
                                         End Try
                                     End Sub)
        End Set
    End Property

#End Region

#Region "Methods"

    Private Sub FillEventlogCB()

        Try

            Me.EventlogCB.Properties.Items.Clear()

            ' The items are the boxed enum values themselves, not text. Save casts SelectedItem
            ' back to EventLogType, and CustomDisplayText supplies the localized text shown to the
            ' user.
            For Each item As AlarmSystem.EventLogType In [Enum].GetValues(GetType(AlarmSystem.EventLogType))
                Me.EventlogCB.Properties.Items.Add(item)
            Next


        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try


    End Sub

#End Region

    Private Sub BTNSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNSave.Click
        Try

            If IsNew Then

                ' The new numeric ID is one more than the highest existing one. maxID starts at 0,
                ' so with no severities the first ID is 1. Existing IDs 1, 3 and 7 give 8, and the
                ' gaps are not reused.
                Dim maxID As Integer                'Next available IntID
                If AdminAPI.Severities IsNot Nothing AndAlso AdminAPI.Severities.Count > 0 Then
                    For Each itm As VellaTo.AlarmSystem.Severity In AdminAPI.Severities
                        If itm IsNot Nothing Then
                            If maxID < itm.Severity Then
                                maxID = itm.Severity
                            End If
                        End If
                    Next
                End If

                Dim sev As AlarmSystem.Severity = Nothing 'Alarm
                If sev Is Nothing Then
                    sev = New VellaTo.AlarmSystem.Severity
                    With sev
                        .Severity = maxID + 1
                        ' In VB, a value that is Nothing compares equal to String.Empty. A cleared
                        ' name, whether empty or null, therefore falls back to OldEditValue, the
                        ' editor's value before the current edit.
                        If CStr(NameEB.EditValue) <> String.Empty Then
                            sev.Name = NameEB.EditValue
                        Else
                            .Name = CStr(NameEB.OldEditValue)
                        End If

                        If CStr(DescriptionEB.EditValue) <> String.Empty Then
                            sev.Description = DescriptionEB.EditValue
                        Else
                            .Description = CStr(DescriptionEB.OldEditValue)
                        End If

                        ' When no event log entry is selected, NoWriting is stored.
                        If EventlogCB.SelectedItem Is Nothing Then
                            sev.Eventlog = AlarmSystem.EventLogType.NoWriting
                        Else
                            sev.Eventlog = CType(EventlogCB.SelectedItem, AlarmSystem.EventLogType)
                        End If

                        sev.SendEMail = SendMailCB.Checked
                        sev.SendSnmp = SendSNMPCB.Checked
                    End With
                End If

                AdminAPI.Request_Save_Severity(sev)

            Else
                ' _Severity is Nothing on this path only when the property was never assigned. In
                ' that case a blank severity is created so the With block has an object to fill.
                If Me._Severity Is Nothing Then _Severity = New AlarmSystem.Severity
                With Me._Severity

                    If CStr(Me.NameEB.EditValue) <> String.Empty Then
                        .Name = Me.NameEB.EditValue
                    Else
                        .Name = CStr(Me.NameEB.OldEditValue)
                    End If

                    If CStr(Me.DescriptionEB.EditValue) <> String.Empty Then
                        .Description = Me.DescriptionEB.EditValue
                    Else
                        .Description = CStr(Me.DescriptionEB.OldEditValue)
                    End If

                    If EventlogCB.SelectedItem Is Nothing Then
                        .Eventlog = AlarmSystem.EventLogType.NoWriting
                    Else
                        .Eventlog = CType(EventlogCB.SelectedItem, AlarmSystem.EventLogType)
                    End If

                    .SendEMail = Me.SendMailCB.Checked
                    .SendSnmp = Me.SendSNMPCB.Checked
                End With

                ' The object assigned through the property is changed in place and then saved, so
                ' the caller's reference sees the edits too.
                AdminAPI.Request_Save_Severity(Me.Severity)
            End If

            ' The form closes only after the save request. An exception skips this line, so the
            ' form stays open with the user's input.
            Me.Close()

        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        ' Assigning Nothing goes through the setter. That sets IsNew and resets the editors before
        ' the form closes.
        Me.Severity = Nothing
        Me.Close()
    End Sub

    Private Sub EventlogCB_CustomDisplayText(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.CustomDisplayTextEventArgs) Handles EventlogCB.CustomDisplayText
        Try
            ' The localized text for each enum value replaces its default display name in the
            ' combo box.
            e.DisplayText = Localizer.Localize(CType(e.Value, AlarmSystem.EventLogType))
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try

    End Sub

    Private Sub Help_Requested(ByVal sender As Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        Try
            ' Pressing F1 opens the help location that AdminAPI reports.
            System.Diagnostics.Process.Start(AdminAPI.GetHelpLocation())
        Catch ex As Exception
            SharedFunctions.AdminTrace.Error(ex)
        End Try
    End Sub
End Class
