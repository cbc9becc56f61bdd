' Keeps the blending schemes in two places: the DataTable filled from the database table Blending,
' and the dictionary Blendings of running BlendingScheme objects keyed by scheme ID.
' Load_BlendingSchemes rebuilds both from the database and activates each scheme.
' Save_BlendingScheme and Delete_BlendingScheme first change the DataTable, then write it back
' through the data adapter, then bring the dictionary in line by adding, updating or stopping the
' running object. The save, delete, GetID and Get_BlendingSchemes paths lock on
' BlendingScheme_Table, so admin changes to the table and dictionary run one at a time.
Imports VellaTo.GeneralDefinitions

Module BlendingSchemeAdminTasks

    ''' <summary>
    ''' Each value here has already been activated; Get_BlendingSchemes reads its settings from
    ''' these objects, not from the DataTable.
    ''' </summary>
    Public Blendings As Dictionary(Of Integer, BlendingScheme) = New Dictionary(Of Integer, BlendingScheme)

    Private BlendingScheme_Table As DataTable = New DataTable
    Private BlendingScheme_DataAdapter As SqlClient.SqlDataAdapter = _
            New SqlClient.SqlDataAdapter("Select * from Blending", SQLConnectionString)
    ''' <summary>
    ''' The command builder derives INSERT, UPDATE and DELETE commands from the adapter's select,
    ''' which is what lets the later Update calls write row changes back to the database.
    ''' </summary>
    Private BlendingScheme_CommandBuilder As SqlClient.SqlCommandBuilder = New SqlClient.SqlCommandBuilder(BlendingScheme_DataAdapter)

    Public Sub Load_BlendingSchemes()
        Try
            ' Both the table and the dictionary are cleared before refilling, so a reload replaces
            ' every scheme instead of adding duplicates.
            BlendingScheme_Table.Clear()
            BlendingScheme_DataAdapter.Fill(BlendingScheme_Table)
            Blendings.Clear()
            For Each row As DataRow In BlendingScheme_Table.Rows
                Try
                    Dim Scheme As Struct_BlendingScheme = New Struct_BlendingScheme
                    With Scheme
                        ' Each null column falls back to a fixed default, for example a null
                        ' CampaignSwitchTime gives 600 and a null ActivationOrder gives
                        ' "inbound,outbound,fax,email".
                        .CampaignSwitchTime = If(IsDBNull(row!CampaignSwitchTime), 600, CInt(row!CampaignSwitchTime))
                        ' A row with a null ID is loaded under the key -1.
                        .ID = If(IsDBNull(row!ID), -1, CInt(row!ID))
                        .ForceInboundFirst = (Not IsDBNull(row!ForceInboundFirst)) AndAlso CBool(row!ForceInboundFirst)
                        .Name = If(IsDBNull(row!Name), "", CStr(row!Name))
                        .Description = If(IsDBNull(row!Description), "", CStr(row!Description))
                        .ActivationOrder = If(IsDBNull(row!ActivationOrder), "inbound,outbound,fax,email", CStr(row!ActivationOrder))
                        .ActivationOrderVariation = If(IsDBNull(row!ActivationOrderVariation), 10, CInt(row!ActivationOrderVariation))
                        .ActiveTimes = If(IsDBNull(row!ActiveTimes), "", CStr(row!ActiveTimes))
                        .CheckBlendingIntervall = If(IsDBNull(row!CheckBlendingIntervall), 60, CInt(row!CheckBlendingIntervall))
                        .SwitchToInboundQualification = If(IsDBNull(row!SwitchToInboundQualification), 100, CInt(row!SwitchToInboundQualification))
                        .SwitchToInboundQueueLength = If(IsDBNull(row!SwitchToInboundQueueLength), 10, CInt(row!SwitchToInboundQueueLength))
                        .SwitchToInboundQueueLenghtAsPercentage = If(IsDBNull(row!SwitchToInboundQueueLenghtAsPercentage), 0, CInt(row!SwitchToInboundQueueLenghtAsPercentage))
                        .SwitchToOutbound = If(IsDBNull(row!SwitchToOutbound), 0, CInt(row!SwitchToOutbound))
                        .SwitchToOutboundLineCount = If(IsDBNull(row!SwitchToOutboundLineCount), 0, CInt(row!SwitchToOutboundLineCount))
                        .SwitchToFax = If(IsDBNull(row!SwitchToFax), 0, CInt(row!SwitchToFax))
                        .SwitchToFaxQueueLength = If(IsDBNull(row!SwitchToFaxQueueLength), 0, CInt(row!SwitchToFaxQueueLength))
                        .SwitchToFaxQueueLenghtAsPercentage = If(IsDBNull(row!SwitchToFaxQueueLenghtAsPercentage), 0, CInt(row!SwitchToFaxQueueLenghtAsPercentage))
                        .SwitchToEMail = If(IsDBNull(row!SwitchToEMail), 0, CInt(row!SwitchToEMail))
                        .SwitchToEMailLength = If(IsDBNull(row!SwitchToEMailLength), 0, CInt(row!SwitchToEMailLength))
                        .SwitchToEMailQueueLenghtAsPercentage = If(IsDBNull(row!SwitchToEMailQueueLenghtAsPercentage), 0, CInt(row!SwitchToEMailQueueLenghtAsPercentage))
                    End With
                    Dim Bl As BlendingScheme = New BlendingScheme
                    Bl.MyBlendingScheme = Scheme
                    ' Activation happens before the dictionary insert; if any step for this row
                    ' throws, the error is logged and the loop goes on with the next row.
                    Bl.Activate()
                    Blendings.Add(Bl.MyBlendingScheme.ID, Bl)
                Catch ex As Exception
                    ServerTrace.[Error](ex)
                End Try
            Next
            ' Comparing these two counts shows how many rows failed to load.
            ServerTrace.Info("Blending Table has ", BlendingScheme_Table.Rows.Count, " entries")
            ServerTrace.Info("Blending Collection has ", Blendings.Count, " entries")
        Catch ex As Exception
            ServerTrace.[Error](ex)
        End Try
    End Sub

    Public Sub Save_BlendingSchemeList(ByVal BlendingSchemeList As Dictionary(Of Integer, Struct_BlendingScheme), ByVal localOnly As Boolean)
        Try
            For Each Blending As Struct_BlendingScheme In BlendingSchemeList.Values
                ' Each scheme is saved on its own, with the same localOnly flag.
                Save_BlendingScheme(Blending, localOnly)
            Next
        Catch ex As Exception
            ServerTrace.[Error](ex)
        End Try
    End Sub

    Public Sub Delete_BlendingScheme(ByVal BlendingScheme As Struct_BlendingScheme, ByVal localOnly As Boolean)
        Try
            ' The lock on the table also covers the dictionary changes below.
            SyncLock BlendingScheme_Table
                Dim dr() As DataRow
                dr = BlendingScheme_Table.Select("ID = " + CStr(BlendingScheme.ID))
                For c As Integer = 0 To dr.Length - 1
                    Dim row As DataRow = dr(c)
                    ' Delete only marks the rows; the Update call sends the DELETE commands, and
                    ' AcceptChanges then removes the marked rows from the table.
                    row.Delete()
                Next
                BlendingScheme_DataAdapter.Update(BlendingScheme_Table)
                BlendingScheme_Table.AcceptChanges()
                ' The dictionary is changed inside its own For Each, which works only because Exit
                ' For leaves the loop at once; going on enumerating after Remove would throw.
                For Each sv As BlendingScheme In Blendings.Values
                    If sv.MyBlendingScheme.ID = BlendingScheme.ID Then
                        sv.StopBlending()
                        Blendings.Remove(sv.MyBlendingScheme.ID)
                        Exit For
                    End If
                Next
            End SyncLock
        Catch ex As Exception
            GlobalElements.SendAdminSQLFailure(ex)
            ServerTrace.[Error](ex)
        End Try
    End Sub


    ''' <summary>
    ''' Inserts or updates one scheme; every field of the scheme is written to the row.
    ''' </summary>
    Public Sub Save_BlendingScheme(ByVal BlendingScheme As Struct_BlendingScheme, ByVal localOnly As Boolean)
        Try
            SyncLock BlendingScheme_Table
                Dim NewBlendingScheme As Boolean = False
                Dim BlendingSchemeRow As DataRow
                ' An ID of 0 or an ID with no matching row both lead to inserting a new row.
                If BlendingScheme_Table.Select("ID = " + CStr(BlendingScheme.ID)).Length = 0 Or BlendingScheme.ID = 0 Then
                    NewBlendingScheme = True
                    BlendingSchemeRow = BlendingScheme_Table.NewRow
                Else
                    NewBlendingScheme = False
                    BlendingSchemeRow = BlendingScheme_Table.Select("ID = " + CStr(BlendingScheme.ID))(0)
                End If


                With BlendingScheme
                    BlendingSchemeRow!Description = .Description
                    BlendingSchemeRow!ForceInboundFirst = .ForceInboundFirst
                    BlendingSchemeRow!Name = .Name
                    BlendingSchemeRow!CampaignSwitchTime = .CampaignSwitchTime
                    BlendingSchemeRow!ActivationOrder = .ActivationOrder
                    BlendingSchemeRow!ActivationOrderVariation = .ActivationOrderVariation
                    BlendingSchemeRow!ActiveTimes = .ActiveTimes
                    BlendingSchemeRow!CheckBlendingIntervall = .CheckBlendingIntervall
                    BlendingSchemeRow!SwitchToInboundQualification = .SwitchToInboundQualification
                    BlendingSchemeRow!SwitchToInboundQueueLength = .SwitchToInboundQueueLength
                    BlendingSchemeRow!SwitchToInboundQueueLenghtAsPercentage = .SwitchToInboundQueueLenghtAsPercentage
                    BlendingSchemeRow!SwitchToOutbound = .SwitchToOutbound
                    BlendingSchemeRow!SwitchToOutboundLineCount = .SwitchToOutboundLineCount
                    BlendingSchemeRow!SwitchToFax = .SwitchToFax
                    BlendingSchemeRow!SwitchToFaxQueueLength = .SwitchToFaxQueueLength
                    BlendingSchemeRow!SwitchToFaxQueueLenghtAsPercentage = .SwitchToFaxQueueLenghtAsPercentage
                    BlendingSchemeRow!SwitchToEMail = .SwitchToEMail
                    BlendingSchemeRow!SwitchToEMailLength = .SwitchToEMailLength
                    BlendingSchemeRow!SwitchToEMailQueueLenghtAsPercentage = .SwitchToEMailQueueLenghtAsPercentage
                    ' With localOnly the caller's ID is written to the row; otherwise an existing
                    ' row keeps its ID and a new row gets one from GetID below.
                    If localOnly Then
                        BlendingSchemeRow!ID = .ID
                    End If
                End With


                If NewBlendingScheme Then
                    BlendingScheme_Table.Rows.Add(BlendingSchemeRow)
                    If Not localOnly Then
                        ' GetID runs after the row is added and returns the largest ID in the
                        ' table plus one, e.g. IDs 3 and 7 give 8.
                        BlendingScheme.ID = GetID()
                        BlendingSchemeRow!ID = BlendingScheme.ID
                    End If
                End If


                ' Update sends the INSERT or UPDATE for the changed row; AcceptChanges then marks
                ' it unchanged so the next Update does not send it again.
                BlendingScheme_DataAdapter.Update(BlendingScheme_Table)
                BlendingScheme_Table.AcceptChanges()
                ' A new scheme is added to the dictionary and then activated; for an existing one
                ' only the settings on the running object are replaced, without calling Activate
                ' again.
                If NewBlendingScheme Then
                    Dim NewBlendingSchemeElement As BlendingScheme = New BlendingScheme
                    NewBlendingSchemeElement.MyBlendingScheme = BlendingScheme
                    Blendings.Add(NewBlendingSchemeElement.MyBlendingScheme.ID, NewBlendingSchemeElement)
                    NewBlendingSchemeElement.Activate()
                Else
                    Dim updateBlending As BlendingScheme = Blendings(BlendingScheme.ID)
                    updateBlending.MyBlendingScheme = BlendingScheme
                End If
            End SyncLock
        Catch ex As Exception
            GlobalElements.SendAdminSQLFailure(ex)
            ServerTrace.[Error](ex)
        End Try
    End Sub

    ''' <summary>
    ''' Starts at 1, so an empty table or a failed Compute gives 1; a failure is logged.
    ''' </summary>
    Private Function GetID() As Integer
        GetID = 1
        Try
            SyncLock BlendingScheme_Table
                If BlendingScheme_Table.Rows.Count > 0 Then
                    GetID = CInt(BlendingScheme_Table.Compute("MAX(ID)", "")) + 1
                Else
                    GetID = 1
                End If
            End SyncLock
        Catch ex As Exception
            ServerTrace.[Error](ex)
        End Try
    End Function

    ''' <summary>
    ''' Builds the result under the table lock; if anything throws, the error is logged and the
    ''' function returns Nothing.
    ''' </summary>
    Public Function Get_BlendingSchemes() As Dictionary(Of Integer, Struct_BlendingScheme)
        Try
            Dim List As Dictionary(Of Integer, Struct_BlendingScheme) = New Dictionary(Of Integer, Struct_BlendingScheme)
            SyncLock BlendingScheme_Table
                For Each Element As BlendingScheme In Blendings.Values
                    List.Add(Element.MyBlendingScheme.ID, Element.MyBlendingScheme)
                Next
            End SyncLock
            Get_BlendingSchemes = List
        Catch ex As Exception
            ServerTrace.[Error](ex)
        End Try
    End Function


End Module
