' Keeps call classifications in a DataTable filled from the CallClassification SQL table, and in a
' cache split by direction (inbound or outbound) and keyed by ID. Load_Classifier fills both from
' the database. The save and delete routines write each change to the database through the adapter
' first and only then update the cache. Deletes also strip the ID from every ACD (inbound) or
' campaign (outbound). The batch save treats its argument as the complete set for one skill and
' direction, and deletes cached classifiers of that skill that are absent from it.
Imports VellaTo
Imports System.Data.SqlClient
Module CallClassificationAdminTasks
    ''' <summary>
    ''' The outer key is the direction (True for inbound, False for outbound). The inner dictionary
    ''' maps a classification ID to its ContactClassifier.
    ''' </summary>
    Public Classifiers As New Dictionary(Of Boolean, Dictionary(Of Integer, ContactClassifier))
    ''' <summary>
    ''' Working copy of the database rows. Save_Classifier, Delete_Classification and GetID all lock
    ''' on this object.
    ''' </summary>
    Private Classifier_Table As New DataTable
    Private Classifier_DataAdapter As New SqlClient.SqlDataAdapter("Select * From CallClassification", SQLConnectionString)
    ''' <summary>
    ''' The builder derives insert, update and delete commands from the adapter's select, so that
    ''' Classifier_DataAdapter.Update can write back added, changed and deleted rows.
    ''' </summary>
    Private Classifier_CommandBuilder As New SqlClient.SqlCommandBuilder(Classifier_DataAdapter)
    Sub Load_Classifier()
        Try
            ' Clearing the table before Fill stops reloaded rows from being appended as
            ' duplicates. The Classifiers cache is not cleared, so entries already present are
            ' kept.
            Classifier_Table.Clear()
            Classifier_DataAdapter.Fill(Classifier_Table)
            ACDTrace.Info(Classifier_Table.Rows.Count, " Classifier Table elements read")
            For Each Classifier_Info As DataRow In Classifier_Table.Rows
                Try
                    Dim NewClassifier As New ContactClassifier
                    ' A NULL ForInbound column counts as inbound.
                    Dim ForInbound As Boolean = IsDBNull(Classifier_Info.Item("ForInbound")) OrElse CBool(Classifier_Info.Item("ForInbound"))
                    With NewClassifier.Classification
                        ' NULL columns fall back to -1 for numbers and an empty string for text.
                        .ID = If(IsDBNull(Classifier_Info.Item("ID")), -1, CInt(Classifier_Info.Item("ID")))
                        .Name = If(IsDBNull(Classifier_Info.Item("Name")), "", CStr(Classifier_Info.Item("Name")))
                        .Description = If(IsDBNull(Classifier_Info.Item("Description")), "", CStr(Classifier_Info.Item("Description")))
                        .SkillID = If(IsDBNull(Classifier_Info.Item("SkillID")), -1, CInt(Classifier_Info.Item("SkillID")))
                    End With
                    If Not Classifiers.ContainsKey(ForInbound) Then Classifiers.Add(ForInbound, New Dictionary(Of Integer, ContactClassifier))
                    ' If an ID is already cached for this direction, the first row read wins and
                    ' later rows with that ID are skipped.
                    If Classifiers(ForInbound) Is Nothing OrElse Not Classifiers(ForInbound).ContainsKey(NewClassifier.ID) Then
                        Classifiers(ForInbound).Add(NewClassifier.ID, NewClassifier)
                    End If
                Catch ex As Exception
                    ' A bad row is logged and skipped, so the remaining rows still load.
                    ACDTrace.Error(ex)

                End Try
            Next
            ' Classifiers.Count is the number of direction groups (at most two), not the number of
            ' classifiers.
            ACDTrace.Info(Classifiers.Count, " Classifiers used")
        Catch ex As Exception
            ACDTrace.Error(ex)
        End Try
    End Sub

    Sub Save_Classifier(Classifications As Dictionary(Of Integer, GeneralDefinitions.Struct_Classifier), SkillID As Integer, ForInbound As Boolean, localOnly As Boolean)
        Try
            ' Removals are collected first and deleted afterwards, because Delete_Classification
            ' removes entries from the dictionary being enumerated here.
            Dim RemovedClassifiers As New Dictionary(Of Integer, ContactClassifier)


            If Classifications IsNot Nothing Then
                For Each NewClassifier In Classifications.Values
                    Try
                        ' Each item is saved separately, so one failure is logged without stopping
                        ' the rest.
                        Save_Classifier(NewClassifier, ForInbound, localOnly)
                    Catch ex As Exception
                        ACDTrace.Error(ex)
                    End Try
                Next
                'Find Removed Classifiers
                If Classifiers.ContainsKey(ForInbound) AndAlso Classifiers(ForInbound) IsNot Nothing AndAlso Classifiers(ForInbound).Count > 0 Then
                    For Each Classifier In Classifiers(ForInbound).Values
                        If Classifier.SkillID = SkillID Then
                            Try
                                Dim found As Boolean = False
                                ' Example: skill 5 has cached IDs 3, 4 and 7, and the passed set
                                ' holds 3 and 7. Only 4 is not found, so only 4 is removed.
                                For Each newclassifier In Classifications.Values
                                    If newclassifier.ID = Classifier.ID Then
                                        found = True
                                    End If
                                Next
                                If found = False Then
                                    RemovedClassifiers.Add(Classifier.ID, Classifier)
                                End If
                            Catch ex As Exception
                                ACDTrace.Error(ex)
                            End Try
                        End If
                    Next
                End If

            Else
                ' Passing Nothing removes every cached classifier of this skill and direction.
                ACDTrace.Info("No Classifiers")
                If Classifiers.ContainsKey(ForInbound) AndAlso Classifiers(ForInbound) IsNot Nothing AndAlso Classifiers(ForInbound).Count > 0 Then
                    For Each Classifier In Classifiers(ForInbound).Values
                        If Classifier.SkillID = SkillID Then
                            RemovedClassifiers.Add(Classifier.ID, Classifier)
                        End If
                    Next
                End If
            End If
            'Remove Classifiers
            For Each Classifier In RemovedClassifiers.Values
                ACDTrace.Info("Remove Classification ", Classifier.Name, " ", Classifier.ID)
                Delete_Classification(Classifier.Classification, ForInbound)
            Next
        Catch ex As Exception
            ACDTrace.Error(ex)
        End Try
    End Sub


    Sub Save_Classifier(CallClassification As GeneralDefinitions.Struct_Classifier, ForInbound As Boolean, localOnly As Boolean)
        Try
            SyncLock Classifier_Table

                Dim NewRow As DataRow
                Dim IsNew As Boolean = False

                ' A row is new when no table row has this ID, or when the ID is 0.
                If Classifier_Table.Select("ID = " & CallClassification.ID).Length = 0 Or CallClassification.ID = 0 Then
                    NewRow = Classifier_Table.NewRow()
                    IsNew = True
                Else
                    NewRow = Classifier_Table.Select("ID = " & CallClassification.ID)(0)
                    IsNew = False
                End If
                With CallClassification
                    NewRow.Item("Description") = .Description
                    NewRow.Item("Name") = .Name
                    NewRow.Item("SkillID") = .SkillID
                    NewRow.Item("ForInbound") = ForInbound
                    ' With localOnly, the caller's ID is written as is. Otherwise a new row gets
                    ' its ID from GetID after it is added, and an existing row keeps its ID.
                    If localOnly Then
                        NewRow.Item("ID") = .ID
                    End If
                End With
                If IsNew Then
                    Classifier_Table.Rows.Add(NewRow)
                    If Not localOnly Then
                        ' The row is added before GetID runs, so the table is not empty. Its own
                        ' ID is still unset, so MAX(ID) ignores it. GetID takes the same lock this
                        ' thread already holds, and Monitor locks are reentrant.
                        CallClassification.ID = GetID()
                        NewRow.Item("ID") = CallClassification.ID
                    End If
                End If
                Try
                    Classifier_DataAdapter.Update(Classifier_Table)
                Catch
                    ' RejectChanges undoes every pending table change and the exception is
                    ' rethrown. The outer handler then logs it, so the cache is never updated for
                    ' a failed write.
                    Classifier_Table.RejectChanges()
                    Throw
                End Try
                Classifier_Table.AcceptChanges()
                ' The cache is updated only after the database accepted the change. A new row
                ' becomes a new ContactClassifier under its assigned ID.
                If IsNew Then
                    Dim NewClassifier As New ContactClassifier
                    NewClassifier.Classification = CallClassification
                    If Not Classifiers.ContainsKey(ForInbound) Then Classifiers.Add(ForInbound, New Dictionary(Of Integer, ContactClassifier))
                    If Classifiers.ContainsKey(ForInbound) Then
                        Classifiers(ForInbound).Add(CallClassification.ID, NewClassifier)
                    End If
                Else
                    ' An existing entry is updated in place, so anything holding that
                    ' ContactClassifier sees the new values. This happens only if the entry is
                    ' cached under the direction passed in.
                    If Classifiers.ContainsKey(ForInbound) AndAlso Classifiers(ForInbound).ContainsKey(CallClassification.ID) Then
                        Dim classifier = Classifiers(ForInbound)(CallClassification.ID)
                        classifier.Classification = CallClassification
                    End If
                End If
            End SyncLock
        Catch ex As Exception
            ACDTrace.Error(ex)
        End Try
    End Sub

    Sub Delete_Classification(Classification As GeneralDefinitions.Struct_Classifier, ForInbound As Boolean)
        Try
            SyncLock Classifier_Table

                ' Rows with this ID are deleted if their ForInbound matches the direction or is
                ' NULL, so a NULL-direction row goes away in either direction.
                Dim DelRow() As DataRow = Classifier_Table.Select("ID = " & Classification.ID)
                Dim i As Integer = 0
                While i < DelRow.Length
                    Dim c As DataRow = DelRow(i)
                    If Not IsDBNull(c.Item("ForInbound")) Then
                        If CBool(c.Item("ForInbound")) = ForInbound Then
                            c.Delete()
                        End If
                    Else
                        c.Delete()
                    End If
                    i = i + 1
                End While

                ' If Update throws, the handler below logs it and the cache, ACDs and campaigns
                ' are left unchanged.
                Classifier_DataAdapter.Update(Classifier_Table)
                Classifier_Table.AcceptChanges()

                If Classifiers.ContainsKey(ForInbound) Then
                    If Classifiers(ForInbound) IsNot Nothing Then Classifiers(ForInbound).Remove(Classification.ID)
                End If
                ' Inbound classifications are referenced by ACDs and outbound ones by campaigns,
                ' so only the matching group is searched.
                If ForInbound Then
                    For Each acd In ACDAdminTasks.AllACDs.Values
                        If acd.Call_Classifications IsNot Nothing AndAlso acd.Call_Classifications.ContainsKey(Classification.ID) Then
                            ACDTrace.Info("Remove Classification ", Classification.Name, " from ACD")
                            acd.Call_Classifications.Remove(Classification.ID)
                        End If
                    Next
                Else 'outbound
                    For Each campaign In CampaignAdminTasks.AllCampaigns.Values
                        If campaign.CallClassifications IsNot Nothing AndAlso campaign.CallClassifications.ContainsKey(Classification.ID) Then
                            ACDTrace.Info("Remove Classification ", Classification.Name, " from Campaign")
                            campaign.CallClassifications.Remove(Classification.ID)
                        End If
                    Next
                End If
            End SyncLock

        Catch ex As Exception
            ACDTrace.Error(ex)
        End Try
    End Sub

    Sub Delete_Classifications(Classifications As Dictionary(Of Integer, GeneralDefinitions.Struct_Classifier), ForInbound As Boolean)
        Try
            ' The values are copied to a list before deleting each one. Nothing happens when
            ' Classifications is Nothing.
            Dim RemovedClassifiers As New List(Of GeneralDefinitions.Struct_Classifier)
            If Classifications IsNot Nothing Then
                For Each NewClassifier In Classifications.Values
                    RemovedClassifiers.Add(NewClassifier)
                Next
                'Remove Classifiers
                For Each Classifier In RemovedClassifiers
                    Delete_Classification(Classifier, ForInbound)
                Next
            End If

        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns MAX(ID) + 1 over the table, for example IDs 1, 2 and 5 give 6. It returns 1 for an
    ''' empty table and 0 if Compute throws.
    ''' </summary>
    Private Function GetID() As Integer
        GetID = 0
        Try
            SyncLock Classifier_Table
                If Classifier_Table.Rows.Count > 0 Then
                    ' Compute yields DBNull when no row has an ID yet, which is then treated as 0.
                    Dim MaxID As Object = Classifier_Table.Compute("MAX(ID)", "")
                    GetID = If(IsDBNull(MaxID), 0, CType(MaxID, Integer)) + 1
                Else
                    GetID = 1
                End If
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Function
End Module
