' Carries skill conversation class filters in an integer-keyed dictionary, which stays Nothing
' until it is assigned.
Imports System.Collections.Generic
Imports VellaTo.GeneralDefinitions

Public Class SkillConversationClassFiltersEventArgs
    Inherits EventArgs

#Region "Public Properties"
    Public Filters As Dictionary(Of Integer, Struct_SkillConversationClassFilter)
#End Region

End Class
