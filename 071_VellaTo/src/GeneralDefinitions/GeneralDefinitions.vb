' Holds shared constants, such as level caps of 99 and 90, and an interface for objects tested
' against an MCCFilter.
Namespace GeneralDefinitions

    Public Structure Constants
        Public Const MaxVipLevel = 99
        Public Const MaxPhoneLevel = 99
        Public Const MaxPrioLevel = 90
        Public Const AgentIDOffset = 1000000000000000000L
        Public Const LogFileHeadMessageTag = "###FILEHEAD####"
    End Structure

    Public Interface IFilterable

        Function MatchesFilter(ByVal Filter As MCCFilter) As Boolean

    End Interface

End Namespace
