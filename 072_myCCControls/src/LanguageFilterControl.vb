' Edits a list of filter strings for each language in a grid bound to FilterTable. Setting Filters
' rebuilds one row for each usable entry in Languages, so Languages must be filled before Filters
' is assigned. Reading Filters turns the rows back into a dictionary keyed by language ID. A
' filter cell is edited through a FilterPopupControl whose Tag holds the row being edited, and
' On_Leave copies the popup's list back into that row. Two display handlers show a list as
' comma-separated text, or "..." when the cell has no list.
Imports DevExpress.XtraGrid.Views.Grid.ViewInfo
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraGrid
Imports wellevex.Localization
Imports VellaTo
Imports wellevex.EMail.MailClasses

Public Class LanguageFilterControl
    ''' <summary>
    ''' Holds one row per language; the "Filters" cell holds a List(Of String) or a null value.
    ''' </summary>
    Private FilterTable As New DataTable("MailFilter")

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property Languages As New KeyedCollection(Of GeneralDefinitions.Struct_Language)

    Sub New()
        InitializeComponent()

        FilterTable.Clear()
        With FilterTable.Columns
            .Add("Language", GetType(GeneralDefinitions.Struct_Language))
            ' The column is typed Object so that a List(Of String) can be stored in it unchanged.
            .Add("Filters", GetType(Object))
        End With
        FilterDataGrid.DataSource = FilterTable

        ' Columns are looked up by field name, which matches the FilterTable column names.
        FilterGridView.Columns("Language").BestFit()
        FilterGridView.Columns("Language").Caption = Localizer.Localize("Language")
        FilterGridView.Columns("Filters").Caption = Localizer.Localize("Filter")
    End Sub

    <System.ComponentModel.Browsable(False), System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property Filters As Dictionary(Of Integer, List(Of String))
        Get
            Dim x As New Dictionary(Of Integer, List(Of String))
            For Each R As DataRow In FilterTable.Rows
                ' If two rows share a language ID, the first row wins and the later ones are
                ' skipped.
                If Not x.ContainsKey(CType(R("Language"), GeneralDefinitions.Struct_Language).ID) Then
                    ' A DBNull or Nothing cell maps to a Nothing entry, so {ID 1, [a,b]} and {ID
                    ' 2, DBNull} yield {1: [a,b], 2: Nothing}.
                    If Not IsDBNull(R("Filters")) Then
                        x.Add(CType(R("Language"), GeneralDefinitions.Struct_Language).ID, CType(R("Filters"), List(Of String)))
                    Else
                        x.Add(CType(R("Language"), GeneralDefinitions.Struct_Language).ID, Nothing)
                    End If
                End If
            Next
            Return x
        End Get
        Set(value As Dictionary(Of Integer, List(Of String)))
            ' Existing rows are dropped first; if Languages is empty, the table stays empty and
            ' the assigned value is lost.
            FilterTable.Rows.Clear()
            If Not Me.Languages Is Nothing AndAlso Me.Languages.Count > 0 Then
                For Each V As GeneralDefinitions.Struct_Language In Me.Languages.Values
                    ' Deleted and private languages get no row, so their entries in value are not
                    ' kept by a later read.
                    If Not V.Deleted And Not V.IsPrivate Then
                        Dim DR As DataRow = FilterTable.NewRow
                        DR("Language") = V
                        ' A language with no key in value, or a value of Nothing, gets an empty
                        ' Filters cell.
                        If Not value Is Nothing AndAlso value.ContainsKey(V.ID) Then
                            DR("Filters") = value(V.ID)
                        Else
                            DR("Filters") = Nothing
                        End If
                        FilterTable.Rows.Add(DR)
                    End If
                Next
            End If
        End Set
    End Property

    Private Sub FilterGridView_CustomColumnDisplayText(sender As Object, e As DevExpress.XtraGrid.Views.Base.CustomColumnDisplayTextEventArgs) Handles FilterGridView.CustomColumnDisplayText
        ' Joins the list with commas and trims the final comma, so [de, en] builds "de,en," and
        ' shows "de,en". An empty list shows as blank text, not "...".
        If e.Column.FieldName = "Filters" Then
            If Not IsDBNull(e.Value) Then
                If Not e.Value Is Nothing Then
                    Dim A As String = ""
                    For Each Z As String In CType(e.Value, List(Of String))
                        A += Z + ","
                    Next

                    If A.Length > 0 Then A = Mid(A, 1, A.Length - 1)

                    e.DisplayText = A
                Else
                    e.DisplayText = "..."
                End If
            Else
                e.DisplayText = "..."
            End If
        End If
    End Sub

    Private Sub FilterGridView_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles FilterGridView.CustomDrawCell
        ' Applies the same formatting as CustomColumnDisplayText when the cell is drawn.
        If e.Column.FieldName = "Filters" Then
            If Not IsDBNull(e.CellValue) Then
                If Not e.CellValue Is Nothing Then
                    Dim A As String = ""
                    For Each Z As String In CType(e.CellValue, List(Of String))
                        A += Z + ","
                    Next

                    If A.Length > 0 Then A = Mid(A, 1, A.Length - 1)

                    e.DisplayText = A
                Else
                    e.DisplayText = "..."
                End If
            Else
                e.DisplayText = "..."
            End If
        End If
    End Sub

    Private Sub FilterGridView_CustomRowCellEdit(sender As Object, e As DevExpress.XtraGrid.Views.Grid.CustomRowCellEditEventArgs) Handles FilterGridView.CustomRowCellEdit
        If e.Column.FieldName = "Filters" Then
            ' A new popup wrapping a BannedNumbersControl is built only when the cell's editor is
            ' not already a FilterPopupControl. Otherwise the existing popup is pointed at the
            ' current row and list.
            If Not (e.RepositoryItem.GetType Is GetType(FilterClasses.FilterPopupControl)) Then
                Dim RepositoryItem As New FilterClasses.FilterPopupControl(New BannedNumbersControl)

                AddHandler RepositoryItem.OnLeave, AddressOf On_Leave
                ' On_Leave writes back into this data row, which stays the same whatever the grid
                ' sort or filter order.
                RepositoryItem.Tag = FilterGridView.GetDataRow(e.RowHandle)

                ' A DBNull cell is handed to the popup as Nothing.
                If Not IsDBNull(e.CellValue) Then
                    RepositoryItem.BN.FilterList = CType(e.CellValue, List(Of String))
                Else
                    RepositoryItem.BN.FilterList = Nothing
                End If
                e.RepositoryItem = RepositoryItem
            Else
                e.RepositoryItem.Tag = FilterGridView.GetDataRow(e.RowHandle)
                CType(e.RepositoryItem, FilterClasses.FilterPopupControl).BN.FilterList = If(IsDBNull(e.CellValue), Nothing, CType(e.CellValue, List(Of String)))
            End If
        End If
    End Sub

    Sub On_Leave(sender As Object, e As System.EventArgs)
        ' Senders that are not a FilterPopupControl are ignored.
        If sender.GetType Is GetType(FilterClasses.FilterPopupControl) Then
            With CType(sender, FilterClasses.FilterPopupControl)
                Dim DR As DataRow = CType(.Tag, DataRow)
                ' Writes the popup's list back, even when it is Nothing, into the row that
                ' CustomRowCellEdit last stored in Tag.
                DR("Filters") = .BN.FilterList
            End With
        End If
    End Sub
End Class
