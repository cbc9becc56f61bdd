' Statistics helpers: interval overlap in seconds, fixed-width tracing of conversation statistics
' rows, and a protobuf-serializable configuration that maps times to bucket timestamps and values
' to histogram bins. TraceSkillStatistics drives TraceSkillStatisticsEntry row by row and asks
' only the first row for a header line. Both use TrimString to build 20-character columns.
' GetTimeStamp rounds a time up to the next multiple of EntryWidth seconds past its hour, and
' GetNextTimeStamp builds on it. Most members trace and swallow errors, returning 0 or Nothing
' where a value is due.
Imports System.Reflection
Imports System.Xml.Serialization

Imports wellevex.Tracing
Imports wellevex.Versioning
Imports ProtoBuf

Public Module StatisticsHelper
    Private Trace As New Trace(TraceFacilities.StatisticsTraceFacility, TraceSwitches.StatisticsTraceSwitch, AssemblyChecker.GetAssemblyVersion(Assembly.GetExecutingAssembly()))

    ''' <summary>
    ''' The overlap runs from the later start to the earlier end: [10:00, 10:30] and [10:20, 11:00]
    ''' give 10:20 to 10:30, which is 600 seconds. Disjoint intervals give 0. An overlap too long
    ''' for Integer fails in CInt and is traced, also returning 0.
    ''' </summary>
    Public Function SecondsWithinIntersection(I1LeftBound As Date, I1RightBound As Date, I2LeftBound As Date, I2RightBound As Date) As Integer
        Try
            Dim LeftBound = If(I1LeftBound > I2LeftBound, I1LeftBound, I2LeftBound)
            Dim RightBound = If(I1RightBound < I2RightBound, I1RightBound, I2RightBound)
            Return CInt(If(LeftBound > RightBound, 0, (RightBound - LeftBound).TotalSeconds))
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return 0
    End Function
    Public Sub TraceSkillStatisticsEntry(HistogrammRow As RealtimeConversationStatisticsEntry, TraceHead As String, Optional WithHeader As Boolean = True)
        Dim Header = String.Empty
        Dim Data = String.Empty

        Try
            With HistogrammRow
                ' Exit For ends this loop after the first ConversationType value, so the entries
                ' are visited once whatever the enum holds.
                For Each [CType] As ConversationType In System.Enum.GetValues(GetType(ConversationType))
                    For Each item In .OutcomeHistogram.Entries.Values
                        With item
                            If WithHeader Then
                                ' Each header column is a 16-character label followed by that
                                ' entry's count in parentheses, padded or cut to 20 characters. A
                                ' count of three or more digits, such as "(123)", makes 21
                                ' characters and loses its closing parenthesis. Only Connected
                                ' goes into the data line.
                                Header += TrimString("Connected       (" & .Connected & ")", 20)
                                Header += TrimString("Abandoned       (" & .Abandoned & ")", 20)
                                Header += TrimString("Count           (" & .Received & ")", 20)
                                Header += TrimString("Picked          (" & .Picked & ")", 20)
                                Header += TrimString("Pushed          (" & .Pushed & ")", 20)
                                Header += TrimString("Rejected        (" & .Rejected & ")", 20)
                                Header += TrimString("Unhandled       (" & .Unhandled & ")", 20)
                            End If

                            Data += TrimString(.Connected, 20)
                        End With

                    Next
                    Exit For
                Next
            End With
            If WithHeader Then
                Trace.Verbose(TraceHead, Header)
            End If
            Trace.Verbose(TraceHead, Data)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    Public Sub TraceSkillStatistics(histogrammRows As Concurrent.ConcurrentDictionary(Of RealtimeConversationStatisticsKey, RealtimeConversationStatisticsEntry), traceHead As String)
        Try
            Dim WithHeader = True
            ' Only the first row gets WithHeader True; later rows add just their data line.
            For Each HistogrammRow In histogrammRows.Values
                TraceSkillStatisticsEntry(HistogrammRow, traceHead, WithHeader)
                WithHeader = False
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Right-aligns shorter values by padding on the left and cuts longer ones to their first
    ''' TrimWidth characters. At width 5, 42 becomes "   42" and "Connected" becomes "Conne".
    ''' </summary>
    Public Function TrimString(Value As Object, Optional TrimWidth As Integer = 20) As String
        Dim Result As String
        Try
            If Value.ToString.Length <= TrimWidth Then
                Result = Value.ToString.PadLeft(TrimWidth)
            Else
                Result = Mid(Value.ToString, 1, TrimWidth)
            End If
        Catch ex As Exception
            Trace.Error(ex)
            Result = Value.ToString
        End Try
        Return Result
    End Function

End Module
<ProtoContract()>
Public Class Struct_StatisticsConfiguration
#Region "Properties"
    <ProtoMember(1)>
    Public Property MaxTotalWidth As Integer = 12 * 60 * 60 '12 Stunden 
    <ProtoMember(2)>
    Public Property EntryWidth As Integer = 15 * 60 ' 15 Minuten
    <ProtoMember(3)>
    Public Property HistogramBins As Integer()
#End Region

#Region "Functions"
    Public Function GetTimeStamp(ActualTime As Date) As Date
        Try
            ' Seconds past the hour divided by EntryWidth, rounded up. With 900, 10:07:30 is 450
            ' s, giving 0 plus 1 and so 10:15:00. 10:15:00 itself stays 10:15:00, and 10:50:00
            ' rolls to 11:00:00. Milliseconds are ignored, and an EntryWidth of 0 throws into the
            ' catch.
            Dim Offset = (ActualTime.Minute * 60 + ActualTime.Second) \ Me.EntryWidth
            If ((ActualTime.Minute * 60 + ActualTime.Second) Mod Me.EntryWidth) <> 0 Then
                Offset += 1
            End If

            Dim TimeStamp = New Date(ActualTime.Year, ActualTime.Month, ActualTime.Day, ActualTime.Hour, 0, 0).AddSeconds(Offset * EntryWidth)
            GeneralTrace.Trace.Verbose(ActualTime, " has TimeStamp ", TimeStamp)
            Return TimeStamp
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
        ' Reached only after an exception; Nothing here is the default Date, DateTime.MinValue.
        Return Nothing
    End Function
    Public Function GetNextTimeStamp(d As Date) As Date
        ' The extra second pushes a time already on a boundary into the next bucket: 10:15:00
        ' becomes 10:15:01 and maps to 10:30:00.
        Return GetTimeStamp(d.AddSeconds(1))
    End Function
    ''' <summary>
    ''' Returns the first bin strictly greater than value, scanning HistogramBins in stored order.
    ''' With bins {10, 20}, 9.5 gives 10 and 10 gives 20, and anything at or above the last bin
    ''' gives Integer.MaxValue. HistogramBins must be set, because a Nothing array throws here with
    ''' no catch.
    ''' </summary>
    Public Function GetHistogramBin(value As Double) As Integer
        For Each b In Me.HistogramBins
            If value < b Then
                Return b
            End If
        Next
        Return Integer.MaxValue
    End Function
    Public Sub Update(data As Struct_StatisticsConfiguration)
        If data IsNot Nothing Then
            ' A Nothing argument leaves the current settings unchanged.
            With data
                Me.EntryWidth = .EntryWidth
                ' Assigns the same array reference, so later changes to the source's bins array
                ' show here too.
                Me.HistogramBins = .HistogramBins
                Me.MaxTotalWidth = .MaxTotalWidth
            End With
        End If
    End Sub
#End Region

End Class
