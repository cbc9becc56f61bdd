' Keeps boilerplate text templates in two places: a DataTable that mirrors the BoilerPlates SQL
' table and a ConcurrentDictionary cache keyed by ID, which every read function uses.
' LoadBoilerPlates fills the table and builds the cache. For each language it decodes the protobuf
' byte columns into dictionaries and produces a plain-text preview from the HTML content.
' SaveBoilerPlate and Delete_BoilerPlate change the DataTable under a lock on it, push the changes
' through the data adapter and then update the cache. When a peer server exists and the call is
' not local-only, they also send a replication message to that peer.
Imports System.Collections.Concurrent
Imports wellevex.Serializer
Imports VellaTo
Imports VellaTo.BoilerPlateMessages
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums

Module BoilerPlateAdminTasks

    ''' <summary>
    ''' Holds the SQL rows and also serves as the lock object for every write and for ID allocation.
    ''' </summary>
    Private BoilerPlate_Table As New DataTable
    Private BoilerPlate_DataAdapter As New SqlClient.SqlDataAdapter("Select * from BoilerPlates", SQLConnectionString)
    ''' <summary>
    ''' Builds the INSERT, UPDATE and DELETE commands that the adapter's Update calls run, derived
    ''' from the SELECT * query above.
    ''' </summary>
    Private BoilerPlate_CommandBuilder As New SqlClient.SqlCommandBuilder(BoilerPlate_DataAdapter)
    Public Sub LoadBoilerPlates()
        Try
            ' Clearing first means a reload replaces the rows rather than appending duplicates of
            ' rows already read.
            BoilerPlate_Table.Clear()
            BoilerPlate_DataAdapter.Fill(BoilerPlate_Table)
            ServerTrace.Info(BoilerPlate_Table.Rows.Count, " BoilerPlate Table elements read")
            For Each BoilerPlateRow As DataRow In BoilerPlate_Table.Rows
                ' Each row has its own Try, so a row that fails to convert is logged and skipped
                ' while the remaining rows still load.
                Try
                    Dim BoilerPlate As New Struct_BoilerPlate
                    With BoilerPlate
                        .Name = If(IsDBNull(BoilerPlateRow("Name")), "Unknown", CStr(BoilerPlateRow("Name")))
                        .Description = If(IsDBNull(BoilerPlateRow("Description")), String.Empty, CStr(BoilerPlateRow("Description")))
                        .ID = CInt(BoilerPlateRow("ID"))

                        '.Content
                        If IsDBNull(BoilerPlateRow("Content")) = False Then
                            ' Content maps each language to an HTML string, stored as a
                            ' protobuf-serialized byte array.
                            .Content = ProtoBufSerializer.Deserialize(Of Dictionary(Of Struct_Language, String))(DirectCast(BoilerPlateRow("Content"), Byte()))
                            ' The preview holds one plain-text string per language that appears in
                            ' Content, and an existing entry is overwritten.
                            If .PreviewContent Is Nothing Then .PreviewContent = New Dictionary(Of Struct_Language, String)
                            For Each kvp As KeyValuePair(Of Struct_Language, String) In .Content
                                If not .PreviewContent.ContainsKey(kvp.Key) Then
                                    .PreviewContent.Add(kvp.Key, convertHTMLToPlainText(kvp.Value))
                                Else
                                    .PreviewContent(kvp.Key) = convertHTMLToPlainText(kvp.Value)
                                End If
                            Next
                        End If

                        '.Skills
                        If IsDBNull(BoilerPlateRow("Skills")) = False Then
                            .SkillChannelMap = ProtoBufSerializer.Deserialize(Of Dictionary(Of ChannelType, List(Of Struct_Skill)))(DirectCast(BoilerPlateRow("Skills"), Byte()))
                        End If

                        If IsDBNull(BoilerPlateRow("BestMatchFilterList")) = False Then
                            if .BestMatchFilterList IsNot Nothing Then
                                .BestMatchFilterList = New Dictionary(Of Struct_Language, List(Of struct_BoilerPlateFilterEntry))
                            End If
                            .BestMatchFilterList = ProtoBufSerializer.Deserialize(Of Dictionary(Of Struct_Language, List(Of struct_BoilerPlateFilterEntry)))(
                                DirectCast(BoilerPlateRow("BestMatchFilterList"), Byte()))
                        End If
                    End With
                    ' A reload keeps the existing cache object for a known ID and updates it
                    ' through Update, while a new ID adds an entry.
                    If BoilerPlates.ContainsKey(BoilerPlate.ID) = False Then
                        BoilerPlates.TryAdd(BoilerPlate.ID, BoilerPlate)
                    Else
                        BoilerPlates(BoilerPlate.ID).Update(BoilerPlate)
                    End If

                Catch ex As Exception
                    ServerTrace.Error(ex)
                End Try
            Next

        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Renders the HTML through a DevExpress rich-edit document server and returns its text without
    ''' markup; the Using block disposes the server after each call.
    ''' </summary>
    Private Function convertHTMLToPlainText(html As String) As String
        Using rtfDocument = New DevExpress.XtraRichEdit.RichEditDocumentServer()
            rtfDocument.HtmlText = html
            Return rtfDocument.Text
        End Using
    End Function

    ''' <summary>
    ''' Inserts or updates one template. It returns the same object, which carries the allocated ID
    ''' when a new row was created and localOnly is False.
    ''' </summary>
    Public Function SaveBoilerPlate(BoilerPlate As Struct_BoilerPlate, localOnly As Boolean) As Struct_BoilerPlate
        Try
            SyncLock BoilerPlate_Table
                Dim IsNewBoilerPlate = False
                Dim BoilerPlateRow As DataRow
                ' A non-positive ID or an ID with no matching row both mean insert. For example,
                ' ID 0 creates a new row, and ID 7 with an existing row updates that row.
                If BoilerPlate_Table.Select("ID = " & BoilerPlate.ID).Length = 0 Or
                        BoilerPlate.ID <= 0 Then
                    IsNewBoilerPlate = True
                    BoilerPlateRow = BoilerPlate_Table.NewRow()
                Else
                    IsNewBoilerPlate = False
                    BoilerPlateRow = BoilerPlate_Table.Select("ID = " & BoilerPlate.ID)(0)
                End If
                With BoilerPlate
                    BoilerPlateRow("Name") = .Name
                    BoilerPlateRow("Description") = .Description
                    ' A serialized column is written only when its dictionary is not Nothing, so
                    ' for an existing row a Nothing dictionary leaves the stored bytes as they
                    ' were.
                    If .Content IsNot Nothing Then
                        BoilerPlateRow("Content") = ProtoBufSerializer.Serialize(Of Dictionary(Of Struct_Language, String))(.Content)
                    End If
                    If .SkillChannelMap IsNot Nothing Then
                        BoilerPlateRow("Skills") = ProtoBufSerializer.Serialize(Of Dictionary(Of ChannelType, List(Of Struct_Skill)))(.SkillChannelMap)
                    End If
                    If .BestMatchFilterList IsNot Nothing Then
                        BoilerPlateRow("BestMatchFilterList") = ProtoBufSerializer.Serialize(Of Dictionary(Of Struct_Language, List(Of struct_BoilerPlateFilterEntry)))(.BestMatchFilterList)
                    End If
                    ' When localOnly is True, the row takes the incoming ID as given instead of a
                    ' newly computed one.
                    If localOnly = True Then
                        BoilerPlateRow("ID") = .ID
                    End If
                End With
                If IsNewBoilerPlate = True Then
                    ' The row is added to the table before GetID runs. GetID takes the same lock
                    ' again, which works because SyncLock is re-entrant for the thread that holds
                    ' it.
                    BoilerPlate_Table.Rows.Add(BoilerPlateRow)
                    If localOnly = False Then
                        BoilerPlate.ID = GetID()
                        BoilerPlateRow("ID") = BoilerPlate.ID
                    End If
                End If

                ' Update runs the generated INSERT or UPDATE, and AcceptChanges then marks the
                ' rows unchanged so the next Update does not send them again.
                BoilerPlate_DataAdapter.Update(BoilerPlate_Table)
                BoilerPlate_Table.AcceptChanges()
                'create previewContent
                With BoilerPlate
                    ' The preview is rebuilt after the save, using the same per-language
                    ' HTML-to-text conversion as loading.
                    If .PreviewContent is Nothing Then .PreviewContent = New Dictionary(Of Struct_Language, String)
                    If .Content IsNot Nothing Then
                    For Each kvp As KeyValuePair(Of Struct_Language, String) In .Content
                        If not .PreviewContent.ContainsKey(kvp.Key) Then
                            .PreviewContent.Add(kvp.Key, convertHTMLToPlainText(kvp.Value))
                        Else
                            .PreviewContent(kvp.Key) = convertHTMLToPlainText(kvp.Value)
                        End If
                    Next
                    End If
                End With
                'update coredatacontainer
                If BoilerPlates.ContainsKey(BoilerPlate.ID) = True Then
                    BoilerPlates(BoilerPlate.ID).Update(BoilerPlate)
                Else
                    BoilerPlates.TryAdd(BoilerPlate.ID, BoilerPlate)
                End If
            End SyncLock
            ' Replication happens outside the lock and only after the database write and cache
            ' update inside the Try have succeeded.
            If MasterStandby_PeerServer IsNot Nothing AndAlso localOnly = False Then
                Dim newMessage As New MSG_Set_BoilerPlate
                newMessage.BoilerPlate = BoilerPlate
                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(newMessage)
            End If
        Catch ex As Exception
            ' On failure the admin side is notified and the error is traced. The object is still
            ' returned.
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
        Return BoilerPlate
    End Function

    Public Function Delete_BoilerPlate(TemplateID As Integer, localOnly As Boolean) As Boolean
        Try
            SyncLock BoilerPlate_Table
                ' Every row with the ID is marked deleted. If no row matches, Update does nothing,
                ' but the cache removal, the replication and the True result still happen.
                Dim DeletedRows = BoilerPlate_Table.Select("ID = " & TemplateID)
                For Each DeletedRow In DeletedRows
                    DeletedRow.Delete()
                Next
                BoilerPlate_DataAdapter.Update(BoilerPlate_Table)
                ' After Update has run the DELETE commands, AcceptChanges removes the deleted rows
                ' from the table.
                BoilerPlate_Table.AcceptChanges()
            End SyncLock
            If BoilerPlates.ContainsKey(TemplateID) Then
                BoilerPlates.TryRemove(TemplateID, Nothing)
            End If
            If MasterStandby_PeerServer IsNot Nothing AndAlso localOnly = False Then
                Dim newMessage As New MSG_Delete_BoilerPlate
                newMessage.ID = TemplateID
                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(newMessage)
            End If
            Return True

        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
            ' False signals that the database or replication step threw an exception.
            Return False
        End Try
    End Function

    Public Function GetBoilerPlatesWithContents() As List(Of Struct_BoilerPlate)
        Dim ListofTemplates As New List(Of Struct_BoilerPlate)
        Try

            ' Contains uses the type's equality, so an entry equal to one already collected is
            ' left out of the list.
            For Each BoilerPlate As Struct_BoilerPlate In BoilerPlates.Values
                If ListofTemplates.Contains(BoilerPlate) = False Then
                    ListofTemplates.Add(BoilerPlate)
                End If
            Next
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return ListofTemplates
    End Function

    Public Function GetBoilerPlatesWithContents(Language As Struct_Language) As List(Of Struct_BoilerPlate)
        Dim ListofTemplates As New List(Of Struct_BoilerPlate)
        Try
            For Each BoilerPlate As Struct_BoilerPlate In BoilerPlates.Values
                ' Only templates whose Content has an entry for the requested language are
                ' included. A template whose Content is Nothing is skipped.
                If BoilerPlate.Content IsNot Nothing AndAlso BoilerPlate.Content.ContainsKey(Language) Then
                    If ListofTemplates.Contains(BoilerPlate) = False Then
                        ListofTemplates.Add(BoilerPlate)
                    End If
                End If
            Next
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return ListofTemplates
    End Function

    Public Function GetBoilerPlatesWithoutContents() As List(Of Struct_BoilerPlate)
        Dim ListofTemplates As New List(Of Struct_BoilerPlate)
        Try
            For Each BoilerPlate As Struct_BoilerPlate In BoilerPlates.Values
                ' Each copy gets every field except Content. The dictionaries are reference types,
                ' so the copies share them with the cached entries.
                Dim newTemp = New Struct_BoilerPlate
                With newTemp
                    .BestMatchFilterList = BoilerPlate.BestMatchFilterList
                    .Description = BoilerPlate.Description
                    .ID = BoilerPlate.ID
                    .Name = BoilerPlate.Name
                    .SkillChannelMap = BoilerPlate.SkillChannelMap
                    .PreviewContent = BoilerPlate.PreviewContent
                End With
                ListofTemplates.Add(newTemp)
            Next
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return ListofTemplates
    End Function

    Public Function GetBoilerPlates() As List(Of Struct_BoilerPlate)
        Dim ListofTemplates As New List(Of Struct_BoilerPlate)
        Try

            For Each BoilerPlate As Struct_BoilerPlate In BoilerPlates.Values
                If ListofTemplates.Contains(BoilerPlate) = False Then
                    ListofTemplates.Add(BoilerPlate)
                End If
            Next
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return ListofTemplates
    End Function

    ''' <summary>
    ''' Returns Nothing when the ID is not in the cache.
    ''' </summary>
    Public Function GetBoilerPlate(ID As Integer) As Struct_BoilerPlate
        Try
            If BoilerPlates.ContainsKey(ID) = True Then
                Return BoilerPlates(ID)
            End If
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return Nothing
    End Function
    ''' <summary>
    ''' Allocates the next ID as the table's highest ID plus one, for example 6 when the rows hold
    ''' IDs 3 and 5. It returns 1 when the table is empty or the computation throws.
    ''' </summary>
    Private Function GetID() As Integer
        Dim maxID = 1
        Try
            SyncLock BoilerPlate_Table
                If BoilerPlate_Table.Rows.Count > 0 Then
                    maxID = CInt(BoilerPlate_Table.Compute("MAX(ID)", "")) + 1
                Else
                    maxID = 1
                End If
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return maxID
    End Function

    ''' <summary>
    ''' The cache is keyed by template ID and filled by loading and saving. All the Get functions
    ''' read from it, not from the database.
    ''' </summary>
    Public ReadOnly BoilerPlates As New ConcurrentDictionary(Of Integer, Struct_BoilerPlate)

End Module
