' Keeps an in-memory copy of the WallboardDisplays database table and converts its rows to and
' from display configuration structures. Load_WallboardDisplays fills the table, and the read,
' save and delete routines then work on it under a SyncLock on that same table. Save and delete
' write changes back through the data adapter and then update dependent state: logged-in
' wallboards that show a saved display are sent their configuration again, and a deleted display's
' ID is removed from stored wallboard configurations. When localOnly is False and a peer server
' exists, the change is also sent to that peer. A second module holds the logged-in wallboards and
' can unregister all of them at once.
Imports VellaTo
Imports VellaTo.GeneralEnums

#Region "Wallboards"

Friend Module WallboardDisplaysAdminTasks
    ''' <summary>
    ''' Shared cache of the display rows; every method that reads or changes rows also uses it as
    ''' its lock object.
    ''' </summary>
    Private WallboardDisplay_Table As New System.Data.DataTable
    ''' <summary>
    ''' Selects all columns, so the column names used when reading and saving rows must exist in the
    ''' database table.
    ''' </summary>
    Private WallboardDisplay_DataAdapter As New SqlClient.SqlDataAdapter("Select * from WallboardDisplays", GlobalElements.SQLConnectionString)
    ''' <summary>
    ''' Builds the INSERT, UPDATE and DELETE commands from the adapter's select, which is what lets
    ''' the adapter's Update persist row changes; update and delete need a primary key in the
    ''' selected table.
    ''' </summary>
    Private WallboardDisplay_CommandBuilder As New SqlClient.SqlCommandBuilder(WallboardDisplay_DataAdapter)


    ''' <summary>
    ''' Reloads the cache from the database; a failure is only traced, leaving whatever the table
    ''' held after Clear.
    ''' </summary>
    Public Sub Load_WallboardDisplays()
        Try
            ' Clearing first stops a reload from keeping earlier rows next to the freshly filled
            ' ones.
            WallboardDisplay_Table.Clear()
            WallboardDisplay_DataAdapter.Fill(WallboardDisplay_Table)
            GlobalElements.ServerTrace.Info(WallboardDisplay_Table.Rows.Count, " WallboardDisplay Table elements read")
        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns one configuration per cached row, in table order, by handing each row's ID to
    ''' GetWallboardDisplay.
    ''' </summary>
    Public Function Get_WallboardDisplayConfigurationList() As List(Of Struct_WallboardDisplayConfiguration)
        Dim ListbyWallboardDisplay As New List(Of Struct_WallboardDisplayConfiguration)
        Dim _WallboardDisplay As Struct_WallboardDisplayConfiguration

        Try
            ' GetWallboardDisplay takes the same lock again; .NET monitors are re-entrant, so this
            ' nested lock does not block.
            SyncLock WallboardDisplay_Table
            For Each _Row As DataRow In WallboardDisplay_Table.Rows
                _WallboardDisplay = New Struct_WallboardDisplayConfiguration
                _WallboardDisplay = GetWallboardDisplay(_Row.Item("ID"))
                ListbyWallboardDisplay.Add(_WallboardDisplay)
            Next
            End SyncLock

        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try

        ' On an exception the list built so far is returned, so callers can get fewer entries than
        ' the table holds.
        Return ListbyWallboardDisplay
    End Function

    ''' <summary>
    ''' Looks up the cached row with this ID and maps every column to the structure, replacing
    ''' database nulls with defaults; if no row matches, the freshly created structure is returned
    ''' unchanged.
    ''' </summary>
    Public Function GetWallboardDisplay(ByVal displayID As Integer) As Struct_WallboardDisplayConfiguration
        Dim _WallboardDisplay As New Struct_WallboardDisplayConfiguration
        Try
            SyncLock WallboardDisplay_Table
            Dim _Row As System.Data.DataRow

            ' The filter is built from an Integer, so it is always a plain numeric comparison such
            ' as "ID = 12".
            If WallboardDisplay_Table.Select("ID = " & displayID).Length > 0 Then
                _Row = WallboardDisplay_Table.Select("ID = " & displayID)(0)

                If (Not IsDBNull(_Row)) Then
                    With _WallboardDisplay
                        .ID = If(IsDBNull(_Row.Item("ID")), -1, CInt(_Row.Item("ID")))
                        .Name = If(IsDBNull(_Row.Item("Name")), "", CStr(_Row.Item("Name")))
                        .Description = If(IsDBNull(_Row.Item("Description")), "", CStr(_Row.Item("Description")))
                        ' These flags read a null column as False: Not IsDBNull must be True
                        ' before the value is used.
                        .hasCharts = (Not IsDBNull(_Row.Item("hasCharts"))) AndAlso CBool(_Row.Item("hasCharts"))
                        .hasGauges = (Not IsDBNull(_Row.Item("hasGauges"))) AndAlso CBool(_Row.Item("hasGauges"))
                        .hasTables = (Not IsDBNull(_Row.Item("hasTables"))) AndAlso CBool(_Row.Item("hasTables"))
                        .hasTexts = (Not IsDBNull(_Row.Item("hasTexts"))) AndAlso CBool(_Row.Item("hasTexts"))
                        .hasBrowsers = (Not IsDBNull(_Row.Item("hasBrowsers"))) AndAlso CBool(_Row.Item("hasBrowsers"))
                        .hasPictures = (Not IsDBNull(_Row.Item("hasPictures"))) AndAlso CBool(_Row.Item("hasPictures"))
                        ' Null Theme falls back to "Whiteprint" and null Culture to "en"; the
                        ' layout bytes stay Nothing when the Display column is null.
                        .Theme = If(IsDBNull(_Row.Item("Theme")), "Whiteprint", CStr(_Row.Item("Theme")))
                        .SerializedLayoutControl = If(IsDBNull(_Row.Item("Display")), Nothing, DirectCast(_Row.Item("Display"), Byte()))
                        .Culture = If(IsDBNull(_Row.Item("Culture")), "en", CStr(_Row.Item("Culture")))
                        ' Database name and server come from the running server's settings, not
                        ' from the row.
                        .DataBaseName = MCCServerData.DatabaseName
                        .DataBaseServer = MCCServerData.DatabaseServer

                        With .Filter
                            ' The unconfigured-users flag and the four channel flags follow the
                            ' same rule as the has* flags above: null reads as False.
                            .ShowUnconfiguredUsers = (Not IsDBNull(_Row.Item("ShowUnconfiguredUsers"))) AndAlso DirectCast(_Row.Item("ShowUnconfiguredUsers"), Boolean)

                            .ShowConversations(ChannelType.PhoneCall) = (Not IsDBNull(_Row.Item("ShowPhoneCalls"))) AndAlso DirectCast(_Row.Item("ShowPhoneCalls"), Boolean)
                            .ShowConversations(ChannelType.EMail) = (Not IsDBNull(_Row.Item("ShowEMails"))) AndAlso DirectCast(_Row.Item("ShowEMails"), Boolean)
                            .ShowConversations(ChannelType.Fax) = (Not IsDBNull(_Row.Item("ShowFaxes"))) AndAlso DirectCast(_Row.Item("ShowFaxes"), Boolean)
                            .ShowConversations(ChannelType.WebChat) = (Not IsDBNull(_Row.Item("ShowWebChats"))) AndAlso DirectCast(_Row.Item("ShowWebChats"), Boolean)

                            ' From here the flags use OrElse, so a null column reads as True, the
                            ' opposite default of the channel flags above.
                            .ShowManuallyClosedAlarms = (IsDBNull(_Row.Item("ShowManuallyClosedAlarms"))) OrElse DirectCast(_Row.Item("ShowManuallyClosedAlarms"), Boolean)

                            .ShowPrivateConversations = (IsDBNull(_Row.Item("ShowPrivateConversations"))) OrElse DirectCast(_Row.Item("ShowPrivateConversations"), Boolean)
                            .ShowQualifiedConversations = (IsDBNull(_Row.Item("ShowQualifiedConversations"))) OrElse DirectCast(_Row.Item("ShowQualifiedConversations"), Boolean)
                            .ShowManualConversations = (IsDBNull(_Row.Item("ShowManualContacts"))) OrElse DirectCast(_Row.Item("ShowManualContacts"), Boolean)
                            .UseMaxEscalationLevel = (IsDBNull(_Row.Item("UseMaxLanguagesLevel"))) OrElse DirectCast(_Row.Item("UseMaxLanguagesLevel"), Boolean)

                            ' Agents, skills and languages are stored as comma-separated text and
                            ' turned into sets here; Save turns them back into text with
                            ' CreateCommaSeparatedString.
                            .Agents = HashSetHelpers.CreateHashSetLong(If(IsDBNull(_Row.Item("Agents")), Nothing, CStr(_Row.Item("Agents"))))
                            .UseAllAgents = (IsDBNull(_Row.Item("UseAllAgents"))) OrElse DirectCast(_Row.Item("UseAllAgents"), Boolean)

                            .Skills = HashSetHelpers.CreateHashSet(If(IsDBNull(_Row.Item("ACDs")), Nothing, CStr(_Row.Item("ACDs"))))
                            .UseAllSkills = (IsDBNull(_Row.Item("UseAllACDs"))) OrElse DirectCast(_Row.Item("UseAllACDs"), Boolean)

                            .Languages = HashSetHelpers.CreateHashSet(If(IsDBNull(_Row.Item("Languages")), Nothing, CStr(_Row.Item("Languages"))))
                            .UseAllLanguages = (IsDBNull(_Row.Item("UseAllLanguages"))) OrElse DirectCast(_Row.Item("UseAllLanguages"), Boolean)

                            ' The column holds seconds: 90 becomes a TimeSpan of 1 minute 30
                            ' seconds, and null becomes zero. Save writes TotalSeconds back.
                            .FirstDataTime = New System.TimeSpan(0, 0, If(IsDBNull(_Row.Item("FirstDataTime")), 0, CInt(_Row.Item("FirstDataTime"))))
                            .LastDataTime = New System.TimeSpan(0, 0, If(IsDBNull(_Row.Item("LastDataTime")), 0, CInt(_Row.Item("LastDataTime"))))

                            ' A null level becomes -1, and the same holds for each skill-level
                            ' column below.
                            .MaxLanguageQualification = If(IsDBNull(_Row.Item("MaxLanguageLevel")), -1, CInt(_Row.Item("MaxLanguageLevel")))

                            ' Column and enum names differ: Inbound maps to InboundCall,
                            ' Outbound to PredictiveCall, VirtualQueuedCalls to
                            ' VirtualCall. Save uses the same pairs.
                            .MaxSkillQualification.KnowledgeLevel(SkillQualificationType.InboundCall) = If(IsDBNull(_Row.Item("MaxSkillLevelInbound")), -1, CInt(_Row.Item("MaxSkillLevelInbound")))
                            ' The Outbound column is read into the PredictiveCall slot, and the
                            ' matching save line writes that slot back to the same column.
                            .MaxSkillQualification.KnowledgeLevel(SkillQualificationType.PredictiveCall) = If(IsDBNull(_Row.Item("MaxSkillLevelOutbound")), -1, CInt(_Row.Item("MaxSkillLevelOutbound")))
                            .MaxSkillQualification.KnowledgeLevel(SkillQualificationType.Fax) = If(IsDBNull(_Row.Item("MaxSkillLevelFax")), -1, CInt(_Row.Item("MaxSkillLevelFax")))
                            .MaxSkillQualification.KnowledgeLevel(SkillQualificationType.EMail) = If(IsDBNull(_Row.Item("MaxSkillLevelEMail")), -1, CInt(_Row.Item("MaxSkillLevelEMail")))
                            .MaxSkillQualification.KnowledgeLevel(SkillQualificationType.PreviewCall) = If(IsDBNull(_Row.Item("MaxSkillLevelPreviewCall")), -1, CInt(_Row.Item("MaxSkillLevelPreviewCall")))
                            .MaxSkillQualification.KnowledgeLevel(SkillQualificationType.WebChat) = If(IsDBNull(_Row.Item("MaxSkillLevelWebChat")), -1, CInt(_Row.Item("MaxSkillLevelWebChat")))
                            .MaxSkillQualification.KnowledgeLevel(SkillQualificationType.WebCallback) = If(IsDBNull(_Row.Item("MaxSkillLevelWebCallback")), -1, CInt(_Row.Item("MaxSkillLevelWebCallback")))
                            .MaxSkillQualification.KnowledgeLevel(SkillQualificationType.VirtualCall) = If(IsDBNull(_Row.Item("MaxSkillLevelVirtualQueuedCalls")), -1, CInt(_Row.Item("MaxSkillLevelVirtualQueuedCalls")))

                            ' Also stored as whole seconds, read the same way as FirstDataTime.
                            .TimeSpan = New System.TimeSpan(0, 0, If(IsDBNull(_Row.Item("TimeSpan")), 0, CInt(_Row.Item("TimeSpan"))))
                        End With
                    End With
                End If
            End If
            End SyncLock

        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try

        Return _WallboardDisplay
    End Function

    ''' <summary>
    ''' Gives the next ID as the largest cached ID plus one, for example IDs 3 and 7 give 8, and an
    ''' empty table gives 1; on an error the starting value 1 is returned.
    ''' </summary>
    Private Function GetID() As Integer
        Dim _ID As Integer = 1
        Try
            SyncLock WallboardDisplay_Table
                If WallboardDisplay_Table.Rows.Count > 0 Then
                    ' Compute returns an Object, so CInt converts the MAX result before one is
                    ' added.
                    _ID = CInt(WallboardDisplay_Table.Compute("MAX(ID)", "")) + 1
                Else
                    _ID = 1
                End If
            End SyncLock
        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try
        Return _ID
    End Function

    ''' <summary>
    ''' Writes the structure into a new or existing row, saves it to the database, notifies
    ''' logged-in wallboards that use the display, and replicates the change unless localOnly is
    ''' True.
    ''' </summary>
    Public Sub Save_WallboardDisplay(ByVal wallboardDisplay As Struct_WallboardDisplayConfiguration, ByVal localOnly As Boolean)
        Try
            Dim _NewEntry As Boolean

            SyncLock WallboardDisplay_Table
                _NewEntry = False
                Dim _Row As DataRow

                ' A new row is used when no cached row has this ID or when the ID is 0; an ID of 0
                ' therefore always creates a new row.
                If (WallboardDisplay_Table.Select("ID = " & wallboardDisplay.ID).Length = 0) Or (wallboardDisplay.ID = 0) Then
                    _NewEntry = True
                    _Row = WallboardDisplay_Table.NewRow
                Else
                    _NewEntry = False
                    _Row = DirectCast(WallboardDisplay_Table.Select("ID = " & wallboardDisplay.ID)(0), DataRow)
                End If

                With wallboardDisplay
                    _Row.Item("Name") = .Name
                    _Row.Item("Description") = .Description
                    _Row.Item("Display") = .SerializedLayoutControl
                    _Row.Item("Theme") = .Theme
                    _Row.Item("hasCharts") = .hasCharts
                    _Row.Item("hasGauges") = .hasGauges
                    _Row.Item("hasTables") = .hasTables
                    _Row.Item("hasTexts") = .hasTexts
                    _Row.Item("hasBrowsers") = .hasBrowsers
                    _Row.Item("hasPictures") = .hasPictures
                    _Row.Item("Culture") = .Culture
                    ' Only when localOnly is True is the caller's ID copied into the row; other
                    ' callers get an ID from GetID for new rows.
                    If localOnly Then _Row.Item("ID") = .ID

                    With .Filter
                        _Row.Item("UseMaxLanguagesLevel") = .UseMaxEscalationLevel
                        ' Sets are flattened back into comma-separated text, the same format
                        ' GetWallboardDisplay parses.
                        _Row.Item("Agents") = HashSetHelpers.CreateCommaSeparatedString(.Agents)
                        _Row.Item("UseAllAgents") = .UseAllAgents
                        _Row.Item("ACDs") = HashSetHelpers.CreateCommaSeparatedString(.Skills)
                        _Row.Item("UseAllACDs") = .UseAllSkills
                        _Row.Item("Languages") = HashSetHelpers.CreateCommaSeparatedString(.Languages)
                        _Row.Item("UseAllLanguages") = .UseAllLanguages
                        ' TimeSpans are stored as total seconds: 1 minute 30 seconds is written as
                        ' 90.
                        _Row.Item("FirstDataTime") = .FirstDataTime.TotalSeconds
                        _Row.Item("LastDataTime") = .LastDataTime.TotalSeconds
                        _Row.Item("MaxLanguageLevel") = .MaxLanguageQualification
                        ' Each skill level goes back to the column it was read from, with the same
                        ' column-to-enum pairs as in GetWallboardDisplay.
                        _Row.Item("MaxSkillLevelInbound") = .MaxSkillQualification.KnowledgeLevel(SkillQualificationType.InboundCall)
                        _Row.Item("MaxSkillLevelOutbound") = .MaxSkillQualification.KnowledgeLevel(SkillQualificationType.PredictiveCall)
                        _Row.Item("MaxSkillLevelFax") = .MaxSkillQualification.KnowledgeLevel(SkillQualificationType.Fax)
                        _Row.Item("MaxSkillLevelEMail") = .MaxSkillQualification.KnowledgeLevel(SkillQualificationType.EMail)
                        _Row.Item("MaxSkillLevelPreviewCall") = .MaxSkillQualification.KnowledgeLevel(SkillQualificationType.PreviewCall)
                        _Row.Item("MaxSkillLevelWebChat") = .MaxSkillQualification.KnowledgeLevel(SkillQualificationType.WebChat)
                        _Row.Item("MaxSkillLevelWebCallback") = .MaxSkillQualification.KnowledgeLevel(SkillQualificationType.WebCallback)
                        _Row.Item("MaxSkillLevelVirtualQueuedCalls") = .MaxSkillQualification.KnowledgeLevel(SkillQualificationType.VirtualCall)
                        _Row.Item("TimeSpan") = .TimeSpan.TotalSeconds
                        _Row.Item("ShowUnconfiguredUsers") = .ShowUnconfiguredUsers
                        _Row.Item("ShowPhoneCalls") = .ShowConversations(ChannelType.PhoneCall)
                        _Row.Item("ShowEMails") = .ShowConversations(ChannelType.EMail)
                        _Row.Item("ShowFaxes") = .ShowConversations(ChannelType.Fax)
                        _Row.Item("ShowWebChats") = .ShowConversations(ChannelType.WebChat)
                        _Row.Item("ShowManuallyClosedAlarms") = .ShowManuallyClosedAlarms
                        _Row.Item("ShowPrivateConversations") = .ShowPrivateConversations
                        _Row.Item("ShowQualifiedConversations") = .ShowQualifiedConversations
                        _Row.Item("ShowManualContacts") = .ShowManualConversations
                    End With
                End With

                ' The row is added before a new ID is chosen, and the ID is set before Update
                ' runs, so the database insert carries that ID.
                If _NewEntry Then
                    WallboardDisplay_Table.Rows.Add(_Row)

                    If Not localOnly Then
                        ' GetID takes the table lock again, which works because the lock is
                        ' re-entrant; the new ID is then used by the notification loop and the
                        ' replication message below.
                        wallboardDisplay.ID = GetID()
                        _Row.Item("ID") = wallboardDisplay.ID
                    End If
                End If

                ' Update sends the pending insert or update, and AcceptChanges then marks the rows
                ' unchanged so the next Update does not send them again.
                WallboardDisplay_DataAdapter.Update(WallboardDisplay_Table)
                WallboardDisplay_Table.AcceptChanges()
            End SyncLock

            'Level Two 
            For Each _LoggedInWallboardUser As Wallboard In WallboardAdminTasks.LoggedinWallboards.Values
                ' Runs outside the table lock; each configuration's Displays holds display IDs as
                ' comma-separated text.
                If _LoggedInWallboardUser.Configurations IsNot Nothing AndAlso _LoggedInWallboardUser.Configurations.Count > 0 Then
                    For Each _WallbaordConfiguration As Struct_WallboardConfiguration In _LoggedInWallboardUser.Configurations
                        If _WallbaordConfiguration.Displays.Length > 0 Then
                            Dim _DsiplayIDs As String() = _WallbaordConfiguration.Displays.Split(","c)

                            For i As Integer = 0 To _DsiplayIDs.Length - 1
                                ' CInt throws on any non-numeric entry, which ends the whole save
                                ' in the Catch below, after the database write has already
                                ' happened.
                                Dim _DsiplaytID As Integer = CInt(_DsiplayIDs(i))

                                ' Exit For leaves only this ID loop, so a wallboard gets its
                                ' configuration once for each of its configurations that lists the
                                ' saved display.
                                If _DsiplaytID = wallboardDisplay.ID Then
                                    _LoggedInWallboardUser.SendConfiguration()
                                    Exit For
                                End If
                            Next
                        End If
                    Next
                End If
            Next

            ' Replication happens only for calls with localOnly False, so a save made with
            ' localOnly True is not sent back to the peer.
            If GlobalElements.MasterStandby_PeerServer IsNot Nothing AndAlso Not localOnly Then GlobalElements.MasterStandby_PeerServer.Send_Admin_ReplicationMessage(New VellaTo.WallboardMessaging.MSG_Save_Wallboard_Display With {.WallboardDisplay = wallboardDisplay})
        Catch ex As Exception
            ' Any failure, including errors during the notification loop, is reported as an admin
            ' SQL failure and traced.
            GlobalElements.SendAdminSQLFailure(ex)
            GlobalElements.ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes every cached row with this ID, persists the deletion, removes the ID from all stored
    ''' wallboard configurations, and replicates unless localOnly is True.
    ''' </summary>
    Public Sub Delete_WallboardDisplay(ByVal ID As Integer, ByVal localOnly As Boolean)
        Try
            SyncLock WallboardDisplay_Table
                Dim _Displays As DataRow() = WallboardDisplay_Table.Select("ID = " & ID)

                For I As Integer = 0 To _Displays.Length - 1
                    Dim _Row As DataRow = _Displays(I)
                    ' Delete only marks the row; the following Update sends the DELETE, and
                    ' AcceptChanges then removes the row from the table.
                    _Row.Delete()
                Next

                WallboardDisplay_DataAdapter.Update(WallboardDisplay_Table)
                WallboardDisplay_Table.AcceptChanges()
            End SyncLock

            'Level Two
            For Each _WallboardConfig As Struct_WallboardConfiguration In WallboardConfigurationsAdminTasks.Get_WallboardConfigurationsList()
                If _WallboardConfig IsNot Nothing AndAlso _WallboardConfig.Displays <> String.Empty Then
                    Dim _Displays2 As String = String.Empty
                    Dim _DsiplayIDs As String() = _WallboardConfig.Displays.Split(","c)

                    For i As Integer = 0 To _DsiplayIDs.Length - 1
                        Dim _DsiplaytID As Integer = CInt(_DsiplayIDs(i))
                        ' Rebuilds the list without the deleted ID, for example deleting 5 from
                        ' "3,5,8" gives "3,8," before the trim below.
                        If Not _DsiplaytID = ID Then _Displays2 += _DsiplaytID & ","
                    Next

                    ' Removes the trailing comma; if the deleted ID was the only entry, the list
                    ' stays empty.
                    If _Displays2.Length > 0 Then _Displays2 = Mid(_Displays2, 1, _Displays2.Length - 1)

                    ' Saves only when the list changed, and passes True so these follow-up saves
                    ' are not replicated on their own.
                    If _WallboardConfig.Displays <> _Displays2 Then
                        _WallboardConfig.Displays = _Displays2
                        WallboardConfigurationsAdminTasks.Save_WallboardConfiguration(_WallboardConfig, True)
                    End If
                End If
            Next

            ' Only the ID is sent to the peer, not the rows or configurations that were changed.
            If (GlobalElements.MasterStandby_PeerServer IsNot Nothing) AndAlso (Not localOnly) Then
                Dim _Message As New VellaTo.WallboardMessaging.MSG_Delete_Wallboard_Display
                _Message.ID = ID
                GlobalElements.MasterStandby_PeerServer.Send_Admin_ReplicationMessage(_Message)
            End If
        Catch ex As Exception
            GlobalElements.SendAdminSQLFailure(ex)
            GlobalElements.ServerTrace.Error(ex)
        End Try
    End Sub
End Module

Public Module WallboardAdminTasks
    ''' <summary>
    ''' Logged-in wallboards keyed by string; Save_WallboardDisplay reads it to find wallboards that
    ''' need their configuration again.
    ''' </summary>
    Public LoggedinWallboards As New Collections.Concurrent.ConcurrentDictionary(Of String, Wallboard)

    ''' <summary>
    ''' Unregisters each logged-in wallboard, closes its TCP connection, and then empties the
    ''' dictionary.
    ''' </summary>
    Public Sub UnregisterAllWallboards(Reason As wellevex.UnregisterReason)
        Try
            GlobalElements.ServerTrace.Info("Unregister all Loggedin Wallboards, reason: ", Reason)

            For Each _LoggedInWallboardUser As Wallboard In LoggedinWallboards.Values
                ' The Try inside the loop lets one failing wallboard be traced without stopping
                ' the others from being unregistered.
                Try
                    _LoggedInWallboardUser.Unregister(Reason)
                    If _LoggedInWallboardUser.TCPConnection IsNot Nothing Then _LoggedInWallboardUser.TCPConnection.Close(0)
                Catch ex As Exception
                    GlobalElements.WallboardTrace.Error(ex)
                End Try
            Next

            ' The dictionary is cleared even for wallboards whose unregister or close failed
            ' above.
            If LoggedinWallboards.Count > 0 Then
                GlobalElements.ServerTrace.Info("Number of LoggedinWallboards: ", LoggedinWallboards.Count, ", clear LoggedinWallboards")
                LoggedinWallboards.Clear()
            End If
        Catch ex As Exception
            GlobalElements.WallboardTrace.Error(ex)
        End Try
    End Sub
End Module

#End Region

''' <summary>
''' NotSet is -1, which keeps it separate from Others at 0.
''' </summary>
Friend Enum DataDriver
    NotSet = -1
    Others = 0
    Jet = 1
    SQLServer = 2
    FileMaker = 3
End Enum

Public Enum CreationState
    Success = 0
    [Error] = 1
    NoLicense = 2
End Enum

''' <summary>
''' Each method gets the line number of the event; what the Boolean results mean is decided by the
''' code that calls an implementer.
''' </summary>
Public Interface IHandleLineStateChange
    Function LineStateChange(msg As SwyxWareRelated.LineMessage, param As Integer, LineNumber As Integer, LineState As SwyxWareRelated.ChannelState) As Boolean
    Function WaveFilePlayed(LineNumber As Integer) As Boolean
    Function DTMFDigitsReceived(LineNumber As Integer, Digits As String) As Boolean
End Interface
