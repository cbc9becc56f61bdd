' Keeps an in-memory copy of the Agents table and turns its rows into agent profiles.
' GetAllAgentsFromDatabase refills that copy and rebuilds AllAgentIDs from it.
' Load_V8_AgentProfile reads only from the cached table, never from the database, so it returns a
' default profile until GetAllAgentsFromDatabase has run. Each column is mapped onto a profile
' property with a fixed default for DBNull; binary columns are read with ProtoBufSerializer, and
' the URL filter text is split into a list by CreateRegularExpressionList. Exceptions are logged
' through WriteInfo and swallowed, so callers get a partial or default result instead of an
' exception.
Imports System.Data.SqlClient
Imports wellevex.Localization
Imports wellevex.Serializer

''' <summary>
''' Includes various help functions to manipulate the database or existing data
''' </summary>
Public Module Helper
#Region "Constants"
    ''' <summary>
    ''' Entries in the URL filter text are split on a carriage return only, so text stored with CR
    ''' LF line breaks keeps the line feed at the start of each following entry.
    ''' </summary>
    Private Const RegExSeperator As Char = vbCr
#End Region

#Region "Fields"
    ''' <summary>
    ''' Shared cache of the Agents rows; filled by GetAllAgentsFromDatabase and read by
    ''' Load_V8_AgentProfile.
    ''' </summary>
    Private Agent_Table As DataTable = New DataTable()
    ''' <summary>
    ''' Created when the module is first used, so SQLConnectionString(False) is evaluated once and
    ''' the adapter keeps that connection string for the module's lifetime.
    ''' </summary>
    Private Agent_DataAdapter As SqlDataAdapter = New SqlDataAdapter("Select * from Agents", SQLConnectionString(False))
    ''' <summary>
    ''' The command builder derives insert, update and delete commands for the adapter from its
    ''' select statement.
    ''' </summary>
    Private Agent_CommandBuilder As SqlCommandBuilder = New SqlCommandBuilder(Agent_DataAdapter)
#End Region

#Region "Properties"

    ''' <summary>
    ''' List with all existing agent IDs
    ''' </summary>
    Public AllAgentIDs As List(Of Long) = New List(Of Long)
#End Region


#Region "Methods"


    ''' <summary>
    ''' Get all existing agent IDs
    ''' </summary>
    Public Sub GetAllAgentsFromDatabase()
        ' Any failure is logged and the method returns normally, leaving the table and ID list
        ' empty or partly filled.
        Try

            ' Both are cleared first because Fill on a table with no primary key appends rows,
            ' which would duplicate every agent on a second call.
            Agent_Table.Clear()
            AllAgentIDs.Clear()
            ' Fill opens and closes the connection itself when it is closed.
            Agent_DataAdapter.Fill(Agent_Table)

            For Each R As DataRow In Agent_Table.Rows
                ' CLng throws on a DBNull ID, which stops the loop; IDs added before that row stay
                ' in the list.
                AllAgentIDs.Add(CLng(R("ID")))
            Next
        Catch Ex As Exception
            WriteInfo(Ex.ToString())
        End Try

    End Sub

    ''' <summary>
    ''' Builds the profile for one agent from the cached row with that ID; an unknown ID, an empty
    ''' cache or an error yields a profile with whatever defaults V8_AgentProfile itself sets.
    ''' </summary>
    Public Function Load_V8_AgentProfile(ByVal agentID As Long) As V8_AgentProfile
        ' Created before the Try so that a profile is returned on every path, including after a
        ' caught exception.
        Dim result = New V8_AgentProfile()

        Try
            ' Select takes a filter expression, e.g. agentID 42 gives "ID = 42", and returns the
            ' matching rows; an empty array means the agent is not in the cache.
            If Agent_Table.Rows.Count > 0 AndAlso Agent_Table.Select("ID = " + agentID.ToString()).Length <> 0 Then
                Dim row As DataRow = Agent_Table.Select("ID = " + agentID.ToString())(0)

                With result

                    ' The column holds protobuf bytes; when it is DBNull the existing
                    ' ChannelAvailability object on the new profile is filled in place instead of
                    ' being replaced.
                    If Not IsDBNull(row("ChannelAvailability")) Then
                        .ChannelAvailability = ProtoBufSerializer.Deserialize(Of VellaTo.GeneralDefinitions.ChannelAvailabilityConfiguration)(CType(row("ChannelAvailability"), Byte()))
                    Else
                        With .ChannelAvailability
                            ' Default allows one conversation in total and one each for e-mail,
                            ' web chat and phone call.
                            .MaxTotalChannels = 1
                            .MaxChannels(VellaTo.GeneralEnums.ChannelType.eMail) = 1
                            .MaxChannels(VellaTo.GeneralEnums.ChannelType.WebChat) = 1
                            .MaxChannels(VellaTo.GeneralEnums.ChannelType.PhoneCall) = 1
                        End With
                    End If

                    ' Two patterns set every flag: IsDBNull OrElse CBool gives True when the
                    ' column is DBNull, while Not IsDBNull AndAlso CBool gives False. With DBNull
                    ' this flag is True; with a stored 0 it is False.
                    .AllowChangeHighlightAndDialImmediately = (IsDBNull(row("AllowChangeHighlightAndDialImmediately")) OrElse CBool(row("AllowChangeHighlightAndDialImmediately")))
                    .MandatoryHighlightAndDialImmediately = (IsDBNull(row("MandatoryHighlightAndDialImmediately")) OrElse CBool(row("MandatoryHighlightAndDialImmediately")))
                    ' This flag uses the default-False pattern, so a missing value turns the
                    ' warning off.
                    .WarnOnRichPresenceState = (Not IsDBNull(row("WarnOnRichPresenceState")) AndAlso CBool(row("WarnOnRichPresenceState")))
                    .BreakOnScreenSave = (IsDBNull(row("BreakOnScreenSave")) OrElse CBool(row("BreakOnScreenSave")))
                    .BreakOnSessionLock = (IsDBNull(row("BreakOnSessionLock")) OrElse CBool(row("BreakOnSessionLock")))
                    .ReleaseOnScreenSaved = (Not IsDBNull(row("ReleaseOnScreenSaved")) AndAlso CBool(row("ReleaseOnScreenSaved")))
                    .ReleaseOnSessionLocked = (Not IsDBNull(row("ReleaseOnSessionLocked")) AndAlso CBool(row("ReleaseOnSessionLocked")))

                    If Not IsDBNull(row("QualifiedContactMatrix")) Then
                        ' Deserialized as a dictionary keyed by Integer; a DBNull column gives an
                        ' empty dictionary rather than Nothing.
                        .QualifiedContactMatrix = ProtoBufSerializer.Deserialize(Of Dictionary(Of Integer, VellaTo.GeneralDefinitions.Struct_QualifiedContactMatrixEntry))(CType(row("QualifiedContactMatrix"), Byte()))
                    Else
                        .QualifiedContactMatrix = New Dictionary(Of Integer, VellaTo.GeneralDefinitions.Struct_QualifiedContactMatrixEntry)
                    End If

                    ' The default name is a template of percent-delimited placeholders, and the
                    ' default path "." is the current directory.
                    .PrivateCallRecordingFileName = If(IsDBNull(row("PrivateCallRecordingFileName")), "%AGENTNAME%_%DESTINATIONNUMBER%_%TIME%_%SKILL%_%LANGUAGE%", CStr(row("PrivateCallRecordingFileName")))
                    .PrivateCallRecordingPath = If(IsDBNull(row("PrivateCallRecordingPath")), ".", CStr(row("PrivateCallRecordingPath")))

                    .AllowQualifiedCallRecording = (IsDBNull(row("AllowQualifiedCallRecording")) OrElse CBool(row("AllowQualifiedCallRecording")))
                    .AllowPrivateCallRecording = (IsDBNull(row("AllowPrivateCallRecording")) OrElse CBool(row("AllowPrivateCallRecording")))

                    ' A DBNull start page becomes an empty string rather than Nothing.
                    .StartPage = If(IsDBNull(row("StartPage")), "", CStr(row("StartPage")))
                    .UsePBXRichPresenceOnActivity = (Not IsDBNull(row("UsePBXRichPresenceOnActivity")) AndAlso CBool(row("UsePBXRichPresenceOnActivity")))
                    .UsePBXRichPresenceOnWrapup = (Not IsDBNull(row("UsePBXRichPresenceOnWrapup")) AndAlso CBool(row("UsePBXRichPresenceOnWrapup")))

                    ' Some column names differ from the property they feed, here
                    ' ShowBroadcastContacts sets ShowBroadcastConversations; renaming either side
                    ' must keep the pair in step.
                    .ShowBroadcastConversations = (Not IsDBNull(row("ShowBroadcastContacts")) AndAlso CBool(row("ShowBroadcastContacts")))
                    .ShowPrivateCalls = (Not IsDBNull(row("ShowPrivateCalls")) AndAlso CBool(row("ShowPrivateCalls")))
                    .ShowPrivateFaxes = (Not IsDBNull(row("ShowPrivateFaxes")) AndAlso CBool(row("ShowPrivateFaxes")))
                    .ShowPrivateEMails = (Not IsDBNull(row("ShowPrivateEMails")) AndAlso CBool(row("ShowPrivateEMails")))
                    ' The qualified-calls flag is read from the SeeActiveCalls column.
                    .ShowQualifiedCalls = (IsDBNull(row("SeeActiveCalls")) OrElse CBool(row("SeeActiveCalls")))
                    .ShowQualifiedFaxes = (IsDBNull(row("ShowQualifiedFaxes")) OrElse CBool(row("ShowQualifiedFaxes")))
                    .ShowQualifiedEMails = (IsDBNull(row("ShowQualifiedEMails")) OrElse CBool(row("ShowQualifiedEMails")))
                    .ShowPrivateChat = (IsDBNull(row("ShowPrivateChat")) OrElse CBool(row("ShowPrivateChat")))
                    .ShowQualifiedChat = (IsDBNull(row("ShowQualifiedChat")) OrElse CBool(row("ShowQualifiedChat")))
                    .AllowQuickAgentTransfer = (IsDBNull(row("AllowQuickAgentTransfer")) OrElse CBool(row("AllowQuickAgentTransfer")))
                    .AllowQuickACDTransfer = (Not IsDBNull(row("AllowQuickACDTransfer")) AndAlso CBool(row("AllowQuickACDTransfer")))
                    ' The three private-creation flags come from the PrivateCall, PrivateEMail and
                    ' PrivateFax columns and default to False.
                    .AllowCreationOfPrivateCalls = (Not IsDBNull(row("PrivateCall")) AndAlso CBool(row("PrivateCall")))
                    .AllowCreationOfPrivateEMails = (Not IsDBNull(row("PrivateEMail")) AndAlso CBool(row("PrivateEMail")))
                    .AllowCreationOfPrivateFaxes = (Not IsDBNull(row("PrivateFax")) AndAlso CBool(row("PrivateFax")))
                    .AllowCreationOfQualifiedCalls = (IsDBNull(row("QualifiedCall")) OrElse CBool(row("QualifiedCall")))
                    .AllowCreationOfQualifiedEMails = (IsDBNull(row("QualifiedEMail")) OrElse CBool(row("QualifiedEMail")))
                    .AllowCreationOfQualifiedFaxes = (IsDBNull(row("QualifiedFax")) OrElse CBool(row("QualifiedFax")))
                    .AllowCultureChange = (IsDBNull(row("AllowCultureChange")) OrElse CBool(row("AllowCultureChange")))
                    .AllowHotKeyChange = (IsDBNull(row("AllowHotKeyChange")) OrElse CBool(row("AllowHotKeyChange")))
                    .AllowWebBrowsing = (IsDBNull(row("AllowBrowsing")) OrElse CBool(row("AllowBrowsing")))
                    .AllowQuickPick = (IsDBNull(row("AllowQuickPick")) OrElse CBool(row("AllowQuickPick")))
                    ' ForceFeed comes from AutoCallPick and defaults to False, while permission to
                    ' change it comes from ChangeAutoCallPick and defaults to True.
                    .ForceFeed = (Not IsDBNull(row("AutoCallPick")) AndAlso CBool(row("AutoCallPick")))
                    .AllowChangeForceFeed = (IsDBNull(row("ChangeAutoCallPick")) OrElse CBool(row("ChangeAutoCallPick")))
                    .Culture = If(IsDBNull(row("Culture")), "en", CStr(row("Culture")))
                    .HotKeys.HotkeysActive = (IsDBNull(row("HotKeysOn")) OrElse CBool(row("HotKeysOn")))
                    ' The stored integer, or 1 when DBNull, is cast directly to the MODKEY enum
                    ' without a range check.
                    .HotKeys.ModifierKey = CType(If(IsDBNull(row("HotKeysModifierKey")), 1, CInt(row("HotKeysModifierKey"))), VellaTo.HotKeys.MODKEY)

                    ' With no stored hot keys the dictionary is empty, so no hot key is configured
                    ' even though HotkeysActive may be True.
                    If IsDBNull(row("Hotkeys")) Then
                        .HotKeys.ConfiguredHotKeys = New Dictionary(Of VellaTo.HotKeys.AvailableHotKeys, Integer)()
                    Else
                        .HotKeys.ConfiguredHotKeys = ProtoBufSerializer.Deserialize(Of Dictionary(Of VellaTo.HotKeys.AvailableHotKeys, Integer))(CType(row("Hotkeys"), Byte()))
                    End If

                    .ShowConversationAttachedData = (IsDBNull(row("ShowCallerData")) OrElse CBool(row("ShowCallerData")))
                    .IgnoreWrapupConstraints = (Not IsDBNull(row("OverruleAfterWork")) AndAlso CBool(row("OverruleAfterWork")))
                    .IgnoreActivityConstraints = (Not IsDBNull(row("OverrulePause")) AndAlso CBool(row("OverrulePause")))
                    .ShowLanguages = (IsDBNull(row("SeeLanguages")) OrElse CBool(row("SeeLanguages")))
                    .AllowChangeLanguages = (IsDBNull(row("ChangeLanguages")) OrElse CBool(row("ChangeLanguages")))
                    .AllowActivateLanguages = (IsDBNull(row("ActivateLanguages")) OrElse CBool(row("ActivateLanguages")))
                    ' From here the ACD, campaign, fax, e-mail and web chat qualification
                    ' permissions all use the default-True pattern.
                    .AllowShowQualificationOfACDCalls = (IsDBNull(row("SeeSkills")) OrElse CBool(row("SeeSkills")))
                    .AllowChangeQualificationForACDCalls = (IsDBNull(row("ChangeSkills")) OrElse CBool(row("ChangeSkills")))
                    .AllowActivateForACDCalls = (IsDBNull(row("ActivateSkills")) OrElse CBool(row("ActivateSkills")))
                    .AllowShowQualificationOfCampaigns = (IsDBNull(row("ShowCampaigns")) OrElse CBool(row("ShowCampaigns")))
                    .AllowChangeQualificationForCampaignCalls = (IsDBNull(row("ChangeCampaigns")) OrElse CBool(row("ChangeCampaigns")))
                    .AllowActivateForCampaignCalls = (IsDBNull(row("ActivateCampaigns")) OrElse CBool(row("ActivateCampaigns")))
                    .AllowShowQualificationOfACDFax = (IsDBNull(row("ShowFax")) OrElse CBool(row("ShowFax")))
                    .AllowChangeQualificationForACDFax = (IsDBNull(row("ChangeFax")) OrElse CBool(row("ChangeFax")))
                    .AllowActivateForACDFax = (IsDBNull(row("ActivateFax")) OrElse CBool(row("ActivateFax")))
                    .AllowShowQualificationOfACDEMail = (IsDBNull(row("ShowEMails")) OrElse CBool(row("ShowEMails")))
                    .AllowChangeQualificationForACDEMail = (IsDBNull(row("ChangeEMails")) OrElse CBool(row("ChangeEMails")))
                    .AllowActivateForACDEMail = (IsDBNull(row("ActivateEMails")) OrElse CBool(row("ActivateEMails")))
                    .AllowShowQualificationForACDChat = (IsDBNull(row("ShowWebChat")) OrElse CBool(row("ShowWebChat")))
                    .AllowChangeQualificationForACDChat = (IsDBNull(row("ChangeWebChat")) OrElse CBool(row("ChangeWebChat")))
                    .AllowActivateForACDChat = (IsDBNull(row("ActivateWebChat")) OrElse CBool(row("ActivateWebChat")))
                    .AllowInternalChat = (IsDBNull(row("AllowChat")) OrElse CBool(row("AllowChat")))
                    .ShowAgentTimeUsageStatistics = (IsDBNull(row("SeeAgentStatusStatistics")) OrElse CBool(row("SeeAgentStatusStatistics")))
                    .ShowEMailStatistics = (IsDBNull(row("SeeEMailStatistics")) OrElse CBool(row("SeeEMailStatistics")))
                    .ShowFaxStatistics = (IsDBNull(row("SeeFaxStatistics")) OrElse CBool(row("SeeFaxStatistics")))
                    .ShowWebChatStatistics = (IsDBNull(row("ShowWebChatStatistics")) OrElse CBool(row("ShowWebChatStatistics")))
                    .ShowPresenceInformation = (IsDBNull(row("SeeOtherAgents")) OrElse CBool(row("SeeOtherAgents")))
                    .ShowPhoneCallStatistics = (IsDBNull(row("SeePhonecallStatistics")) OrElse CBool(row("SeePhonecallStatistics")))
                    .TrayNotifyOn = (IsDBNull(row("TrayNotifyOn")) OrElse CBool(row("TrayNotifyOn")))
                    .AllowChangeTrayNotify = (IsDBNull(row("AllowChangeTrayNotify")) OrElse CBool(row("AllowChangeTrayNotify")))
                    .TrayNotifyOn = (IsDBNull(row("TrayNotifyOn")) OrElse CBool(row("TrayNotifyOn")))
                    .AllowChangeColorscheme = (IsDBNull(row("AllowChangeColorscheme")) OrElse CBool(row("AllowChangeColorscheme")))
                    ' A DBNull theme falls back to "Whiteprint".
                    .Theme = If(IsDBNull(row("Theme")), "Whiteprint", CStr(row("Theme")))
                    ' A DBNull column gives an empty list; stored text is split into one entry per
                    ' carriage-return-separated segment.
                    .URLFilters = If(IsDBNull(row("URLFilters")), New List(Of String)(), CreateRegularExpressionList(CType(row("URLFilters"), String)))
                    ' This If form gives the same result as the default-True pattern used above.
                    .UseAway = If(IsDBNull(row("UseAway")), True, CBool(row("UseAway")))
                    .UseDoNotDisturb = If(IsDBNull(row("UseDoNotDisturb")), True, CBool(row("UseDoNotDisturb")))
                    .UseForwardDefault = (Not IsDBNull(row("UseForwardDefault")) AndAlso CBool(row("UseForwardDefault")))
                    .UseForwardOnBusy = (Not IsDBNull(row("UseForwardOnBusy")) AndAlso CBool(row("UseForwardOnBusy")))
                    .UseForwardOnNoAnswer = (Not IsDBNull(row("UseForwardOnNoAnswer")) AndAlso CBool(row("UseForwardOnNoAnswer")))

                End With
            End If

        Catch Ex As Exception
            ' If a conversion fails partway through the With block, properties set before the
            ' failure keep their values and the rest keep their defaults.
            WriteInfo(Ex.ToString())
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Splits stored filter text into a list of entries, one per segment between carriage returns.
    ''' </summary>
    Private Function CreateRegularExpressionList(List As String) As List(Of String)
        Dim result = New List(Of String)

        Try

            ' An empty string gives an empty list; text without a carriage return gives a single
            ' entry.
            If Not List = String.Empty Then

                ' For example "a" CR "b" gives "a" and "b"; a trailing carriage return adds a
                ' final empty entry.
                For Each s As String In List.Split(RegExSeperator)
                    result.Add(s)
                Next

            End If
        Catch Ex As Exception
            ' Any exception is logged and the list built so far is returned.
            WriteInfo(Ex.ToString())

        End Try

        Return result
    End Function

#End Region

End Module
