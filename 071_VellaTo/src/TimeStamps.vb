' Keeps a time-ordered list of TimeStamp slots whose spacing and alignment come from
' Struct_StatisticsConfiguration through GetTimeStamp and GetNextTimeStamp. Init seeds or merges
' the list and fills it forward to the slot after the current server time. Fill then appends slots
' up to a given date and drops those older than MaxTotalWidth seconds. FilledTill mirrors the last
' entry and decides whether Fill does anything. GetMaxTimeStamp relies on Data staying sorted
' ascending and non-empty.
Imports wellevex
Imports wellevex.Tracing
Imports wellevex.Versioning
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions

<Serializable()> Public Class TimeStamps
    Public Data As List(Of TimeStamp) = New List(Of TimeStamp)()
    Private ReadOnly Trace As New Trace(TraceFacilities.DefaultTraceFacility, TraceSwitches.DefaultTraceSwitch, AssemblyChecker.GetAssemblyVersion)
    ''' <summary>
    ''' MinValue means nothing has been filled yet, so the first Fill with any real date goes ahead.
    ''' </summary>
    Private _FilledTill As Date = DateTime.MinValue
    Public ReadOnly Property FilledTill As Date
        Get
            Return _FilledTill
        End Get
    End Property

    Public StatisticsConfiguration As Struct_StatisticsConfiguration

    Public Sub Init(ByVal Data As IEnumerable(Of TimeStamp))
        If Me.Data.Count = 0 Then
            Me.Data = Data.OrderBy(Function(e) e.TimeStamp).ToList
            ' Data here is the parameter, not Me.Data: with no incoming stamps the list starts
            ' with the one slot after the current slot.
            If Data.Count = 0 Then Me.Data.Add(New TimeStamp() With {.TimeStamp = StatisticsConfiguration.GetNextTimeStamp(StatisticsConfiguration.GetTimeStamp(ServerTime.Now))})
        Else
            For Each Time As TimeStamp In Data
                ' Contains uses TimeStamp.Equals, so only a stamp with an identical Date is
                ' skipped as a duplicate.
                If Me.Data.Contains(Time) = False Then Me.Data.Add(Time)
            Next
        End If

        Me.Data = Me.Data.OrderBy(Function(e) e.TimeStamp).ToList()

        _FilledTill = GetMaxTimeStamp()
        ' Extends the list when its last slot lies before the slot that follows the current server
        ' time.
        If _FilledTill < StatisticsConfiguration.GetNextTimeStamp(ServerTime.Now) Then Fill(StatisticsConfiguration.GetNextTimeStamp(ServerTime.Now))
    End Sub

    Public Sub Init()
        Try
            Data.Clear()
            Data.Add(New TimeStamp With {.TimeStamp = StatisticsConfiguration.GetTimeStamp(ServerTime.Now)})
            _FilledTill = GetMaxTimeStamp()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub Fill(ByVal FillTill As Date, ByVal changedConfiguration As Boolean)
        If changedConfiguration Then
            Fill(StatisticsConfiguration.GetTimeStamp(FillTill))
        Else
            Fill(FillTill)
        End If
    End Sub

    Public Sub Fill(ByVal FillTill As Date)
        Try
            If FillTill > _FilledTill Then
                With StatisticsConfiguration
                    ' Sets the start of the window. With MaxTotalWidth 3600 and FillTill's slot at
                    ' 10:00, StartDate is 09:00, and because the filter below uses a strict
                    ' comparison, a stamp at exactly 09:00 is dropped.
                    Dim StartDate As Date = .GetTimeStamp(FillTill).AddSeconds(-MaxTotalWidth)

                    Dim SelectedData As List(Of TimeStamp) = Data.Where(Function(e) e.TimeStamp > StartDate).ToList()

                    ' If no stamp is left in the window, the list is replaced by a single slot
                    ' after FillTill.
                    If SelectedData.Count = 0 Then
                        Dim NextDate As Date = .GetNextTimeStamp(FillTill)
                        SelectedData.Add(New TimeStamp With {.TimeStamp = NextDate})
                        Data = SelectedData
                        _FilledTill = GetMaxTimeStamp()
                    Else
                        Dim NextDate As Date = SelectedData.Last.TimeStamp 'intialized with last stamp of selected data

                        ' Each step advances from the previous stamp, so the last stamp added can
                        ' lie at or past FillTill. The loop relies on GetNextTimeStamp returning a
                        ' later date each time.
                        While NextDate < FillTill
                            NextDate = .GetNextTimeStamp(NextDate)
                            SelectedData.Add(New TimeStamp With {.TimeStamp = NextDate})
                        End While

                        ' Data is replaced by a new list, so a reference to the old list held
                        ' elsewhere keeps the old contents.
                        Data = SelectedData
                        _FilledTill = GetMaxTimeStamp()
                    End If
                End With
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub Clear()
        Try
            _FilledTill = DateTime.MinValue
            Data.Clear()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Function GetMaxTimeStamp() As Date
        With Me.Data
            ' Last throws on an empty list. Callers in this class call it inside a Try or right
            ' after making sure an entry exists.
            Return .Last.TimeStamp
        End With
    End Function

    Public Sub ApplyFilter(Filter As GeneralDefinitions.MCCFilter, FilteredData As List(Of TimeStamp))
        Try
            ' The caller's list is cleared and refilled in place rather than replaced, and a null
            ' Filter copies every entry.
            FilteredData.Clear()
            For Each value In Data.Where(Function(e) e.MatchesFilter(Filter))
                FilteredData.Add(value)
            Next

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public ReadOnly Property MaxTotalWidth As Integer
        Get
            Return StatisticsConfiguration.MaxTotalWidth
        End Get
    End Property

    Public ReadOnly Property EntryWidth As Integer
        Get
            Return StatisticsConfiguration.EntryWidth
        End Get
    End Property

    ''' <summary>
    ''' Stores the configuration that Init, Fill and the width properties read, so it must be set
    ''' before any of them is used.
    ''' </summary>
    Public Sub New(ByVal StatisticsConfiguration As Struct_StatisticsConfiguration)
        Me.StatisticsConfiguration = StatisticsConfiguration
    End Sub

    Public Sub UpdateTraceHead(ByVal referenceName As String)
        Try
            Trace.Head = Trace.CreateString(referenceName)
        Catch ex As Exception
            Trace.Error(ex)
            ' Falls back to a fixed head if building the head from the name fails.
            Trace.Head = "TimeStamps"
        End Try
    End Sub

End Class
