' Builds the administrator's views of skills, languages and agents from the class's Skills,
' Languages and Agents collections, and keeps the local ACD and campaign entries in step with
' skill changes. Skill and language lists share one visibility rule: deleted entries need
' WithHidden, live private entries need WithDummy, and all other entries always pass. The Allowed*
' properties also check the logged-in administrator's permission profile, where only
' Permission.Full counts. The List functions turn an agent's qualifications into comma-separated
' names. Server check results come in through HandleMessage and go out as events, and setting
' ServerName builds a new admin connection.
Imports wellevex.Client.GeneralDefinitions
Imports wellevex.Client

Partial Public Class AdminAPI
    Inherits ClientAPI

    ''' <summary>
    ''' Keeps ACDs and Campaigns in step with one changed skill. A deleted skill is removed from
    ''' both collections by its ID string. A live skill has its Name and Description copied onto any
    ''' display entry with the same ID, and a save is requested only when one of the two actually
    ''' differs, so an unchanged skill causes no server traffic.
    ''' </summary>
    Private Sub Skills_DataChanged(ByVal sender As Object, ByVal e As EventArgs)
        ' DirectCast throws InvalidCastException if e is not a ValueEventArgs of Struct_Skill, so
        ' this handler only fits events that send that type.
        Dim Skill As VellaTo.GeneralDefinitions.Struct_Skill = DirectCast(e, VellaTo.ValueEventArgs(Of VellaTo.GeneralDefinitions.Struct_Skill)).Value

        If Skill IsNot Nothing Then
            If Skill.Deleted Then
                ' Both collections are keyed by the skill ID as a string, so the same ID is
                ' removed from each one separately. The ContainsKey checks make a skill that is in
                ' neither collection a no-op.
                If ACDs.ContainsKey(Skill.ID.ToString) Then
                    ACDs.Remove(Skill.ID.ToString)
                End If
                If Campaigns.ContainsKey(Skill.ID.ToString) Then
                    Campaigns.Remove(Skill.ID.ToString)
                End If
            Else
                For Each ACD As DisplayACD In ACDs
                    If ACD.ID = Skill.ID Then
                        ' Or evaluates both comparisons. Either a changed name or a changed
                        ' description is enough to trigger the save below.
                        If ACD.Name <> Skill.Name Or ACD.Description <> Skill.Description Then
                            ACD.Name = Skill.Name
                            ACD.Description = Skill.Description
                            Request_Admin_Save_ACD(ACD)
                        End If
                    End If
                Next

                For Each Campaign As DisplayCampaign In Campaigns
                    If Campaign.ID = Skill.ID Then
                        If Campaign.Name <> Skill.Name Or Campaign.Description <> Skill.Description Then
                            Campaign.Name = Skill.Name
                            Campaign.Description = Skill.Description
                            Request_Admin_Save_Campaign(Campaign)
                        End If
                    End If
                Next
            End If
        End If
    End Sub

    Public Property ServerName() As String
        Get
            Return _ServerName
        End Get
        Set(ByVal value As String)
            _ServerName = value
            ' Every assignment builds a new AdminServerConnection and wires its Connected and
            ' Disconnected events to the base handlers. The handlers are attached before Server is
            ' set, so whatever the connection raises after that already reaches the base class.
            ClientServerConnection = New AdminServerConnection(Me)
            AddHandler ClientServerConnection.ConnectedEvent, AddressOf MyBase.ClientServerConnection_ConnectedEvent
            AddHandler ClientServerConnection.DisconnectedEvent, AddressOf MyBase.ClientServerConnection_DisconnectedEvent
            DirectCast(ClientServerConnection, AdminServerConnection).Server = value
        End Set
    End Property

    ''' <summary>
    ''' Copies the SMTP check result's RequestID, Configuration, Result and ResultText one to one
    ''' into event args and raises SMTPServerConfigurationCheckResultReceived on this instance.
    ''' </summary>
    Public Sub HandleMessage(ByVal message As VellaTo.AdministratorMessaging.MSG_Check_SMTP_Result)
        Dim e As New SMTPServerConfigurationCheckResultReceivedEventArgs
        e.RequestID = message.RequestID
        e.Configuration = message.Configuration
        e.Result = message.Result
        e.ResultText = message.ResultText
        RaiseEvent SMTPServerConfigurationCheckResultReceived(Me, e)
    End Sub

    ''' <summary>
    ''' Same field-for-field copy as the SMTP handler, but for a POP check result, raised as
    ''' POPServerConfigurationCheckResultReceived.
    ''' </summary>
    Public Sub HandleMessage(ByVal message As VellaTo.AdministratorMessaging.MSG_Check_POP_Result)
        Dim e As New POPServerConfigurationCheckResultReceivedEventArgs
        e.RequestID = message.RequestID
        e.Configuration = message.Configuration
        e.Result = message.Result
        e.ResultText = message.ResultText
        RaiseEvent POPServerConfigurationCheckResultReceived(Me, e)
    End Sub

    ''' <summary>
    ''' Returns a new list of the skills that pass the visibility rule, so the caller can change it
    ''' without touching Skills. With the defaults, only skills that are neither deleted nor private
    ''' are returned. With WithHidden=False and WithDummy=True, deleted skills are dropped and
    ''' private and public ones are kept. A missing or empty Skills gives an empty list.
    ''' </summary>
    Public Function GetFilteredSkills(Optional ByVal WithHidden As Boolean = False, Optional ByVal WithDummy As Boolean = False) As VellaTo.KeyedList(Of VellaTo.GeneralDefinitions.Struct_Skill)

        Dim NewList As New VellaTo.KeyedList(Of VellaTo.GeneralDefinitions.Struct_Skill)
        NewList.UpdateTraceHead(Name)

        If Not Skills Is Nothing AndAlso Skills.Count > 0 Then
            For Each Skill As VellaTo.GeneralDefinitions.Struct_Skill In Skills
                Dim flag As Boolean = False
                ' Deleted is checked first, so a skill that is both deleted and private needs only
                ' WithHidden. WithDummy has no effect on it.
                If Skill.Deleted Then
                    If WithHidden Then
                        flag = True
                    End If
                Else
                    If Skill.IsPrivate Then
                        If WithDummy Then
                            flag = True
                        End If
                    Else
                        flag = True
                    End If
                End If

                If flag Then
                    NewList.Add(Skill)
                End If
            Next
        End If
        Return NewList
    End Function

    ''' <summary>
    ''' Maps skill ID to skill for every skill that passes the visibility rule and on which the
    ''' administrator holds Permission.Full for at least one of the given ACD permission elements.
    ''' An empty Permissions sequence gives an empty dictionary.
    ''' </summary>
    Public ReadOnly Property AllowedACDs(ByVal Permissions As IEnumerable(Of VellaTo.Permissions.Base.ACD_PermissionElement), Optional ByVal WithHidden As Boolean = False, Optional ByVal WithDummy As Boolean = False) As Dictionary(Of Integer, VellaTo.GeneralDefinitions.Struct_Skill)
        Get
            Dim NewList As New Dictionary(Of Integer, VellaTo.GeneralDefinitions.Struct_Skill)

            If Not Skills Is Nothing AndAlso Skills.Count > 0 Then
                For Each Skill As VellaTo.GeneralDefinitions.Struct_Skill In Skills.Values
                    For Each Permission As VellaTo.Permissions.Base.ACD_PermissionElement In Permissions
                        If Me.LoggedinAdministrator.PermissionProfile.Permission(Permission, Skill.ID) = VellaTo.Permissions.Base.Permission.Full Then
                            Dim flag As Boolean = False
                            If Skill.Deleted Then
                                If WithHidden Then
                                    flag = True
                                End If
                            Else
                                If Skill.IsPrivate Then
                                    If WithDummy Then
                                        flag = True
                                    End If
                                Else
                                    flag = True
                                End If
                            End If

                            If flag Then
                                NewList.Add(Skill.ID, Skill)
                                ' Leaving the permission loop after the first accepted permission
                                ' stops a second Full permission from calling Dictionary.Add again
                                ' with the same ID, which would throw.
                                Exit For
                            End If

                        End If
                    Next
                Next
            End If
            Return NewList
        End Get
    End Property

    ''' <summary>
    ''' Wraps the single permission in a one-element array and delegates to the sequence overload.
    ''' </summary>
    Public ReadOnly Property AllowedACDs(ByVal Permission As VellaTo.Permissions.Base.ACD_PermissionElement, Optional ByVal WithHidden As Boolean = False, Optional ByVal WithDummy As Boolean = False) As Dictionary(Of Integer, VellaTo.GeneralDefinitions.Struct_Skill)
        Get
            Return AllowedACDs(New VellaTo.Permissions.Base.ACD_PermissionElement() {Permission}, WithHidden, WithDummy)
        End Get
    End Property

    ''' <summary>
    ''' Passes every value of ACD_PermissionElement, so a skill is included when any ACD permission
    ''' element is Full for it.
    ''' </summary>
    Public ReadOnly Property AllowedACDs(Optional ByVal WithHidden As Boolean = False, Optional ByVal WithDummy As Boolean = False) As Dictionary(Of Integer, VellaTo.GeneralDefinitions.Struct_Skill)
        Get
            Dim Permissions As New List(Of VellaTo.Permissions.Base.ACD_PermissionElement)
            ' Enum.GetValues returns the values in the enum's underlying order. Because the inner
            ' loop exits at the first Full match, that order only affects how many lookups are
            ' made, not the result.
            For Each Permission As VellaTo.Permissions.Base.ACD_PermissionElement In System.Enum.GetValues(GetType(VellaTo.Permissions.Base.ACD_PermissionElement))
                Permissions.Add(Permission)
            Next
            Return AllowedACDs(Permissions, WithHidden, WithDummy)
        End Get
    End Property

    ''' <summary>
    ''' The campaign counterpart of AllowedACDs. It uses the same visibility rule and the same
    ''' first-match exit, but checks Campaign_PermissionElement values. It still reads from Skills,
    ''' so ACDs and campaigns come from the same skill set and differ only in which permissions are
    ''' checked.
    ''' </summary>
    Public ReadOnly Property AllowedCampaigns(ByVal Permissions As IEnumerable(Of VellaTo.Permissions.Base.Campaign_PermissionElement), Optional ByVal WithHidden As Boolean = False, Optional ByVal WithDummy As Boolean = False) As Dictionary(Of Integer, VellaTo.GeneralDefinitions.Struct_Skill)
        Get
            Dim NewList As New Dictionary(Of Integer, VellaTo.GeneralDefinitions.Struct_Skill)

            If Not Skills Is Nothing AndAlso Skills.Count > 0 Then
                For Each Skill As VellaTo.GeneralDefinitions.Struct_Skill In Skills.Values
                    For Each Permission As VellaTo.Permissions.Base.Campaign_PermissionElement In Permissions
                        If Me.LoggedinAdministrator.PermissionProfile.Permission(Permission, Skill.ID) = VellaTo.Permissions.Base.Permission.Full Then
                            Dim flag As Boolean = False
                            If Skill.Deleted Then
                                If WithHidden Then
                                    flag = True
                                End If
                            Else
                                If Skill.IsPrivate Then
                                    If WithDummy Then
                                        flag = True
                                    End If
                                Else
                                    flag = True
                                End If
                            End If

                            If flag Then
                                NewList.Add(Skill.ID, Skill)
                                Exit For
                            End If

                        End If
                    Next
                Next
            End If
            Return NewList
        End Get
    End Property

    ''' <summary>
    ''' Wraps the single campaign permission in a one-element array and delegates to the sequence
    ''' overload.
    ''' </summary>
    Public ReadOnly Property AllowedCampaigns(ByVal Permission As VellaTo.Permissions.Base.Campaign_PermissionElement, Optional ByVal WithHidden As Boolean = False, Optional ByVal WithDummy As Boolean = False) As Dictionary(Of Integer, VellaTo.GeneralDefinitions.Struct_Skill)
        Get
            Return AllowedCampaigns(New VellaTo.Permissions.Base.Campaign_PermissionElement() {Permission}, WithHidden, WithDummy)
        End Get
    End Property

    ''' <summary>
    ''' Passes every Campaign_PermissionElement value, so Full on any campaign permission for a
    ''' skill is enough to include it.
    ''' </summary>
    Public ReadOnly Property AllowedCampaigns(Optional ByVal WithHidden As Boolean = False, Optional ByVal WithDummy As Boolean = False) As Dictionary(Of Integer, VellaTo.GeneralDefinitions.Struct_Skill)
        Get
            Dim Permissions As New List(Of VellaTo.Permissions.Base.Campaign_PermissionElement)
            For Each Permission As VellaTo.Permissions.Base.Campaign_PermissionElement In System.Enum.GetValues(GetType(VellaTo.Permissions.Base.Campaign_PermissionElement))
                Permissions.Add(Permission)
            Next
            Return AllowedCampaigns(Permissions, WithHidden, WithDummy)
        End Get
    End Property

    ''' <summary>
    ''' A root administrator gets the Agents collection itself, not a copy, so changes to the result
    ''' affect Agents. Any other administrator gets a new collection holding each agent with at
    ''' least one effective skill entry that passes either the ACD test or the campaign test below.
    ''' Agents whose EffectiveSkills is Nothing never appear in the new collection.
    ''' </summary>
    Public ReadOnly Property AllowedAgents() As VellaTo.KeyedCollection(Of DisplayAgent)
        Get

            If LoggedinAdministrator.IsRootAdmin Then
                Return Agents
            Else

                Dim NewList As New VellaTo.KeyedCollection(Of DisplayAgent)

                If Not Agents Is Nothing AndAlso Agents.Count > 0 Then
                    For Each Agent As DisplayAgent In Agents

                        If Not Agent.EffectiveSkills Is Nothing Then

                            For Each SkillQualificationEntry As VellaTo.GeneralDefinitions.Struct_SkillQualificationEntry In Agent.EffectiveSkills.Values

                                Dim flag As Boolean = False

                                ' The first group is true when the entry has any ACD
                                ' qualification; it counts only if the administrator also has
                                ' Agent_AdminACDs allowed on that skill.
                                If SkillQualificationEntry.HasAnyAcdQualification() And
                                    LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.ACD_PermissionElement.Agent_AdminACDs, SkillQualificationEntry.SkillID) = VellaTo.Permissions.Base.Permission.Full Then

                                    flag = True

                                Else

                                    ' A campaign qualification (PredictiveCall or PreviewCall) counts
                                    ' only if the administrator also has
                                    ' Agent_AdminTheCampaignsToBeProcessed allowed on the skill.
                                    If SkillQualificationEntry.HasAnyCampaignQualification() And
                                        LoggedinAdministrator.PermissionProfile.Permission(VellaTo.Permissions.Base.Campaign_PermissionElement.Agent_AdminTheCampaignsToBeProcessed, SkillQualificationEntry.SkillID) = VellaTo.Permissions.Base.Permission.Full Then

                                        flag = True

                                    End If


                                End If


                                If flag Then
                                    ' Several skill entries of one agent can pass, so the ID check
                                    ' adds each agent only once.
                                    If Not NewList.ContainsKey(Agent.ID.ToString) Then
                                        NewList.Add(Agent)
                                    End If
                                End If

                            Next

                        End If


                    Next
                End If
                Return NewList


            End If

        End Get
    End Property

    ''' <summary>
    ''' Passes both flags on explicitly, so with no arguments it returns only languages that are
    ''' neither deleted nor private.
    ''' </summary>
    Public ReadOnly Property AllowedLanguages(Optional ByVal WithHidden As Boolean = False, Optional ByVal WithDummy As Boolean = False) As VellaTo.KeyedList(Of VellaTo.GeneralDefinitions.Struct_Language)
        Get
            Return GetAllLanguages(WithHidden, WithDummy)
        End Get
    End Property

    ''' <summary>
    ''' VB prefers an overload that needs no omitted optional arguments, so a bare GetAllLanguages()
    ''' call resolves here and returns every language, including deleted and private ones.
    ''' AllowedLanguages() with no arguments returns fewer.
    ''' </summary>
    Public Function GetAllLanguages() As VellaTo.KeyedList(Of VellaTo.GeneralDefinitions.Struct_Language)

        Return GetAllLanguages(True, True)

    End Function

    ''' <summary>
    ''' Applies the same visibility rule as GetFilteredSkills to Languages.Values and returns a new
    ''' list. A missing or empty Languages gives an empty list.
    ''' </summary>
    Public Function GetAllLanguages(Optional ByVal WithHidden As Boolean = False, Optional ByVal WithDummy As Boolean = False) As VellaTo.KeyedList(Of VellaTo.GeneralDefinitions.Struct_Language)

        Dim NewLanguages As New VellaTo.KeyedList(Of VellaTo.GeneralDefinitions.Struct_Language)
        NewLanguages.UpdateTraceHead(Name)

        If Not Languages Is Nothing AndAlso Languages.Count > 0 Then
            For Each Language As VellaTo.GeneralDefinitions.Struct_Language In Languages.Values
                Dim flag As Boolean = False
                If Language.Deleted Then
                    If WithHidden Then
                        flag = True
                    End If
                Else
                    If Language.IsPrivate Then
                        If WithDummy Then
                            flag = True
                        End If
                    Else
                        flag = True
                    End If
                End If

                If flag Then
                    NewLanguages.Add(Language)
                End If
            Next
        End If
        Return NewLanguages
    End Function

    Public Function MaxLanguageQualification() As Integer
        ' Starting at Integer.MinValue lets the first qualification replace the seed. For
        ' qualifications 3, 7 and 5 the result is 7. With no qualifications the result is 0.
        Dim ret As Integer = Integer.MinValue
        Try
            If Not Me.LanguageQualifications Is Nothing AndAlso Me.LanguageQualifications.Count > 0 Then
                For Each KV As VellaTo.GeneralDefinitions.Struct_LanguageQualification In Me.LanguageQualifications
                    ret = Math.Max(KV.Qualification, ret)
                Next
            Else
                ret = 0
            End If
        Catch ex As Exception
            ' After an exception is traced, the value reached so far is returned, which can still
            ' be the Integer.MinValue seed.
            Trace.Error(ex)
        End Try
        Return ret
    End Function

    Public Function MinLanguageQualification() As Integer
        ' Starting at Integer.MaxValue lets the first qualification replace the seed. For
        ' qualifications 3, 7 and 5 the result is 3. With no qualifications the result is 0.
        Dim ret As Integer = Integer.MaxValue
        Try
            If Not Me.LanguageQualifications Is Nothing AndAlso Me.LanguageQualifications.Count > 0 Then
                For Each KV As VellaTo.GeneralDefinitions.Struct_LanguageQualification In Me.LanguageQualifications
                    ret = Math.Min(KV.Qualification, ret)
                Next
            Else
                ret = 0
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return ret
    End Function

    Public Function MaxSkillQualification() As Integer
        ' Same scan as MaxLanguageQualification, applied to SkillQualifications. For 2, 9 and 4 it
        ' returns 9, and an empty or missing collection gives 0.
        Dim ret As Integer = Integer.MinValue
        Try
            If Not Me.SkillQualifications Is Nothing AndAlso Me.SkillQualifications.Count > 0 Then
                For Each KV As VellaTo.GeneralDefinitions.Struct_SkillQualification In Me.SkillQualifications
                    ret = Math.Max(KV.Qualification, ret)
                Next
            Else
                ret = 0
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return ret
    End Function

    Public Function MinSkillQualification() As Integer
        ' Same scan as MinLanguageQualification, applied to SkillQualifications. For 2, 9 and 4 it
        ' returns 2, and an empty or missing collection gives 0.
        Dim ret As Integer = Integer.MaxValue
        Try
            If Not Me.SkillQualifications Is Nothing AndAlso Me.SkillQualifications.Count > 0 Then
                For Each KV As VellaTo.GeneralDefinitions.Struct_SkillQualification In Me.SkillQualifications
                    ret = Math.Min(KV.Qualification, ret)
                Next
            Else
                ret = 0
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return ret
    End Function


    ''' <summary>
    ''' Returns the state of the first line in enumeration order whose state is not Unknown;
    ''' Unknown when Agent or Lines is Nothing, no line qualifies, or an exception occurs.
    ''' </summary>
    Public Function EffectiveLineState(ByVal Agent As VellaTo.GeneralDefinitions.Struct_Agent) As VellaTo.SwyxWareRelated.ChannelState

        Try

            If Not Agent Is Nothing AndAlso Not Agent.Lines Is Nothing Then
                For Each Line As VellaTo.GeneralDefinitions.Line In Agent.Lines.Values
                    If Line.IsCurrentLine And Line.Linestate <> VellaTo.SwyxWareRelated.ChannelState.Unknown Then
                        Return Line.Linestate
                    Else
                        If Line.Linestate <> VellaTo.SwyxWareRelated.ChannelState.Unknown Then
                            Return Line.Linestate
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return VellaTo.SwyxWareRelated.ChannelState.Unknown

    End Function

    ''' <summary>
    ''' Lists the names of the non-deleted skills in allSkills for which the agent has a
    ''' PredictiveCall qualification, as checked by HasSkillQualification with Integer.MaxValue.
    ''' Names follow the dictionary's enumeration order. A Nothing agent or dictionary gives an
    ''' empty string.
    ''' </summary>
    Public Overloads Function GetCampaignList(ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent, ByVal allSkills As Dictionary(Of Integer, VellaTo.GeneralDefinitions.Struct_Skill)) As String
        Dim listOfCampaigns As String = String.Empty
        Try
            If allSkills IsNot Nothing AndAlso agent IsNot Nothing Then
                For Each skill As VellaTo.GeneralDefinitions.Struct_Skill In allSkills.Values
                    If agent.HasSkillQualification(skill, VellaTo.GeneralEnums.SkillQualificationType.PredictiveCall, Integer.MaxValue) Then
                        If Not allSkills(skill.ID).Deleted Then
                            listOfCampaigns &= allSkills(skill.ID).Name & ","
                        End If
                    End If
                Next
                ' Each name is appended with a trailing comma, and Mid keeps all but the last
                ' character. For names A and B the text "A,B," becomes "A,B". An empty result is
                ' left as it is, so Mid is never asked for length -1.
                If Not String.IsNullOrEmpty(listOfCampaigns) Then
                    listOfCampaigns = Mid(listOfCampaigns, 1, listOfCampaigns.Length - 1)
                End If
            End If
        Catch ex As Exception
            ' After an exception is traced, the text built so far is returned unchanged.
            Trace.Error(ex)
        End Try
        Return listOfCampaigns
    End Function

    ''' <summary>
    ''' Same join as GetCampaignList, but a skill counts when HasAnyAcdSkillQualification is true
    ''' for its ID. Deleted skills are left out, and "A,B," is trimmed to "A,B".
    ''' </summary>
    Public Overloads Function GetAcdList(ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent, ByVal allSkills As Dictionary(Of Integer, VellaTo.GeneralDefinitions.Struct_Skill)) As String
        Dim listOfACD As String = String.Empty
        Try
            If allSkills IsNot Nothing AndAlso agent IsNot Nothing Then
                For Each skill As VellaTo.GeneralDefinitions.Struct_Skill In allSkills.Values
                    If agent.HasAnyAcdSkillQualification(skill.ID, Integer.MaxValue) Then
                        If Not allSkills(skill.ID).Deleted Then
                            listOfACD &= allSkills(skill.ID).Name & ","
                        End If
                    End If
                Next
                If Not String.IsNullOrEmpty(listOfACD) Then
                    listOfACD = Mid(listOfACD, 1, listOfACD.Length - 1)
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return listOfACD
    End Function

    ''' <summary>
    ''' Same join for languages. A language counts when HasLanguageQualification is true with
    ''' Integer.MaxValue, and deleted languages are left out. A Nothing agent or dictionary gives an
    ''' empty string.
    ''' </summary>
    Public Overloads Function GetLanguageList(ByVal agent As VellaTo.GeneralDefinitions.Struct_Agent, ByVal allLanguages As Dictionary(Of Integer, VellaTo.GeneralDefinitions.Struct_Language)) As String
        Dim listOfLanguages As String = String.Empty
        Try
            If allLanguages IsNot Nothing AndAlso agent IsNot Nothing Then
                For Each language As VellaTo.GeneralDefinitions.Struct_Language In allLanguages.Values
                    If agent.HasLanguageQualification(language, Integer.MaxValue) Then
                        If Not allLanguages(language.ID).Deleted Then
                            listOfLanguages &= allLanguages(language.ID).Name & ","
                        End If
                    End If
                Next
                If Not String.IsNullOrEmpty(listOfLanguages) Then
                    listOfLanguages = Mid(listOfLanguages, 1, listOfLanguages.Length - 1)
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return listOfLanguages
    End Function

    ''' <summary>
    ''' Returns Skills sorted by name, keeping every skill for a root administrator. For any other
    ''' administrator, a skill is kept when either Agent_AdminACDs or
    ''' Agent_AdminTheCampaignsToBeProcessed is Full on it, the same pair AllowedAgents tests. A
    ''' Nothing Skills gives an empty list, but an exception gives Nothing, so callers must handle
    ''' both.
    ''' </summary>
    Public Overrides Function GetPermittedSkills() As List(Of VellaTo.GeneralDefinitions.Struct_Skill)
        Try
            Dim returnList As New List(Of VellaTo.GeneralDefinitions.Struct_Skill)
            If Me.Skills IsNot Nothing Then
                For Each skill As VellaTo.GeneralDefinitions.Struct_Skill In Me.Skills.OrderBy(Function(Sk As VellaTo.GeneralDefinitions.Struct_Skill) Sk.Name)
                    Dim isOK As Boolean = Me.LoggedinAdministrator.IsRootAdmin
                    ' OrElse skips the permission lookups once isOK is already True, so a root
                    ' administrator needs no profile lookups, and a Full ACD permission skips the
                    ' campaign lookup.
                    isOK = isOK OrElse Me.LoggedinAdministrator?.PermissionProfile.Permission(VellaTo.Permissions.Base.ACD_PermissionElement.Agent_AdminACDs, skill.ID) = VellaTo.Permissions.Base.Permission.Full
                    isOK = isOK OrElse Me.LoggedinAdministrator?.PermissionProfile.Permission(VellaTo.Permissions.Base.Campaign_PermissionElement.Agent_AdminTheCampaignsToBeProcessed, skill.ID) = VellaTo.Permissions.Base.Permission.Full
                    If isOK Then
                        returnList.Add(skill)
                    End If
                Next
            End If
            Return returnList
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return Nothing
    End Function
End Class
