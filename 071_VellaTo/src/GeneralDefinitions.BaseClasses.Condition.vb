' Generic range with a display color, where the color is persisted as an ARGB integer.
Option Strict On
Option Explicit On
Imports System.Drawing
Imports ProtoBuf

<ProtoContract()>
Public Class Condition(Of T)

    <ProtoMember(1)>
    Public Property LowerBound As T

    <ProtoMember(2)>
    Public Property UpperBound As T

    Public Property Color As Color

    ''' <summary>
    ''' Color has no tag of its own. This private property writes ToArgb and reads back through
    ''' FromArgb, so named colors return as plain ARGB values.
    ''' </summary>
    <ProtoMember(3)>
    Private Property ColorCode As Integer
        Get
            Return Color.ToArgb
        End Get
        Set(value As Integer)
            Color = System.Drawing.Color.FromArgb(value)
        End Set
    End Property


End Class
