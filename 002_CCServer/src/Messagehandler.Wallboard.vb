' Serves one wallboard client over a TCP connection. The listener builds a Wallboard for each
' accepted socket, and StartMessaging hands the connection this instance as its IHandleMessage.
' HandleMessage dispatches each message by its exact runtime type to the register, unregister,
' server-time and server-data handlers. Registration checks the version, claims the name in the
' shared LoggedinWallboards table, then pushes server data, the merged configuration, realtime
' statistics and alarms. Unregister runs at most once per instance, and a lost connection is
' queued as an unregister message on the connection's incoming queue.
Imports VellaTo.WallboardMessaging
Imports VellaTo

Imports wellevex.LicensingFramework
Imports wellevex.Messaging
Imports wellevex.Net.Listener
Imports wellevex.Tracing
Imports wellevex.Versioning
Imports UnregisterReason = wellevex.UnregisterReason

Public Class Wallboard
    Implements IHandleMessage

    ''' <summary>
    ''' Assigned in HandleRegister and used by UpdateDisplays and Unregister. Because it is
    ''' WithEvents, a licence change raises BookedFeatureSetChanged, which resends the
    ''' configuration.
    ''' </summary>
    Public WithEvents WallboardFeatureSetRequester As FeatureSetRequester
    Public Property Name As String
    ''' <summary>
    ''' Reloaded by name on every SendConfiguration. SendHostList on other instances also reads it
    ''' to find wallboards that share a configuration ID.
    ''' </summary>
    Public Property Configurations As New List(Of Struct_WallboardConfiguration)
    ''' <summary>
    ''' Holds the deduplicated list built by UpdateDisplays, trimmed to the booked licence features,
    ''' and sent along with the merged configuration.
    ''' </summary>
    Private Property Displays As New List(Of Struct_WallboardDisplayConfiguration)
    Public Property Version As VersionNumber

    Private ReadOnly Trace As Trace = New wellevex.Tracing.Trace(TraceFacilities.WallboardTraceFacility, TraceSwitches.WallboardTraceSwitch, ServerVersion)

    ''' <summary>
    ''' With a Nothing socket, no connection is created, and every send below only writes a trace
    ''' line.
    ''' </summary>
    Public Sub New(Socket As Net.Sockets.Socket)

        If Socket IsNot Nothing Then
            ' Assigning the WithEvents property wires ConnectedEvent and ConnectionLostEvent
            ' before StartMessaging runs, so events raised during startup reach this instance.
            TCPConnection = New TCPConnection("MSG-SRV-Wallboard:", TraceSwitches.WallboardMessagingTraceSwitch, ServerTrace.Head,
                                               Socket)
            TCPConnection.StartMessaging(Me)
        End If
    End Sub

    Public WithEvents TCPConnection As TCPConnection

    ''' <summary>
    ''' Send failures are traced and swallowed, so callers such as Unregister continue with their
    ''' next steps.
    ''' </summary>
    Public Sub SendMessage(Message As MessageBase)
        Try

            If TCPConnection IsNot Nothing Then
                TCPConnection.SendMessage(Message)
                Trace.Verbose("Send ", Message)
            Else
                Trace.Info("TCP connection down. Can't send ", Message)
            End If
        Catch ex As Exception
            Trace.Error("Send message failed ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the factory itself to the connection instead of invoking it here. SendServerData
    ''' relies on this to defer building the server data.
    ''' </summary>
    Public Sub SendMessage(Message As Func(Of MessageBase))
        Try

            If Message Is Nothing Then
                Trace.Info("Can't send message. Message: -")
                Return
            End If

            If TCPConnection Is Nothing Then
                Trace.Info("Can't send ", Message, ". TCP connection down.")
                Return
            End If

            TCPConnection.SendMessage(Message)
            Trace.Verbose("Send ", Message)


        Catch ex As Exception
            Trace.Error("Send message failed ", ex)
        End Try

    End Sub

    ''' <summary>
    ''' Sends raw bytes with the same null and exception handling, but does not trace a successful
    ''' send.
    ''' </summary>
    Public Sub SendMessageBytes(Message As Byte())
        Try
            If TCPConnection IsNot Nothing Then
                TCPConnection.SendMessage(Message)
            Else
                Trace.Info("TCP connection down. Can't send ", Message)
            End If
        Catch ex As Exception
            Trace.Error("Send message failed ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Select Case compares Type objects for equality, so only these exact message types match.
    ''' Derived types fall to Case Else. The method always returns Nothing.
    ''' </summary>
    Public Function HandleMessage(Message As MessageBase, Optional localOnly As Boolean = False) As Object Implements IHandleMessage.HandleMessage
        Try
            If Message Is Nothing Then
                Trace.Info("Empty Message")
                Return Nothing
            End If

            Trace.Info("Handling wallboard Message: ", Message)

            Dim MessageType As Type = Message.GetType

            Select Case MessageType
                Case GetType(VellaTo.WallboardMessaging.MSG_Wallboard_Register)
                    ' DirectCast to the concrete type makes compile-time overload resolution pick
                    ' the typed HandleMessage below, not this dispatcher.
                    HandleMessage(DirectCast(Message, VellaTo.WallboardMessaging.MSG_Wallboard_Register))
                Case GetType(VellaTo.WallboardMessaging.MSG_Wallboard_Unregister)
                    HandleMessage(DirectCast(Message, VellaTo.WallboardMessaging.MSG_Wallboard_Unregister))
                Case GetType(VellaTo.GeneralMessaging.MSG_Request_Server_Time)
                    HandleMessage(DirectCast(Message, VellaTo.GeneralMessaging.MSG_Request_Server_Time))
                Case GetType(VellaTo.GeneralMessaging.MSG_Request_Server_Data)
                    HandleMessage(DirectCast(Message, VellaTo.GeneralMessaging.MSG_Request_Server_Data))
                Case Else
                    Trace.Info("Unknown  Message ", MessageType)
            End Select

        Catch ex As Exception
            Trace.Error("Handle Message failed", ex)
        End Try

        Return Nothing
    End Function

    Public Sub HandleMessage(Message As VellaTo.GeneralMessaging.MSG_Request_Server_Data)
        SendServerData()
    End Sub

    Public Sub HandleMessage(message As VellaTo.WallboardMessaging.MSG_Wallboard_Register)
        HandleRegister(message.Name, message.Version)
    End Sub

    ''' <summary>
    ''' A repeated unregister is harmless, because Unregister returns early once its flag is set.
    ''' </summary>
    Public Sub HandleMessage(Message As VellaTo.WallboardMessaging.MSG_Wallboard_Unregister)
        Unregister(UnregisterReason.RequestByClient)
    End Sub

    Public Sub HandleMessage(Message As VellaTo.GeneralMessaging.MSG_Request_Server_Time)
        SendMessage(New VellaTo.GeneralMessaging.MSG_ServerTime With {
                        .Time = wellevex.ServerTime.Now
                        })

    End Sub

    ''' <summary>
    ''' Order matters. The requester is created before the version check, so the rejection path can
    ''' already call Unregister, which uses it.
    ''' </summary>
    Private Sub HandleRegister(wallboardName As String, wallboardVersionNumber As VersionNumber)


        ' A new requester replaces any earlier one on each registration. WithEvents moves the
        ' BookedFeatureSetChanged handler to the new instance.
        WallboardFeatureSetRequester = New FeatureSetRequester(UserType.Wallboard, wallboardName, wallboardName, MCCLicensingModule.Licensing)

        Name = wallboardName
        ' A missing version becomes a default VersionNumber, so the comparison below never works
        ' on Nothing.
        Version = If(wallboardVersionNumber IsNot Nothing, wallboardVersionNumber, New VersionNumber)
        If Version < New VersionNumber(8, 0, 0, 0) Then
            Trace.Verbose("REQUEST: Register: Not Supported Version ", Version)
            Trace.Verbose("Rejected: ", Name)
            Unregister(UnregisterReason.VersionNotSupported)
            Return
        End If

        TCPConnection.Name = "Wallboard " & OTOS(Name)

        ' The first instance to add a name keeps it, and a later client with the same name is
        ' refused.
        If Not LoggedinWallboards.TryAdd(Name, Me) Then
            ' es loggt sich einer ein den wir schon kennen

            Trace.Info("Wallboard ", Name, " is already logged in")
            ' SecondLogin makes Unregister skip the feature release and the name removal, so the
            ' session already logged in keeps its entry and licence.
            Unregister(UnregisterReason.SecondLogin)
            Return
        End If

        Trace.Info("Wallboard ", Name, " logged in, has version ", Version)

        ' Echoing the register message confirms acceptance and gives the client the server time.
        SendMessage(New VellaTo.WallboardMessaging.MSG_Wallboard_Register With {
                    .ServerTime = wellevex.ServerTime.Now,
                    .Name = Name
                    })

        SendServerData()
        SendConfiguration()
        ' Statistics go straight to the connection object, not through this class's SendMessage
        ' wrappers.
        GlobalMessageHandlers.SendRealtimeStatistics(TCPConnection)

        SendMessage(New VellaTo.AlarmMessaging.MSG_Alarms With {
                    .Alarms = GetActiveAlarmsList()
                    })
    End Sub

    Public Sub UpdateConfiguration()
        ' Depends on Name, which is set only in HandleRegister.
        Configurations = Get_WallboardConfiguration(Name)
    End Sub

    ''' <summary>
    ''' Builds the display list from every configuration's comma-separated display IDs. For each
    ''' element kind a display uses, it requests the matching licence feature and clears the flag if
    ''' the feature is not booked. It then limits the list to one display unless multi-display is
    ''' booked.
    ''' </summary>
    Public Sub UpdateDisplays()
        Dim displayList As New List(Of Struct_WallboardDisplayConfiguration)
        Dim displayID As Integer
        If Configurations IsNot Nothing And Configurations.Count > 0 Then
            For Each conf In Configurations
                If conf Is Nothing OrElse conf.Displays Is Nothing Then
                    Continue For
                End If

                ' Split on commas, then TryParse skips tokens that are not numbers. Surrounding
                ' spaces are accepted, so "3, 5,x" yields displays 3 and 5.
                For Each displayIDString In conf.Displays.Split(",")
                    displayID = -1
                    If Integer.TryParse(displayIDString, displayID) Then
                        Dim display = GetWallboardDisplay(displayID)
                        ' A display referenced by several configurations is added only once, based
                        ' on the equality Contains uses.
                        If Not displayList.Contains(display) Then
                            If display.hasTexts Then
                                ' The feature is requested first, then BookedFeatures is checked.
                                ' If it is not granted, the flag is cleared on this entry, so the
                                ' client is told not to show that element kind. The same pattern
                                ' repeats for tables, gauges, charts, browsers and pictures.
                                WallboardFeatureSetRequester.RequestAdditionalFeature(FeatureType.WALLBOARD_TextElements)
                                If Not WallboardFeatureSetRequester.BookedFeatures.Contains(FeatureType.WALLBOARD_TextElements) Then
                                    display.hasTexts = False
                                End If
                            End If
                            If display.hasTables Then
                                WallboardFeatureSetRequester.RequestAdditionalFeature(FeatureType.WALLBOARD_TableElements)
                                If Not WallboardFeatureSetRequester.BookedFeatures.Contains(FeatureType.WALLBOARD_TableElements) Then
                                    display.hasTables = False
                                End If
                            End If
                            If display.hasGauges Then
                                WallboardFeatureSetRequester.RequestAdditionalFeature(FeatureType.WALLBOARD_GaugeElements)
                                If Not WallboardFeatureSetRequester.BookedFeatures.Contains(FeatureType.WALLBOARD_GaugeElements) Then
                                    display.hasGauges = False
                                End If
                            End If
                            If display.hasCharts Then
                                WallboardFeatureSetRequester.RequestAdditionalFeature(FeatureType.WALLBOARD_ChartElements)
                                If Not WallboardFeatureSetRequester.BookedFeatures.Contains(FeatureType.WALLBOARD_ChartElements) Then
                                    display.hasCharts = False
                                End If
                            End If
                            If display.hasBrowsers Then
                                WallboardFeatureSetRequester.RequestAdditionalFeature(FeatureType.WALLBOARD_BrowserElements)
                                If Not WallboardFeatureSetRequester.BookedFeatures.Contains(FeatureType.WALLBOARD_BrowserElements) Then
                                    display.hasBrowsers = False
                                End If
                            End If
                            If display.hasPictures Then
                                WallboardFeatureSetRequester.RequestAdditionalFeature(FeatureType.WALLBOARD_PictureElements)
                                If Not WallboardFeatureSetRequester.BookedFeatures.Contains(FeatureType.WALLBOARD_PictureElements) Then
                                    display.hasPictures = False
                                End If
                            End If

                            displayList.Add(display)
                        End If
                    End If
                Next
            Next
        End If

        ' For example, displays 3 and 5 give two entries. Without MultiDisplays booked, only
        ' display 3, the first one added, is kept.
        If displayList.Count > 1 Then
            WallboardFeatureSetRequester.RequestAdditionalFeature(FeatureType.WALLBOARD_MultiDisplays)
            If Not WallboardFeatureSetRequester.BookedFeatures.Contains(FeatureType.WALLBOARD_MultiDisplays) Then
                Dim firstDisplay = displayList.First
                displayList.Clear()
                displayList.Add(firstDisplay)
            End If
        End If

        ' The field is replaced only after the list is complete.
        Displays = displayList
    End Sub

    Private Sub SendServerData()
        Try
            ' Get_Server_Data(False) runs only when the connection invokes the factory.
            SendMessage(Function() Get_Server_Data(False))
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Send a aggregated Configuration consisting of all Displays on this device.
    ''' </summary>
    Public Sub SendConfiguration()
        ' Merges all configurations for this device into one message. Descriptions are joined, the
        ' cycle time is averaged, fullscreen is OR-ed, and display names are listed.
        Try
            UpdateConfiguration()
            UpdateDisplays()

            Dim Configuration As New Struct_WallboardConfiguration
            Configuration.PCs = Name

            For Each conf In Configurations
                ' Every pass writes the same remote endpoint text. With no configurations, this
                ' field is never set.
                Configuration.LoginDeviceIPAddress = TCPConnection.RemoteEndPoint.ToString
                ' Each description is followed by a comma, and the trailing comma is removed
                ' below.
                If conf.Description <> String.Empty Then
                    Configuration.Description += conf.Description & ","
                End If

                ' Cycle times are summed here and divided by the count below. For example, 10s and
                ' 15s give 25s / 2 = 12.5, and CInt's banker's rounding makes that 12 seconds.
                Configuration.CycleTime += conf.CycleTime

                Configuration.Fullscreen = Configuration.Fullscreen Or conf.Fullscreen
            Next
            If Configuration.Description <> String.Empty Then
                ' Drops the trailing comma, and a lone "," becomes empty.
                If Configuration.Description.Length > 1 Then
                    Configuration.Description = Mid(Configuration.Description, 1, Configuration.Description.Length - 1)
                Else
                    Configuration.Description = ""
                End If
            End If

            If Configurations.Count > 0 Then
                Configuration.CycleTime = New TimeSpan(0, 0, CInt(Configuration.CycleTime.TotalSeconds / Configurations.Count))
            End If

            Configuration.Displays = String.Empty
            For Each display In Displays
                Configuration.Displays += display.Name.Trim & ","
            Next
            ' Removes the trailing comma from the name list, so two displays "A" and "B" become
            ' "A,B".
            If Configuration.Displays.Length > 1 Then
                Configuration.Displays = Mid(Configuration.Displays, 1, Configuration.Displays.Length - 1)
            End If

            ' With more than one display and no cycle time, the displays rotate every 5 seconds.
            If Configuration.CycleTime = TimeSpan.Zero And Displays.Count > 1 Then
                Configuration.CycleTime = New TimeSpan(0, 0, 5)
            End If

            SendMessage(New VellaTo.WallboardMessaging.MSG_Wallboard_Configuration() With {
                        .Configuration = Configuration, .Displays = Displays
                        })

            ' Refreshes the admin view of which wallboards use each configuration.
            SendHostList()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub TCPConnection_ConnectedEvent() Handles TCPConnection.ConnectedEvent
        Try
            ' On connect, the server pushes syslog host and wallboard trace settings from the
            ' server data before any registration.
            SendMessage(New VellaTo.WallboardMessaging.MSG_Wallboard_TraceSettings With {
                        .Sysloghost = MCCServerData.TraceSettings.SyslogHost,
                        .TraceSettings = MCCServerData.TraceSettings.Wallboard
                        })
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub ConnectionLost() Handles TCPConnection.ConnectionLostEvent
        Try
            ' Queues an unregister message on the connection's incoming queue rather than
            ' unregistering directly.
            EnqueueUnregister(UnregisterReason.ConnectionLost)
        Catch ex As Exception
            Trace.Error("ConnectionLost failed", ex)
        End Try
    End Sub

    Public Sub EnqueueUnregister(Reason As UnregisterReason)
        ' Without a connection there is no queue, so the unregister runs immediately.
        If TCPConnection IsNot Nothing Then
            TCPConnection.EnqueueIncomingMessage(New VellaTo.WallboardMessaging.MSG_Wallboard_Unregister With {
                                                 .Name = Name,
                                                 .Reason = Reason
                                                 })
        Else
            Unregister(Reason)
        End If
    End Sub

    ''' <summary>
    ''' Guarded by UnregisterLock, so only the first caller proceeds. The remaining steps run
    ''' outside the lock.
    ''' </summary>
    Private Unregistered As Boolean = False
    Private ReadOnly UnregisterLock As New Object
    Public Sub Unregister(reason As UnregisterReason)
        Try
            SyncLock UnregisterLock
                If Unregistered Then Return

                Trace.Info("Unregister started")
                Unregistered = True
            End SyncLock

            ' Tells the client the reason before the connection is closed.
            SendMessage(New VellaTo.WallboardMessaging.MSG_Wallboard_Unregister With {
                        .Name = Name,
                        .Reason = reason
                        })

            If reason <> UnregisterReason.SecondLogin Then
                'Dem LicenseServer sagen, dass die Clientleitungen nicht mehr gebraucht werden
                WallboardFeatureSetRequester.RequestFeatureSet(New FeatureType() {})
                WallboardAdminTasks.LoggedinWallboards.TryRemove(Name, Nothing)
            End If

            ' Runs after the name removal, so admins see this device dropped from its
            ' configurations.
            SendHostList()

            CloseTCPConnection()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub CloseTCPConnection()
        Try
            If TCPConnection IsNot Nothing Then TCPConnection.CloseWithDelay(5000)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' For each of this wallboard's configurations, collects the names of every logged-in wallboard
    ''' with the same configuration ID and broadcasts them to admins. This instance is counted too
    ''' while it is in the table.
    ''' </summary>
    Private Sub SendHostList()
        Try

            For Each conf In Configurations
                ' The field is reused here to collect names, not addresses.
                conf.LoginDeviceIPAddress = String.Empty

                If LoggedinWallboards.Count <> 0 Then
                    For Each wallb In WallboardAdminTasks.LoggedinWallboards.Values
                        If wallb Is Nothing OrElse wallb.Configurations Is Nothing Then Continue For

                        For Each foundConf In wallb.Configurations
                            If foundConf Is Nothing Then Continue For

                            ' For example, wallboards A and B both on configuration 7 give "A,B,",
                            ' which is sent as "A,B".
                            If conf.ID = foundConf.ID Then
                                conf.LoginDeviceIPAddress += wallb.Name & ","
                            End If
                        Next
                    Next
                Else
                    conf.LoginDeviceIPAddress = String.Empty
                End If

                ' An empty result is sent as is, because the trimming branch would fail on an
                ' empty string.
                If conf.LoginDeviceIPAddress = String.Empty Then
                    Admin_SendAll(New VellaTo.WallboardMessaging.MSG_Wallboard_LoggedinDevicesChanged() With {
                                .ID = conf.ID, .LoggedinDevices = conf.LoginDeviceIPAddress
                                })
                Else
                    Admin_SendAll(New VellaTo.WallboardMessaging.MSG_Wallboard_LoggedinDevicesChanged() With {
                                .ID = conf.ID, .LoggedinDevices = Mid(conf.LoginDeviceIPAddress, 1, conf.LoginDeviceIPAddress.Length - 1)
                                })
                End If
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#Region "Feature Booked Management events"
    Private Sub WallboardFeatureSetRequester_BookedFeatureSetChanged(sender As Object, e As wellevex.LicensingFramework.BookedFeatureSetChangedEventArgs) Handles WallboardFeatureSetRequester.BookedFeatureSetChanged
        ' Rerunning SendConfiguration rebuilds the displays, so element flags follow the new
        ' bookings.
        SendConfiguration()
    End Sub

#End Region
End Class

Public Class WallboardListener
    Inherits TCPListener

    Public Sub New()
        MyBase.New("Wallboard", 6003)
        ' Replaces the base trace with the wallboard facility and switch.
        Trace = New wellevex.Tracing.Trace(TraceFacilities.WallboardTraceFacility, TraceSwitches.WallboardTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion())
    End Sub

    Protected Overrides Sub CreateMessageHandler(Socket As Net.Sockets.Socket)
        ' The instance is not stored here. It attaches itself to the connection through
        ' StartMessaging in its constructor.
        Dim newWallboard As New Wallboard(Socket)
    End Sub

End Class
