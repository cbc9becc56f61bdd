Imports System.Data.SqlClient
Imports VellaTo
Imports VellaTo.GeneralDefinitions

''' <summary>
''' Spell-checker dictionaries: the DataTable mirrors the SpellCheckerDictionaries table and backs
''' every save. The list without contents leaves out the dictionary and affix bytes.
''' </summary>
Module SpellCheckerDictionariesAdminTasks

    Private SpellCheckerDictionary_Table As New DataTable
    Private SpellCheckerDictionary_DataAdapter As New SqlDataAdapter("Select * from SpellCheckerDictionaries", SQLConnectionString)
    Private SpellCheckerDictionary_CommandBuilder As New SqlCommandBuilder(SpellCheckerDictionary_DataAdapter)

    Public Sub Load_SpellCheckerDictionaries()
        Try
            SyncLock SpellCheckerDictionary_Table
                SpellCheckerDictionary_Table.Clear()
                SpellCheckerDictionary_DataAdapter.Fill(SpellCheckerDictionary_Table)
            End SyncLock
            ServerTrace.Info(SpellCheckerDictionary_Table.Rows.Count, " SpellCheckerDictionary elements loaded")
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
    End Sub

    Public Function Get_SpellCheckerDictionaries_WithoutContents() As List(Of Struct_SpellCheckerDictionary)
        Return Get_SpellCheckerDictionaries(False)
    End Function

    Public Function Get_SpellCheckerDictionaries_WithContents() As List(Of Struct_SpellCheckerDictionary)
        Return Get_SpellCheckerDictionaries(True)
    End Function

    ''' <summary>
    ''' Returns Nothing for an unknown ID.
    ''' </summary>
    Public Function Get_SpellCheckerDictionary(ByVal ID As Integer) As Struct_SpellCheckerDictionary
        Try
            SyncLock SpellCheckerDictionary_Table
                Dim Rows As DataRow() = SpellCheckerDictionary_Table.Select("ID = " & ID)
                If Rows.Length > 0 Then Return ToSpellCheckerDictionary(Rows(0), True)
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return Nothing
    End Function

    Public Sub Save_SpellCheckerDictionary(ByVal SpellCheckerDictionary As Struct_SpellCheckerDictionary, ByVal localOnly As Boolean)
        Try
            SyncLock SpellCheckerDictionary_Table
                Dim NewRecord As Boolean = SpellCheckerDictionary.ID = 0 OrElse SpellCheckerDictionary_Table.Select("ID = " & SpellCheckerDictionary.ID).Length = 0
                Dim Row As DataRow = If(NewRecord, SpellCheckerDictionary_Table.NewRow, SpellCheckerDictionary_Table.Select("ID = " & SpellCheckerDictionary.ID)(0))
                With SpellCheckerDictionary
                    Row("Culture") = If(.Culture, CObj(DBNull.Value))
                    Row("Name") = If(.Name, CObj(DBNull.Value))
                    Row("Dictionary") = If(.Dictionary, CObj(DBNull.Value))
                    Row("Affix") = If(.Affix, CObj(DBNull.Value))
                    Row("WordCount") = .WordCount
                    Row("DictionaryOriginalName") = If(.DictionaryOriginalName, CObj(DBNull.Value))
                    ' With localOnly the caller's ID is kept; otherwise a new row gets the next free ID.
                    If localOnly Then Row("ID") = .ID
                End With
                If NewRecord Then
                    If Not localOnly Then
                        Row("ID") = GetID()
                        SpellCheckerDictionary.ID = Row("ID")
                    End If
                    SpellCheckerDictionary_Table.Rows.Add(Row)
                End If
                SpellCheckerDictionary_DataAdapter.Update(SpellCheckerDictionary_Table)
                SpellCheckerDictionary_Table.AcceptChanges()
            End SyncLock
            If MasterStandby_PeerServer IsNot Nothing AndAlso Not localOnly Then
                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(New SpellCheckerDictionaryMessages.MSG_Save_SpellCheckerDictionary With {.SpellCheckerDictionary = SpellCheckerDictionary})
            End If
        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns False for an unknown ID or when the database delete fails.
    ''' </summary>
    Public Function Delete_SpellCheckerDictionary(ByVal ID As Integer, ByVal localOnly As Boolean) As Boolean
        Try
            SyncLock SpellCheckerDictionary_Table
                Dim Rows As DataRow() = SpellCheckerDictionary_Table.Select("ID = " & ID)
                If Rows.Length = 0 Then Return False
                For Each Row In Rows
                    Row.Delete()
                Next
                SpellCheckerDictionary_DataAdapter.Update(SpellCheckerDictionary_Table)
                SpellCheckerDictionary_Table.AcceptChanges()
            End SyncLock
            If MasterStandby_PeerServer IsNot Nothing AndAlso Not localOnly Then
                MasterStandby_PeerServer.Send_Admin_ReplicationMessage(New SpellCheckerDictionaryMessages.MSG_Delete_SpellCheckerDictionary With {.ID = ID})
            End If
            Return True
        Catch ex As Exception
            SendAdminSQLFailure(ex)
            ServerTrace.Error(ex)
        End Try
        Return False
    End Function

    Private Function Get_SpellCheckerDictionaries(ByVal WithContents As Boolean) As List(Of Struct_SpellCheckerDictionary)
        Dim Result As New List(Of Struct_SpellCheckerDictionary)
        Try
            SyncLock SpellCheckerDictionary_Table
                For Each Row As DataRow In SpellCheckerDictionary_Table.Rows
                    Result.Add(ToSpellCheckerDictionary(Row, WithContents))
                Next
            End SyncLock
        Catch ex As Exception
            ServerTrace.Error(ex)
        End Try
        Return Result
    End Function

    Private Function ToSpellCheckerDictionary(ByVal Row As DataRow, ByVal WithContents As Boolean) As Struct_SpellCheckerDictionary
        Dim Result As New Struct_SpellCheckerDictionary
        With Result
            .ID = Row("ID")
            If Not IsDBNull(Row("Culture")) Then .Culture = Row("Culture")
            If Not IsDBNull(Row("Name")) Then .Name = Row("Name")
            If Not IsDBNull(Row("WordCount")) Then .WordCount = Row("WordCount")
            If Not IsDBNull(Row("DictionaryOriginalName")) Then .DictionaryOriginalName = Row("DictionaryOriginalName")
            If WithContents Then
                If Not IsDBNull(Row("Dictionary")) Then .Dictionary = Row("Dictionary")
                If Not IsDBNull(Row("Affix")) Then .Affix = Row("Affix")
            End If
        End With
        Return Result
    End Function

    Private Function GetID() As Integer
        ' An empty table starts IDs at 1.
        If SpellCheckerDictionary_Table.Rows.Count = 0 Then Return 1
        Return CType(SpellCheckerDictionary_Table.Compute("MAX(ID)", ""), Integer) + 1
    End Function

End Module
