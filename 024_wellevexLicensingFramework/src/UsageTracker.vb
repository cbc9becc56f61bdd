' Records licensing feature usage and sends it, encrypted, to a licensing web service.
' Feature-booking events and two timers post UsageTrackingActionItems to one action block, whose
' action hands each item to Update. Update routes the item by type to the cache or to SendData,
' then writes the cache to the database once the queue is empty. The daily timer first fires
' within an hour of construction and is re-armed by SendData for a random moment of the next day.
' On a month's last day it also arms the monthly timer, which posts each booked feature's count
' just after midnight, and FeatureUsageManager must be set before any queued item is processed.
Imports wellevex.Tracing
Imports wellevex.DataFlow
Imports wellevex.Versioning
Imports ZstdNet
Imports wellevex.Serializer
Imports VellaTo

Public Class UsageTracker
    Private Trace As Trace = New Trace(TraceFacilities.LicensingTraceFacility, TraceSwitches.LicensingTraceSwitch, AssemblyChecker.GetAssemblyVersion)

    ''' <summary>
    ''' This is the number of seconds after midnight at which the monthly timer fires, used by
    ''' StartMonthlyTimer.
    ''' </summary>
    Friend Const MonthlyTimerTimeOfDaySeconds As Double = 10
    Private ReadOnly Property MonthlyTimerTimeOfDay As TimeSpan = TimeSpan.FromSeconds(MonthlyTimerTimeOfDaySeconds)

    Private _actionBlock As IActionBlock(Of UsageTrackingActionItem)
    Private _dailyTimer As ITimerTriggeredActionBlock
    Private _monthlyTimer As ITimerTriggeredActionBlock
    Private _usageTrackingDataClientFactory As Func(Of IUsageTrackingDataClient)
    ''' <summary>
    ''' WithEvents is required for the Handles clause on Licensing_FeatureBooked.
    ''' </summary>
    Private WithEvents _featureUsageManager As IFeatureUsageManager
    Friend Property FeatureUsageManager As IFeatureUsageManager
        Get
            Return _featureUsageManager
        End Get
        Set(value As IFeatureUsageManager)
            ' The setter works only once: a later assignment is logged as an error and ignored, so
            ' the event subscription stays on the first manager.
            If _featureUsageManager Is Nothing Then
                _featureUsageManager = value
            Else
                Trace.Error("Feature Usage Manager was already set. Can only be set once.")
            End If
        End Set
    End Property

    Friend Property SystemIdentifier As SystemIdentifier
    Friend Property PeerSystemIdentifier As String

    Private _lastDataSentDate As Date
    Friend ReadOnly Property LastDataSentDate As Date
        Get
            Return _lastDataSentDate
        End Get
    End Property

    Private _cache As UsageTrackingCache
    Friend ReadOnly Property Cache As UsageTrackingCache
        Get
            Return _cache
        End Get
    End Property


    ''' <summary>
    ''' The timers get their own traces with the "UT: " head. After the actions are wired, only the
    ''' daily timer is started; the monthly timer is configured but waits for the daily action.
    ''' </summary>
    Public Sub New(updateActionBlock As IActionBlock(Of UsageTrackingActionItem), dailyTimerActionBlock As ITimerTriggeredActionBlock, monthlyTimerActionBlock As ITimerTriggeredActionBlock, usageTrackingDataClientFactory As Func(Of IUsageTrackingDataClient))
        If updateActionBlock Is Nothing Then Throw New ArgumentNullException(NameOf(updateActionBlock))
        If dailyTimerActionBlock Is Nothing Then Throw New ArgumentNullException(NameOf(dailyTimerActionBlock))
        If monthlyTimerActionBlock Is Nothing Then Throw New ArgumentNullException(NameOf(monthlyTimerActionBlock))
        If usageTrackingDataClientFactory Is Nothing Then Throw New ArgumentNullException(NameOf(usageTrackingDataClientFactory))

        _cache = New UsageTrackingCache

        _actionBlock = updateActionBlock

        _dailyTimer = dailyTimerActionBlock
        _dailyTimer.Trace = New Trace(TraceFacilities.LicensingTraceFacility, TraceSwitches.LicensingTraceSwitch, AssemblyChecker.GetAssemblyVersion)
        _dailyTimer.Trace.Head = "UT: "

        _monthlyTimer = monthlyTimerActionBlock
        _monthlyTimer.Trace = New Trace(TraceFacilities.LicensingTraceFacility, TraceSwitches.LicensingTraceSwitch, AssemblyChecker.GetAssemblyVersion)
        _monthlyTimer.Trace.Head = "UT: "

        _usageTrackingDataClientFactory = usageTrackingDataClientFactory

        InitializeUpdateActionBlock()
        InitializeDailyTimerActionBlock()
        InitializeMonthlyTimerActionBlock()

        Trace.Head = "UT: "
    End Sub

    Private Sub InitializeUpdateActionBlock()
        _actionBlock.SetAction(Sub(usageTrackingActionItem As UsageTrackingActionItem)
                                   ' An item that is dequeued before FeatureUsageManager has been
                                   ' assigned throws here, inside the block's action.
                                   If FeatureUsageManager Is Nothing Then Throw New ArgumentNullException(NameOf(FeatureUsageManager))

                                   Trace.Info("Update triggered by timer.")

                                   Update(usageTrackingActionItem)
                               End Sub)
    End Sub

    Private Sub InitializeDailyTimerActionBlock()
        _dailyTimer.Action = Sub()
                                 Trace.Info("Daily action triggered.")

                                 ' Update's SendData branch reads only the item type, so the
                                 ' feature type, count and identifiers given here are not used.
                                 _actionBlock.Post(New UsageTrackingActionItem(UsageTrackingActionItemType.SendData, FeatureType.AGENT_EMailAnswering, 0, New String() {}, ServerTime.Now))

                                 ' Arming the monthly timer on the last day makes it fire 10
                                 ' seconds into the first day of the next month.
                                 If IsLastDayOfMonth(ServerTime.Now) Then StartMonthlyTimer()
                             End Sub

        Try
            ' With AutoRestart off, each firing is followed by an explicit restart. For the daily
            ' timer, that restart happens in SendData's Finally block.
            _dailyTimer.AutoRestart = False
            StartDailyTimer(1)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub InitializeMonthlyTimerActionBlock()
        _monthlyTimer.Action = Sub()
                                   Trace.Info("Monthly action triggered.")

                                   ' If the timer still lands on a month's last day, it is
                                   ' re-armed for the next midnight instead of posting the update.
                                   If IsLastDayOfMonth(ServerTime.Now) Then

                                       StartMonthlyTimer()

                                   Else
                                       PostUsageTrackingMonthlyUpdate()
                                   End If

                               End Sub

        Try
            _monthlyTimer.AutoRestart = False
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub StartMonthlyTimer()
        Try
            ' The interval is one day plus 10 seconds, minus the current time of day. At 22:00
            ' this gives 2 h 10 s = 7,210,000 ms. The result is at most 86,410,000 ms, which fits
            ' in an Integer.
            Dim interval As Integer = CInt((TimeSpan.FromDays(1).Add(MonthlyTimerTimeOfDay) - ServerTime.Now.TimeOfDay).TotalMilliseconds)

            Trace.Verbose("Start monthly timer (", interval / 1000, " s)")

            _monthlyTimer.Interval = interval

            _monthlyTimer.StartTimer()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub StartDailyTimer(hours As Integer)
        Try
            ' The random fraction spreads the first firing over the given hours. With hours = 1,
            ' the delay falls between 0 and 3,600,000 ms.
            Dim interval As Double = (New TimeSpan(hours, 0, 0)).TotalMilliseconds * New Random().NextDouble

            Trace.Verbose("Start daily timer (", interval / 1000, " s)")

            _dailyTimer.Interval = interval

            _dailyTimer.StartTimer()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub StartDailyTimer()
        Try
            Dim nextDateTime As Date = ServerTime.Now.Date.AddDays(1)
            Dim timeSpan As TimeSpan = nextDateTime - ServerTime.Now
            ' The delay is the time left until midnight plus a random part of 23 h 59 min. At
            ' 18:00, this is 6 h plus 0 to 23 h 59 min, so the timer fires sometime during the
            ' next day.
            Dim interval As Double = timeSpan.TotalMilliseconds + (New TimeSpan(23, 59, 0).TotalMilliseconds * New Random().NextDouble)

            Trace.Verbose("Start daily timer (", interval / 1000, " s)")

            _dailyTimer.Interval = interval

            _dailyTimer.StartTimer()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub Licensing_FeatureBooked(sender As Object, e As FeatureUsageChangedEventArgs) Handles _featureUsageManager.FeatureBooked
        Try
            ' The count posted is one above the feature's NumberOfBookedLicenses as it reads when
            ' the event is raised. The identifiers are copied with ToList, so the queued item does
            ' not follow later changes to BookedBy.
            Dim numberOfBookedLicenses As Integer = e.Feature.NumberOfBookedLicenses + 1
            Dim featureUserIdentifiers = e.Feature.BookedBy.Select(Function(entry) entry.UserIdentifier).ToList
            With e.Feature
                _actionBlock.Post(New UsageTrackingActionItem(UsageTrackingActionItemType.CurrentValue, .FeatureType, numberOfBookedLicenses, featureUserIdentifiers, ServerTime.Now))
            End With
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub Update(usageTrackingActionItem As UsageTrackingActionItem)
        Try
            With usageTrackingActionItem
                If .ActionItemType = UsageTrackingActionItemType.CurrentValue Then
                    ' The month and year are updated first, using the item's timestamp and all
                    ' features, before this feature's maximum is recorded.
                    Cache.UpdateCurrentMonthAndYear(.Timestamp, FeatureUsageManager.Features)
                    Cache.UpdateMaxNumbersOfBookedLicenses(.Timestamp, .FeatureType, .NumberOfBookedLicenses, .FeatureUserIdentifiers)
                ElseIf .ActionItemType = UsageTrackingActionItemType.SendData Then
                    ' SendData is an Async Sub, so Update continues without waiting for it. The
                    ' queue check and database write below can therefore run before sending
                    ' finishes, and SendData catches its own exceptions.
                    SendData()
                ElseIf .ActionItemType = UsageTrackingActionItemType.WriteData Then
                    Cache.WriteToDatabase()
                ElseIf .ActionItemType = UsageTrackingActionItemType.ResetCurrentMonth Then
                    Cache.ResetCurrentMonth()
                End If

                ' The cache is persisted once a burst of posted items has drained, rather than
                ' after every item that still has others waiting behind it.
                If _actionBlock.Count <= 0 Then
                    Cache.WriteToDatabase()
                End If
            End With
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub PostUsageTrackingMonthlyUpdate()
        Try
            Trace.Verbose("Post monthly update")

            Dim timestamp As Date = ServerTime.Now

            ' Only features with at least one booking are posted. Each gets one CurrentValue item,
            ' and all items share a single timestamp.
            For Each feature In _featureUsageManager.Features.Where(Function(entry) entry.NumberOfBookedLicenses > 0)
                With feature
                    Dim featureUserIdentifiers As List(Of String) = .BookedBy.Select(Function(book) book.UserIdentifier).ToList
                    _actionBlock.Post(New UsageTrackingActionItem(UsageTrackingActionItemType.CurrentValue, .FeatureType, .NumberOfBookedLicenses, featureUserIdentifiers, timestamp))
                End With
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' These Friend entry points queue their requests instead of touching the cache directly, so
    ''' the requests are handled in order with the other queued items.
    ''' </summary>
    Friend Sub PostWriteData()
        Try
            _actionBlock.Post(New UsageTrackingActionItem(UsageTrackingActionItemType.WriteData))
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Friend Sub PostResetCurrentMonth()
        Try
            _actionBlock.Post(New UsageTrackingActionItem(UsageTrackingActionItemType.ResetCurrentMonth))
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The payload holds the system identifiers, the database's last licensing-state update, the
    ''' cache timestamp, the in-memory cache entries and the stored encrypted entries from
    ''' startDate. If Encrypt fails, the result is Nothing.
    ''' </summary>
    Friend Function GetEncryptedUsageTrackingData(startDate As Date) As Byte()
        Dim encryptedTrackingData As New EncryptedUsageTrackingData

        encryptedTrackingData.SystemIdentifier = SystemIdentifier.ToString
        encryptedTrackingData.PeerSystemIdentifier = PeerSystemIdentifier

        encryptedTrackingData.LicensingStateLastUpdate = Cache.Database.GetLicensingStateLastUpdate
        encryptedTrackingData.CacheLastUpdateTimestamp = Cache.LastUpdateTimestamp
        encryptedTrackingData.CacheEntries.AddRange(Cache._data.Values)
        encryptedTrackingData.EncryptedUsageTrackingEntries.AddRange(Cache.Database.GetEncryptedUsageTrackingEntries(startDate))

        Return Encrypt(encryptedTrackingData)
    End Function

    ' 32-byte AES key and 16-byte IV, to be supplied for the deployment
    Private Shared ReadOnly Key() As Byte = New Byte(31) {}
    Private Shared ReadOnly IV() As Byte = New Byte(15) {}

    ''' <summary>
    ''' The data is serialized with protobuf, then compressed, then AES-encrypted. Compression has
    ''' to come before encryption, because encrypted bytes do not compress. The function returns
    ''' Nothing for a null input or on any exception, after logging the error.
    ''' </summary>
    Private Function Encrypt(plainObject As EncryptedUsageTrackingData) As Byte()
        Try

            If plainObject Is Nothing Then Return Nothing

            Dim serialized As Byte() = ProtoBufSerializer.Serialize(Of EncryptedUsageTrackingData)(plainObject)
            Dim compressed As Byte() = Me.Compress(serialized)
            Dim encryptor As AesEncryptor = New AesEncryptor(Key, IV)
            Return encryptor.Encrypt(compressed)
        Catch e As Exception
            Trace.Error(e)
            Return Nothing
        End Try
    End Function

    Private Function Compress(bytesToCompress() As Byte) As Byte()
        ' The Using block disposes the Zstd compressor, which holds native resources.
        Using compressor As New Compressor()
            Return compressor.Wrap(bytesToCompress)
        End Using
    End Function

    Private Function IsLastDayOfMonth(date_ As Date) As Boolean
        ' Day must equal the month's length. In a 30-day month, only day 30 returns True.
        Return date_.Day = Date.DaysInMonth(date_.Year, date_.Month)
    End Function

    ''' <summary>
    ''' A new client is created for each send and aimed at the host from the current activation key.
    ''' The caller must ensure that key exists; SendData checks this before calling.
    ''' </summary>
    Private Function GetUsageTrackingDataClient() As IUsageTrackingDataClient
        Dim client As IUsageTrackingDataClient = _usageTrackingDataClientFactory.Invoke
        Dim licensingWebserviceHostName = _cache.Database.CurrentActivationKey.LicensingWebserviceHostName
        Dim proxyConfiguration = _cache.Database.ProxyConfiguration
        If proxyConfiguration.ProxyIsInUse Then
            client.UseHost(licensingWebserviceHostName, proxyConfiguration.ProxyHostName, proxyConfiguration.ProxyPort)
        Else
            client.UseHost(licensingWebserviceHostName)
        End If

        Return client
    End Function

    Private Async Sub SendData()
        Try
            Trace.Verbose("Sending usage tracking data")

            Dim serverType As ServerType

            ' The Return statements inside this Try still run the Finally block, so the daily
            ' timer is re-armed even when nothing is sent.
            If _cache.Database.CurrentActivationKey Is Nothing OrElse String.IsNullOrEmpty(_cache.Database.CurrentActivationKey.LicensingWebserviceHostName) Then
                Trace.Error("Sending usage tracking data was canceled, Reason: no host name")
                Return
            End If

            Using dataClient As IUsageTrackingDataClient = GetUsageTrackingDataClient()
                serverType = _cache.Database.LicensingState.ServerType
                ' The service supplies the date from which stored entries are included. A value of
                ' Date.MaxValue is treated as the service being unreachable.
                Dim timestamp As Date = Await dataClient.GetUsageTrackingDataStartDate(SystemIdentifier.ToString)

                If timestamp = Date.MaxValue Then
                    EventLogWriter.WriteEventLog(GeneralEnums.EventLogID.Licensing, "Usage Tracking - Failed at transmitting data.", EventLogWriter.LogSources.ApplicationEventLogSource, AlarmSystem.EventLogType.Error)
                    Trace.Info("Failed at receiving timestamp for usage tracking data. Webservice can not be reached")
                    Return
                End If

                Dim encryptedData As Byte() = GetEncryptedUsageTrackingData(timestamp)
                Dim usageTrackingDataModel As New UsageTrackingDataModel() With {
                            .SystemIdentifier = SystemIdentifier,
                            .ServerType = serverType,
                            .TimeDataWasSent = ServerTime.Now,
                            .EncryptedData = encryptedData
                        }
                Dim resultOk As Boolean = Await dataClient.SendUsageTrackingData(usageTrackingDataModel)
                If Not resultOk Then
                    EventLogWriter.WriteEventLog(GeneralEnums.EventLogID.Licensing, "Usage Tracking - Failed at transmitting data.", EventLogWriter.LogSources.ApplicationEventLogSource, AlarmSystem.EventLogType.Error)
                    Trace.Info("Failed at transmitting usage tracking data. Webservice can not be reached")
                End If
            End Using

        Catch ex As Exception
            EventLogWriter.WriteEventLog(GeneralEnums.EventLogID.Licensing, "Usage Tracking - Failed at transmitting data: " & ex.Message, EventLogWriter.LogSources.ApplicationEventLogSource, AlarmSystem.EventLogType.Warning)
            Trace.Error(ex)
        Finally
            ' Re-arming the timer here, on every path, keeps one send attempt per day going even
            ' after failures.
            StartDailyTimer()
        End Try
    End Sub

End Class
