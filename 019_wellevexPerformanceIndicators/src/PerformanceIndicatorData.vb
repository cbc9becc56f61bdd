' Holds the data sets that performance indicators are evaluated against: agents, conversations,
' ACDs, campaigns, skills, languages, qualifications, alarms and two realtime statistics objects.
' Channel and direction views are derived from Conversations by filtering, and Symbols gathers
' every set under a case-insensitive name so consumers can look collections up by string. A small
' event-args class carries a PerformanceIndicatorState alongside the data holder.
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.AlarmSystem

Public Class PerformanceIndicatorData
    ''' <summary>
    ''' Each collection starts as an empty list, so a freshly created instance yields empty
    ''' sequences rather than Nothing until a caller assigns real data.
    ''' </summary>
    Public Property Agents As IEnumerable(Of Struct_Agent) = New List(Of Struct_Agent)
    Public Property Conversations As IEnumerable(Of Struct_Conversation) = New List(Of Struct_Conversation)

    Public Property ACDs As IEnumerable(Of Struct_ACD) = New List(Of Struct_ACD)

    Public Property Campaigns As IEnumerable(Of Struct_Campaign) = New List(Of Struct_Campaign)

    ''' <summary>
    ''' Skills, like Languages below, is a public field rather than a property, unlike its
    ''' neighbours; it is still exposed by name through Symbols.
    ''' </summary>
    Public Skills As IEnumerable(Of Struct_Skill) = New List(Of Struct_Skill)

    Public Property SkillQualifications As IEnumerable(Of Struct_SkillQualification) = New List(Of Struct_SkillQualification)

    Public Languages As IEnumerable(Of Struct_Language) = New List(Of Struct_Language)

    Public Property LanguageQualifications As IEnumerable(Of Struct_LanguageQualification) = New List(Of Struct_LanguageQualification)

    Public Property Alarms As IEnumerable(Of Struct_Alarm) = New List(Of Struct_Alarm)

    ''' <summary>
    ''' Both statistics objects are created with the instance; containedTimeElements dereferences
    ''' them directly, so assigning Nothing here would make that property throw a
    ''' NullReferenceException.
    ''' </summary>
    Public Property RealtimeConversationStatistics As RealtimeConversationStatistics = New RealtimeConversationStatistics

    Public Property RealtimeAgentStatistics As RealtimeAgentStatistics = New RealtimeAgentStatistics

    ''' <summary>
    ''' Returns the largest of the three time-element counts, e.g. ActionData 5, ConversationData 8
    ''' and conversation statistics 3 give 8; when all three are empty the result is 0.
    ''' </summary>
    Public ReadOnly Property containedTimeElements As Integer
        Get
            Dim _MaxCount As Integer = Math.Max(RealtimeAgentStatistics.ActionData.Count, RealtimeAgentStatistics.ConversationData.Count)
            _MaxCount = Math.Max(_MaxCount, RealtimeConversationStatistics.Count)

            Return _MaxCount
        End Get
    End Property

    Public ReadOnly Property PhoneCalls As IEnumerable(Of Struct_Conversation)
        Get
            ' The filter sits inside a function that reads Me.Conversations only when it is
            ' invoked, not when this property is read, so the result follows whatever
            ' Conversations holds at that moment, including a list assigned after this view was
            ' obtained.
            Return New EnumerableDelegate(Of Struct_Conversation)(Function() As IEnumerable(Of Struct_Conversation)
                                                                      Return Me.Conversations.Where(Function(c) c.IsCall)
                                                                  End Function)
        End Get
    End Property

    ''' <summary>
    ''' Every channel view below follows the same pattern and differs only in the
    ''' Struct_Conversation flag it tests, so whether the views overlap or leave items out depends
    ''' entirely on how those flags are set on each conversation.
    ''' </summary>
    Public ReadOnly Property InboundCalls As IEnumerable(Of Struct_Conversation)
        Get
            Return New EnumerableDelegate(Of Struct_Conversation)(Function() As IEnumerable(Of Struct_Conversation)
                                                                      Return Me.Conversations.Where(Function(c) c.IsInboundCall)
                                                                  End Function)
        End Get
    End Property

    Public ReadOnly Property OutboundCalls As IEnumerable(Of Struct_Conversation)
        Get
            Return New EnumerableDelegate(Of Struct_Conversation)(Function() As IEnumerable(Of Struct_Conversation)
                                                                      Return Me.Conversations.Where(Function(c) c.IsOutboundCall)
                                                                  End Function)
        End Get
    End Property

    Public ReadOnly Property EMails As IEnumerable(Of Struct_Conversation)
        Get
            Return New EnumerableDelegate(Of Struct_Conversation)(Function() As IEnumerable(Of Struct_Conversation)
                                                                      Return Me.Conversations.Where(Function(c) c.IsEmail)
                                                                  End Function)
        End Get
    End Property

    Public ReadOnly Property Faxes As IEnumerable(Of Struct_Conversation)
        Get
            Return New EnumerableDelegate(Of Struct_Conversation)(Function() As IEnumerable(Of Struct_Conversation)
                                                                      Return Me.Conversations.Where(Function(c) c.IsFax)
                                                                  End Function)
        End Get
    End Property

    Public ReadOnly Property InboundEMails As IEnumerable(Of Struct_Conversation)
        Get
            Return New EnumerableDelegate(Of Struct_Conversation)(Function() As IEnumerable(Of Struct_Conversation)
                                                                      Return Me.Conversations.Where(Function(c) c.IsInboundEmail)
                                                                  End Function)
        End Get
    End Property

    Public ReadOnly Property InboundFaxes As IEnumerable(Of Struct_Conversation)
        Get
            Return New EnumerableDelegate(Of Struct_Conversation)(Function() As IEnumerable(Of Struct_Conversation)
                                                                      Return Me.Conversations.Where(Function(c) c.IsInboundFax)
                                                                  End Function)
        End Get
    End Property

    Public ReadOnly Property OutboundEMails As IEnumerable(Of Struct_Conversation)
        Get
            Return New EnumerableDelegate(Of Struct_Conversation)(Function() As IEnumerable(Of Struct_Conversation)
                                                                      Return Me.Conversations.Where(Function(c) c.IsOutboundEmail)
                                                                  End Function)
        End Get
    End Property

    Public ReadOnly Property OutboundFaxes As IEnumerable(Of Struct_Conversation)
        Get
            Return New EnumerableDelegate(Of Struct_Conversation)(Function() As IEnumerable(Of Struct_Conversation)
                                                                      Return Me.Conversations.Where(Function(c) c.IsOutboundFax)
                                                                  End Function)
        End Get
    End Property

    Public ReadOnly Property WebChats As IEnumerable(Of Struct_Conversation)
        Get
            Return New EnumerableDelegate(Of Struct_Conversation)(Function() As IEnumerable(Of Struct_Conversation)
                                                                      Return Me.Conversations.Where(Function(c) c.IsWebChat)
                                                                  End Function)
        End Get
    End Property

    ''' <summary>
    ''' A new table is built on every read, so keys a caller adds or removes are lost on the next
    ''' access, while the values are the same collection and statistics objects this instance holds.
    ''' </summary>
    Public ReadOnly Property Symbols As Dictionary(Of String, Object)
        Get
            ' OrdinalIgnoreCase lets a lookup such as "phonecalls" find "PhoneCalls"; because Add
            ' throws on a duplicate key, any new name must differ from every existing one by more
            ' than letter case.
            Dim symbolTable As New Dictionary(Of String, Object)(StringComparer.OrdinalIgnoreCase)

            ' "Contacts" and "Conversations" are two names for the same Conversations object, so
            ' either name yields the same items.
            symbolTable.Add("Contacts", Me.Conversations)
            symbolTable.Add("Conversations", Me.Conversations)
            symbolTable.Add("PhoneCalls", Me.PhoneCalls)
            symbolTable.Add("InboundCalls", Me.InboundCalls)
            symbolTable.Add("OutboundCalls", Me.OutboundCalls)

            symbolTable.Add("EMails", Me.EMails)
            symbolTable.Add("InboundEMails", Me.InboundEMails)
            symbolTable.Add("OutboundEMails", Me.OutboundEMails)

            symbolTable.Add("Faxes", Me.Faxes)
            symbolTable.Add("InboundFaxes", Me.InboundFaxes)
            symbolTable.Add("OutboundFaxes", Me.OutboundFaxes)

            symbolTable.Add("WebChats", Me.WebChats)

            symbolTable.Add("Agents", Me.Agents)
            symbolTable.Add("Skills", Me.Skills)
            symbolTable.Add("SkillQualifications", Me.SkillQualifications)
            symbolTable.Add("Languages", Me.Languages)
            symbolTable.Add("LanguageQualifications", Me.LanguageQualifications)

            symbolTable.Add("ACDs", Me.ACDs)
            symbolTable.Add("Campaigns", Me.Campaigns)

            symbolTable.Add("Alarms", Me.Alarms)

            'Realtime Conversation Statistics
            symbolTable.Add("ConversationStatistics", Me.RealtimeConversationStatistics)

            'Realtime Agent Statistics
            symbolTable.Add("AgentStatistics", Me.RealtimeAgentStatistics)

            ' The table mixes sequence values with the two statistics objects, which are stored as
            ' single objects, so a consumer must check the runtime type of each entry it reads as
            ' Object.
            Return symbolTable
        End Get
    End Property

End Class

''' <summary>
''' Carries a PerformanceIndicatorState as the payload of an event.
''' </summary>
Public Class PerformanceIndicatorStateChageEventArgs
    Inherits System.EventArgs

    ''' <summary>
    ''' A public field rather than a property; it stays at its type's default value unless the code
    ''' raising the event sets it.
    ''' </summary>
    Public State As PerformanceIndicatorState

End Class
