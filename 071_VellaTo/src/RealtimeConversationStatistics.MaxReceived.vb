Option Explicit On
Option Strict On

Imports ProtoBuf
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralDefinitions

Partial Public Class RealtimeConversationStatistics

#Region " Members "

#Region " Statistics Container "

#Region " Maximal Statistics "

#End Region

#End Region

#End Region

#Region " Timestamp or not - max - With conversationState "

#Region " State is not initialized - max - WithConversationType "

	''' <summary>
	''' Aufzählung aller offerten Gespräche - seit Start der Warteschlange
	''' </summary>
	Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer

		' Overloads without a state argument pass ConversationState.Initialized, and those without
		' a type pass ConversationType.Undefined. Those without a skill or language pass Nothing,
		' and those without a lower bound pass 0. These defaults go into the cache key like any
		' explicit value. Every MaxReceived overload requires upper; none fills in
		' Integer.MaxValue the way MinReceived does.
		Return Me.getMaxReceived(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)

	End Function

#End Region

#Region " State is not initialized - max - WithSkill "

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	''' <param name="skill">Skill eines Gespräches</param>
	Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)

	End Function

#End Region

#Region " State is not initialized - max - WithLanguage "

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)

	End Function

#End Region

#Region " All conversation states - WithConversationType "

	''' <summary>
	''' Aufzählung aller offerten Gespräche - seit Start der Warteschlange
	''' </summary>
	Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, upper)

	End Function

#End Region

#Region " All conversation states - WithSkill "

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	''' <param name="skill">Skill eines Gespräches</param>
	Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)

	End Function

#End Region

#Region " All conversation states - WithLanguage "

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, upper)

	End Function

#End Region

#Region " CacheKey with conversationType and skill - timestamp or not "

	''' <summary>
	''' Aufzählung aller offerten Gespräche - seit Start der Warteschlange
	''' </summary>
	Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(timeStamp, conversationState, conversationType, skill, Nothing, 0, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(timeStamp, conversationState, conversationType, Nothing, language, 0, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)

	End Function

	''' <summary>
	''' Aufzählung aller offerten Gespräche - seit Start der Warteschlange
	''' </summary>
	Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	Public Overloads Function MaxReceived(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer

		' Overloads without a time stamp pass Nothing, and that Nothing is part of the cache key
		' as well.
		Return Me.getMaxReceived(Nothing, conversationState, conversationType, skill, language, 0, upper)

	End Function

	''' <summary>
	''' Aufzählung aller offerten Gespräche - seit Start der Warteschlange
	''' </summary>
	Public Overloads Function MaxReceived(ByVal conversationState As ConversationState, ByVal upper As Integer) As Integer

		' An enum value as first argument selects this overload or the ConversationType one below.
		' An exact match wins over the enum-to-Integer widening that MaxReceived(lower, upper)
		' would need.
		Return Me.getMaxReceived(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)

	End Function

	''' <summary>
	''' Aufzählung aller offerten Gespräche - seit Start der Warteschlange
	''' </summary>
	Public Overloads Function MaxReceived(ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	''' <param name="skill">Skill eines Gespräches</param>
	Public Overloads Function MaxReceived(ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	''' <param name="language">Language des Gespräches</param>
	Public Overloads Function MaxReceived(ByVal language As Struct_Language, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	Public Overloads Function MaxReceived(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(Nothing, conversationState, conversationType, Nothing, Nothing, 0, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	''' <param name="skill">Skill eines Gespräches</param>
	Public Overloads Function MaxReceived(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	''' <param name="language">Language des Gespräches</param>
	Public Overloads Function MaxReceived(ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	Public Overloads Function MaxReceived(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	''' <param name="skill">Skill eines Gespräches</param>
	Public Overloads Function MaxReceived(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(Nothing, conversationState, conversationType, skill, Nothing, 0, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	''' <param name="language">Language des Gespräches</param>
	Public Overloads Function MaxReceived(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(Nothing, conversationState, conversationType, Nothing, language, 0, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	Public Overloads Function MaxReceived(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	Public Overloads Function MaxReceived(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	Public Overloads Function MaxReceived(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	Public Overloads Function MaxReceived(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, upper)

	End Function

#End Region

#End Region

#Region " Timestamp or not - max - With conversationState "

#Region " CacheKey with conversationState "

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer

		' Only MaxReceived overload taking every filter and both bounds. All others forward a
		' subset and fill in the defaults described at the first overload.
		Return Me.getMaxReceived(timeStamp, conversationState, conversationType, skill, language, lower, upper)

	End Function

#End Region

#Region " All conversation states "

	''' <summary>
	''' Aufzählung aller offerten Gespräche - seit Start der Warteschlange
	''' </summary>
	Public Overloads Function MaxReceived(ByVal lower As Integer, ByVal upper As Integer) As Integer

		' Two Integer arguments resolve here, not to the state or type overloads. Option Strict On
		' does not allow the narrowing from Integer to an enum. An enum value passed first matches
		' a state or type overload exactly and is chosen instead.
		Return Me.getMaxReceived(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)

	End Function

	''' <summary>
	''' Aufzählung aller offerten Gespräche - seit Start der Warteschlange
	''' </summary>
	Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal lower As Integer, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, lower, upper)

	End Function

	''' <summary>
	''' Aufzählung aller offerten Gespräche - seit Start der Warteschlange
	''' </summary>
	Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)

	End Function

	''' <summary>
	''' Aufzählung aller offerten Gespräche - seit Start der Warteschlange
	''' </summary>
	Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	''' <param name="skill">Skill eines Gespräches</param>
	Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	''' <param name="language">Language des Gespräches</param>
	Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(timeStamp, conversationState, conversationType, Nothing, Nothing, lower, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	''' <param name="skill">Skill eines Gespräches</param>
	Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	''' <param name="language">Language des Gespräches</param>
	Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(timeStamp, conversationState, ConversationType.Undefined, skill, language, lower, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	''' <param name="skill">Skill eines Gespräches</param>
	Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(timeStamp, conversationState, conversationType, skill, Nothing, lower, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	''' <param name="language">Language des Gespräches</param>
	Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(timeStamp, conversationState, conversationType, Nothing, language, lower, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(timeStamp, ConversationState.Initialized, conversationType, skill, language, lower, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	Public Overloads Function MaxReceived(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	Public Overloads Function MaxReceived(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(Nothing, conversationState, conversationType, skill, language, lower, upper)

	End Function

	''' <summary>
	''' Aufzählung aller offerten Gespräche - seit Start der Warteschlange
	''' </summary>
	Public Overloads Function MaxReceived(ByVal conversationState As ConversationState, ByVal lower As Integer, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, lower, upper)

	End Function

	''' <summary>
	''' Aufzählung aller offerten Gespräche - seit Start der Warteschlange
	''' </summary>
	Public Overloads Function MaxReceived(ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, lower, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	''' <param name="skill">Skill eines Gespräches</param>
	Public Overloads Function MaxReceived(ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, lower, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	''' <param name="language">Language des Gespräches</param>
	Public Overloads Function MaxReceived(ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, lower, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	Public Overloads Function MaxReceived(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal lower As Integer, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(Nothing, conversationState, conversationType, Nothing, Nothing, lower, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	''' <param name="skill">Skill eines Gespräches</param>
	Public Overloads Function MaxReceived(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, lower, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	''' <param name="language">Language des Gespräches</param>
	Public Overloads Function MaxReceived(ByVal conversationState As ConversationState, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(Nothing, conversationState, ConversationType.Undefined, Nothing, language, lower, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	Public Overloads Function MaxReceived(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(Nothing, conversationState, ConversationType.Undefined, skill, language, lower, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	''' <param name="skill">Skill eines Gespräches</param>
	Public Overloads Function MaxReceived(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(Nothing, conversationState, conversationType, skill, Nothing, lower, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	''' <param name="language">Language des Gespräches</param>
	Public Overloads Function MaxReceived(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(Nothing, conversationState, conversationType, Nothing, language, lower, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	Public Overloads Function MaxReceived(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal lower As Integer, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, lower, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	Public Overloads Function MaxReceived(ByVal conversationType As ConversationType, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(Nothing, ConversationState.Initialized, conversationType, Nothing, language, lower, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	Public Overloads Function MaxReceived(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(Nothing, ConversationState.Initialized, conversationType, skill, language, lower, upper)

	End Function

	''' <summary>
	''' Ermittelt die Anzahl selektierter Gespräche - seit Start der Warteschlange
	''' </summary>
	Public Overloads Function MaxReceived(ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer

		Return Me.getMaxReceived(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, lower, upper)

	End Function

#End Region

#End Region

#Region " Functions - max "

	''' <summary>
	''' Shared worker behind every MaxReceived overload. It returns the largest Received(lower,
	''' upper) over the entries selected for the filter, and 0 when none match or when anything
	''' throws. Results are cached per full argument set, bounds included.
	''' </summary>
	Private Function getMaxReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal lower As Integer, ByVal upper As Integer) As Integer

		' Key construction, lookup, data query and caching all run inside the Try, so a failure in
		' any of them ends in the Catch below.
		Try
			Dim result As Integer
			' All seven inputs, the bounds included, go into the key. MaxReceived(skill, 10) and
			' MaxReceived(skill, 0, 10) pass identical values here (lower 0, upper 10).
			' MaxReceived(skill, 1, 10) differs in lower.
			Dim cacheKey As New CacheKeyWithBounds(timeStamp, conversationState, conversationType, skill, language, lower, upper)

			' A hit returns the stored value without reading the data again. A cached maximum
			' reflects the entries as they were when it was computed.
			If Not Me.MaxReceivedResults.TryGetValue(cacheKey, result) Then
				' getResultData is given only the cache key. Every call argument that narrows the
				' selected entries must therefore be carried by CacheKeyWithBounds.
				Dim resultData As IEnumerable(Of KeyValuePair(Of RealtimeConversationStatisticsKey, RealtimeConversationStatisticsEntry)) = Me.getResultData(cacheKey)

				' Enumerable.Max throws InvalidOperationException on an empty sequence of Integer.
				' The empty case is therefore checked first and gives 0 instead of ending in the
				' Catch. Count() walks the whole sequence before Max walks it again.
				If resultData.Count() > 0 Then
					' The lower and upper that are part of the cache key also go to each entry's
					' Received, and the largest returned value is kept. For entries returning 3, 7
					' and 5 the result is 7.
					result = resultData.Max(Function(item) item.Value.OutcomeHistogram.Received(lower, upper))
				Else
					result = 0
				End If

				' The update delegate ignores the stored value and returns this call's result.
				' When two threads miss on the same key at the same time, both compute and the
				' later write wins. Both results come from the same key, so they differ only if
				' the data changed between the two reads.
				Me.MaxReceivedResults.AddOrUpdate(cacheKey, result, Function(existingKey, existingValue) result)
			End If

			' On a hit this is the cached value. On a miss it is the value this call just stored,
			' which a concurrent call for the same key may already have replaced with its own.
			Return result

		Catch ex As Exception
			' The exception is logged and not rethrown; the caller only sees the 0 returned after
			' the block.
			GeneralTrace.Trace.Error(ex)
		End Try

		' Reached only after an exception. A caller gets 0 both for a filter that matches no
		' entries and for a failed lookup. No value is stored for the key on this path, so the
		' next call with the same arguments computes again.
		Return 0

	End Function

#End Region

#Region " Timestamp or not - min "

	''' <summary>
	''' Only MinReceived overload taking every filter without a bound. Its counterpart with a
	''' caller-supplied upper bound follows further down.
	''' </summary>
	Public Overloads Function MinReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer

		' MinReceived overloads without an upper argument pass the full range from 0 to
		' Integer.MaxValue as bounds. No MinReceived overload accepts a lower bound, so lower is
		' always 0.
		Return Me.getMinReceived(timeStamp, conversationState, conversationType, skill, language, 0, Integer.MaxValue)

	End Function

	''' <summary>
	''' No filter at all: Nothing for the time stamp, state Initialized, type Undefined, and no
	''' skill or language.
	''' </summary>
	Public Overloads Function MinReceived() As Integer

		' MinReceived() and MinReceived(Integer.MaxValue) hand identical arguments to
		' getMinReceived.
		Return Me.getMinReceived(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

	End Function

	Public Overloads Function MinReceived(ByVal timeStamp As TimeStamp) As Integer

		' MinReceived(timeStamp) and MinReceived(timeStamp, Integer.MaxValue) forward identical
		' arguments.
		Return Me.getMinReceived(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

	End Function

	Public Overloads Function MinReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState) As Integer

		Return Me.getMinReceived(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

	End Function

	Public Overloads Function MinReceived(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType) As Integer

		Return Me.getMinReceived(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

	End Function

	Public Overloads Function MinReceived(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill) As Integer

		Return Me.getMinReceived(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

	End Function

	Public Overloads Function MinReceived(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language) As Integer

		Return Me.getMinReceived(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

	End Function

	Public Overloads Function MinReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType) As Integer

		Return Me.getMinReceived(timeStamp, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

	End Function

	Public Overloads Function MinReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill) As Integer

		Return Me.getMinReceived(timeStamp, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

	End Function

	Public Overloads Function MinReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal language As Struct_Language) As Integer

		Return Me.getMinReceived(timeStamp, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

	End Function

	Public Overloads Function MinReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer

		Return Me.getMinReceived(timeStamp, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

	End Function

	Public Overloads Function MinReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer

		Return Me.getMinReceived(timeStamp, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)

	End Function

	Public Overloads Function MinReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer

		Return Me.getMinReceived(timeStamp, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)

	End Function

	Public Overloads Function MinReceived(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer

		Return Me.getMinReceived(timeStamp, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)

	End Function

	Public Overloads Function MinReceived(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer

		Return Me.getMinReceived(timeStamp, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)

	End Function

	Public Overloads Function MinReceived(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer

		Return Me.getMinReceived(timeStamp, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)

	End Function

	Public Overloads Function MinReceived(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer

		Return Me.getMinReceived(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

	End Function

	Public Overloads Function MinReceived(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer

		Return Me.getMinReceived(Nothing, conversationState, conversationType, skill, language, 0, Integer.MaxValue)

	End Function

	Public Overloads Function MinReceived(ByVal conversationState As ConversationState) As Integer

		Return Me.getMinReceived(Nothing, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, Integer.MaxValue)

	End Function

	Public Overloads Function MinReceived(ByVal conversationType As ConversationType) As Integer

		Return Me.getMinReceived(Nothing, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

	End Function

	Public Overloads Function MinReceived(ByVal skill As Struct_Skill) As Integer

		Return Me.getMinReceived(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

	End Function

	Public Overloads Function MinReceived(ByVal language As Struct_Language) As Integer

		Return Me.getMinReceived(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

	End Function

	Public Overloads Function MinReceived(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType) As Integer

		Return Me.getMinReceived(Nothing, conversationState, conversationType, Nothing, Nothing, 0, Integer.MaxValue)

	End Function

	Public Overloads Function MinReceived(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill) As Integer

		Return Me.getMinReceived(Nothing, conversationState, ConversationType.Undefined, skill, Nothing, 0, Integer.MaxValue)

	End Function

	Public Overloads Function MinReceived(ByVal conversationState As ConversationState, ByVal language As Struct_Language) As Integer

		Return Me.getMinReceived(Nothing, conversationState, ConversationType.Undefined, Nothing, language, 0, Integer.MaxValue)

	End Function

	Public Overloads Function MinReceived(ByVal conversationState As ConversationState, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer

		Return Me.getMinReceived(Nothing, conversationState, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

	End Function

	Public Overloads Function MinReceived(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer

		Return Me.getMinReceived(Nothing, conversationState, conversationType, skill, Nothing, 0, Integer.MaxValue)

	End Function

	Public Overloads Function MinReceived(ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer

		Return Me.getMinReceived(Nothing, conversationState, conversationType, Nothing, language, 0, Integer.MaxValue)

	End Function

	Public Overloads Function MinReceived(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill) As Integer

		Return Me.getMinReceived(Nothing, ConversationState.Initialized, conversationType, skill, Nothing, 0, Integer.MaxValue)

	End Function

	Public Overloads Function MinReceived(ByVal conversationType As ConversationType, ByVal language As Struct_Language) As Integer

		Return Me.getMinReceived(Nothing, ConversationState.Initialized, conversationType, Nothing, language, 0, Integer.MaxValue)

	End Function

	Public Overloads Function MinReceived(ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer

		Return Me.getMinReceived(Nothing, ConversationState.Initialized, conversationType, skill, language, 0, Integer.MaxValue)

	End Function

	Public Overloads Function MinReceived(ByVal skill As Struct_Skill, ByVal language As Struct_Language) As Integer

		Return Me.getMinReceived(Nothing, ConversationState.Initialized, ConversationType.Undefined, skill, language, 0, Integer.MaxValue)

	End Function

	''' <summary>
	''' Same filters as the full overload above, but with a caller-supplied upper bound; lower stays
	''' 0.
	''' </summary>
	Public Overloads Function MinReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal conversationType As ConversationType, ByVal skill As Struct_Skill, ByVal language As Struct_Language, ByVal upper As Integer) As Integer

		Return Me.getMinReceived(timeStamp, conversationState, conversationType, skill, language, 0, upper)

	End Function

	''' <summary>
	''' A single Integer lands here as the upper bound. A ConversationState or ConversationType
	''' value selects the overloads above that match it exactly. MinReceived(5) therefore limits by
	''' upper 5 and does not filter by state.
	''' </summary>
	Public Overloads Function MinReceived(ByVal upper As Integer) As Integer

		Return Me.getMinReceived(Nothing, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)

	End Function

	''' <summary>
	''' Apart from the full form and the no-filter form, MinReceived takes an upper bound only for a
	''' time stamp alone or a time stamp with one other filter. All other combinations always get
	''' Integer.MaxValue.
	''' </summary>
	Public Overloads Function MinReceived(ByVal timeStamp As TimeStamp, ByVal upper As Integer) As Integer

		Return Me.getMinReceived(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, Nothing, 0, upper)

	End Function

	Public Overloads Function MinReceived(ByVal timeStamp As TimeStamp, ByVal conversationState As ConversationState, ByVal upper As Integer) As Integer

		Return Me.getMinReceived(timeStamp, conversationState, ConversationType.Undefined, Nothing, Nothing, 0, upper)

	End Function

	Public Overloads Function MinReceived(ByVal timeStamp As TimeStamp, ByVal conversationType As ConversationType, ByVal upper As Integer) As Integer

		Return Me.getMinReceived(timeStamp, ConversationState.Initialized, conversationType, Nothing, Nothing, 0, upper)

	End Function

	Public Overloads Function MinReceived(ByVal timeStamp As TimeStamp, ByVal skill As Struct_Skill, ByVal upper As Integer) As Integer

		Return Me.getMinReceived(timeStamp, ConversationState.Initialized, ConversationType.Undefined, skill, Nothing, 0, upper)

	End Function

	Public Overloads Function MinReceived(ByVal timeStamp As TimeStamp, ByVal language As Struct_Language, ByVal upper As Integer) As Integer

		Return Me.getMinReceived(timeStamp, ConversationState.Initialized, ConversationType.Undefined, Nothing, language, 0, upper)

	End Function

#End Region

End Class
