' Fills and reacts to the controls of the server settings form. The form covers default skill and
' language choices, the power dialer logon test, the logon-to-activity choice, a script compile
' check, server synchronisation and the PBX cluster grid. Values are read from AdminAPI's server
' configuration and lists, and actions go out through AdminAPI Request_ calls. Replies arrive
' through events (ServerConfigurationReceived, the ScriptCompiler events) whose handlers post UI
' work with BeginInvokeIfRequired. Edit handlers set _hasChanges to mark unsaved edits, and
' exceptions are logged through AdminTrace instead of reaching the user.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Grid
Imports VellaTo
Imports wellevex
Imports wellevex.Localization
Imports Agent = wellevex.Agent
Imports Permissions = VellaTo.Permissions.Base
Imports CCAdministrationShared.SharedFunctions

Partial Public Class ServerDataForm
    Inherits DevExpress.XtraEditors.XtraForm

#Region "DefaultSetting"
    ''' <summary>
    ''' Rebuilds the three skill combos and the three language combos from scratch. The same
    ''' filtered set goes into every combo of a kind. Each combo's selection is matched by Name
    ''' against the matching default in ServerConfiguration, not by object identity. If that default
    ''' is Nothing or its name is not offered, this method selects nothing in that combo. If two
    ''' entries share a name, the later one ends up selected because the assignment simply repeats.
    ''' </summary>
    Private Sub SetSkillLangDefaults()
        EMailDefaultSkillCombo.Properties.Items.Clear()
        FaxDefaultSkillCombo.Properties.Items.Clear()
        WebChatDefaultSkillCombo.Properties.Items.Clear()

        For Each sk As GeneralDefinitions.Struct_Skill In AdminAPI.GetFilteredSkills(False, False)
            ' Deleted and private skills are never offered. Because of that, a configured default
            ' that has since become private or deleted finds no match and stays unselected.
            If sk.Deleted = False And sk.IsPrivate = False Then
                EMailDefaultSkillCombo.Properties.Items.Add(sk)
                FaxDefaultSkillCombo.Properties.Items.Add(sk)
                WebChatDefaultSkillCombo.Properties.Items.Add(sk)

                ' Each default is checked for Nothing before its Name is read, because an unset
                ' default would otherwise throw. That would end the whole fill part way through.
                If (AdminAPI.ServerConfiguration.DefaultSkillEMail IsNot Nothing) Then
                    If sk.Name = AdminAPI.ServerConfiguration.DefaultSkillEMail.Name Then
                        EMailDefaultSkillCombo.SelectedItem = sk
                    End If
                End If

                If (AdminAPI.ServerConfiguration.DefaultSkillFAX IsNot Nothing) Then
                    If sk.Name = AdminAPI.ServerConfiguration.DefaultSkillFAX.Name Then
                        FaxDefaultSkillCombo.SelectedItem = sk
                    End If
                End If

                If (AdminAPI.ServerConfiguration.WebChatDefaultSkill IsNot Nothing) Then
                    If sk.Name = AdminAPI.ServerConfiguration.WebChatDefaultSkill.Name Then
                        WebChatDefaultSkillCombo.SelectedItem = sk
                    End If
                End If
            End If
        Next

        EMailDefaultLanguageCombo.Properties.Items.Clear()
        FaxDefaultLanguageCombo.Properties.Items.Clear()
        WebChatDefaultLanguageCombo.Properties.Items.Clear()

        ' Languages come from the Values of the collection GetAllLanguages returns, so they are
        ' listed in that collection's enumeration order. The filter and name matching work the
        ' same way as for skills above.
        For Each lp As GeneralDefinitions.Struct_Language In AdminAPI.GetAllLanguages.Values
            If lp.Deleted = False And lp.IsPrivate = False Then
                EMailDefaultLanguageCombo.Properties.Items.Add(lp)
                FaxDefaultLanguageCombo.Properties.Items.Add(lp)
                WebChatDefaultLanguageCombo.Properties.Items.Add(lp)

                If (AdminAPI.ServerConfiguration.DefaultLanguageEMail IsNot Nothing) Then
                    If lp.Name = AdminAPI.ServerConfiguration.DefaultLanguageEMail.Name Then
                        EMailDefaultLanguageCombo.SelectedItem = lp
                    End If
                End If

                If (AdminAPI.ServerConfiguration.DefaultLanguageFAX IsNot Nothing) Then
                    If lp.Name = AdminAPI.ServerConfiguration.DefaultLanguageFAX.Name Then
                        FaxDefaultLanguageCombo.SelectedItem = lp
                    End If
                End If

                If (AdminAPI.ServerConfiguration.WebChatDefaultLanguage IsNot Nothing) Then
                    If lp.Name = AdminAPI.ServerConfiguration.WebChatDefaultLanguage.Name Then
                        WebChatDefaultLanguageCombo.SelectedItem = lp
                    End If
                End If
            End If
        Next
    End Sub

#End Region

#Region "PowerDialer"

    ''' <summary>
    ''' Builds the logon data for a power dialer connection test from the form's current, possibly
    ''' unsaved, values rather than from the stored configuration.
    ''' </summary>
    Private Sub BTNCheckPDConnectBTN_Click(sender As Object, e As EventArgs) Handles BTNCheckPDConnectBTN.Click
        Try
            Dim logonDat As New GeneralDefinitions.Struct_PowerDialerLogonData
            logonDat.UseWindowsLogon = PowerDialerUseWindowsAccount.Checked
            ' With a Windows account, user name and password are sent as empty strings and only
            ' UseWindowsLogon carries meaning.
            If PowerDialerUseWindowsAccount.Checked = True Then
                logonDat.Password = ""
                logonDat.UserName = ""
            Else
                logonDat.Password = PowerDialerPasswordValue.Text
                ' When the combo's selection cannot be cast to Struct_Agent, for example because a
                ' name was typed instead of picked, the cast throws and the typed text is used as
                ' the user name.
                Try
                    logonDat.UserName = DirectCast(PowerDialerUser.SelectedItem, GeneralDefinitions.Struct_Agent).Name
                Catch ex As Exception
                    logonDat.UserName = PowerDialerUser.Text
                End Try
            End If

            ' The test request is only posted here. This method reads no result, so any outcome
            ' has to come back through some other path.
            Me.BeginInvokeIfRequired(Sub()
                                         AdminAPI.Request_Admin_PowerDialerLogonTest(logonDat)
                                     End Sub)

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs UpdateView on the UI thread. Failures are logged inside the posted callback, because an
    ''' exception there could not reach the caller.
    ''' </summary>
    Private Sub UpdateIfPossible()
        Me.BeginInvokeIfRequired(Sub()
                                     Try
                                         UpdateView()
                                     Catch ex As Exception
                                         AdminTrace.Error(ex)
                                     End Try
                                 End Sub)
    End Sub

    ''' <summary>
    ''' Refills the logon activity combo. The first entry is always a "-" placeholder whose ID is
    ''' left at its default. With no activities, that placeholder is selected. Otherwise the
    ''' activity whose ID equals LogonToActivity is selected. Example: LogonToActivity = 7 selects
    ''' the activity with ID 7, while 0 or a negative value selects nothing in the loop.
    ''' </summary>
    Private Sub UpdateOnActivities()
        Try
            LogonToActivityComboBoxEdit.Properties.Items.Clear()
            Dim notAssigned As GeneralDefinitions.Struct_Activity = New GeneralDefinitions.Struct_Activity
            notAssigned.Description = "-"
            notAssigned.Name = "-"
            LogonToActivityComboBoxEdit.Properties.Items.Add(notAssigned)
            If (AdminAPI.Activities IsNot Nothing) AndAlso AdminAPI.Activities.Count > 0 Then
                For Each activity As GeneralDefinitions.Struct_Activity In AdminAPI.Activities
                    LogonToActivityComboBoxEdit.Properties.Items.Add(activity)

                    If AdminAPI.ServerConfiguration.LogonToActivity > 0 AndAlso (AdminAPI.ServerConfiguration.LogonToActivity = activity.ID) Then
                        LogonToActivityComboBoxEdit.SelectedItem = activity
                    End If
                Next
            Else
                LogonToActivityComboBoxEdit.SelectedIndex = 0

            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub
#End Region

#Region "ScriptCompiler"

    ''' <summary>
    ''' Only starts compilation of the editor text. The ScriptCompiler event handlers below report
    ''' the outcome in a message box.
    ''' </summary>
    Private Sub BTN_ScriptCheck_Click(sender As Object, e As EventArgs) Handles BTN_ScriptCheck.Click
        Try
            ScriptCompiler.CreateScriptFromCode(DefaultScriptEdit.Text)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub ScriptCompiler_CompilationFailed(sender As Object, e As Agent.CompileFailedEventArgs) Handles ScriptCompiler.CompilationFailed
        ' The compile events can arrive off the UI thread, so the message box is posted through
        ' BeginInvokeIfRequired.
        Me.BeginInvokeIfRequired(Sub()
                                     ' The first compiler error is shown; without one, the localized
                                     ' generic CompilationError text is shown instead.
                                     Dim message As Object = e.Errors.FirstOrDefault
                                     If (message IsNot Nothing) Then
                                         XtraMessageBox.Show(message.ToString)
                                     Else
                                         XtraMessageBox.Show(Localizer.Localize("CompilationError"))
                                     End If
                                 End Sub)
    End Sub

    ''' <summary>
    ''' The same localized text serves as both the message and the caption.
    ''' </summary>
    Private Sub ScriptCompiler_CompilationSuccess() Handles ScriptCompiler.CompilationSuccess
        Me.BeginInvokeIfRequired(Sub()
                                     Try
                                         XtraMessageBox.Show(Localizer.Localize("CompilationSuccessVB"), Localizer.Localize("CompilationSuccessVB"))
                                     Catch ex As Exception
                                         GeneralTrace.Trace.Error(ex)
                                     End Try
                                 End Sub)
    End Sub

#End Region


    ''' <summary>
    ''' Synchronisation is requested only while the server state is Active; in any other state a
    ''' localized warning is shown and the form stays open. After a request, CancelClicked is set
    ''' before Close, so the close is marked as a cancel.
    ''' </summary>
    Private Sub BTN_Sync_Click(sender As Object, e As EventArgs) Handles BTN_Sync.Click
        Try
            ' The two checkboxes choose whether configuration and/or statistics are included in
            ' the sync request.
            If (AdminAPI.ServerConfiguration.State = GeneralEnums.ServerState.Active) Then
                AdminAPI.Request_Admin_SynchronizeServers(SyncConfigCB.Checked, SyncStatisticsCB.Checked)
                CancelClicked = True
                Close()
            Else
                XtraMessageBox.Show(Localizer.Localize("MustBeActive"), Localizer.Localize("MustBeActive"))
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each time the standby tab becomes visible on a Master server, its controls are set to
    ''' Permission.None through SetControlState. On other server types the tab is left as it is.
    ''' </summary>
    Private Sub StandbyTAB_VisibleChanged(sender As Object, e As EventArgs) Handles StandbyTAB.VisibleChanged
        Try
            If StandbyTAB.Visible Then
                If (AdminAPI.ServerConfiguration.ServerType = ServerType.Master) Then
                    CTRHelpers.SetControlState(StandbyTAB, Permissions.Permission.None)
                End If
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The activity choice is hidden while logon-to-wrapup is checked, so the form never shows both
    ''' logon targets at once.
    ''' </summary>
    Private Sub UpdateLogonToActivityVisibility()
        Try
            LogonToActivityLabelControl.Visible = Not LogonToWrapupCB.Checked
            LogonToActivityComboBoxEdit.Visible = Not LogonToWrapupCB.Checked
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Besides updating visibility, toggling wrapup counts as an edit, so _hasChanges is set.
    ''' </summary>
    Private Sub LogonToWrapupCB_CheckedChanged(sender As Object, e As EventArgs) Handles LogonToWrapupCB.CheckedChanged
        Try
            UpdateLogonToActivityVisibility()
            _hasChanges = True
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' New server configuration invalidates the current view. ViewUpdated is cleared first, and
    ''' then the refresh is posted to the UI thread.
    ''' </summary>
    Private Sub Server_OnServerDataReceived(sender As Object, e As ServerDataEventArgs) Handles AdminAPI.ServerConfigurationReceived
        Try
            ViewUpdated = False
            UpdateIfPossible()
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every paint of either host box. An empty standby host is first filled with the
    ''' master's text.
    ''' </summary>
    Private Sub MasterEB_EditValueChanged(sender As Object, e As PaintEventArgs) Handles MasterEB.Paint, StandbyEB.Paint
        If StandbyEB.Text = String.Empty Then
            StandbyEB.Text = MasterEB.Text
        End If

        ' Both EditValues are captured on the UI thread before the task starts, so the background
        ' comparison never touches the controls.
        Dim masterHost As Object = MasterEB.EditValue
        Dim standbyHost As Object = StandbyEB.EditValue
        ' Save is disabled while the comparison runs and enabled again afterwards. Every control
        ' change is posted back to the UI thread, and the sync button is hidden with both sync
        ' options cleared in either outcome.
        Task.Factory.StartNew(Sub()
                                  Try
                                      Try
                                          Me.BeginInvokeIfRequired(Sub()
                                                                       BTNSave.Enabled = False
                                                                   End Sub)
                                      Catch ex As Exception

                                      End Try
                                      ' HostsEqual returns a TriState, and only TriState.False
                                      ' (the hosts differ) enables the sync group. Example: master
                                      ' "srvA" with standby "srvB" enables it, while identical
                                      ' hosts, which give True, and an undecided UseDefault both
                                      ' disable it.
                                      If GeneralFunctions.HostsEqual(masterHost, standbyHost) = TriState.False Then
                                          Me.BeginInvokeIfRequired(Sub()
                                                                       BTN_Sync.Visible = False
                                                                       SyncConfigCB.Checked = False
                                                                       SyncStatisticsCB.Checked = False
                                                                       SyncGroupBox.Enabled = True
                                                                   End Sub)

                                      Else
                                          Me.BeginInvokeIfRequired(Sub()
                                                                       BTN_Sync.Visible = False
                                                                       SyncConfigCB.Checked = False
                                                                       SyncStatisticsCB.Checked = False
                                                                       SyncGroupBox.Enabled = False
                                                                   End Sub)


                                      End If
                                      Try
                                          Me.BeginInvokeIfRequired(Sub()
                                                                       BTNSave.Enabled = True
                                                                   End Sub)
                                      Catch ex As Exception

                                      End Try

                                  Catch ex As Exception
                                      GeneralTrace.Trace.Error(ex)

                                  End Try
                              End Sub)
    End Sub

    Private Sub HistogramLengthValue_EditValueChanged(sender As Object, e As PaintEventArgs) Handles HistogramLengthValue.Paint
        Try
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub HistogramWidthValue_EditValueChanged(sender As Object, e As PaintEventArgs) Handles HistogramWidthValue.Paint
        Try
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub ContactCacheSizeValue_Validated(sender As Object, e As PaintEventArgs)
    End Sub

    Private Sub MaxManulaWrapupTimeEB_Validated(sender As Object, e As EventArgs) Handles MaxManulaWrapupTimeEB.Validated
        Try

        Catch ex As Exception
            Try
                MaxManulaWrapupTimeEB.EditTimeSpan = New TimeSpan(0, 0, 3600)
                AdminTrace.Error(ex)
            Catch ex2 As Exception
                AdminTrace.Error(ex2)
            End Try

        End Try
        _hasChanges = True
    End Sub

    ''' <summary>
    ''' Keeps the threshold at zero or above. Example: -3 is replaced by "0". Text that CInt cannot
    ''' convert, such as "abc", throws and is also reset to "0" in the catch. A Nothing value
    ''' converts to 0 and is left alone.
    ''' </summary>
    Private Sub AgentPauseNoPickThresholdValue_EditValueChanged(sender As Object, e As EventArgs) Handles AgentPauseNoPickThresholdValue.EditValueChanged
        Try
            If CInt(AgentPauseNoPickThresholdValue.EditValue) < 0 Then
                AgentPauseNoPickThresholdValue.Text = 0.ToString
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
            AgentPauseNoPickThresholdValue.Text = 0.ToString
        End Try
    End Sub

    ''' <summary>
    ''' An emptied field is refilled with the default cumulation point list instead of being left
    ''' blank.
    ''' </summary>
    Private Sub HistogramCumulationPointsValue_EditValueChanged(sender As Object, e As EventArgs) Handles HistogramCumulationPointsValue.EditValueChanged
        Try
            If HistogramCumulationPointsValue.Text.Length = 0 Then
                HistogramCumulationPointsValue.Text = "5,10,15,30,60,90,120"

            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
            HistogramCumulationPointsValue.Text = "5,10,15,30,60,90,120"
        End Try
    End Sub

#Region "PBXGrid"

    ''' <summary>
    ''' Cells in the PBX type and DTMF mode columns hold integers. These are cast to their enums and
    ''' shown as localized names. DBNull cells keep the grid's own display text.
    ''' </summary>
    Private Sub ClusterView_CellValueChanged(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles ClusterView.CustomDrawCell
        Try
            If e.Column.Name = "colPBXType" Then
                If IsDBNull(e.CellValue) = False Then
                    e.DisplayText = Localizer.Localize(CType(CInt(e.CellValue), GeneralEnums.PbxType))
                End If
            End If
            If e.Column.Name = "colDTMFMode" Then
                If IsDBNull(e.CellValue) = False Then
                    e.DisplayText = Localizer.Localize(CType(CInt(e.CellValue), GeneralEnums.DTMFMode))
                End If
            End If

        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub MailFaxBCCEB_EditValueChanged(sender As Object, e As EventArgs)
    End Sub

    Private Sub DefaultStagingAddressEB_EditValueChanged(sender As Object, e As EventArgs)
    End Sub

    ''' <summary>
    ''' Removing the focused row is blocked when its Offset is 0, because setting e.Handled stops
    ''' the navigator's own remove. Example: a row with Offset 0 stays, while one with Offset 1 is
    ''' removed. An Offset that cannot be converted throws, gets logged, and the remove goes ahead.
    ''' </summary>
    Private Sub PBXClusterServerGrid_EmbeddedNavigator_ButtonClick(sender As Object, e As DevExpress.XtraEditors.NavigatorButtonClickEventArgs) Handles PBXClusterServerGrid.ButtonClick
        Try
            If e.Button.ButtonType = DevExpress.XtraEditors.NavigatorButtonType.Remove Then
                Dim dr As DataRowView = DirectCast(ClusterView.GetRow(ClusterView.FocusedRowHandle), DataRowView)
                If CLng(dr.Row("Offset")) = 0 Then
                    e.Handled = True
                End If
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub ClusterView_RowCellClick(sender As Object, e As RowCellClickEventArgs) Handles ClusterView.RowCellClick
        Try
            If e.Column.Name.ToUpper.Contains("ConnectionState".ToUpper()) Then
                Dim dr As DataRowView = ClusterView.GetRow(e.RowHandle)
                Me.BeginInvokeIfRequired(
                    Sub()

                    End Sub)
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the DTMF mode choices whenever the PBX type editor changes. Ascotel offers two
    ''' modes, the five types listed together add RFC2833_OOB as a third, and any other type leaves
    ''' the list empty.
    ''' </summary>
    Private Sub PbxTypeEdit_EditValueChanged(sender As Object, e As EventArgs) Handles PbxTypeEdit.EditValueChanged
        Try
            ' The sender is the in-place grid editor, so its EditValue is the type just chosen,
            ' not a value already stored in the row.
            Dim DTMFModeEditor As ComboBoxEdit = DirectCast(sender, ComboBoxEdit)

            Me.DTMFEdit.Items.Clear()
            Select Case CType(CInt(DTMFModeEditor.EditValue), GeneralEnums.PbxType)
                Case GeneralEnums.PbxType.Ascotel
                    Me.DTMFEdit.Items.Add(GeneralEnums.DTMFMode.RFC2833)
                    Me.DTMFEdit.Items.Add(GeneralEnums.DTMFMode.SIP_INFO)

                Case GeneralEnums.PbxType.Mitel,
                    GeneralEnums.PbxType.Suseo_Smartnode,
                    GeneralEnums.PbxType.Tenovis_IntegralS,
                    GeneralEnums.PbxType.Tenovis_Integral33,
                    GeneralEnums.PbxType.ZAP
                    Me.DTMFEdit.Items.Add(GeneralEnums.DTMFMode.RFC2833)
                    Me.DTMFEdit.Items.Add(GeneralEnums.DTMFMode.SIP_INFO)
                    Me.DTMFEdit.Items.Add(GeneralEnums.DTMFMode.RFC2833_OOB)

                Case Else
            End Select
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Checking UseForDialer on the focused row clears that flag in every other ClusterTable row,
    ''' so after a check only this row is marked. Unchecking leaves the other rows unchanged.
    ''' </summary>
    Private Sub UseForDialerEdit_CheckStateChanged(sender As Object, e As EventArgs) Handles UseForDialerEdit.CheckStateChanged
        Try
            Dim UseForDialerEdit = DirectCast(sender, CheckEdit)
            Dim dr As DataRowView = DirectCast(ClusterView.GetRow(ClusterView.FocusedRowHandle), DataRowView)
            If UseForDialerEdit.Checked Then
                For Each drv As DataRow In ClusterTable.Rows
                    ' Rows are compared by reference against the focused row's DataRow, so only
                    ' that exact row keeps its flag.
                    If drv IsNot dr.Row Then
                        drv("UseForDialer") = False
                    End If
                Next
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

#End Region

End Class
