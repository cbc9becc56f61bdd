' Keeps an in-memory copy of the CampaignHolidays table and uses it to read and write the links
' between campaigns and holidays. Load_CampaignHolidays fills the cache and Get_CampaignHolidays
' reads from it. The save and delete routines change cached rows and write them to the database
' through the adapter, using commands generated by the command builder. Every public routine locks
' the shared table, and errors are logged rather than rethrown.
Option Explicit On
Option Strict On

Imports VellaTo.GeneralDefinitions
Imports wellevex.CoreLib
Imports System.Data.SqlClient

Module CampaignHolidayAdminTasks

    ''' <summary>
    ''' Shared cache that also serves as the lock object; after each Update plus AcceptChanges its
    ''' rows match what was written.
    ''' </summary>
    Private CampaignHolidays_Table As New DataTable
    Private CampaignHolidays_DataAdapter As New SqlDataAdapter("Select * from CampaignHolidays", GlobalElements.SQLConnectionString)
    ''' <summary>
    ''' Generates insert, update and delete commands from the adapter's select so that Update can
    ''' write row changes back.
    ''' </summary>
    Private CampaignHolidays_CommandBuilder As New SqlCommandBuilder(CampaignHolidays_DataAdapter)
    Public Sub Load_CampaignHolidays()
        Try
            SyncLock CampaignHolidays_Table
                ' Clearing before Fill makes a reload replace the cache instead of adding rows to
                ' it.
                CampaignHolidays_Table.Clear()
                CampaignHolidays_DataAdapter.Fill(CampaignHolidays_Table)
                GlobalElements.ServerTrace.Info(CampaignHolidays_Table.Rows.Count, " CampaignHolidays Table elements read")
            End SyncLock
        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Returns cached holidays for one campaign, keyed by HolidayID, and keeps the first row when a
    ''' HolidayID repeats. On an error the partly built dictionary is returned, so an unknown
    ''' campaign or a failure gives an empty or partial result, not Nothing.
    ''' </summary>
    Public Function Get_CampaignHolidays(ByVal CampaignID As Integer) As Dictionary(Of Integer, Struct_SkillHoliday)

        Dim List As New Dictionary(Of Integer, Struct_SkillHoliday)
        Try
            SyncLock CampaignHolidays_Table
            For Each CRow As DataRow In CampaignHolidays_Table.Select("CampaignID = " & CampaignID.ToString)
                Dim Holiday As New Struct_SkillHoliday
                Holiday.ID = CInt(CRow("ID"))
                Holiday.HolidayID = CInt(CRow("HolidayID"))
                Holiday.SkillID = CInt(CRow("CampaignID")) 'actual CampaignID
                If Not List.ContainsKey(Holiday.HolidayID) Then List.Add(Holiday.HolidayID, Holiday)
            Next
            End SyncLock
        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try
        Return List

    End Function

    ''' <summary>
    ''' Replaces a campaign's holidays by deleting all of its rows, then writing one row per
    ''' holiday. When localOnly is set, each holiday keeps its own ID; otherwise each new row takes
    ''' its ID from GetID.
    ''' </summary>
    Public Sub Save_CampaignHolidays(ByVal Campaign As Struct_Campaign, localOnly As Boolean)
        Try
            SyncLock CampaignHolidays_Table
                ' The lock is already held here; Delete_CampaignHolidays takes the same lock
                ' again, which the reentrant SyncLock allows.
                Delete_CampaignHolidays(Campaign)
                If Campaign Is Nothing OrElse Campaign.Holidays Is Nothing Then
                    GlobalElements.CampaignTrace.Info("No Holidays")
                    Return
                End If
                For Each Holiday As Struct_SkillHoliday In Campaign.Holidays.Values
                    Dim CRow As DataRow
                    Dim NewFlag As Boolean = False
                    ' The lookup filters on Campaign.ID, while the row stores the holiday's
                    ' SkillID. Because the campaign's rows were just deleted, this usually finds
                    ' nothing and a new row is created.
                    If CampaignHolidays_Table.Select("HolidayID = " & Holiday.HolidayID & " and CampaignID = " & CStr(Campaign.ID)).Length = 0 Then
                        CRow = CampaignHolidays_Table.NewRow
                        NewFlag = True
                    Else
                        CRow = CampaignHolidays_Table.Select("HolidayID = " & Holiday.HolidayID & " and CampaignID = " & CStr(Campaign.ID))(0)
                        NewFlag = False
                    End If
                    With Holiday
                        CRow.Item("HolidayID") = .HolidayID
                        'actual CampaignID
                        CRow.Item("CampaignID") = .SkillID

                        ' Don't change ID information if not a brand new item.
                        ' If localonly, new items already have checkout id. just map it.
                        If localOnly Then CRow.Item("ID") = .ID
                    End With

                    If NewFlag Then
                        CampaignHolidays_Table.Rows.Add(CRow)
                        If Not localOnly Then
                            ' get a new ID assigned to the new record. !!! ONLY FOR NEW RECORD
                            Holiday.ID = GetID()
                            CRow("ID") = Holiday.ID
                        End If
                    End If
                    ' Update and AcceptChanges run once per holiday. If one write throws, the loop
                    ' stops and the holidays before it stay saved.
                    CampaignHolidays_DataAdapter.Update(CampaignHolidays_Table)
                    CampaignHolidays_Table.AcceptChanges()
                Next
            End SyncLock
        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Marks each of the campaign's rows as deleted, then Update sends the DELETE commands and
    ''' AcceptChanges drops those rows from the cache.
    ''' </summary>
    Public Sub Delete_CampaignHolidays(ByVal Campaign As Struct_Campaign)
        Try
            SyncLock CampaignHolidays_Table
                Try
                    For Each CRow As DataRow In CampaignHolidays_Table.Select("CampaignID = " & CStr(Campaign.ID))
                        CRow.Delete()
                    Next
                    CampaignHolidays_DataAdapter.Update(CampaignHolidays_Table)
                    CampaignHolidays_Table.AcceptChanges()
                Catch ex As Exception
                    GlobalElements.ServerTrace.Error(ex)
                End Try
            End SyncLock
        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Same as the overload above, but takes the campaign ID directly.
    ''' </summary>
    Public Sub Delete_CampaignHolidays(ByVal CampaignID As Integer)
        Try
            SyncLock CampaignHolidays_Table
                Try
                    For Each CRow As DataRow In CampaignHolidays_Table.Select("CampaignID = " & CStr(CampaignID))
                        CRow.Delete()
                    Next
                    CampaignHolidays_DataAdapter.Update(CampaignHolidays_Table)
                    CampaignHolidays_Table.AcceptChanges()
                Catch ex As Exception
                    GlobalElements.ServerTrace.Error(ex)
                End Try
            End SyncLock
        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Removes one holiday from every campaign by matching HolidayID against the calendar entry's
    ''' ID.
    ''' </summary>
    Public Sub Delete_CampaignHolidays(Holiday As Struct_HolidayCalendar)
        Try
            SyncLock CampaignHolidays_Table
                Try
                    For Each CRow As DataRow In CampaignHolidays_Table.Select("HolidayID = " & CStr(Holiday.ID))
                        CRow.Delete()
                    Next
                    CampaignHolidays_DataAdapter.Update(CampaignHolidays_Table)
                    CampaignHolidays_Table.AcceptChanges()
                Catch ex As Exception
                    GlobalElements.ServerTrace.Error(ex)
                End Try
            End SyncLock
        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' The next ID is the largest cached ID plus one, so IDs 3, 7 and 12 give 13, and an empty
    ''' table gives 1. Only cached rows are counted, so the result depends on the cache holding the
    ''' whole table.
    ''' </summary>
    Private Function GetID() As Integer
        Dim NewID As Integer = 1

        Try
            SyncLock CampaignHolidays_Table
                ' Generate new primary key set to max(ID)+1
                If CampaignHolidays_Table.Rows.Count > 0 Then
                    NewID = CInt(CampaignHolidays_Table.Compute("MAX(ID)", "")) + 1
                Else
                    NewID = 1
                End If
            End SyncLock
        Catch ex As Exception
            GlobalElements.ServerTrace.Error(ex)
        End Try

        Return NewID

    End Function

End Module
