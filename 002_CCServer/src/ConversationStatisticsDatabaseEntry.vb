' Collects the statistics for one conversation. The identity, skill, language, type,
' announcement/voicemail flags and class names are copied from a ConversationTrackingDatabaseEntry
' when the object is created. All counters, totals, reasons and remaining flags are not touched by
' the constructor, so they keep their defaults (0, False, Nothing) until assigned through the
' public fields. Equality uses guid, LanguageID, SkillID and ConversationType, so the same
' conversation under another skill or language is a distinct entry.
Imports System.Collections.Concurrent
Imports wellevex
Imports RentaRenLib

Public Class ConversationStatisticsDatabaseEntry
    Implements IEquatable(Of ConversationStatisticsDatabaseEntry)
    ''' <summary>
    ''' Copies only the identifying and classifying values from the tracking entry.
    ''' ConversationEndTime and every duration, count and outcome field start at their defaults.
    ''' </summary>
    Sub New(DatabaseEntry As ConversationTrackingDatabaseEntry)
        With DatabaseEntry
            Me.ConversationStartTime = .ConversationStartTime
            Me.ConversationType = .ConversationType
            Me.guid = .GUID

            Me.hasAnnouncement = .hasAnnouncement
            Me.hasVoiceMail = .hasVoicemail
            Me.LanguageID = .LanguageID
            Me.LanguageQualification = .LanguageQualification
            Me.SkillID = .SkillID
            Me.SkillQualification = .SkillQualification
            ' A missing VIP class is stored as an empty string, never Nothing. This lets
            ' isVIPClassConversation test the name alone; ConversationClassName follows the same
            ' rule.
            Me.VIPClassName = If(DatabaseEntry.VIPClass IsNot Nothing, DatabaseEntry.VIPClass.Name, String.Empty)
            Me.ConversationClassName = If(DatabaseEntry.ConversationClass IsNot Nothing, DatabaseEntry.ConversationClass.Name, String.Empty)
        End With
    End Sub

    ''' <summary>
    ''' Part of the equality key together with LanguageID, SkillID and ConversationType.
    ''' </summary>
    Public guid As String
    Public ConversationStartTime As Date
    Public ConversationEndTime As Date
    Public SkillID As Integer
    Public SkillQualification As Integer
    Public LanguageID As Integer
    Public LanguageQualification As Integer
    Public ConversationType As VellaTo.ConversationType
    Public Property Classification As String
    Public Property Target As String
    Public Property TargetName As String
    Public Property Sender As String
    ''' <summary>
    ''' The Total*Duration fields and their matching Count fields are independent. Nothing here
    ''' keeps a count in step with its total.
    ''' </summary>
    Public TotalInitDuration As Double
    Public isConnected As Boolean
    Public TotalConversationDuration As Double
    Public TotalConnectDuration As Double
    Public TotalTimeUntilConnect As Double
    Public TimeUntilConnect As Double
    Public ConnectCount As Integer
    Public TotalWaitDuration As Double
    Public WaitCount As Integer
    Public isAbandoned As Boolean
    Public isRejected As Boolean
    Public RejectReason As String
    Public isTransferred As Boolean
    Public TransferCount As Integer
    Public TotalTransferDuration As Double
    Public TransferType As String
    Public hasVoiceMail As Boolean
    Public TotalVoiceMailDuration As Double
    Public hasAnnouncement As Boolean
    Public TotalAnnouncementDuration As Double
    Public OnHoldCount As Integer
    Public TotalOnHoldDuration As Double
    Public isPresented As Boolean
    Public PresentingCount As Integer
    Public TotalPresentingDuration As Double
    Public isUnhandled As Boolean
    Public UnHandleReason As String
    Public isUnDelivered As Boolean
    Public isReviewed As Boolean
    Public isCorrected As Boolean
    Public ReviewCount As Integer
    Public CorrectionCount As Integer
    Public TotalReviewDuration As Double
    Public TotalCorrectionDuration As Double
    Public isParked As Boolean
    Public ParkCount As Integer
    Public TotalParkDuration As Double
    Public isWaitForInformation As Boolean
    Public WaitForInformationCount As Integer
    Public TotalWaitForInformationDuration As Double
    Public isInternalConversation As Boolean
    Public isPBXPick As Boolean
    Public isPBXPush As Boolean
    Public isMyCCPick As Boolean
    Public isAgentDispatch As Boolean
    Public isManagerDispatch As Boolean
    Public isTransferredInternally As Boolean
    Public TransferredInternallyCount As Integer
    Public TotalTransferredInternallyDuration As Double
    Public isTransferredExternally As Boolean
    Public TransferredExternallyCount As Integer
    Public TotalTransferredExternallyDuration As Double
    Public UnregisterReason As wellevex.UnregisterReason
    Public VIPClassName As String
    ''' <summary>
    ''' True exactly when the constructor found a VIP class on the tracking entry, unless
    ''' VIPClassName is reassigned later.
    ''' </summary>
    Public ReadOnly Property isVIPClassConversation As Boolean
        Get
            Return Not String.IsNullOrEmpty(VIPClassName)
        End Get
    End Property
    Public ConversationClassName As String
    Public ReadOnly Property isConversationClassConversation As Boolean
        Get
            Return Not String.IsNullOrEmpty(ConversationClassName)
        End Get
    End Property
    ''' <summary>
    ''' Compares only the four key fields; every statistic, flag and time is ignored. For example,
    ''' two entries with the same guid, skill 3, language 1 and the same type are equal even if
    ''' their durations differ.
    ''' </summary>
    Public Overloads Function Equals(other As ConversationStatisticsDatabaseEntry) As Boolean Implements IEquatable(Of ConversationStatisticsDatabaseEntry).Equals
        If other Is Nothing Then
            Return False
        ElseIf Not (other.guid = guid AndAlso other.LanguageID = LanguageID AndAlso
            other.SkillID = SkillID) Then
            Return False
        ElseIf Not other.ConversationType = ConversationType Then
            Return False
        End If
        Return True
    End Function

End Class
