' Extends Struct_Language with a private trace prefix formed from the base Name followed by a
' colon.
Imports VellaTo.GeneralDefinitions

Public Class Language
    Inherits Struct_Language

    Dim m_TraceHead As String

    Private Property TraceHead As String
        Get
            Return m_TraceHead
        End Get
        Set(value As String)
            m_TraceHead = MyBase.Name & " : "
        End Set
    End Property

End Class
