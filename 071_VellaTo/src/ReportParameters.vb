' Defines the serializable report parameter hierarchy for protobuf-net. Every concrete generic
' subtype is listed on ReportParameter through ProtoInclude tags: 100 to 110 for multi-value types
' and 200 to 210 for single-value types. A value serialized as ReportParameter can therefore be
' read back as its concrete generic type. A type that is not listed cannot be serialized through
' the base.
Imports ProtoBuf

''' <summary>
''' Tags must stay unique and unchanged. Adding a supported element type means adding a new tag, not
''' renumbering existing ones.
''' </summary>
<ProtoContract()>
<ProtoInclude(100, GetType(ReportMultiValueParameter(Of Boolean)))>
<ProtoInclude(101, GetType(ReportMultiValueParameter(Of String)))>
<ProtoInclude(102, GetType(ReportMultiValueParameter(Of Double)))>
<ProtoInclude(103, GetType(ReportMultiValueParameter(Of Single)))>
<ProtoInclude(104, GetType(ReportMultiValueParameter(Of Short)))>
<ProtoInclude(105, GetType(ReportMultiValueParameter(Of Integer)))>
<ProtoInclude(106, GetType(ReportMultiValueParameter(Of Long)))>
<ProtoInclude(107, GetType(ReportMultiValueParameter(Of Int32)))>
<ProtoInclude(108, GetType(ReportMultiValueParameter(Of Int64)))>
<ProtoInclude(109, GetType(ReportMultiValueParameter(Of TimeSpan)))>
<ProtoInclude(110, GetType(ReportMultiValueParameter(Of DateTime)))>
<ProtoInclude(200, GetType(ReportSingleValueParameter(Of Boolean)))>
<ProtoInclude(201, GetType(ReportSingleValueParameter(Of String)))>
<ProtoInclude(202, GetType(ReportSingleValueParameter(Of Double)))>
<ProtoInclude(203, GetType(ReportSingleValueParameter(Of Single)))>
<ProtoInclude(204, GetType(ReportSingleValueParameter(Of Short)))>
<ProtoInclude(205, GetType(ReportSingleValueParameter(Of Integer)))>
<ProtoInclude(206, GetType(ReportSingleValueParameter(Of Long)))>
<ProtoInclude(207, GetType(ReportSingleValueParameter(Of Int32)))>
<ProtoInclude(208, GetType(ReportSingleValueParameter(Of Int64)))>
<ProtoInclude(209, GetType(ReportSingleValueParameter(Of TimeSpan)))>
<ProtoInclude(210, GetType(ReportSingleValueParameter(Of DateTime)))>
Public Class ReportParameter
    ''' <summary>
    ''' ID, Name and Description are shared by all subtypes as fields 1 to 3.
    ''' </summary>
    <ProtoMember(1)>
    Property ID As Integer
    <ProtoMember(2)>
    Property Name As String
    <ProtoMember(3)>
    Property Description As String
End Class

<ProtoContract()>
Public Class ReportSingleValueParameter(Of T)
    Inherits ReportParameter
    ''' <summary>
    ''' Value uses field 10, which keeps it apart from the base fields 1 to 3.
    ''' </summary>
    <ProtoMember(10)>
    Property Value As T
End Class
