' Exposes contact-center queue information to SignalR clients: the opening state and holiday or
' business-hours calendars of each skill, agent counts, conversation counts, and average wait,
' connect and state times. Every public method wraps one call to ACDAdminTasks, AgentAdminTasks or
' ConversationAdminTasks in Task.Run, so the work runs on the thread pool and the client receives
' the value when the task completes. The hub keeps no state of its own. Any exception thrown by
' those calls faults the returned task rather than being caught here.
Imports System.Threading.Tasks

Imports wellevex.CoreLib
Imports wellevex.DataFlow.CCServerProxy
Imports wellevex.Net
Imports Microsoft.AspNet.SignalR
Imports Microsoft.AspNet.SignalR.Hubs
Imports VellaTo

Namespace SignalR

''' <summary>
''' Clients reach this hub by the name given in HubName, not by the class name.
''' </summary>
<HubName("acdHub")>
Public Class ACDHub
    Inherits Hub
    
    
    ''' <summary>
    ''' The four calendar getters each return the text built for one skill. The iCalendar and
    ''' vCalendar forms differ only in which ACDAdminTasks method builds the string.
    ''' </summary>
    Public Function GetHolidaysiCalendar(Skill As String) As Task(Of String)
           Return Task.Run(Function() ACDAdminTasks.GetHolidaysiCalendar(Skill))
    End Function

    Public Function GetHolidaysvCalendar(Skill As String) As Task(Of String)
           Return Task.Run(Function() ACDAdminTasks.GetHolidaysvCalendar(Skill))
    End Function

    Public Function GetBusinessHoursiCalendar(Skill As String) As Task(Of String)
           Return Task.Run(Function() ACDAdminTasks.GetBusinessHoursiCalendar(Skill))
    End Function

    Public Function GetBusinessHoursvCalendar(Skill As String) As Task(Of String)
           Return Task.Run(Function() ACDAdminTasks.GetBusinessHoursvCalendar(Skill))
    End Function

    ''' <summary>
    ''' The open, manual-open, calendar-open and holiday-open checks are passed straight through as
    ''' separate queries. Any combining of them happens inside ACDAdminTasks, not here.
    ''' </summary>
    Public Function IsOpen(Skill As String) As Task(Of Boolean)
           Return Task.Run(Function() ACDAdminTasks.ACDIsOpen(Skill))
    End Function

    Public Function IsManualOpen(Skill As String) As Task(Of Boolean)
           Return Task.Run(Function() ACDAdminTasks.ACDIsManualOpen(Skill))
    End Function

    Public Function IsCalendarOpen(Skill As String) As Task(Of Boolean)
           Return Task.Run(Function() ACDAdminTasks.ACDIsCalendarOpen(Skill))
    End Function

    Public Function IsHolidayOpen(Skill As String) As Task(Of Boolean)
           Return Task.Run(Function() ACDAdminTasks.ACDIsHolidayOpen(Skill))
    End Function

    ''' <summary>
    ''' Uses the server clock, wellevex.ServerTime.Now, read on the pool thread when the task runs,
    ''' so the client's own clock plays no part.
    ''' </summary>
    Public Function NextOpenDate(Skill As String) As Task(Of Date)
           Return Task.Run(Function() ACDAdminTasks.ACDNextOpenDate(Skill, wellevex.ServerTime.Now))
    End Function

    ''' <summary>
    ''' Does the same lookup from a caller-chosen instant instead of now. The second argument makes
    ''' this overload reachable apart from the one-argument form.
    ''' </summary>
    Public Function NextOpenDate(Skill As String, TestTime As Date) As Task(Of Date)
           Return Task.Run(Function() ACDAdminTasks.ACDNextOpenDate(Skill, TestTime))
    End Function

    ''' <summary>
    ''' Counts qualified agents with both flags False, so availability is not required and
    ''' escalatable agents are not singled out.
    ''' </summary>
    Public Function GetNumberOfQualifiedAgents(skill As String, language As String, skillQualificationType As GeneralEnums.SkillQualificationType) As Task(Of Integer)
      Return GetNumberOfAgents(skill, language, False, False, skillQualificationType)
    End Function

    ''' <summary>
    ''' Differs from the qualified count only in passing available as True. The escalatable-only
    ''' flag stays False.
    ''' </summary>
    Public Function GetNumberOfAvailableAgents(skill As String, language As String, skillQualificationType As GeneralEnums.SkillQualificationType) As Task(Of Integer)
      Return GetNumberOfAgents(skill, language, True, False, skillQualificationType)
    End Function

    Public Function GetNumberOfAgents(skill As String, language As String, available As Boolean, useEscalatableAgentsOnly As Boolean,
                                      SkillQualificationType As GeneralEnums.SkillQualificationType) As Task(Of Integer)
      ' The argument order changes here: the qualification type moves ahead of the two flags in
      ' the AgentAdminTasks call. Reordering parameters on either side must keep this mapping.
      Return Task.Run(Function() AgentAdminTasks.GetNumberOfAgents(skill, language, SkillQualificationType, available, useEscalatableAgentsOnly))
    End Function
    
    ''' <summary>
    ''' The GetNumberOfConversations overloads narrow the count step by step: all conversations,
    ''' then skill, then language, then type, then state plus type. Each takes from zero to four
    ''' arguments, so every argument count reaches exactly one overload.
    ''' </summary>
    Public Function GetNumberOfConversations() As Task(Of Integer)
           Return Task.Run(Function() ConversationAdminTasks.GetNumberOfConversations)
    End Function

    Public Function GetNumberOfConversations(skill As String) As Task(Of Integer)
           Return Task.Run(Function() ConversationAdminTasks.GetNumberOfConversations(skill))
    End Function

    Public Function GetNumberOfConversations(skill As String, language As String) As Task(Of Integer)
           Return Task.Run(Function() ConversationAdminTasks.GetNumberOfConversations(skill, language))
    End Function

    Public Function GetNumberOfConversations(skill As String, language As String, conversationType As ConversationType) As Task(Of Integer)
           Return Task.Run(Function() ConversationAdminTasks.GetNumberOfConversations(skill, language, conversationType))
    End Function

    Public Function GetNumberOfConversations(skill As String, language As String, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As Task(Of Integer)
           Return Task.Run(Function() ConversationAdminTasks.GetNumberOfConversations(skill, language, conversationState, conversationType))
    End Function

    ''' <summary>
    ''' Named apart from the three-argument type count, because SignalR matches hub overloads by
    ''' argument count only, so a second three-argument overload could not be reached.
    ''' </summary>
    Public Function GetNumberOfConversationsInState(skill As String, language As String, conversationState As GeneralEnums.ConversationState) As Task(Of Integer)
           Return Task.Run(Function() ConversationAdminTasks.GetNumberOfConversations(skill, language, conversationState))
    End Function

    ''' <summary>
    ''' The average wait time overloads follow the same zero-to-three-argument narrowing as the
    ''' conversation counts, ending with a filter on conversation type.
    ''' </summary>
    Public Function GetAVGWaitTime() As Task(Of TimeSpan)
           Return Task.Run(Function() ConversationAdminTasks.GetAVGWaitTime)
    End Function

    Public Function GetAVGWaitTime(skill As String) As Task(Of TimeSpan)
           Return Task.Run(Function() ConversationAdminTasks.GetAVGWaitTime(skill))
    End Function

    Public Function GetAVGWaitTime(skill As String, language As String) As Task(Of TimeSpan)
           Return Task.Run(Function() ConversationAdminTasks.GetAVGWaitTime(skill, language))
    End Function

    Public Function GetAVGWaitTime(skill As String, language As String, conversationType As ConversationType) As Task(Of TimeSpan)
           Return Task.Run(Function() ConversationAdminTasks.GetAVGWaitTime(skill, language, conversationType))
    End Function

    ''' <summary>
    ''' The average connect time overloads mirror the wait time overloads argument for argument and
    ''' call the connect-time counterpart.
    ''' </summary>
    Public Function GetAVGConnectTime() As Task(Of TimeSpan)
           Return Task.Run(Function() ConversationAdminTasks.GetAVGConnectTime)
    End Function

    Public Function GetAVGConnectTime(skill As String) As Task(Of TimeSpan)
           Return Task.Run(Function() ConversationAdminTasks.GetAVGConnectTime(skill))
    End Function

    Public Function GetAVGConnectTime(skill As String, language As String) As Task(Of TimeSpan)
           Return Task.Run(Function() ConversationAdminTasks.GetAVGConnectTime(skill, language))
    End Function

    Public Function GetAVGConnectTime(skill As String, language As String, conversationType As ConversationType) As Task(Of TimeSpan)
           Return Task.Run(Function() ConversationAdminTasks.GetAVGConnectTime(skill, language, conversationType))
    End Function

    ''' <summary>
    ''' GetAVGTime has no unfiltered forms. The three-argument form filters by state without a type,
    ''' and the four-argument form adds the type filter.
    ''' </summary>
    Public Function GetAVGTime(skill As String, language As String, conversationState As GeneralEnums.ConversationState) As Task(Of TimeSpan)
           Return Task.Run(Function() ConversationAdminTasks.GetAVGTime(skill, language, conversationState))
    End Function

    Public Function GetAVGTime(skill As String, language As String, conversationState As GeneralEnums.ConversationState, conversationType As ConversationType) As Task(Of TimeSpan)
           Return Task.Run(Function() ConversationAdminTasks.GetAVGTime(skill, language, conversationState, conversationType))
    End Function
End Class

End Namespace
