' Edits a per-language list of best-match filters, each a filter string with an integer relevance,
' through a grid bound to a private DataTable. Setting BestMatchFilters hands the dictionary to
' CreateTable, which rebuilds the table's three columns, adds one row per entry, binds the table
' to the grid and attaches a language combo box and a numeric relevance editor. Reading the
' property commits pending grid edits and folds the rows back into a dictionary keyed by language.
' AdminAPI must be assigned before the setter is used, because CreateTable changes nothing while
' AdminAPI is Nothing, and the language choices come from it.
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.GeneralTrace
Imports DevExpress.Data
Imports DevExpress.XtraEditors.Repository
Imports wellevex.Localization.Localizer

Public Class BestMatchFilterTable

    ''' <summary>
    ''' Backing store of the grid; the column names Language, BestMatchFilter and FilterRelevance
    ''' are the keys that both CreateTable and the property getter rely on.
    ''' </summary>
    Private fz As New DataTable
    Friend WithEvents AdminAPI As wellevex.AdminAPI
    Private _Skills As New Generic.Dictionary(Of Struct_Language, Generic.List(Of String))

#Region "Constructor"

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.


    End Sub

#End Region

#Region "Properties"

    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property BestMatchFilters As Generic.Dictionary(Of Struct_Language, Generic.List(Of struct_BoilerPlateFilterEntry))
        Get
            ' Built fresh on each read, so the caller gets a new dictionary rather than one shared
            ' with the control.
            Dim content As New Generic.Dictionary(Of Struct_Language, Generic.List(Of struct_BoilerPlateFilterEntry))
            Try
                ' Committing first removes rows deleted in the grid from Rows, so the loop below
                ' never reads a row in the Deleted state.
                fz.AcceptChanges()
            Catch ex As Exception
                Trace.Error(ex)
            End Try
            Try
                For Each row As DataRow In fz.Rows
                    With content
                        ' A language gets a key even when its row lacks a filter or relevance, so
                        ' a row with language L and an empty filter yields L mapped to an empty
                        ' list; rows without a language are skipped entirely.
                        If Not IsDBNull(row("Language")) AndAlso Not .ContainsKey(CType(row("Language"), Struct_Language)) Then
                            .Add(CType(row("Language"), Struct_Language), New Generic.List(Of struct_BoilerPlateFilterEntry))
                        End If
                        ' Only complete rows become entries, e.g. language L, filter "abc",
                        ' relevance 5 adds {abc, 5} to L's list; entries keep table order.
                        If Not IsDBNull(row("Language")) AndAlso Not IsDBNull(row("BestMatchFilter")) AndAlso Not IsDBNull(row("FilterRelevance")) Then
                            Dim dpl As New struct_BoilerPlateFilterEntry
                            dpl.Filter = CType(row("BestMatchFilter"), String)
                            dpl.Relevance = CType(row("FilterRelevance"), Integer)
                            .Item(CType(row("Language"), Struct_Language)).Add(dpl)
                        End If
                    End With
                Next
            Catch ex As Exception
                Trace.Error(ex)
            End Try
            Return content
        End Get
        Set(ByVal value As Generic.Dictionary(Of Struct_Language, Generic.List(Of struct_BoilerPlateFilterEntry)))
            CreateTable(value)
        End Set
    End Property

#End Region

#Region "Methods"

    Public Sub CreateTable(ByVal BestMatchFilters As Generic.Dictionary(Of Struct_Language, Generic.List(Of struct_BoilerPlateFilterEntry)))
        ' The rebuild runs inside the lambda given to BeginInvokeIfRequired, and each failure is
        ' only traced, so the setter returns without reporting errors.
        Me.BeginInvokeIfRequired(Sub()
                                     Try
                                         If AdminAPI Is Nothing Then Exit Sub
                                         Try
                                             With fz
                                                 ' Clearing rows and columns makes every call a full
                                                 ' replacement, so entries from an earlier call never
                                                 ' survive.
                                                 .Clear()
                                                 .Columns.Clear()
                                                 .Columns.Add("Language", GetType(Struct_Language))
                                                 .Columns("Language").Caption = Localize("Language")
                                                 .Columns.Add("BestMatchFilter", GetType(String))
                                                 .Columns("BestMatchFilter").Caption = Localize("BestMatchFilter")
                                                 .Columns.Add("FilterRelevance", GetType(Integer))
                                                 .Columns("FilterRelevance").Caption = Localize("FilterRelevance")
                                             End With

                                             If Not BestMatchFilters Is Nothing Then
                                                 For Each kvp As KeyValuePair(Of Struct_Language, Generic.List(Of struct_BoilerPlateFilterEntry)) In BestMatchFilters
                                                     For Each bf As struct_BoilerPlateFilterEntry In kvp.Value
                                                         Dim dr As DataRow = fz.NewRow()
                                                         dr("Language") = kvp.Key
                                                         dr("BestMatchFilter") = bf.Filter
                                                         dr("FilterRelevance") = bf.Relevance
                                                         fz.Rows.Add(dr)
                                                         ' Committing each row marks it unchanged, so the
                                                         ' table holds no pending edits once loading ends.
                                                         fz.AcceptChanges()
                                                     Next
                                                 Next
                                             End If

                                             BestMatchFilterGrid.DataSource = fz
                                             With BestMatchFilterView
                                                 .Columns("Language").ColumnEdit = CreateLanguageEdit()
                                                 ' Languages are ordered by the text the combo box
                                                 ' shows rather than by the stored value.
                                                 .Columns("Language").SortMode = DevExpress.XtraGrid.ColumnSortMode.DisplayText
                                                 .Columns("Language").SortOrder = ColumnSortOrder.Ascending
                                                 .Columns("FilterRelevance").ColumnEdit = CreateRelevanceEdit()
                                             End With
                                         Catch ex As Exception
                                             Trace.Error(ex)
                                         End Try
                                     Catch ex As Exception
                                         Trace.Error(ex)
                                     End Try
                                 End Sub)
    End Sub

    Private Function CreateLanguageEdit() As RepositoryItemComboBox
        Dim box As New RepositoryItemComboBox
        Try
            With box
                ' Items are the Struct_Language values themselves, so a picked item fits the
                ' Language column directly; if this call throws, the box is returned without
                ' items.
                For Each l As Struct_Language In AdminAPI.AllowedLanguages(False, False).Values
                    .Items.Add(l)
                Next
            End With
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return box
    End Function

    Private Function CreateRelevanceEdit() As RepositoryItemTextEdit
        Dim edit As New RepositoryItemTextEdit
        Try
            edit.Mask.MaskType = DevExpress.XtraEditors.Mask.MaskType.Numeric
            ' The numeric mask with three digit placeholders limits relevance input to at most
            ' three digits.
            edit.Mask.EditMask = "###"
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return edit
    End Function

#End Region

End Class
