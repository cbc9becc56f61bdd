' Holds server-side helpers for inbound conversations and licensing. Broadcast-channel licenses
' are requested through one shared FeatureMultiRequester, sized by the open predictive-broadcast
' campaigns. Its change event copies the booked count into
' GlobalElements.MaxLicensedBroadcastLines. GetTemplate picks a boilerplate for a conversation's
' channel and template type, then hands the text to ReplaceTemplateVariables, which fills %NAME%
' placeholders from the conversation, its ACD, the holiday tag and the attached data. The
' remaining functions format timestamps, compare separator-delimited lists as sets and join mail
' addresses.
Imports System
Imports System.Linq
Imports wellevex.CoreLib
Imports wellevex.Data
Imports wellevex.LicensingFramework
Imports wellevex.Localization
Imports MCCLicensing.Licensing
Imports MCCLicensingModule
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralTrace
Module GeneralFunctions

    ''' <summary>
    ''' The feature is looked up from the licensing module on every read rather than cached, both
    ''' when the requester is created and whenever booked licenses change.
    ''' </summary>
    Private ReadOnly Property BroadcastChannelFeature As Feature
        Get
            Return MCCLicensingModule.Licensing.Feature(FeatureType.SERVER_BroadcastChannel)
        End Get
    End Property

    ''' <summary>
    ''' Created once when the module initialises; WithEvents lets the Handles clause below receive
    ''' its NumberOfBookedLicensesChanged event.
    ''' </summary>
    Public WithEvents BroadcastChannelFeatureSetRequester As New FeatureMultiRequester(BroadcastChannelFeature, UserType.Server)

    Private Sub BroadcastChannelFeatureSetRequester_NumberOfBookedLicensesChanged(sender As Object, e As NumberOfBookedLicensesChangedEventArgs) Handles BroadcastChannelFeatureSetRequester.NumberOfBookedLicensesChanged
        ' Reads the count back from the feature itself, not from the event arguments.
        GlobalElements.MaxLicensedBroadcastLines = BroadcastChannelFeature.NumberOfBookedLicenses
    End Sub

    Public Sub tryBookBroadcastChannelLicenses()
        ' Requests the total MaxLinesAllowed of open predictive-broadcast campaigns, while closed
        ' campaigns and other types add 0. Example: open broadcast campaigns with 10 and 5 lines
        ' plus a closed one with 20 request 15 licenses, and no campaigns request 0.
        BroadcastChannelFeatureSetRequester.RequestLicenses(CampaignAdminTasks.AllCampaigns.Values.Sum(Function(C As Campaign) If(C.Open AndAlso C.ConversationType = ConversationType.PredictiveBroadcast, C.MaxLinesAllowed, 0)))
    End Sub

    Public Function GetTemplate(Conversation As InboundConversation, templateType As TemplateType) As String
        Try
            ' Without a language or an ACD no boilerplate can be chosen, so the caller gets an
            ' empty string.
            If Conversation.Language Is Nothing OrElse Conversation.ACD Is Nothing Then
                Return String.Empty
            End If
            Dim TemplateText As String = String.Empty
            Dim TemplateID As Integer = Conversation.ACD.Templates.GetMapping(Conversation.ChannelType, templateType)
            ' The ACD's own mapping wins whenever it is positive, even if no boilerplate exists
            ' for that ID; the server-wide mapping is consulted only when the ACD mapping is zero
            ' or less.
            If TemplateID > 0 Then
                Dim BP As GeneralDefinitions.Struct_BoilerPlate = BoilerPlateAdminTasks.BoilerPlates.Item(TemplateID)
                If BP IsNot Nothing Then
                    TemplateText = BP.Content(Conversation.Language)
                End If
            Else
                TemplateID = ServerDataAdminTasks.MCCServerData.Templates.GetMapping(Conversation.ChannelType, templateType)
                If TemplateID > 0 Then
                    Dim BP As GeneralDefinitions.Struct_BoilerPlate = BoilerPlateAdminTasks.BoilerPlates.Item(TemplateID)
                    If BP IsNot Nothing Then
                        TemplateText = BP.Content(Conversation.Language)
                    End If
                End If
            End If
            ' An empty text passes through unchanged, because ReplaceTemplateVariables skips empty
            ' templates.
            Return ReplaceTemplateVariables(Conversation, TemplateText)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return String.Empty
    End Function

    Public Function ReplaceTemplateVariables(conversation As InboundConversation, template As String) As String
        Try
            If template <> String.Empty Then
                ' Each placeholder is replaced case-sensitively, with empty text when its source
                ' is missing. The recipient fills %DESTINATIONNUMBER%, %RECIPIENT% and
                ' %FAXNUMBER%, the sender fills %CALLERNUMBER% and %SENDER%, and %TIME% falls back
                ' to the current server time when StartTime is the default date.
                template = template.Replace("%AGENTNAME%", If(conversation.Agent IsNot Nothing, conversation.Agent.Name, "")).Replace("%AGENTEXTENSION%", If(conversation.Agent IsNot Nothing, conversation.Agent.Extension, "")).Replace("%SKILL%", If(conversation.ACD IsNot Nothing, conversation.ACD.Name, "")).Replace("%CALLID%", conversation.ConversationID).Replace("%TIME%", If(conversation.StartTime <> Nothing, conversation.StartTime.ToString, wellevex.ServerTime.Now.ToString)).Replace("%LANGUAGE%", If(conversation.Language IsNot Nothing, conversation.Language.Name, "")).Replace("%DESTINATIONNUMBER%", If(conversation.Recipient IsNot Nothing, conversation.Recipient, "")).Replace("%RECIPIENT%", If(conversation.Recipient IsNot Nothing, conversation.Recipient, "")).Replace("%CALLERNUMBER%", If(conversation.Sender IsNot Nothing, conversation.Sender, "")).Replace("%SENDER%", If(conversation.Sender IsNot Nothing, conversation.Sender, "")).Replace("%FAXNUMBER%", If(conversation.Recipient IsNot Nothing, conversation.Recipient, "")).Replace("%MODE%", If(conversation.Campaign IsNot Nothing, conversation.Campaign.ConversationType.ToString, "")).Replace("%NEXTBUSINESSDAY%", If(conversation.ACD IsNot Nothing, Localizer.Localize(conversation.ACD.NextOpenDate(wellevex.ServerTime.Now, 0)), ""))

                ' %HOLIDAYNAME% is replaced only for channel types above 1 while the conversation
                ' is HolidayClosed; otherwise the placeholder stays in the text.
                If conversation.ChannelType > 1 Then
                    If conversation.State = ConversationState.HolidayClosed Then
                        ' Prefers the holiday tag's non-empty name in the conversation's language,
                        ' and otherwise uses the ACD's HolidayName.
                        If Not conversation.ACD Is Nothing AndAlso Not conversation.ACD.HolidayTag Is Nothing AndAlso Not conversation.ACD.HolidayTag.HolidayName Is Nothing AndAlso conversation.ACD.HolidayTag.HolidayName.ContainsKey(conversation.Language) Then
                            If Not String.IsNullOrEmpty(conversation.ACD.HolidayTag.HolidayName(conversation.Language)) Then
                                template = template.Replace("%HOLIDAYNAME%", conversation.ACD.HolidayTag.HolidayName(conversation.Language))
                            Else
                                template = template.Replace("%HOLIDAYNAME%", conversation.ACD.HolidayName)
                            End If
                        Else
                            template = template.Replace("%HOLIDAYNAME%", conversation.ACD.HolidayName)
                        End If
                    End If
                End If

                If conversation.AttachedData IsNot Nothing AndAlso conversation.AttachedData.Data IsNot Nothing Then
                    For Each CDT As VellaTo.GeneralDefinitions.ContactDataElement In conversation.AttachedData.Data.Values
                        If CDT.IsVisible Then
                            ' Only visible elements are inserted, keyed by the upper-cased key: an
                            ' element with key "orderNo" replaces "%ORDERNO%".
                            template = template.Replace(String.Format("%{0}%", CDT.Key.ToUpper), conversation.AttachedData.StringValue(CDT.Key))
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        ' After an exception the text is returned with whatever replacements were already
        ' assigned.
        Return template
    End Function


    Public Function IndependentSQLTimeFormat(Stamp As Date) As String
        ' Builds year-month-day hour:minute:second.millisecond with fixed separators instead of
        ' the culture's date pattern. Every part except the year is zero-padded, so month 3 gives
        ' "03" and millisecond 7 gives "007".
        Return Stamp.Year & "-" & Stamp.Month.ToString.PadLeft(2, "0"c) & "-" & Stamp.Day.ToString.PadLeft(2, "0"c) & " " & Stamp.Hour.ToString.PadLeft(2, "0"c) & ":" & Stamp.Minute.ToString.PadLeft(2, "0"c) & ":" & Stamp.Second.ToString.PadLeft(2, "0"c) & "." & Stamp.Millisecond.ToString.PadLeft(3, "0"c)
    End Function

    ''' <summary>
    ''' True when both strings, split at separator, hold the same entries in any order; empty
    ''' entries and Nothing count as no entries.
    ''' </summary>
    Public Function SplittableStringsEqual(a As String, b As String, separator As Char) As Boolean
        Dim entriesA = If(a, String.Empty).Split(separator).Where(Function(e) e <> String.Empty)
        Dim entriesB = If(b, String.Empty).Split(separator).Where(Function(e) e <> String.Empty)
        ' The set comparison ignores order and duplicates but is case-sensitive: "a;a;b" equals
        ' "b;a", while "A" differs from "a".
        Return New HashSet(Of String)(entriesA).SetEquals(entriesB)
    End Function

    ''' <summary>
    ''' The list's mailbox addresses joined by semicolons, e.g. "a@x.com;b@y.com".
    ''' </summary>
    <Runtime.CompilerServices.Extension>
    Public Function ToSemicolonSeparatedString(list As MimeKit.InternetAddressList) As String
        ' An empty list yields an empty string.
        Return String.Join(";", list.Mailboxes.Select(Function(m) m.Address))
    End Function

End Module
