Imports ProtoBuf

Namespace GeneralDefinitions

    ''' <summary>
    ''' A stored report: its design, parameters, owner and type. Reports are the same when their
    ''' IDs are.
    ''' </summary>
    <ProtoContract()>
    Public Class Struct_Report
        Implements wellevex.IHasStringKey
        <ProtoMember(1)> Public Property ID As Integer
        <ProtoMember(2)> Public Property Name As String
        <ProtoMember(3)> Public Property Description As String
        <ProtoMember(4)> Public Property DesignID As Integer
        <ProtoMember(5)> Public Property Parameters As New List(Of ReportParameter)
        <ProtoMember(6)> Public Property OwnerID As String
        <ProtoMember(7)> Public Property ReportType As ReportType
        <ProtoMember(8)> Public Property AutoRunState As AutoRunState
        <ProtoMember(9)> Public Property UserName As String
        ''' <summary>When and how the server renders and mails the report; Nothing for none.</summary>
        <ProtoMember(10)> Public WithEvents AutoRunCalendar As RentaRen.RentaRen(Of Struct_Report_AutoRenderConfig)

        Public Overrides Function Equals(obj As Object) As Boolean
            Dim other = TryCast(obj, Struct_Report)
            Return other IsNot Nothing AndAlso other.ID = Me.ID
        End Function

        Public Overrides Function GetHashCode() As Integer
            Return Me.ID.GetHashCode
        End Function
        Public ReadOnly Property Key As String Implements wellevex.IHasStringKey.Key
            Get
                Return CStr(ID)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A report layout as saved by the report designer.
    ''' </summary>
    <ProtoContract()>
    Public Class Struct_ReportDesign
        Implements wellevex.IHasStringKey
        <ProtoMember(1)> Public Property ID As Integer
        <ProtoMember(2)> Public Property Name As String
        <ProtoMember(3)> Public Property Description As String
        <ProtoMember(4)> Public Property Design As Byte()
        <ProtoMember(5)> Public Property Owner As Long?
        Public ReadOnly Property Key As String Implements wellevex.IHasStringKey.Key
            Get
                Return CStr(ID)
            End Get
        End Property
        ''' <summary>The design's name, as the agent's report lists show it.</summary>
        Public Overrides Function ToString() As String
            Return Name
        End Function
    End Class

    ''' <summary>
    ''' A Crystal report file with its parameter values, theme and culture.
    ''' </summary>
    <ProtoContract()>
    Public Class Struct_CrystalReport
        Implements wellevex.IHasStringKey
        <ProtoMember(1)> Public Property ID As Integer
        <ProtoMember(2)> Public Property Name As String
        <ProtoMember(3)> Public Property Description As String
        <ProtoMember(4)> Public Property SerializedReportFile As Byte()
        <ProtoMember(5)> Public Property Parameters As New Dictionary(Of String, String)
        <ProtoMember(6)> Public Property DateParameters As New Dictionary(Of String, Date)
        <ProtoMember(7)> Public Property Theme As String
        <ProtoMember(8)> Public Property Culture As String
        ''' <summary>When and how the server renders and mails the report; Nothing for none.</summary>
        <ProtoMember(9)> Public WithEvents RenderCalendar As RentaRen.RentaRen(Of Struct_CrystalReport_AutoRenderConfig)

        Public ReadOnly Property Key As String Implements wellevex.IHasStringKey.Key
            Get
                Return CStr(ID)
            End Get
        End Property
    End Class

    ''' <summary>
    ''' One scheduled rendering of a report: the time range it covers (Report_Group_Time_Count
    ''' units of Report_Group_Time_Type in time zone TimeZoneID), the export format (a number of
    ''' the report's format list), and the mail it goes out with. Receivers are comma separated;
    ''' Subject and Body may hold %REPORTNAME%, %REPORTID% and the time placeholders.
    ''' </summary>
    <ProtoContract()>
    Public Class Struct_Report_AutoRenderConfig
        <ProtoMember(1)> Public Property TimeZoneID As String = TimeZoneInfo.Local.Id
        <ProtoMember(2)> Public Property Report_Group_Time_Type As String = String.Empty
        <ProtoMember(3)> Public Property Report_Group_Time_Count As Integer
        <ProtoMember(4)> Public Property Render_Receivers_SMTPServer_ExportFormat As Integer
        <ProtoMember(5)> Public Property TextFileSeperator As String = String.Empty
        <ProtoMember(6)> Public Property Render_SMTPServer As SMTPServerSettings
        <ProtoMember(7)> Public Property Subject As String = String.Empty
        <ProtoMember(8)> Public Property Body As String = String.Empty
        <ProtoMember(9)> Public Property Render_Receivers As String = String.Empty
        <ProtoMember(10)> Public Property Render_CC_Receivers As String = String.Empty
        <ProtoMember(11)> Public Property Render_BCC_Receivers As String = String.Empty
        ''' <summary>
        ''' A copy of these settings, so a rendering keeps the values it started with.
        ''' </summary>
        Public Function Clone() As Struct_Report_AutoRenderConfig
            Return DirectCast(MemberwiseClone(), Struct_Report_AutoRenderConfig)
        End Function
    End Class

    ''' <summary>
    ''' One scheduled rendering of a Crystal report: the export format (a Crystal export format
    ''' number) and the mail server, sender and receivers (comma separated) it is mailed with.
    ''' </summary>
    <ProtoContract()>
    Public Class Struct_CrystalReport_AutoRenderConfig
        <ProtoMember(1)> Public Property Render_Receivers_SMTPServer_ExportFormat As Integer
        <ProtoMember(2)> Public Property Render_Receivers_SMTPServer As String = String.Empty
        <ProtoMember(3)> Public Property Render_Receivers_SMTPServer_Port As Integer
        <ProtoMember(4)> Public Property Render_Receivers_SMTPServer_Username As String = String.Empty
        <ProtoMember(5)> Public Property Render_Receivers_SMTPServer_Password As String = String.Empty
        <ProtoMember(6)> Public Property Render_Receivers_SMTPServer_EneableSSL As Boolean
        <ProtoMember(7)> Public Property Render_Receivers_SMTPServer_SendFrom As String = String.Empty
        <ProtoMember(8)> Public Property Subject As String = String.Empty
        <ProtoMember(9)> Public Property Body As String = String.Empty
        <ProtoMember(10)> Public Property Render_Receivers As String = String.Empty
        <ProtoMember(11)> Public Property Render_CC_Receivers As String = String.Empty
        <ProtoMember(12)> Public Property Render_BCC_Receivers As String = String.Empty
        <ProtoMember(13)> Public Property CrystalReport_Group_Time_Type As String = String.Empty
        <ProtoMember(14)> Public Property CrystalReport_Group_Time_Count As Integer
    End Class

End Namespace
