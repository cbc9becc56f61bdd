' Shows one grid row per ChannelType holding the parallelism allowed for that channel, and
' converts between the grid and a ChannelAvailabilityConfiguration. Setting the property stores
' the configuration, and UpdateTable rebuilds the rows from it. Reading the property builds a new
' configuration from the current cell values. Total is pinned to 1 in both directions and its cell
' is locked against editing. Max carries MaxTotalChannels instead of a per-channel limit.
Imports System.ComponentModel
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports DevExpress.XtraGrid.Views.Base

Public Class ChannelAvailibilityConfigurationControl
    Private Table As New DataTable
    Private _ChannelAvailabilityConfiguration As ChannelAvailabilityConfiguration
    Public Sub New()
        InitializeComponent()

        With Table.Columns
            .Add("Channel", GetType(ChannelType))
            .Add("Parallelism", GetType(Integer))
        End With
        GridControl.DataSource = Table
        ' Channel identifies each row and is matched by Table.Select in the property getter, so
        ' users may edit only Parallelism.
        GridView.Columns("Channel").OptionsColumn.AllowEdit = False
    End Sub

    Public Sub UpdateTable()
        Try
            ' Clearing first keeps repeated updates from adding a second row per channel. If the
            ' stored configuration is Nothing or a lookup throws, the loop stops at that row and
            ' the rows added so far remain.
            Table.Rows.Clear()
            For Each ChannelType As ChannelType In [System].Enum.GetValues(GetType(ChannelType))
                Dim newrow = Table.NewRow()
                newrow("Channel") = ChannelType

                If ChannelType = ChannelType.Total Then
                    newrow("Parallelism") = 1
                ElseIf ChannelType = ChannelType.Max Then
                    newrow("Parallelism") = _ChannelAvailabilityConfiguration.MaxTotalChannels
                Else
                    newrow("Parallelism") = _ChannelAvailabilityConfiguration.MaxChannels(ChannelType)
                End If
                Table.Rows.Add(newrow)
            Next
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    Private Sub GridView_CustomDrawCell(sender As Object, e As RowCellCustomDrawEventArgs) Handles GridView.CustomDrawCell
        If e.Column.FieldName = "Channel" Then
            ' Max gets its own localized label, while every other value, Total included, is shown
            ' through the localizer for its enum value.
            If CInt(e.CellValue) = ChannelType.Max Then
                e.DisplayText = wellevex.Localization.Localizer.Localize("Max")
            Else
                If CInt(e.CellValue) = ChannelType.Total Then
                    e.DisplayText = wellevex.Localization.Localizer.Localize(CType(e.CellValue, ChannelType))
                Else
                    e.DisplayText = wellevex.Localization.Localizer.Localize(CType(e.CellValue, ChannelType))
                End If
            End If
        End If
    End Sub

    Private Sub GridView_ShowingEditor(sender As Object, e As CancelEventArgs) Handles GridView.ShowingEditor
        Try
            If GridView.FocusedColumn.FieldName = "Parallelism" Then
                Dim RowData As DataRow = GridView.GetDataRow(GridView.FocusedRowHandle)
                ' Blocking the editor keeps Total at the 1 written by UpdateTable, which matches
                ' the fixed 1 the getter returns.
                If CInt(RowData("Channel")) = ChannelType.Total Then
                    e.Cancel = True
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property ChannelAvailabilityConfiguration As ChannelAvailabilityConfiguration
        Get
            Dim RetVal As New ChannelAvailabilityConfiguration
            For Each ChannelType As ChannelType In [System].Enum.GetValues(GetType(ChannelType))
                If ChannelType = ChannelType.Max Then
                    ' Each lookup takes the first row whose Channel equals the numeric enum value.
                    ' The table must therefore hold a row for every channel type, which is true
                    ' once UpdateTable has run through the setter.
                    RetVal.MaxTotalChannels = CInt(Table.Select("Channel = " & CInt(ChannelType))(0)("Parallelism"))
                ElseIf ChannelType = ChannelType.Total Then
                    RetVal.MaxChannels(ChannelType) = 1
                Else
                    RetVal.MaxChannels(ChannelType) = CInt(Table.Select("Channel = " & CInt(ChannelType))(0)("Parallelism"))
                End If
            Next
            Return RetVal
        End Get
        Set(ByVal value As ChannelAvailabilityConfiguration)
            _ChannelAvailabilityConfiguration = value
            UpdateTable()
        End Set
    End Property
End Class
