' Declares protobuf-net message types, each derived from MessageBase. They carry single reports
' and report designs with an ID, collections of them, IDs alone for deletion, and crystal reports
' together with an admin name. The types only hold data, and their ProtoMember numbers identify
' the fields on the wire.
Imports ProtoBuf

Namespace ReportMessaging

<ProtoContract()>
Public Class MSG_Save_Report : Inherits wellevex.Messaging.MessageBase
    ''' <summary>
    ''' This is a public field rather than a property, serialised the same way under tag 1.
    ''' </summary>
    <ProtoMember(1)> Public Report As GeneralDefinitions.Struct_Report : End Class

<ProtoContract()>
Public Class MSG_Reports : Inherits wellevex.Messaging.MessageBase
    <ProtoMember(1)> Public Property Reports As IEnumerable(Of GeneralDefinitions.Struct_Report)
End Class


<ProtoContract()>
Public Class MSG_Report : Inherits wellevex.Messaging.MessageBase
    <ProtoMember(1)> Public Property ID As Integer
    <ProtoMember(2)> Public Property Report As GeneralDefinitions.Struct_Report
End Class

<ProtoContract()>
Public Class MSG_Delete_Report : Inherits wellevex.Messaging.MessageBase
    ''' <summary>
    ''' Only the ID is sent, without any report content.
    ''' </summary>
    <ProtoMember(1)> Public Property ReportID As Integer
End Class


<ProtoContract()>
Public Class MSG_ReportDesigns : Inherits wellevex.Messaging.MessageBase
    <ProtoMember(1)> Public Property Designs As IEnumerable(Of GeneralDefinitions.Struct_ReportDesign)
End Class

<ProtoContract()>
Public Class MSG_ReportDesign : Inherits wellevex.Messaging.MessageBase
    <ProtoMember(1)> Public Property ID As Integer
    <ProtoMember(2)> Public Property Design As GeneralDefinitions.Struct_ReportDesign
End Class

<ProtoContract()>
Public Class MSG_Save_ReportDesign : Inherits wellevex.Messaging.MessageBase
    <ProtoMember(1)> Public Property Design As GeneralDefinitions.Struct_ReportDesign
End Class

<ProtoContract()>
Public Class MSG_Delete_ReportDesign : Inherits wellevex.Messaging.MessageBase
    <ProtoMember(1)> Public Property DesignID As Integer
End Class

<ProtoContract()>
Public Class MSG_CrystalReports : Inherits wellevex.Messaging.MessageBase
    <ProtoMember(1)> Public AdminName As String
    ''' <summary>
    ''' Crystal reports travel as a dictionary keyed by integer, which protobuf-net writes as
    ''' repeated key-value pairs.
    ''' </summary>
    <ProtoMember(2)> Public Reports As Dictionary(Of Integer, GeneralDefinitions.Struct_CrystalReport)
End Class 

<ProtoContract()>
Public Class MSG_Delete_CrystalReport : Inherits wellevex.Messaging.MessageBase
    <ProtoMember(1)> Public AdminName As String
    ''' <summary>
    ''' Unlike the report and design deletions, this message carries the whole report object along
    ''' with the admin name.
    ''' </summary>
    <ProtoMember(2)> Public Report As GeneralDefinitions.Struct_CrystalReport
End Class

<ProtoContract()>
Public Class MSG_Save_CrystalReport : Inherits wellevex.Messaging.MessageBase
    <ProtoMember(1)> Public AdminName As String
    <ProtoMember(2)> Public Report As GeneralDefinitions.Struct_CrystalReport
End Class
End Namespace
