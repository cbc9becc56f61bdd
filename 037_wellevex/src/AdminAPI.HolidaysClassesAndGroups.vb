Imports wellevex.Client.GeneralDefinitions
Imports wellevex.LicensingFramework
Imports wellevex.LicensingFramework.Messages
Imports wellevex.Messaging
Imports VellaTo.ActivityMessaging
Imports VellaTo.AgentMessaging
Imports VellaTo.AreaCodeMessaging
Imports VellaTo.AreaCodeRuleMessaging
Imports VellaTo.CampaignMessaging
Imports VellaTo.ConversationClassMessaging
Imports VellaTo.CTIMessaging
Imports VellaTo.DialingRule
Imports VellaTo.GeneralDefinitions
Imports VellaTo.HolidayMessaging
Imports VellaTo.LanguageMessaging
Imports VellaTo.SkillMessaging
Imports VellaTo.VIPMessaging

Partial Public Class AdminAPI
    Inherits wellevex.Client.ClientAPI
#Region "Holidays"
    ''' <summary>Handles the <see cref="MSG_Holiday_Dict"/> and updates the <see cref="Holidays"/> collection.</summary>
    Public Sub HandleMessage(Message As MSG_Holiday_Dict)
        ' A reply with no dictionary empties the local list instead of leaving the previous
        ' holidays in place. After any full reply, the local list matches the server's answer
        ' exactly.
        If Not Message.Holidays Is Nothing Then
            ' Only the dictionary values are kept. The keys are dropped because each holiday
            ' structure is stored as a whole.
            Holidays.Replace(Message.Holidays.Values)
        Else
            Me.Holidays.Clear()
        End If
    End Sub
    ''' <summary> Handles <see cref="MSG_Holiday"/> updates <see cref="Holidays"/>.</summary>
    Public Sub HandleMessage(Message As MSG_Holiday)
        ' This updates only the one holiday carried by the message. The rest of the collection is
        ' not reloaded here.
        Holidays.TryReplace(Message.Holiday)
    End Sub

    ''' <summary>Send a request for a collection of the system-wide <see cref="Struct_HolidayCalendar"/> start/end times.</summary>
    Public Sub Request_Admin_Get_Holidays()
        Try
            ' The same message type serves as both the request and the reply. It is sent empty,
            ' and the answer comes back through the HandleMessage overload for MSG_Holiday_Dict
            ' rather than as a return value.
            Dim M As New MSG_Holiday_Dict
            SendMessage(M)
        Catch ex As Exception
            ' Send failures are only logged. The caller gets no exception and no result, so a
            ' missing reply is the only sign that the request did not go out.
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>Send a request to save a <see cref="Struct_HolidayCalendar"/>.</summary>
    Public Sub Request_Admin_Save_Holiday(ByVal Holiday As Struct_HolidayCalendar)
        Try
            Dim M As New MSG_Save_Holiday With {.Holiday = Holiday}
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>Send a request to delete a <see cref="Struct_HolidayCalendar"/>.</summary>
    Public Sub Request_Admin_Delete_Holiday(ByVal Holiday As Struct_HolidayCalendar)
        Try
            Dim M As New MSG_Delete_Holiday With {.Holiday = Holiday}
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
#End Region
#Region "Activities"
    ''' <summary>Handles the <see cref="MSG_All_Activities"/> (the answer to a request and the server's broadcast after a save or delete) and updates <see cref="Activities"/>.</summary>
    Public Sub HandleMessage(Message As MSG_All_Activities)
        ' An empty dictionary arrives as Nothing: no activities are left.
        If Not Message.Activities Is Nothing Then
            Activities.Replace(Message.Activities.Values)
        Else
            Activities.Clear()
        End If
    End Sub
    ''' <summary>Send a request to add/update a <see cref="Struct_Activity"/>.</summary>
    Public Sub Request_Admin_Save_Activity(ByVal Activity As Struct_Activity)
        Try
            Dim M As New MSG_Save_Activity With {.Activity = Activity}
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>Request all <see cref="Struct_Activity"/>.</summary>
    Public Sub Request_Admin_Get_All_Activities()
        Try
            Dim M As New MSG_All_Activities
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>Send a request to delete a <see cref="Struct_Activity"/>.</summary>
    Public Sub Request_Admin_Delete_Activity(ByVal Activity As Struct_Activity)
        Try
            Dim M As New MSG_Delete_Activity With {.Activity = Activity}
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
#End Region
#Region "VIP"
    ''' <summary>Handles the reception of a collection of global VIPs</summary>
    Public Sub HandleMessage(Message As MSG_VIPClassFilters)
        ' A reply with no VIP filters clears the local list, so the list is never left partly
        ' stale.
        If Not Message.VIPClassFilters Is Nothing Then
            VIPClassFilters.Replace(Message.VIPClassFilters.Values)
        Else
            VIPClassFilters.Clear()
        End If
    End Sub
    ''' <summary>Handles the reception of a collection of global VIP tiers</summary>
    Public Sub HandleMessage(Message As MSG_VIPClasses)
        ' Same rule as for the filters: a missing dictionary means no VIP classes, not
        ' "unchanged".
        If Not Message.VIPClasses Is Nothing Then
            VIPClasses.Replace(Message.VIPClasses.Values)
        Else
            VIPClasses.Clear()
        End If
    End Sub


    ''' <summary>Handles the reception of a collection of global VIPs</summary>
    Public Sub HandleMessage(Message As MSG_SkillVIPClassFilters)
        ' Skill VIP filters are not stored in a local collection. They are handed to event
        ' subscribers as received, so Filters can be Nothing if the message carried none.
        RaiseEvent SkillVIPClassFiltersReceived(Me, New SkillVIPClassFiltersEventArgs With {.Filters = Message.SkillVIPClassFilters})
    End Sub
    ''' <summary>Send a request for a Dictionary(Of VIPID, Struct_VIP) that identifies all global VIPs.</summary>
    Public Sub Request_Admin_Get_All_VIPClassFilters()
        Try
            ' The request is sent empty, and the reply is handled by the HandleMessage overload
            ' for MSG_VIPClassFilters.
            Dim M As New MSG_VIPClassFilters
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>Send a request to save a <see cref="Struct_VIPClassFilter"/></summary>
    Public Sub Request_Admin_Save_VIPClassFilter(ByVal VIP As Struct_VIPClassFilter)
        Try
            Dim M As New MSG_Save_VIP With {.VIP = VIP}
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>Send a request to delete a <see cref="Struct_VIPClassFilter"/></summary>
    Public Sub Request_Admin_Delete_VIPClassFilter(ByVal VIP As Struct_VIPClassFilter)
        Try
            Dim M As New MSG_Delete_VIP With {.VIP = VIP}
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>Send a request for a Dictionary(Of VIPID, Struct_VIP) that identifies all global VIPs.</summary>
    Public Sub Request_Admin_Get_All_VIPClasses()
        Try
            Dim M As New MSG_VIPClasses
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>Save a <see cref="Struct_VIPClass"/></summary>
    Public Sub Request_Admin_Save_VIPClass(ByVal VIPClass As Struct_VIPClass)
        Try
            Dim M As New MSG_Save_VIPClass With {.VIPClass = VIPClass}
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>Delete a <see cref="Struct_VIPClass"/></summary>
    Public Sub Request_Admin_Delete_VIPClass(ByVal VIPClass As Struct_VIPClass)
        Try
            Dim M As New MSG_Delete_VIPClass With {.VIPClass = VIPClass}
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>Send a request for a Dictionary(Of VIPID, Struct_VIP) that identifies all global VIPs.</summary>
    Public Sub Request_Admin_Get_All_SkillVIPs(ByVal VIP As Struct_VIPClassFilter)
        Try
            ' The filter is sent with the request so the reply holds only the skill entries for
            ' that filter. The reply arrives as a SkillVIPClassFiltersReceived event.
            Dim M As New MSG_SkillVIPClassFilters With {.VIP = VIP}
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>Send a request to save a <see cref="Struct_SkillVIPClassFilter"/></summary>
    Public Sub Request_Admin_Save_SkillVIP(ByVal SkillVIP As Struct_SkillVIPClassFilter)
        Try
            Dim M As New MSG_Save_SkillVIP With {.SkillVIP = SkillVIP}
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>Send a request to delete a <see cref="Struct_SkillVIPClassFilter"/></summary>
    Public Sub Request_Admin_Delete_SkillVIP(ByVal SkillVIP As Struct_SkillVIPClassFilter)
        Try
            Dim M As New MSG_Delete_SkillVIP With {.SkillVIP = SkillVIP}
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
#End Region
#Region "ContactClass"
    ''' <summary>Handles the reception of a collection of Contact classes</summary>
    Public Sub HandleMessage(Message As MSG_ConversationClassFilters)
        ' A missing dictionary clears the local conversation class filters.
        If Not Message.ConversationClassFilters Is Nothing Then
            ConversationClassFilters.Replace(Message.ConversationClassFilters.Values)
        Else
            ConversationClassFilters.Clear()
        End If
    End Sub
    ''' <summary>Handles the reception of a collection of Contact tiers</summary>
    Public Sub HandleMessage(Message As MSG_SkillConversationClassFilters)
        ' Like the skill VIP filters, these are only raised as an event and not kept. Subscribers
        ' must copy the data if they need it later.
        RaiseEvent SkillConversationClassFiltersReceived(Me, New SkillConversationClassFiltersEventArgs With {.Filters = Message.SkillConversationClassFilters})
    End Sub
    ''' <summary>Handles the reception of a collection of Contact classes</summary>
    Public Sub HandleMessage(Message As MSG_ConversationClasses)
        ' A missing dictionary clears the local conversation classes.
        If Not Message.ConversationClasses Is Nothing Then
            ConversationClasses.Replace(Message.ConversationClasses.Values)
        Else
            ConversationClasses.Clear()
        End If
    End Sub


    ''' <summary>Send a request for a Dictionary(Of VIPID, Struct_VIP) that identifies all global VIPs.</summary>
    Public Sub Request_Admin_Get_All_ContactClassFilters()
        Try
            ' The request is sent empty, and the reply is handled by the HandleMessage overload
            ' for MSG_ConversationClassFilters.
            Dim M As New MSG_ConversationClassFilters
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>Send a request to save a <see cref="Struct_ConversationClassFilter"/></summary>
    Public Sub Request_Admin_Save_ContactClassFilter(ByVal Phone As Struct_ConversationClassFilter)
        Try
            Dim M As New MSG_Save_ConversationClassFilter With {.ConversationClassFilter = Phone}
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>Send a request to delete a <see cref="Struct_ConversationClassFilter"/></summary>
    Public Sub Request_Admin_Delete_ContactClassFilter(ByVal Phone As Struct_ConversationClassFilter)
        Try
            Dim M As New MSG_Delete_ConversationClassFilter With {.ConversationClassFilter = Phone}
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>Send a request for a Dictionary(Of VIPID, Struct_VIP) that identifies all global VIPs.</summary>
    Public Sub Request_Admin_Get_All_ContactClasses()
        Try
            Dim M As New MSG_ConversationClasses
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>Save a <see cref="Struct_ConversationClass"/></summary>
    Public Sub Request_Admin_Save_PhoneClass(ByVal PhoneClass As Struct_ConversationClass)
        Try
            Dim M As New MSG_Save_ConversationClass With {.ConversationClass = PhoneClass}
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>Delete a <see cref="Struct_ConversationClass"/></summary>
    Public Sub Request_Admin_Delete_PhoneClass(ByVal PhoneClass As Struct_ConversationClass)
        Try
            Dim M As New MSG_Delete_ConversationClass With {.ConversationClass = PhoneClass}
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>Send a request for a Dictionary(Of VIPID, Struct_VIP) that identifies all global VIPs.</summary>
    Public Sub Request_Admin_Get_All_SkillPhones(ByVal Phone As Struct_ConversationClassFilter)
        Try
            ' The filter is sent with the request to narrow the reply. The reply arrives as a
            ' SkillConversationClassFiltersReceived event.
            Dim M As New MSG_SkillConversationClassFilters With {.ConversationClassFilter = Phone}
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>Send a request to save a <see cref="Struct_SkillConversationClassFilter"/></summary>
    Public Sub Request_Admin_Save_SkillContact(ByVal SkillPhone As Struct_SkillConversationClassFilter)
        Try
            Dim M As New MSG_Save_SkillConversationClassFilter With {.SkillConversationClassFilter = SkillPhone}
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>Send a request to delete a <see cref="Struct_SkillConversationClassFilter"/></summary>
    Public Sub Request_Admin_Delete_SkillPhone(ByVal SkillPhone As Struct_SkillConversationClassFilter)
        Try
            Dim M As New MSG_Delete_SkillConversationClassFilter With {.SkillConversationClassFilter = SkillPhone}
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
#End Region
#Region "Agent Profile Groups"
    ''' <summary>Contains all USerProfiles</summary>
    Private _UserProfiles As List(Of Struct_AgentProfile)
    ''' <summary>
    ''' This is a plain get/set property with no change notification. Assigning it swaps the whole
    ''' list reference.
    ''' </summary>
    Public Property UserProfiles As List(Of Struct_AgentProfile)
        Get
            Return _UserProfiles
        End Get
        Set(value As List(Of Struct_AgentProfile))
            _UserProfiles = value
        End Set
    End Property
    ''' <summary>Send a request for the userProfiles that have been assigned to groups</summary>
    Public Sub Request_Admin_Get_AgentProfiles()
        Try
            ' The request is sent empty. No HandleMessage overload for its reply appears in this
            ' class.
            Dim M As New MSG_AgentProfileGroups
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>Copy the settings of a user profile group to other groups</summary>
    ''' <param name="FromSkillGroup">SkillGroupID to copy</param>
    ''' <param name="ToSkillGroupIDs">SkillGroupIDs To copy to</param>
    Public Sub Request_Admin_Copy_UserProfileGroupSettings(ByVal FromSkillGroup As Integer, ByVal ToSkillGroupIDs As IEnumerable(Of Integer))
        Try
            ' The target IDs are placed in the message as given, not copied into a new list. An
            ' empty sequence still sends the request, just with no targets.
            Dim M As New MSG_Copy_UserProfileGroupSettings With {.From = FromSkillGroup, .[To] = ToSkillGroupIDs}
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
#End Region
#Region "SkillGroups"
    ''' <summary>Handles the reception of <see cref="Struct_SkillGroup"/> collection and updates the collection.</summary>
    Public Sub HandleMessage(Message As MSG_All_SkillGroups)
        ' A missing dictionary clears the local skill groups, so deleted groups disappear on the
        ' next full reply.
        If Not Message.SkillGroups Is Nothing Then
            SkillGroups.Replace(Message.SkillGroups.Values)
        Else
            SkillGroups.Clear()
        End If
    End Sub

    ''' <summary>Send a request for a collection of <see cref="Struct_SkillGroup"/></summary>
    Public Sub Request_Admin_Get_All_SkillGroups()
        Try
            ' The request is sent empty, and the reply replaces SkillGroups in the HandleMessage
            ' overload for MSG_All_SkillGroups.
            Dim M As New MSG_All_SkillGroups
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>Send a request to create/update <see cref="Struct_SkillGroup"/></summary>
    Public Sub Request_Admin_Save_SkillGroup(ByVal SkillGroup As Struct_SkillGroup,
                                             ByVal AgentList As Dictionary(Of Long, Struct_Agent))
        Try
            ' The agent dictionary is sent with the group, keyed by a Long agent key. Group
            ' membership is saved together with the group settings.
            Dim M As New MSG_Save_SkillGroup With {
                .SkillGroup = SkillGroup, .Agents = AgentList}
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>Send a request to delete <see cref="Struct_SkillGroup"/></summary>
    Public Sub Request_Admin_Delete_SkillGroup(ByVal SkillGroup As Struct_SkillGroup)
        Try
            Dim M As New MSG_Delete_SkillGroup With {.SkillGroup = SkillGroup}
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>Copy the settings of a <see cref="Struct_SkillGroup"/> to other skill groups</summary>
    ''' <param name="FromSkillGroup">SkillGroupID to copy</param>
    ''' <param name="ToSkillGroupIDs">SkillGroupIDs To copy to</param>
    Public Sub Request_Admin_Copy_SkillGroupSettings(ByVal FromSkillGroup As Integer, ByVal ToSkillGroupIDs As IEnumerable(Of Integer))
        Try
            ' The source ID and the target IDs are passed through unchanged. Nothing here checks
            ' that the source is absent from the targets.
            Dim M As New MSG_Copy_SkillGroupSettings With {.From = FromSkillGroup, .[To] = ToSkillGroupIDs}
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
#End Region
#Region "LanguageGroups"
    ''' <summary>Handles the reception of <see cref="Struct_LanguageGroup"/> collection and updates the collection.</summary>
    Public Sub HandleMessage(Message As MSG_LanguageGroups)
        ' A missing dictionary clears the local language groups.
        If Not Message.LanguageGroups Is Nothing Then
            LanguageGroups.Replace(Message.LanguageGroups.Values)
        Else
            LanguageGroups.Clear()
        End If
    End Sub

    ''' <summary>Send a request for a collection of <see cref="Struct_LanguageGroup"/></summary>
    Public Sub Request_Admin_Get_All_LanguageGroups()
        Try
            ' The request is sent empty, and the reply replaces LanguageGroups in the
            ' HandleMessage overload for MSG_LanguageGroups.
            Dim M As New MSG_LanguageGroups
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>Send a request to create/update <see cref="Struct_LanguageGroup"/></summary>
    Public Sub Request_Admin_Save_LanguageGroup(ByVal LanguageGroup As Struct_LanguageGroup,
                                                ByVal AgentList As Dictionary(Of Long, Struct_Agent))
        Try
            ' The agent dictionary is sent with the group, so membership is saved together with
            ' the language group settings.
            Dim M As New MSG_Save_LanguageGroup With {
                .LanguageGroup = LanguageGroup, .Agents = AgentList}
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>Send a request to delete <see cref="Struct_LanguageGroup"/></summary>
    Public Sub Request_Admin_Delete_LanguageGroup(ByVal LanguageGroup As Struct_LanguageGroup)
        Try
            Dim M As New MSG_Delete_LanguageGroup With {.LanguageGroup = LanguageGroup}
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>Copy the settings of a <see cref="Struct_LanguageGroup"/> to other language groups</summary>
    ''' <param name="FromLanguageGroup">LanguageGroupID to copy</param>
    ''' <param name="ToLanguageGroupIDs">LanguageGroupIDs To copy to</param>
    Public Sub Request_Admin_Copy_LanguageGroupSettings(ByVal FromLanguageGroup As Integer, ByVal ToLanguageGroupIDs As IEnumerable(Of Integer))
        Try
            ' The source ID and the target IDs are passed through unchanged. An empty target
            ' sequence still sends the request.
            Dim M As New MSG_Copy_LanguageGroupSettings With {.From = FromLanguageGroup, .[To] = ToLanguageGroupIDs}
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
#End Region
    ''' <summary>Sends a request for a list of available <see cref="Struct_ODBCSource"/></summary>
    Public Sub Request_All_ODBCDataSources(ByVal Campaign As Struct_Campaign)
        Try
            ' The campaign is sent with the request, so the list of sources is tied to that
            ' campaign.
            Dim M As New MSG_All_ODBCDataSources With {.Campaign = Campaign}
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>Sends a request for the tables of an ODBC data source</summary>
    Public Sub Request_All_ODBCDataSourceTables(ByVal ODBCDataSource As String, ByVal Campaign As Struct_Campaign)
        Try
            ' The source name is sent as given, without trimming or checks. The campaign goes
            ' along with it, as in the other ODBC requests.
            Dim M As New MSG_All_ODBCDataSourceTables With {.ODBCDataSource = ODBCDataSource, .Campaign = Campaign}
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>Sends a request for the fields of a table of an ODBC data source</summary>
    Public Sub Request_All_ODBCDataSourceTableFields(ByVal ODBCDataSource As String, ByVal ODBCDataSourceTable As String, ByVal Campaign As Struct_Campaign)
        Try
            ' Both the source name and the table name are needed to identify the fields. The table
            ' name travels in the ODBCDataTable member.
            Dim M As New MSG_All_ODBCDataSourceTableFields With {.ODBCDataSource = ODBCDataSource, .ODBCDataTable = ODBCDataSourceTable, .Campaign = Campaign}
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>Sends a request to check if the SQL parameters of a campaign are valid.</summary>
    Public Sub Request_ODBCDataSourceCheckConnect(ByVal Campaign As Struct_Campaign)
        Try
            ' Only the campaign is sent. Its SQL parameters are what the check uses, so unsaved
            ' changes must be in this structure.
            Dim M As New MSG_ODBCSourceCheckConnect With {.Campaign = Campaign}
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>Copy the settings of one Campaign to others.</summary>
    Public Sub Request_Admin_Copy_CampaignSettings(FromCampaign As Integer, ToACDs As IEnumerable(Of Integer))
        Try
            ' The target IDs come from the parameter ToACDs and are stored in .To as given.
            Dim M As New MSG_Copy_CampaignSettings With {.From = FromCampaign, .To = ToACDs}
            SendMessage(M)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
End Class
