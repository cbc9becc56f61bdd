' Handles the agent toolbar's reactions to client events: applying a received UI layout, showing
' or hiding layout items, updating the microphone mute icons, showing alarm and logoff popups,
' opening chat and e-mail forms, and opening permission answer forms. SetLayout hands each part of
' a received layout to its control and then calls ApplyPermissions whether or not the layout was
' applied; its LayoutReceived and ConnectionLostOccurred flags decide whether a later layout is
' applied. RestoreControlsLayout rebuilds the controls area from bytes or from the known items,
' and then refreshes buttons and supertips, as ToggleLayoutItem and RefreshLayoutItemUI also do.
' The chat and e-mail forms read LastWebChatMenuVisible and LastEMailMenuVisible when they open,
' and TextContact_FormClosing writes those fields back. Every handler except
' TextContact_FormClosing catches its exceptions and logs them with trace.Error.
Imports System.Threading
Imports System.IO
Imports wellevex.Localization
Imports wellevex.Client
Imports wellevex.Agent
Imports DevExpress.XtraLayout
Imports DevExpress.XtraLayout.Utils
Imports DevExpress.XtraBars.Alerter
Imports IconManager
Imports myCCControls
Imports VellaTo
Imports VellaTo.GeneralEnums

Partial Public Class Agent
    Inherits DesktopDock.ApplicationDesktopToolbar

#Region "Layout Handler"

    ''' <summary>
    ''' Rebuilds the controls area from a serialized layout, or from the known layout items when
    ''' there are no bytes. Either way, the UI buttons and supertips are rebuilt afterwards so they
    ''' match the items that are now visible.
    ''' </summary>
    Private Sub RestoreControlsLayout(ByVal layout As Byte())
        Try
            ' A null array means no stored layout exists. An empty array still takes the stream
            ' branch and goes to RestoreLayoutFromStream.
            If layout IsNot Nothing Then
                Using m As New MemoryStream(layout)
                    m.Seek(0, SeekOrigin.Begin)
                    m.Flush()
                    Me.ControlsArea.RestoreLayoutFromStream(m)
                End Using
            Else
                ' Hidden items and the group are both cleared first so that InsertKnownLayoutItems
                ' starts from an empty area and does not add duplicates.
                Me.ControlsArea.HiddenItems.Clear()
                Me.ControlsLayoutGroup.Clear()
                Me.InsertKnownLayoutItems(False)
            End If
            ' Button states and supertips depend on which items are visible, so they are refreshed
            ' only after the layout has been replaced.
            Me.SetUIButtons()
            Me.CreateAll_SuperTips()
        Catch ex As Exception
            trace.Error(ex)
        Finally
            ' ResumeLayout sits in Finally, so the controls area resumes layout even when
            ' restoring or refreshing throws.
            Me.ControlsArea.ResumeLayout()
        End Try
    End Sub

    Friend Sub SetLayout(ByVal sender As Object, ByVal e As AgentControlLayoutEventArgs)
        Try
            ' Layout is suspended while the controls receive their layouts, and ResumeLayout in
            ' Finally releases it once, even after an error.
            Me.SuspendLayout()

            ' The layout is applied only when no connection loss was flagged, a layout is present
            ' and none has been received yet. ForceUpdate overrides all three checks. Each part
            ' below has its own Try, so a missing or failing part is logged and the rest are still
            ' applied; a missing controls layout (a new agent's) takes the default one that
            ' SerializedLayout holds. With ForceUpdate and no layout, every part is just logged as
            ' failed.
            If (Not Me.ConnectionLostOccurred AndAlso e.Layout IsNot Nothing AndAlso Not Me.LayoutReceived) Or e.ForceUpdate Then
                Try
                    ' This line uses the null-conditional Length, so a null ControlsLayout is
                    ' still assigned. In the other parts, Length on a null array throws, the
                    ' exception is logged and that control keeps its current layout.
                    trace.Verbose("Received ControlsLayout with byte count: ", e.Layout.ControlsLayout?.Length)
                    Me.SerializedLayout = e.Layout.ControlsLayout
                Catch ex As Exception
                    trace.Error("Deserializing failed for ControlsLayout. ", ex)
                End Try

                Try
                    trace.Verbose("Received AgentGridLayout with byte count: ", e.Layout.AgentGridLayout.Length)
                    Me.AgentsControl.SerializedLayout = e.Layout.AgentGridLayout
                Catch ex As Exception
                    trace.Error("Deserializing failed for AgentGridLayout. ", ex)
                End Try

                Try
                    trace.Verbose("Received ConversationGridLayout with byte count: ", e.Layout.ConversationGridLayout.Length)
                    Me.ConversationsControl.SerializedLayout = e.Layout.ConversationGridLayout
                Catch ex As Exception
                    trace.Error("Deserializing failed for ConversationGridLayout. ", ex)
                End Try

                Try
                    trace.Verbose("Received ConversationAttachedDataGridLayout with byte count: ", e.Layout.ConversationAttachedDataGridLayout.Length)
                    Me.ConversationAttachedDataControl.SerializedLayout = e.Layout.ConversationAttachedDataGridLayout
                Catch ex As Exception
                    trace.Error("Deserializing failed for ConversationAttachedDataGridLayout. ", ex)
                End Try

                Try
                    trace.Verbose("Received AlarmGridLayout with byte count: ", e.Layout.AlarmGridLayout.Length)
                    Me.AlarmsControl.SerializedLayout = e.Layout.AlarmGridLayout
                Catch ex As Exception
                    trace.Error("Deserializing failed for AlarmGridLayout. ", ex)
                End Try

                Try
                    trace.Verbose("Received ChartLayout with byte count: ", e.Layout.ChartLayout.Length)
                    Me.StatisticsChartControl.SerializedLayout = e.Layout.ChartLayout
                Catch ex As Exception
                    trace.Error("Deserializing failed for ChartLayout. ", ex)
                End Try
                Try
                    trace.Verbose("Received ChartMenuVisible with bool: ", e.Layout.ChartMenuVisible)
                    ' The received flag is assigned unchanged to the chart's RibbonMenuMinimized
                    ' property.
                    Me.StatisticsChartControl.RibbonMenuMinimized = e.Layout.ChartMenuVisible
                Catch ex As Exception
                    trace.Error("Deserializing failed for ChartMenuVisible. ", ex)
                End Try
                Try
                    trace.Verbose("Received EMailMenuVisible with bool: ", e.Layout.EMailMenuVisible)
                    ' ShowEmailForm reads this field when it creates a new e-mail form, so the
                    ' received value decides how the first such form opens.
                    Me.LastEMailMenuVisible = e.Layout.EMailMenuVisible
                Catch ex As Exception
                    trace.Error("Deserializing failed for EMailMenuVisible. ", ex)
                End Try
                Try
                    trace.Verbose("Received WebChatMenuVisible with bool ", e.Layout.WebChatMenuVisible)
                    ' ShowWebChatTextForm reads this field for every chat form it opens.
                    Me.LastWebChatMenuVisible = e.Layout.WebChatMenuVisible
                Catch ex As Exception
                    trace.Error("Deserializing failed for WebChatMenuVisible. ", ex)
                End Try
                Try
                    trace.Verbose("Received SkillSetControlLayout with byte count: ", e.Layout.SkillSetControlLayout.Length)
                    Me.SkillSettingsControl.SerializedLayout = e.Layout.SkillSetControlLayout
                Catch ex As Exception
                    trace.Error("Deserializing failed for SkillSetControlLayout. ", ex)
                End Try

                Try
                    trace.Verbose("Received LanguageSetControlLayout with byte count: ", e.Layout.LanguageSetControlLayout.Length)
                    Me.LanguageSettingsControl.SerializedLayout = e.Layout.LanguageSetControlLayout
                Catch ex As Exception
                    trace.Error("Deserializing failed for LanguageSettingsControl. ", ex)
                End Try
            End If

            ' The flag is cleared on every call, including one that skipped the layout because of
            ' it. As a result, one connection loss suppresses only one layout.
            Me.ConnectionLostOccurred = False

            ' Permissions are applied on every call, whether the layout was applied or skipped.
            Me.ApplyPermissions()
        Catch ex As Exception
            trace.Error(ex)
        Finally
            Me.ResumeLayout()
            ' This is set in Finally, so even a call that failed or skipped the layout counts as
            ' received. After it, only ForceUpdate applies another layout.
            LayoutReceived = True
        End Try
    End Sub

    ''' <summary>
    ''' Shows the layout item in a floating form or toggles its visibility in the layout.
    ''' </summary>
    Private Sub ToggleLayoutItem(ByVal showInForm As Boolean, ByVal layoutItem As myCCLayoutControlItem)
        Try
            ' When showInForm is True, visibility is not touched here; the item goes to a separate
            ' form instead.
            If showInForm Then
                Me.ShowControlInForm(layoutItem)
            Else
                ' A floating item is hidden by closing its form, and its Visibility is left
                ' unchanged.
                If Not LayoutItemForm.IsFloating(layoutItem) Then
                    If layoutItem.Visibility = LayoutVisibility.Always Then
                        layoutItem.Visibility = LayoutVisibility.Never
                    Else
                        ' Setting Visibility alone does not take the item out of the customization
                        ' list. It is also restored from HiddenItems below, matched by reference.
                        ' If the item is not in the list, the loop ends without doing anything.
                        layoutItem.Visibility = LayoutVisibility.Always
                        Dim index As Integer = 0
                        For Each hiddenItem As Object In Me.ControlsArea.HiddenItems
                            If hiddenItem Is layoutItem Then
                                Me.ControlsArea.HiddenItems(index).RestoreFromCustomization()
                                Exit For
                            End If
                            ' The index tracks the position of hiddenItem so the same entry can be
                            ' reached through the HiddenItems indexer.
                            index += 1
                        Next
                    End If
                Else
                    LayoutItemForm.CloseForm(layoutItem)
                End If
            End If
            ' Buttons and this item's supertip are refreshed on every branch, including after
            ' showing it in a form.
            Me.SetUIButtons()
            Me.CreateSupertip(layoutItem)
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the same refresh as the end of ToggleLayoutItem, without changing the item's
    ''' visibility.
    ''' </summary>
    Private Sub RefreshLayoutItemUI(ByVal layoutItem As myCCLayoutControlItem)
        Try
            Me.SetUIButtons()
            Me.CreateSupertip(layoutItem)
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Handler for microphone mute in command area.
    ''' </summary>
    Private Sub SetMicrophoneMuteInfo(ByVal sender As Object, ByVal e As AgentMicrophoneMuteChangeEventArgs)
        Try
            ' The images are inverted: when e.Muted is False both buttons get the Muted image, and
            ' when it is True they get the Open image.
            If Not e.Muted Then
                Me.BTN_MicrophoneMute.Image = AgentImageManager.GetImage(MicromuteType.Muted, IconSize.Medium)
                Me.BTN_MicrophoneMute_Statusbar.Glyph = AgentImageManager.GetImage(MicromuteType.Muted, IconSize.Small)

            Else
                Me.BTN_MicrophoneMute.Image = AgentImageManager.GetImage(MicromuteType.Open, IconSize.Medium)
                Me.BTN_MicrophoneMute_Statusbar.Glyph = AgentImageManager.GetImage(MicromuteType.Open, IconSize.Small)
            End If

            ' The supertip receives the actual muted state, not the image type chosen above.
            Me.CreateSupertip_MicroMute(e.Muted)
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

#Region "Alarms and Monitoring"

    ''' <summary>
    ''' Shows a popup when a conversation reaches its maximum handling time. The icon is taken from
    ''' the conversation, and the event args are passed to the AlertInfo as its last argument.
    ''' </summary>
    Private Sub AlarmOccurred_MaxHandlingTime(sender As Object, e As AgentMaxHandlingTimeEventArgs)
        Try

            Dim info = New AlertInfo(Localizer.Localize("MaxContactHandlingTime"), Localizer.Localize("MaxContactHandlingTimeReached"), " ", AgentImageManager.GetImage(e.Conversation, IconSize.Medium), e)
            Me.InfoPopup.Show(Me, info)

        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    Private Sub AlarmOccurred_WarnHandlingTime(sender As Object, e As AgentWarnHandlingTimeEventArgs)
        Try
            Dim info As AlertInfo = Nothing
            ' A zero or positive remaining time is substituted for "%" in the localized text. For
            ' example, 2 minutes 30 seconds becomes "00:02:30". A negative value uses a different
            ' text that contains no time.
            If e.RemainingTime >= TimeSpan.Zero Then
                info = New AlertInfo(Localizer.Localize("WarnContactHandlingTime"), Localizer.Localize("WarnContactHandlingTimeReached").Replace("%", e.RemainingTime.ToString), " ", AgentImageManager.GetImage(e.Conversation, IconSize.Medium), e)
            Else
                info = New AlertInfo(Localizer.Localize("WarnContactHandlingTime"), Localizer.Localize("WarnContactHandlingTimeReachedWithoutMaxHandlingTime"), " ", AgentImageManager.GetImage(e.Conversation, IconSize.Medium), e)
            End If
            Me.InfoPopup.Show(Me, info)
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    Private Sub LogOff(sender As Object, e As wellevex.UnregisterReason)
        Try
            ' The unregister reason is passed straight to Localizer.Localize to get the message
            ' text.
            Dim infoForm As New LogoffInfoForm(Localizer.Localize(e), Localizer.Localize("LogoffReason"))
            infoForm.TopMost = True
            ' ShowDialog blocks until the user closes the form, so StartLogoff begins only after
            ' the reason has been acknowledged.
            infoForm.ShowDialog()
            Me.StartLogoff()
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub



    Private Sub ShowWebChatTextForm(ByVal sender As Object, ByVal e As wellevex.Agent.ClientChannel)
        Try
            ' Both cultures of the current thread are set before the form is built, so its
            ' localized texts and formats use GeneralFunctions.CurrentCulture.
            Thread.CurrentThread.CurrentUICulture = GeneralFunctions.CurrentCulture
            Thread.CurrentThread.CurrentCulture = GeneralFunctions.CurrentCulture

            ' No existing-form check is made here, so each call creates and shows a new chat form.
            Dim textcontact As New WebChatClientForm(e.Conversation, API)
            textcontact.RibbonMenuMinimized = Me.LastWebChatMenuVisible
            textcontact.Show()
            ' The handler saves this form's ribbon state into LastWebChatMenuVisible when the form
            ' closes.
            AddHandler textcontact.FormClosing, AddressOf TextContact_FormClosing
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    Private Sub ShowEmailForm(ByVal sender As Object, ByVal e As wellevex.Agent.ClientChannel)
        Try
            Thread.CurrentThread.CurrentUICulture = GeneralFunctions.CurrentCulture
            Thread.CurrentThread.CurrentCulture = GeneralFunctions.CurrentCulture

            Dim textcontact As EMailEditForm = Nothing
            ' When a form is already registered for this conversation's GUID, textcontact stays
            ' Nothing and nothing is created or shown here.
            If Not EMailEditForm.HasForm(e.Conversation.GUID) Then
                textcontact = New EMailEditForm(e.Conversation, API)
                textcontact.RibbonMenuMinimized = Me.LastEMailMenuVisible
            End If
            If textcontact IsNot Nothing Then
                textcontact.Show()
                ' BringToFront and Activate are called after Show so the new e-mail form comes to
                ' the front and takes focus.
                textcontact.BringToFront()
                textcontact.Activate()
                AddHandler textcontact.FormClosing, AddressOf TextContact_FormClosing
            End If
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Remembers each form type's ribbon state so the next chat or e-mail form opens the same way.
    ''' A close that the form cancels keeps the handler, so the final close records the state again.
    ''' </summary>
    Private Sub TextContact_FormClosing(ByVal sender As Object, ByVal e As EventArgs)
        ' The cast of e to FormClosingEventArgs depends on this handler being attached only to
        ' FormClosing, as both Show methods do.
        If TypeOf sender Is WebChatClientForm Then
            Me.LastWebChatMenuVisible = DirectCast(sender, WebChatClientForm).RibbonMenuMinimized
            If Not DirectCast(e, FormClosingEventArgs).Cancel Then RemoveHandler DirectCast(sender, WebChatClientForm).FormClosing, AddressOf TextContact_FormClosing
        ElseIf TypeOf sender Is EMailEditForm Then
            Me.LastEMailMenuVisible = DirectCast(sender, EMailEditForm).RibbonMenuMinimized
            If Not DirectCast(e, FormClosingEventArgs).Cancel Then RemoveHandler DirectCast(sender, EMailEditForm).FormClosing, AddressOf TextContact_FormClosing
        End If
    End Sub

#End Region


#Region "Permissions"


    ''' <summary>
    ''' Reacts when a logoff permission is requested
    ''' </summary>
    ''' <param name="sender">Sender of the event.</param>
    ''' <param name="e">Arguments of the event.</param>
    Private Sub LogoffPermissionRequested(ByVal sender As Object, ByVal e As AgentLogoffPermissionEventArgs)
        ' Each permission handler opens a separate, non-modal, TopMost answer form and returns at
        ' once, so several answer forms can be open together. WithOK is False for requests.
        Try
            Dim newPermission As New PermissionAnswerForm(Me, Me.API, PermissionType.Logoff, e.ConstraintReason)
            newPermission.TopMost = True
            newPermission.WithOK = False
            newPermission.Show()
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reacts when a logoff permission is withrawn.
    ''' </summary>
    ''' <param name="sender">Sender of the event.</param>
    ''' <param name="e">Arguments of the event.</param>
    Private Sub LogoffPermissionWithdraw(ByVal sender As Object, ByVal e As AgentLogoffPermissionEventArgs)
        Try
            ' Withdrawal differs from a request only by WithOK being True. The same type and
            ' constraint reason are passed.
            Dim newPermission As New PermissionAnswerForm(Me, Me.API, PermissionType.Logoff, e.ConstraintReason)
            newPermission.TopMost = True
            newPermission.WithOK = True
            newPermission.Show()
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reacts when a logoff permission was revoked.
    ''' </summary>
    ''' <param name="sender">Sender of the event.</param>
    ''' <param name="e">Arguments of the event.</param>
    Private Sub LogoffPermissionRevoke(ByVal sender As Object, ByVal e As AgentLogoffPermissionEventArgs)
        Try
            ' Revocation builds exactly the same form as a request, with WithOK set to False.
            Dim newPermission As New PermissionAnswerForm(Me, Me.API, PermissionType.Logoff, e.ConstraintReason)
            newPermission.TopMost = True
            newPermission.WithOK = False
            newPermission.Show()
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    Private Sub AgentActivityPermissionRequested(ByVal sender As Object, ByVal e As AgentActivityPermissionEventArgs)
        Try
            ' Activity permission forms also receive the ActivityType of the event.
            Dim newPermission As New PermissionAnswerForm(Me, Me.API, PermissionType.Activity, e.ConstraintReason, e.ActivityType)
            newPermission.TopMost = True
            newPermission.WithOK = False
            newPermission.Show()
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    Private Sub AgentActivityPermissionWithdrawn(ByVal sender As Object, ByVal e As AgentActivityPermissionEventArgs)
        Try
            Dim newPermission As New PermissionAnswerForm(Me, Me.API, PermissionType.Activity, e.ConstraintReason, e.ActivityType)
            newPermission.TopMost = True
            newPermission.WithOK = True
            newPermission.Show()
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    Private Sub AgentActivityPermissionRevoked(ByVal sender As Object, ByVal e As AgentActivityPermissionEventArgs)
        Try
            Dim newPermission As New PermissionAnswerForm(Me, Me.API, PermissionType.Activity, e.ConstraintReason, e.ActivityType)
            newPermission.TopMost = True
            newPermission.WithOK = False
            newPermission.Show()
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    Private Sub CallForwardingPermissionRequested(ByVal sender As Object, ByVal e As ConstraintReason)
        Try
            ' Call forwarding events deliver the ConstraintReason itself as e, so it is passed
            ' directly without unwrapping.
            Dim newPermission As New PermissionAnswerForm(Me, Me.API, PermissionType.CallForwardingPermission, e)
            newPermission.TopMost = True
            newPermission.WithOK = False
            newPermission.Show()
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    Private Sub CallForwardingPermissionWithdrawn(ByVal sender As Object, ByVal e As ConstraintReason)
        Try
            Dim newPermission As New PermissionAnswerForm(Me, Me.API, PermissionType.CallForwardingPermission, e)
            newPermission.TopMost = True
            newPermission.WithOK = True
            newPermission.Show()
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    Private Sub DoNotDisturbPermissionRequested(ByVal sender As Object, ByVal e As ConstraintReason)
        Try
            ' Do-not-disturb permissions follow the same request pattern, with WithOK False and
            ' the event's ConstraintReason passed directly.
            Dim newPermission As New PermissionAnswerForm(Me, Me.API, PermissionType.DoNotDisturbPermission, e)
            newPermission.TopMost = True
            newPermission.WithOK = False
            newPermission.Show()
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    Private Sub DoNotDisturbPermissionWithdrawn(ByVal sender As Object, ByVal e As ConstraintReason)
        Try
            ' As with call forwarding, a withdrawn do-not-disturb permission sets WithOK to True.
            Dim newPermission As New PermissionAnswerForm(Me, Me.API, PermissionType.DoNotDisturbPermission, e)
            newPermission.TopMost = True
            newPermission.WithOK = True
            newPermission.Show()
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    Private Sub WrapupPermissionRequested(ByVal sender As Object, ByVal e As AgentWrapupPermissionEventArgs)
        Try
            ' Wrap-up permission forms take the constraint reason from the event args, like the
            ' logoff handlers.
            Dim newPermission As New PermissionAnswerForm(Me, Me.API, PermissionType.Wrapup, e.ConstraintReason)
            newPermission.TopMost = True
            newPermission.WithOK = False
            newPermission.Show()
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub
    Private Sub WrapupWithdrawn(ByVal sender As Object, ByVal e As AgentWrapupPermissionEventArgs)
        Try
            Dim newPermission As New PermissionAnswerForm(Me, Me.API, PermissionType.Wrapup, e.ConstraintReason)
            newPermission.TopMost = True
            ' A withdrawn wrap-up permission is the only wrap-up case that sets WithOK to True.
            newPermission.WithOK = True
            newPermission.Show()
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub

    Private Sub WrapupRevoked(ByVal sender As Object, ByVal e As AgentWrapupPermissionEventArgs)
        Try
            ' A revoked wrap-up permission builds the same form as a requested one.
            Dim newPermission As New PermissionAnswerForm(Me, Me.API, PermissionType.Wrapup, e.ConstraintReason)
            newPermission.TopMost = True
            newPermission.WithOK = False
            newPermission.Show()
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub
#End Region

End Class
