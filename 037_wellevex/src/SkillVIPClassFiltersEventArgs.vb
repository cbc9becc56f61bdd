' Carries skill VIP class filters in an integer-keyed dictionary, which starts as Nothing.
Imports System.Collections.Generic
Imports VellaTo.GeneralDefinitions

Public Class SkillVIPClassFiltersEventArgs
    Inherits EventArgs

#Region "Public Properties"
    Public Filters As Dictionary(Of Integer, Struct_SkillVIPClassFilter)
#End Region

End Class
