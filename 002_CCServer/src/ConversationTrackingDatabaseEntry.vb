' Holds one conversation-tracking record, created either empty or from the current row of a
' SqlDataReader whose columns are converted into public fields by the DataConversationHelper
' functions. Every instance gets a fresh random Guid string as its IHasStringKey Key, separate
' from the GUID column read from the database. Duration, isInternalConversation and the transfer
' checks are computed on every read from the stored fields, so they follow later changes to times,
' type, Sender, Target or Action. isAbandoned, by contrast, is set once in the reader constructor.
' ToString writes every field and derived flag as one labelled line.
Imports wellevex

Public Class ConversationTrackingDatabaseEntry
    Implements IHasStringKey

    ''' <summary>
    ''' Set only in the constructors, one new Guid per instance, so two entries loaded from the same
    ''' database row still get different keys.
    ''' </summary>
    Public ReadOnly Property Key As String Implements IHasStringKey.Key
    Private Const MaxInternalNumberLength As Integer = 6     '- internal Short Dialing Numbers have max 6 digits only

    ''' <summary>
    ''' Text of the "GUID" column; unlike Key it comes from the database row and is not generated
    ''' here.
    ''' </summary>
    Public GUID As String
    Public InitiatingConversationGUID As String
    Public ConversationID As String
    Public TransferID1 As String
    Public TransferID2 As String
    Public TransferID3 As String
    Public TransferID4 As String
    Public ConversationStartTime As Date
    Public ConversationType As VellaTo.ConversationType
    Public Action As String
    Public Property StartTime As Date
    Public Property EndTime As Date
    ''' <summary>
    ''' Seconds from StartTime to EndTime, e.g. 10:00:00 to 10:02:30 gives 150. A time that was
    ''' DBNull in the row holds Date.MinValue, so the result then has a very large magnitude.
    ''' </summary>
    Public ReadOnly Property Duration As Double
        Get
            Duration = (EndTime - StartTime).TotalSeconds
        End Get
    End Property
    Public LanguageID As Integer
    Public LanguageQualification As Integer
    Public SkillID As Integer
    Public SkillQualification As Integer
    Public AgentID As Long
    Public AgentName As String
    Public TargetName As String
    Public Target As String
    Public Sender As String
    Public VIPClass As VellaTo.GeneralDefinitions.Struct_VIPClass
    Public ConversationClass As VellaTo.GeneralDefinitions.Struct_ConversationClass
    Private _Classification As String = String.Empty
    ''' <summary>
    ''' The getter turns Nothing into "", so callers and ToString always get a string; the setter
    ''' stores the value unchanged, Nothing included.
    ''' </summary>
    Public Property Classification As String
        Get
            If String.IsNullOrEmpty(_Classification) Then
                Return ""
            Else
                Return _Classification
            End If
        End Get
        Set(value As String)
            _Classification = value
        End Set
    End Property
    Public PickMode As String
    Public DisconnectReason As String
    Public PBX As String
    Public isConnectedToPreferredExtensions As Boolean
    Public isManuallyCreated As Boolean
    Public isDisconnectByCaller As Boolean
    Public isFirstOccurred As Boolean
    Public isConnected As Boolean
    Public isAbandoned As Boolean
    ''' <summary>
    ''' Only InboundCall is judged by Sender; the six other listed types are judged by Target, and
    ''' any other type, Undefined included, gives False. Example: an OutboundCall to "4711" is
    ''' internal, one to "+123456" is not.
    ''' </summary>
    Public ReadOnly Property isInternalConversation As Boolean
        Get
            If ConversationType = VellaTo.ConversationType.InboundCall AndAlso isInternalNumber(Sender) Then Return True
            If ConversationType = VellaTo.ConversationType.WebChat AndAlso isInternalNumber(Target) Then Return True
            If ConversationType = VellaTo.ConversationType.OutboundCall AndAlso isInternalNumber(Target) Then Return True
            If ConversationType = VellaTo.ConversationType.OutboundEMail AndAlso isInternalNumber(Target) Then Return True
            If ConversationType = VellaTo.ConversationType.OutboundFax AndAlso isInternalNumber(Target) Then Return True
            If ConversationType = VellaTo.ConversationType.eSocialMedia AndAlso isInternalNumber(Target) Then Return True
            If ConversationType = VellaTo.ConversationType.eVideoCall AndAlso isInternalNumber(Target) Then Return True
            Return False
        End Get
    End Property
    ''' <summary>
    ''' Exact, case-sensitive comparison of Action with the enum member's name; the two properties
    ''' below use the same rule.
    ''' </summary>
    Public ReadOnly Property isInternalTransfer As Boolean
        Get
            Return Action = VellaTo.GeneralEnums.ConversationState.TransferInternal.ToString
        End Get
    End Property
    Public ReadOnly Property isExternalTransfer As Boolean
        Get
            Return Action = VellaTo.GeneralEnums.ConversationState.TransferExternal.ToString
        End Get
    End Property
    Public ReadOnly Property isWaitForInformation As Boolean
        Get
            Return Action = VellaTo.GeneralEnums.ConversationState.WaitForInformation.ToString
        End Get
    End Property
    Public isPBXPick As Boolean
    Public isPBXPush As Boolean
    Public isMyCCPick As Boolean
    Public isAgentDispatch As Boolean
    Public isManagerDispatch As Boolean
    Public hasAnnouncement As Boolean
    Public hasVoicemail As Boolean
    Public UnregisterReason As UnregisterReason

    ''' <summary>
    ''' Nothing or empty counts as internal, a leading "+" as external, and otherwise only the
    ''' length decides, with no digit check: "4711" gives True, "0301234567" (10 characters) gives
    ''' False, "abc" gives True.
    ''' </summary>
    Private Function isInternalNumber(Number As String) As Boolean
        If String.IsNullOrEmpty(Number) Then Return True
        If Number.StartsWith("+") Then Return False                            '- no international number
        If Number.Length > MaxInternalNumberLength Then Return False            '> no internal MCC service number
        Return True
    End Function

    ''' <summary>
    ''' Only Key is set; every other field keeps its type default until assigned by the caller.
    ''' </summary>
    Public Sub New()
        _key = System.Guid.NewGuid().ToString
    End Sub

    ''' <summary>
    ''' The reader must be positioned on a row. Columns are read by name and several differ from the
    ''' field names: CallID to ConversationID, PhoneCallStart to ConversationStartTime, CalledNumber
    ''' to Target, CallerNumber to Sender, PhoneClass to ConversationClass, LanguageLevel and
    ''' SkillLevel to the qualifications.
    ''' </summary>
    Public Sub New(ByVal Reader As SqlClient.SqlDataReader)
        ' Any exception, such as a missing column or a failed conversion, is caught and discarded:
        ' fields assigned before it keep their values, later ones keep defaults, and the object is
        ' still created.
        Try
            ' Assigned first so the entry has a key even when a later column read fails.
            _key = System.Guid.NewGuid().ToString
            GUID = Reader("GUID").ToString
            SkillID = getInteger(Reader("SkillID"))
            LanguageID = getInteger(Reader("LanguageID"))
            Action = getString(Reader("Action"))
            InitiatingConversationGUID = getString(Reader("InitiatingContactGUID"))
            ConversationID = getString(Reader("CallID"))
            TransferID1 = getString(Reader("TransferID1"))
            TransferID2 = getString(Reader("TransferID2"))
            TransferID3 = getString(Reader("TransferID3"))
            TransferID4 = getString(Reader("TransferID4"))
            ConversationStartTime = getDateTime(Reader("PhoneCallStart"))
            ' A DBNull Mode gives Undefined; any other value is matched by enum name.
            If IsDBNull(Reader("Mode")) Then
                ConversationType = VellaTo.ConversationType.Undefined
            Else
                ConversationType = getConversationType(CStr(Reader("Mode")))
            End If
            Action = getString(Reader("Action"))
            StartTime = getDateTime(Reader("StartTime"))
            EndTime = getDateTime(Reader("EndTime"))
            LanguageID = getInteger(Reader("LanguageID"))
            LanguageQualification = getInteger(Reader("LanguageLevel"))
            SkillID = getInteger(Reader("SkillID"))
            SkillQualification = getInteger(Reader("SkillLevel"))
            AgentID = getLong(Reader("AgentID"))
            AgentName = getString(Reader("AgentName"))
            TargetName = getString(Reader("TargetName"))
            Target = getString(Reader("CalledNumber"))
            Sender = getString(Reader("CallerNumber"))
            VIPClass = getVIPClass(Reader("VIPClass"))
            ConversationClass = getConversationClass(Reader("PhoneClass"))
            Classification = getString(Reader("Classification"))
            PickMode = getString(Reader("PickMode"))
            DisconnectReason = getString(Reader("DisconnectReason"))
            PBX = getString(Reader("PBX"))
            isConnectedToPreferredExtensions = getBoolean(Reader("ConnectedToPreferredExtensions"))
            isManuallyCreated = getBoolean(Reader("ManuallyCreated"))
            isDisconnectByCaller = getBoolean(Reader("DisconnectByCaller"))
            isFirstOccurred = getBoolean(Reader("FirstOccurred"))
            isConnected = getBoolean(Reader("Connected"))
            ' True only when the call never connected and the caller hung up: Connected False with
            ' DisconnectByCaller True gives True, any connected call gives False. It is not
            ' recomputed if either field changes later.
            isAbandoned = Not isConnected And isDisconnectByCaller
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Case-sensitive match against the enum member names: "InboundCall" maps to InboundCall, while
    ''' "inboundcall" or an unknown name gives Undefined.
    ''' </summary>
    Private Function getConversationType(ByVal Type As String) As VellaTo.ConversationType
        For Each item As VellaTo.ConversationType In [Enum].GetValues(GetType(VellaTo.ConversationType))
            If item.ToString = Type Then Return item
        Next
        Return VellaTo.ConversationType.Undefined
    End Function

    ''' <summary>
    ''' Starts with a newline so the field list begins on its own line when appended after other
    ''' text; ?.Name yields an empty label when a class is Nothing.
    ''' </summary>
    Public Overrides Function ToString() As String
        ToString = vbNewLine
        ToString &= "GUID: " & GUID & vbNewLine
        ToString &= "InitiatingConversationGUID: " & InitiatingConversationGUID & vbNewLine
        ToString &= "ConversationID: " & ConversationID & vbNewLine
        ToString &= "TransferID1: " & TransferID1 & vbNewLine
        ToString &= "TransferID2: " & TransferID2 & vbNewLine
        ToString &= "TransferID3: " & TransferID3 & vbNewLine
        ToString &= "TransferID4: " & TransferID4 & vbNewLine
        ToString &= "ConversationStart: " & ConversationStartTime & vbNewLine
        ToString &= "ConversationType: " & ConversationType.ToString & vbNewLine
        ToString &= "Action: " & Action & vbNewLine
        ToString &= "StartTime: " & StartTime & vbNewLine
        ToString &= "EndTime: " & EndTime & vbNewLine
        ToString &= "Duration: " & Duration & vbNewLine
        ToString &= "LanguageID: " & LanguageID & vbNewLine
        ToString &= "LanguageQualification: " & LanguageQualification & vbNewLine
        ToString &= "SkillID: " & SkillID & vbNewLine
        ToString &= "SkillQualification: " & SkillQualification & vbNewLine
        ToString &= "AgentID: " & AgentID & vbNewLine
        ToString &= "AgentName: " & AgentName & vbNewLine
        ToString &= "TargetName: " & TargetName & vbNewLine
        ToString &= "Target: " & Target & vbNewLine
        ToString &= "Sender: " & Sender & vbNewLine
        ToString &= "VIPClass: " & VIPClass?.Name & vbNewLine
        ToString &= "PhoneClass: " & ConversationClass?.Name & vbNewLine
        ToString &= "Classification: " & Classification & vbNewLine
        ToString &= "PickMode: " & PickMode & vbNewLine
        ToString &= "DisconnectReason: " & DisconnectReason & vbNewLine
        ToString &= "PBX: " & PBX & vbNewLine
        ToString &= "isConnectedToPreferredExtensions: " & isConnectedToPreferredExtensions & vbNewLine
        ToString &= "isManuallyCreated: " & isManuallyCreated & vbNewLine
        ToString &= "isDisconnectByCaller: " & isDisconnectByCaller & vbNewLine
        ToString &= "isFirstOccurred: " & isFirstOccurred & vbNewLine
        ToString &= "isConnected: " & isConnected & vbNewLine
        ToString &= "isAbandoned: " & isAbandoned & vbNewLine
        ToString &= "hasAnnouncement: " & hasAnnouncement & vbNewLine
        ToString &= "hasVoicemail: " & hasVoicemail & vbNewLine
        ToString &= "isInternalConversation: " & isInternalConversation & vbNewLine
        ToString &= "isPBXPick: " & isPBXPick & vbNewLine
        ToString &= "isPBXPush: " & isPBXPush & vbNewLine
        ToString &= "isMyCCPick: " & isMyCCPick & vbNewLine
        ToString &= "isAgentDispatch: " & isAgentDispatch & vbNewLine
        ToString &= "isManagerDispatch: " & isManagerDispatch & vbNewLine
        ToString &= "isInternalTransfer: " & isInternalTransfer & vbNewLine
        ToString &= "isExternalTransfer: " & isExternalTransfer & vbNewLine
        ToString &= "isWaitForInformation: " & isWaitForInformation & vbNewLine
        ToString &= "UnregisterReason: " & UnregisterReason.ToString & vbNewLine

    End Function

End Class
