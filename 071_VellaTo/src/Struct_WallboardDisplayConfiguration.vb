' Holds one wallboard display layout as a protobuf-net contract: the serialized layout bytes, a
' filter, theme, culture, database location, and flags saying which element kinds the layout
' contains.
Imports DevExpress.Utils.Filtering
Imports wellevex
Imports VellaTo.GeneralDefinitions
Imports ProtoBuf

<ProtoContract()> <ProtoSerializeInheritedAsBase()>
Public Class Struct_WallboardDisplayConfiguration
    Implements IHasStringKey

    <ProtoMember(1)> Public Property ID As Integer
    <ProtoMember(2)> Public Property Name As String
    <ProtoMember(3)> Public Property Description As String
    <ProtoMember(4)> Public Property SerializedLayoutControl As Byte()
    ''' <summary>
    ''' Filter starts as a new MCCFilter, so a configuration built with New has a non-null filter.
    ''' </summary>
    <ProtoMember(5)> Public Property Filter As New MCCFilter
    <ProtoMember(6)> Public Property Theme As String
    <ProtoMember(7)> Public Property Culture As String
    <ProtoMember(8)> Public Property DataBaseName As String
    <ProtoMember(9)> Public Property DataBaseServer As String
    <ProtoMember(10)> Public Property hasTexts As Boolean
    <ProtoMember(11)> Public Property hasTables As Boolean
    <ProtoMember(12)> Public Property hasGauges As Boolean
    <ProtoMember(13)> Public Property hasCharts As Boolean
    <ProtoMember(14)> Public Property hasPictures As Boolean
    <ProtoMember(15)> Public Property hasBrowsers As Boolean

    Public ReadOnly Property Key As String Implements IHasStringKey.Key
        Get
            ' The Integer ID is implicitly converted to String, so ID 42 gives the key "42".
            Return Me.ID
        End Get
    End Property

    Public Overrides Function ToString() As String
        ' Returning Name means anything that formats this object through ToString shows its name
        ' rather than its type name.
        Return Me.Name
    End Function
End Class
