' Shows one grid row per visible skill, paired with an editable list of filter strings, and
' converts between those rows and a dictionary keyed by skill ID. Setting Filters rebuilds the
' bound DataTable from Skills, so Skills must be filled first; reading Filters turns the rows back
' into the dictionary. The display handlers render each list as comma-joined text, or "..." when
' the row has no list. The cell-edit handler gives each Filters cell a popup editor tied to its
' DataRow, and On_Leave writes the edited list back into that row.
Option Explicit On
Option Strict On

Imports myCCControls.FilterClasses
Imports VellaTo
Imports wellevex.Localization

Public Class SkillFilterControl
    ''' <summary>
    ''' Backing store for the grid, shared by the Filters property, the display handlers and
    ''' On_Leave.
    ''' </summary>
    Private FilterTable As New DataTable("MailFilter")
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        FilterTable.Clear()
        With FilterTable.Columns
            ' Storing the whole skill lets the getter read its ID straight from the row.
            .Add("Skill", GetType(GeneralDefinitions.Struct_Skill))
            ' Typed as Object so a cell can hold either a List(Of String) or DBNull.
            .Add("Filters", GetType(Object))
        End With
        FilterDataGrid.DataSource = FilterTable
        FilterGridView.Columns("Skill").BestFit()
        FilterGridView.Columns("Skill").Caption = Localizer.Localize("Skill")
        FilterGridView.Columns("Filters").Caption = Localizer.Localize("Filter")
    End Sub

    ''' <summary>
    ''' The Filters setter builds rows only from this collection, so assigning Filters before Skills
    ''' yields an empty grid.
    ''' </summary>
    Public Property Skills As New KeyedCollection(Of GeneralDefinitions.Struct_Skill)

    <System.ComponentModel.Browsable(False)> _
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Filters As Dictionary(Of Integer, List(Of String))
        Get
            Dim FD As New Dictionary(Of Integer, List(Of String))
            For Each FThis As DataRow In FilterTable.Rows
                ' If two rows carry the same skill ID, only the first is kept.
                If Not FD.ContainsKey(DirectCast(FThis.Item("SKill"), VellaTo.GeneralDefinitions.Struct_Skill).ID) Then
                    ' A Nothing list is stored in the row as DBNull, so such skills come back as
                    ' Nothing: skills 1 and 2 set with {1: ["a"]} read back as {1: ["a"], 2:
                    ' Nothing}.
                    If Not IsDBNull(FThis.Item("Filters")) Then
                        FD.Add(DirectCast(FThis.Item("SKill"), VellaTo.GeneralDefinitions.Struct_Skill).ID, DirectCast(FThis.Item("Filters"), List(Of String)))
                    Else
                        FD.Add(DirectCast(FThis.Item("SKill"), VellaTo.GeneralDefinitions.Struct_Skill).ID, Nothing)
                    End If
                End If
            Next
            Return FD
        End Get
        Set(value As Dictionary(Of Integer, List(Of String)))
            ' Existing rows are always discarded, so an empty Skills collection leaves the grid
            ' empty.
            FilterTable.Rows.Clear()

            If Skills IsNot Nothing AndAlso Skills.Count > 0 Then
                For Each FThis As GeneralDefinitions.Struct_Skill In Skills.Values
                    ' Deleted or private skills get no row, so their entries are dropped from the
                    ' dictionary read back.
                    If Not FThis.Deleted And Not FThis.IsPrivate Then
                        Dim NewRow As DataRow = FilterTable.NewRow
                        NewRow.Item("Skill") = FThis
                        ' Keys in value with no matching visible skill are ignored.
                        If value IsNot Nothing AndAlso value.ContainsKey(FThis.ID) Then
                            NewRow.Item("Filters") = value(FThis.ID)
                        Else
                            NewRow.Item("Filters") = Nothing
                        End If
                        FilterTable.Rows.Add(NewRow)
                    End If
                Next
            End If
        End Set
    End Property

    Private Sub FilterGridView_CustomColumnDisplayText(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CustomColumnDisplayTextEventArgs) Handles FilterGridView.CustomColumnDisplayText
        If e.Column.FieldName = "Filters" Then
            If Not IsDBNull(e.Value) Then
                If e.Value IsNot Nothing Then
                    Dim Ret As String = ""
                    For Each Filter As String In CType(e.Value, List(Of String))
                        Ret &= Filter & ","
                    Next
                    ' Removes the trailing comma: ["a","b"] builds "a,b," and shows "a,b"; an
                    ' empty list shows as blank text.
                    If Ret.Length > 0 Then Ret = Mid(Ret, 1, Ret.Length - 1)
                    e.DisplayText = Ret
                Else
                    e.DisplayText = "..."
                End If
            Else
                e.DisplayText = "..."
            End If
        End If
    End Sub

    Private Sub FilterGridView_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles FilterGridView.CustomDrawCell
        ' Applies the same formatting at paint time as CustomColumnDisplayText.
        If e.Column.FieldName = "Filters" Then
            If Not IsDBNull(e.CellValue) Then
                If e.CellValue IsNot Nothing Then
                    Dim Ret As String = ""
                    For Each Filter As String In CType(e.CellValue, List(Of String))
                        Ret &= Filter & ","
                    Next
                    If Ret.Length > 0 Then Ret = Mid(Ret, 1, Ret.Length - 1)
                    e.DisplayText = Ret
                Else
                    e.DisplayText = "..."
                End If
            Else
                e.DisplayText = "..."
            End If
        End If
    End Sub

    Private Sub FilterGridView_CustomDrawGroupRow(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowObjectCustomDrawEventArgs) Handles FilterGridView.CustomDrawGroupRow
        Try
            ' A failure in the shared group-row helper is logged rather than raised, so painting
            ' continues.
            ListViewHelpers.ListView_CustomDrawGroupRow(sender, e)
        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try
    End Sub


    Private Sub FilterGridView_CustomRowCellEdit(sender As Object, e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs) Handles FilterGridView.CustomRowCellEdit
        If e.Column.FieldName = "Filters" Then
            ' A new popup editor is created only when the cell's editor is not already one;
            ' otherwise the existing editor is retargeted.
            If Not e.RepositoryItem.GetType Is GetType(FilterClasses.FilterPopupControl) Then
                Dim F As New FilterClasses.FilterPopupControl(New BannedNumbersControl)
                AddHandler F.OnLeave, AddressOf On_Leave
                ' On_Leave writes the edited list to the DataRow stored here, so sorting or
                ' filtering the grid does not change which row is updated.
                F.Tag = FilterGridView.GetDataRow(e.RowHandle)
                If Not IsDBNull(e.CellValue) Then
                    F.BN.FilterList = DirectCast(e.CellValue, List(Of String))
                Else
                    F.BN.FilterList = Nothing
                End If
                e.RepositoryItem = F
            Else
                ' The reused editor is pointed at the current row and reloaded with its list.
                e.RepositoryItem.Tag = FilterGridView.GetDataRow(e.RowHandle)
                DirectCast(e.RepositoryItem, FilterClasses.FilterPopupControl).BN.FilterList = If(IsDBNull(e.CellValue), Nothing, DirectCast(e.CellValue, List(Of String)))
            End If
        End If
    End Sub

    Public Sub On_Leave(sender As Object, e As System.EventArgs)
        ' Events from any other sender type are ignored.
        If sender.GetType Is GetType(FilterPopupControl) Then
            Dim RIBase As FilterPopupControl = DirectCast(sender, FilterPopupControl)
            Dim CurRow As DataRow = DirectCast(RIBase.Tag, DataRow)
            ' Writes into the row held in Tag; a Nothing list becomes DBNull and then shows as
            ' "...".
            CurRow.Item("Filters") = RIBase.BN.FilterList
        End If
    End Sub
End Class
