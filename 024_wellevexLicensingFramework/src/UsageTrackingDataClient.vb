' Talks to the usage tracking web service over the inherited _restClient and _url, which the base
' class gets together with the API path passed by both constructors. GetUsageTrackingDataStartDate
' posts the system identifier as JSON and reads back a date. On a non-success status it returns
' Date.MaxValue instead of throwing. SendUsageTrackingData posts a UsageTrackingDataModel as a
' protobuf body and reports success as a Boolean. The same file also holds the protobuf contract
' for that model and a design-time factory that EF Core tooling uses to build a
' LicensingDataContext.
Imports System.IO
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Text
Imports wellevex.WebServices.DataTypes
Imports Microsoft.EntityFrameworkCore

Imports Newtonsoft.Json
Imports ProtoBuf

Public Class UsageTrackingDataClient
    Inherits CustomerClientBase
    Implements IUsageTrackingDataClient

    Const _usageTrackingApiPath As String = "/api/UsageTrackingData"

    Sub New()
        MyBase.New(_usageTrackingApiPath)
    End Sub

    Public Sub New(ByVal restClient As HttpClient)
        MyBase.New(restClient, _usageTrackingApiPath)
    End Sub


    Public Async Function GetUsageTrackingDataStartDate(ByVal systemIdentifier As String) As System.Threading.Tasks.Task(Of Date) Implements IUsageTrackingDataClient.GetUsageTrackingDataStartDate

        Dim requestUri As Uri = New Uri(String.Format(_url + Convert.ToString("/GetUsageTrackingDataStartDate"), String.Empty))
        ' The identifier is serialized as a JSON string literal, so abc is sent as "abc" with the
        ' quotes.
        Dim content As String = JsonConvert.SerializeObject(systemIdentifier)
        Dim postData As StringContent = New StringContent(content, Encoding.UTF8, "application/json")

        ' Exceptions thrown by PostAsync, such as network failures, are not caught here and reach
        ' the caller.
        Dim response = Await _restClient.PostAsync(requestUri, postData)

        If response.IsSuccessStatusCode Then

            Dim jsonResult As String =
                    Await _
                        response.Content.ReadAsStringAsync()

            Dim usageTrackingDataStartDate = JsonConvert.DeserializeObject(Of DateTime)(jsonResult)

            trace.Info("UsageTrackingDataStartDate for system with identifier """, systemIdentifier,
                       """ requested. Result: """, usageTrackingDataStartDate.ToString(), """")
            Return usageTrackingDataStartDate
        Else
            trace.Info("Webservice can Not be reached, GetUsageTrackingDataStartDate failed")

            ' Date.MaxValue is the failure sentinel, so callers must check for it rather than
            ' treat it as a real start date.
            Return Date.MaxValue

        End If


    End Function

    Public Async Function SendUsageTrackingData(ByVal usageTrackingData As UsageTrackingDataModel) As Task(Of Boolean) Implements IUsageTrackingDataClient.SendUsageTrackingData

        ' The Await inside the Using keeps the stream alive until the post has finished, and only
        ' then disposes it.
        Using protobufDataStream = New MemoryStream()
            ProtoBuf.Serializer.Serialize(protobufDataStream, usageTrackingData)
            ' Rewinds the stream after serialization. Without this, StreamContent would start
            ' reading at the end and send an empty body.
            protobufDataStream.Position = 0
            Dim protobufDataStreamContent = New StreamContent(protobufDataStream)

            protobufDataStreamContent.Headers.Add("Content-Type", "application/x-protobuf")

            Dim requestUri As Uri = New Uri(String.Format(_url + Convert.ToString("/AddUsageTrackingData"), String.Empty))

            Dim response = Await _restClient.PostAsync(requestUri, protobufDataStreamContent)

            If response.IsSuccessStatusCode Then
                trace.Verbose("Successfully transmitted usage tracking data")
                Return True
            Else
                trace.Info("Failed at transmitting usage tracking data. Webservice can not be reached")
                Return False
            End If
        End Using
    End Function

End Class

''' <summary>
''' The ProtoMember numbers 1 to 4 are the wire field tags. Renumbering them breaks compatibility
''' with the receiving service, while renaming properties does not.
''' </summary>
<ProtoContract()>
Public Class UsageTrackingDataModel
    <ProtoMember(1)>
    Public Property SystemIdentifier As SystemIdentifier

    <ProtoMember(2)>
    Public Property ServerType As ServerType

    <ProtoMember(3)>
    Public Property TimeDataWasSent() As [DateTime]

    <ProtoMember(4)>
    Public Property EncryptedData() As [Byte]()

End Class

Public Class MigrationsLicensingDataContextFactory
    Implements Microsoft.EntityFrameworkCore.Design.IDesignTimeDbContextFactory(Of LicensingDataContext)

    ''' <summary>
    ''' EF Core design-time tools call this to create the context for migrations. The args are
    ''' ignored, and a fixed SQL Server connection string is enough to pick the provider.
    ''' </summary>
    Public Function Create(args As String()) As LicensingDataContext Implements Microsoft.EntityFrameworkCore.Design.IDesignTimeDbContextFactory(Of LicensingDataContext).CreateDbContext
        Dim myOptions = New Microsoft.EntityFrameworkCore.DbContextOptionsBuilder(Of LicensingDataContext)()

        myOptions.UseSqlServer("Server=Dummy")

        Return New LicensingDataContext(myOptions.Options)
    End Function

End Class
