' Edits a mapping from contact data elements to lists of filter strings in a two-column grid
' backed by an in-memory DataTable. The Filters property converts between that dictionary and the
' table rows. While the grid edits a cell, CustomRowCellEdit attaches a popup editor tagged with
' the row handle, and On_Leave uses that tag to write the popup's value back into the row.
' CustomColumnDisplayText renders both object-valued columns as text and shows "..." for empty
' cells.
Imports System.ComponentModel
Imports VellaTo.VisualStyling
Imports FilterClasses
Public Class AttachedDataFilterControl
    ''' <summary>
    ''' This table is the only store behind the grid. Each row holds one element under
    ''' "AttachedData" and its filter list, or DBNull, under "Filters".
    ''' </summary>
    Dim FilterTable As New DataTable("AttachedDataFilter")

    Public Sub New()
        InitializeComponent()
        FilterTable.Clear()
        With FilterTable.Columns
            .Add("AttachedData", GetType(VellaTo.GeneralDefinitions.ContactDataElement))
            ' The column is typed as Object so a List(Of String) can be stored as is; the display
            ' and edit handlers cast it back.
            .Add("Filters", GetType(Object))
        End With
        FilterDataGrid.DataSource = FilterTable
        ' The view's columns take their names from the table columns, so these lookups depend on
        ' the names added above.
        FilterGridView.Columns("AttachedData").Caption = wellevex.Localization.Localizer.Localize("AttachedData")
        FilterGridView.Columns("Filters").Caption = wellevex.Localization.Localizer.Localize("Filter")
    End Sub

    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property Filters As Dictionary(Of VellaTo.GeneralDefinitions.ContactDataElement, List(Of String))
        Get
            Dim retValue As New Dictionary(Of VellaTo.GeneralDefinitions.ContactDataElement, List(Of String))
            ' Rows with no element are skipped. When two rows hold the same element, only the
            ' first row's filters are kept.
            For Each r As DataRow In FilterTable.Rows
                If IsDBNull(r("AttachedData")) Then Continue For
                If retValue.ContainsKey(CType(r("AttachedData"), VellaTo.GeneralDefinitions.ContactDataElement)) = False Then
                    If IsDBNull(r("Filters")) = False Then
                        retValue.Add(CType(r("AttachedData"), VellaTo.GeneralDefinitions.ContactDataElement), CType(r("Filters"), List(Of String)))
                    Else
                        ' An empty filter cell becomes a key mapped to Nothing rather than to an
                        ' empty list.
                        retValue.Add(CType(r("AttachedData"), VellaTo.GeneralDefinitions.ContactDataElement), Nothing)
                    End If
                End If
            Next
            Return retValue
        End Get
        Set(value As Dictionary(Of VellaTo.GeneralDefinitions.ContactDataElement, List(Of String)))
            ' Assigning replaces all rows. Assigning Nothing leaves the grid empty, and Nothing
            ' keys are dropped.
            FilterTable.Rows.Clear()
            If value IsNot Nothing Then
                For Each key As VellaTo.GeneralDefinitions.ContactDataElement In value.Keys
                    If key IsNot Nothing Then
                        Dim nRow As DataRow = FilterTable.NewRow
                        nRow("AttachedData") = key
                        nRow("Filters") = value(key)
                        FilterTable.Rows.Add(nRow)
                    End If
                Next
            End If
        End Set
    End Property


    Private Sub FilterGridView_CustomColumnDisplayText(sender As Object, e As DevExpress.XtraGrid.Views.Base.CustomColumnDisplayTextEventArgs) Handles FilterGridView.CustomColumnDisplayText
        If e.Column.FieldName = "Filters" Then
            If Not IsDBNull(e.Value) Then
                If e.Value IsNot Nothing Then
                    Dim aBack As String = ""
                    ' Joins the entries with commas, so {"12","34"} gives "12,34,", and the
                    ' trailing comma is cut below to leave "12,34". An empty list shows an empty
                    ' cell, not "...".
                    For Each s As String In CType(e.Value, List(Of String))
                        aBack = aBack & s + ","
                    Next
                    If aBack.Length > 0 Then aBack = Mid(aBack, 1, aBack.Length - 1)
                    e.DisplayText = aBack
                Else
                    e.DisplayText = "..."
                End If
            Else
                e.DisplayText = "..."
            End If
        End If
        If e.Column.FieldName = "AttachedData" Then
            If Not IsDBNull(e.Value) Then
                If e.Value IsNot Nothing Then
                    ' Shows the element's Key in place of the object itself.
                    e.DisplayText = CType(e.Value, VellaTo.GeneralDefinitions.ContactDataElement).Key
                Else
                    e.DisplayText = "..."
                End If
            Else
                e.DisplayText = "..."
            End If
        End If
    End Sub

    Private Sub FilterGridView_CustomDrawGroupRow(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowObjectCustomDrawEventArgs) Handles FilterGridView.CustomDrawGroupRow
        Try
            ListViewHelpers.ListView_CustomDrawGroupRow(sender, e)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub FilterGridView_CustomRowCellEdit(sender As Object, e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs) Handles FilterGridView.CustomRowCellEdit
        If e.Column.FieldName = "Filters" Then
            ' This is an exact type check. A new popup is built only when the current editor is
            ' not already a FilterPopupControl; otherwise the existing one is refilled with the
            ' cell's list.
            If e.RepositoryItem.GetType IsNot GetType(FilterPopupControl) Then
                Dim BN As New BannedNumbersControl
                BN.ShowCascadedMatch = True
                Dim PopCtrl As New FilterPopupControl(BN)
                AddHandler PopCtrl.OnLeave, AddressOf On_Leave
                ' On_Leave uses the row handle stored in Tag to find the row to update.
                PopCtrl.Tag = e.RowHandle
                If IsDBNull(e.CellValue) = False Then
                    PopCtrl.BN.FilterList = CType(e.CellValue, List(Of String))
                Else
                    PopCtrl.BN.FilterList = Nothing
                End If
                e.RepositoryItem = PopCtrl
            Else
                CType(e.RepositoryItem, FilterPopupControl).BN.FilterList = CType(e.CellValue, List(Of String))
            End If
        End If
        If e.Column.FieldName = "AttachedData" Then
            If e.RepositoryItem.GetType IsNot GetType(AttachedDataPopupControl) Then
                Try
                    Dim PopCtrl As New AttachedDataPopupControl(New AttachedDataControl)
                    AddHandler PopCtrl.OnLeave, AddressOf On_Leave
                    PopCtrl.Tag = e.RowHandle
                    If IsDBNull(e.CellValue) = False Then
                        PopCtrl.AttachedDataControl.AttachedData = CType(e.CellValue, VellaTo.GeneralDefinitions.ContactDataElement)
                    Else
                        PopCtrl.AttachedDataControl.AttachedData = Nothing
                    End If
                    e.RepositoryItem = PopCtrl
                Catch ex As Exception

                End Try
            Else
                CType(e.RepositoryItem, AttachedDataPopupControl).AttachedDataControl.AttachedData = CType(e.CellValue, VellaTo.GeneralDefinitions.ContactDataElement)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Handles OnLeave for both popup types. The sender's type picks the column and the Tag set in
    ''' CustomRowCellEdit picks the row, so the popup's current value is written back into the
    ''' DataTable.
    ''' </summary>
    Public Sub On_Leave(ByVal sender As Object, ByVal e As EventArgs)
        If sender.GetType Is GetType(FilterPopupControl) Then
            Dim FilterCtrl As FilterPopupControl = CType(sender, FilterPopupControl)
            Dim vRow As DataRow = FilterGridView.GetDataRow(CInt(FilterCtrl.Tag))
            vRow.Item("Filters") = FilterCtrl.BN.FilterList
        End If
        If sender.GetType Is GetType(AttachedDataPopupControl) Then
            Dim ADataCtrl As AttachedDataPopupControl = CType(sender, AttachedDataPopupControl)
            Dim vRow As DataRow = FilterGridView.GetDataRow(CInt(ADataCtrl.Tag))
            vRow.Item("AttachedData") = ADataCtrl.AttachedDataControl.AttachedData
        End If
    End Sub

End Class
