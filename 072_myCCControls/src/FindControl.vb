' Builds a search panel for tickets: the user picks a date range, ticket IDs, senders, skills,
' languages and channel types, and the control sends them as one search request through the client
' API. Setting the API fills the pick lists and default dates, and it also passes the API on to
' the embedded ticket view. Results come back as a TicketsReceived event and are matched against
' the request ID that this instance made for itself. The sender box is checked while the user
' types, and the Find button is switched on or off to match.
Imports VellaTo
Imports IconManager
Imports wellevex.Client
Imports wellevex.Agent
Imports wellevex.Localization
Imports DevExpress.XtraEditors.Controls

Public Class FindControl
    Inherits myCCLayoutControl
    Implements IUITranslation
    Private ImageManager As New IconManager.IconManager

    ''' <summary>
    ''' Declared WithEvents so that the Handles clauses below attach to whichever API is assigned,
    ''' and are detached again when the field is replaced or set to Nothing.
    ''' </summary>
    Public WithEvents _API As ClientAPI

    Public Property API() As ClientAPI
        Get
            Return _API
        End Get
        Set(ByVal value As ClientAPI)
            ' The ticket view gets the same API before initFind runs, so the view and the search
            ' panel always share one API.
            _API = value
            Me.TicketView.API = _API
            initFind()

        End Set
    End Property
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()
        MyBase.LookAndFeel.UseDefaultLookAndFeel = True
        ' Add any initialization after the InitializeComponent() call.
        If Not Me.DesignMode Then
            Dim guid As Guid = Guid.NewGuid()
            ' This GUID is the RequestID, fixed for the life of the control, so each panel can
            ' pick its own results out of the TicketsReceived events it shares with others. In
            ' design mode it stays Nothing.
            RequestID = guid.ToString()

        End If

        TranslateUI()
    End Sub

    Private RequestID As String
    ''' <summary>
    ''' Runs through InvokeIfRequired and is called again whenever the agent config changes. Each
    ''' run reloads the lists and resets the dates to today minus 14 days through today plus one
    ''' day, so today's tickets fall inside the range. Any exception is logged and not passed on.
    ''' </summary>
    Private Sub initFind()
        Me.InvokeIfRequired(
        Sub()
            Try
                If _API IsNot Nothing Then

                    If _API.Skills IsNot Nothing Then
                        Me.SkillPopup.Properties.Items.Clear()
                        Me.SkillPopup.Properties.DataSource = _API.Skills

                    End If
                    If _API.Languages IsNot Nothing Then
                        Me.LanguagePopup.Properties.Items.Clear()
                        Me.LanguagePopup.Properties.DataSource = _API.Languages
                    End If

                    Dim types = New List(Of GeneralEnums.ChannelType)
                    ' Offers every channel type except Undefined.
                    For Each ct As GeneralEnums.ChannelType In [Enum].GetValues(GetType(GeneralEnums.ChannelType))
                        If ct <> GeneralEnums.ChannelType.Undefined Then
                            types.Add(ct)
                        End If
                    Next

                    Me.ConversationTypePopup.Properties.DataSource = types
                    StartDateEdit.EditValue = Today.AddDays(-14)
                    EndDateEdit.EditValue = Today.AddDays(1)
                    Me.BTN_Find.Image = IconManager.My.Resources.Icons32.search_white
                End If
            Catch ex As Exception
                ControlsTrace.Trace.Error(ex)

            End Try

        End Sub)
    End Sub
    Private Sub SearchControl_HandleDestroyed(sender As Object, e As EventArgs) Handles Me.HandleDestroyed
        Me._API = Nothing
    End Sub

    Private Sub BTN_Find_Click(sender As Object, e As EventArgs) Handles BTN_Find.Click

        Dim selType As New List(Of GeneralEnums.ChannelType)
        For Each item As CheckedListBoxItem In Me.ConversationTypePopup.Properties.Items
            If item.CheckState = CheckState.Checked Then
                selType.Add(CType(item.Value, GeneralEnums.ChannelType))
            End If

        Next
        Dim selSkill As New List(Of GeneralDefinitions.Struct_Skill)
        For Each item As CheckedListBoxItem In Me.SkillPopup.Properties.Items
            If item.CheckState = CheckState.Checked Then
                selSkill.Add(item.Value)
            End If

        Next

        Dim selLanguage As New List(Of GeneralDefinitions.Struct_Language)
        For Each item As CheckedListBoxItem In Me.LanguagePopup.Properties.Items
            If item.CheckState = CheckState.Checked Then
                selLanguage.Add(item.Value)
            End If

        Next
        ' Empty parts are skipped but the others are not trimmed, so "a,,b" gives a and b, while
        ' "a, b" keeps the leading space in " b".
        Dim selSenders As New List(Of String)
        If SenderTextEdit.EditValue IsNot Nothing Then
            For Each senderName As String In SenderTextEdit.Text.Split(","c).ToList
                If Not String.IsNullOrEmpty(senderName) Then
                    selSenders.Add(senderName)
                End If

            Next
        End If

        ' An empty box sends Nothing, which means no ID filter. Text with no numbers in it, such
        ' as "x,y", sends an empty list instead.
        Dim selIDs As New List(Of Integer)
        If Not String.IsNullOrEmpty(TicketIDTextEdit.Text) Then

            For Each id In TicketIDTextEdit.Text.Split(","c).ToList
                If Not String.IsNullOrEmpty(id) Then
                    Dim i As Integer
                    If Integer.TryParse(id, i) Then
                        selIDs.Add(i)
                    End If


                End If
            Next

        Else
            selIDs = Nothing

        End If


        ' check for Filter for Find
        Dim SelectedAgents As New List(Of GeneralDefinitions.Struct_Agent)
        ' With an agent API, SelectedAgents becomes Nothing when the profile may search all agents
        ' or is a supervisor. Otherwise it holds only the agent's own record. With any other API
        ' it stays an empty list.
        If TypeOf API Is wellevex.Agent.AgentAPI Then
            If CType(API, AgentAPI).Agent.EffectiveAgentProfile.FindConversationsOfAllAgents OrElse CType(API, AgentAPI).Agent.EffectiveAgentProfile.IsSupervisor Then
                SelectedAgents = Nothing
            Else
                SelectedAgents.Add(CType(API, AgentAPI).Agent)
            End If


        End If


        ' Both dates are converted to UTC before they are sent. The RequestID goes along so that
        ' the reply can be matched.
        _API.FindTickets(selIDs, RequestID, selType, selSkill, selLanguage, SelectedAgents, CDate(StartDateEdit.EditValue).ToUniversalTime, CDate(EndDateEdit.EditValue).ToUniversalTime, selSenders)
    End Sub

    Private Sub API_FindResultReceived(sender As Object, e As TicketReceiveEventArgs) Handles _API.TicketsReceived
        ' Events carrying another panel's RequestID are ignored.
        If e.RequestID = Me.RequestID Then
            Me.InvokeIfRequired(Sub() TicketView.Tickets = e.Tickets)
        End If

    End Sub

    Private Sub API_AgentConfigChanged(sender As Object, e As EventArgs) Handles _API.AgentConfigChanged
        initFind()
    End Sub


    Private Sub SenderTextEdit_EditValueChanging(sender As Object, e As DevExpress.XtraEditors.Controls.ChangingEventArgs) Handles SenderTextEdit.EditValueChanging
        ' A trailing * is rewritten to % in the new value, which is then validated in its % form.
        If e.NewValue.ToString.EndsWith("*") Then
            e.NewValue = e.NewValue.ToString.Replace("*", "%")
        End If
        ' Only comma-separated parts that contain % are checked. The first part that fails sets
        ' the error and disables Find, and the loop ends there.
        For Each senderName As String In e.NewValue.ToString.Split(","c)
            If senderName.Contains("%") Then
                ' The check counts the % itself: "abc%" has length 4 and passes, while "ab%" has
                ' length 3 and is rejected.
                If Not senderName.Length > 3 Then
                    SenderTextEdit.ErrorText = "Must have at least 3 Characters before using %"
                    BTN_Find.Enabled = False
                    Return
                End If
                ' Takes the text after the first %, so "abc%d" gives "d" and is rejected.
                If senderName.Split("%")(1).Length > 0 Then
                    SenderTextEdit.ErrorText = "After the % no other characters are possible"
                    BTN_Find.Enabled = False
                    Return
                End If

            End If
        Next
        ' This point is reached only when every part passes, which clears the error and turns Find
        ' back on.
        SenderTextEdit.ErrorText = String.Empty
        BTN_Find.Enabled = True
    End Sub

    Private Function createSuperTip() As DevExpress.Utils.SuperToolTip
        Dim _superTip As New DevExpress.Utils.SuperToolTip
        Dim tipItemDetails As New DevExpress.Utils.ToolTipItem
        tipItemDetails.Text = wellevex.Localization.Localizer.Tip("FindAllowedChars")
        _superTip.Items.AddTitle(wellevex.Localization.Localizer.Tip("Find"))
        _superTip.Items.Add(wellevex.Localization.Localizer.Tip("FindAllowedCharsHead"))
        _superTip.Items.AddSeparator()
        _superTip.Items.Add(tipItemDetails)

        Return _superTip
    End Function

    ''' <summary>
    ''' Called from the constructor and through IUITranslation. It also builds a new sender tooltip,
    ''' so the tooltip follows the current language.
    ''' </summary>
    Public Sub TranslateUI() Implements IUITranslation.TranslateUI
        Me.StartLabelControl.Text = Localizer.Localize("Start")
        Me.EndLabelControl.Text = Localizer.Localize("End")
        Me.TicketIDLabel.Text = Localizer.Localize("TicketID")
        Me.SenderLabelControl.Text = Localizer.Localize("Sender")
        Me.SkillLabelControl.Text = Localizer.Localize("Skill")
        Me.LanguageLabelControl.Text = Localizer.Localize("Language")
        Me.ConversationTypeLabelControl.Text = Localizer.Localize("ConversationType")
        Me.SenderTextEdit.SuperTip = createSuperTip()
        Me.BTN_Find.Text = Localizer.Localize("Find")
    End Sub
End Class
