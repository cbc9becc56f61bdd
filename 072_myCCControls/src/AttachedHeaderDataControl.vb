' Shows one grid row per HeaderId value and lets the user set a key, a two-digit position and
' three flags for each header. The AttachedHeaderData property converts these rows to and from a
' HeaderAttachedDataFilter. The setter builds the rows and fills defaults for headers the filter
' lacks; the getter reads them back by header name. The header column stores the enum name and is
' read-only, while CustomDrawCell shows it localized.
Imports System.ComponentModel
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports MimeKit
Imports FilterClasses
Public Class AttachedHeaderDataControl

    ''' <summary>
    ''' Holds one row per header, identified by the enum name in HEADER; the other columns mirror
    ''' the fields of a header's filter element.
    ''' </summary>
    Dim AttachedDataTable As New DataTable
    Public Sub New()
        InitializeComponent()
        With AttachedDataTable.Columns
            .Add("HEADER", GetType(String))
            .Add("KEY", GetType(String))
            .Add("POSITION", GetType(Integer))
            .Add("UseAsFilter", GetType(Boolean))
            .Add("IsVisible", GetType(Boolean))
            .Add("IsCallerData", GetType(Boolean))
        End With
        AttachedDataGrid.DataSource = AttachedDataTable
        AttachedDataView.Columns("HEADER").OptionsColumn.AllowEdit = False
        AttachedDataView.Columns("HEADER").Caption = wellevex.Localization.Localizer.Localize("HeaderDataFilter")
        AttachedDataView.Columns("KEY").Caption = wellevex.Localization.Localizer.Localize("Key")
        AttachedDataView.Columns("POSITION").Caption = wellevex.Localization.Localizer.Localize("Position")
        AttachedDataView.Columns("UseAsFilter").Caption = wellevex.Localization.Localizer.Localize("UseAsFilter")
        AttachedDataView.Columns("IsVisible").Caption = wellevex.Localization.Localizer.Localize("IsVisible")
        AttachedDataView.Columns("IsCallerData").Caption = wellevex.Localization.Localizer.Localize("IsCallerData")
        ' This is a masked text editor, so POSITION takes at most two digits and cannot be left
        ' empty.
        Dim rChk As New DevExpress.XtraEditors.Repository.RepositoryItemTextEdit()
        rChk.AllowNullInput = DevExpress.Utils.DefaultBoolean.False
        rChk.Mask.BeepOnError = True
        rChk.Mask.EditMask = "##"
        AttachedDataView.Columns("POSITION").ColumnEdit = rChk
    End Sub

    <Browsable(False)>
    <DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
    Public Property AttachedHeaderData As HeaderAttachedDataFilter
        Get
            Dim retValue As New HeaderAttachedDataFilter
            ' Any exception, such as a header with no row before the setter has run, ends the loop
            ' silently and returns the entries gathered so far.
            Try
                With retValue
                    For Each H As HeaderId In [Enum].GetValues(GetType(HeaderId))
                        ' Looks up the row by enum name and takes the first match. The mixed-case
                        ' column names used below still resolve, since DataRow column lookup
                        ' ignores case when the name is unique.
                        Dim aRow As DataRow = AttachedDataTable.Select(String.Format("HEADER = '{0}'", H))(0)
                        If Not IsDBNull(aRow("Key")) Then
                            .Item(H) = New HeaderFilterElement()
                            .Item(H).Key = CStr(aRow("Key"))
                            .Item(H).Position = CInt(aRow("Position"))
                            .Item(H).IsVisible = CBool(aRow("IsVisible"))
                            .Item(H).IsSenderData = CBool(aRow("IsCallerData"))
                            .Item(H).Active = CBool(aRow("UseAsFilter"))
                        End If
                    Next
                End With
            Catch ex As Exception

            End Try
            Return retValue
        End Get
        Set(value As HeaderAttachedDataFilter)
            AttachedDataTable.Rows.Clear()
            If value IsNot Nothing Then
                With value
                    For Each H As HeaderId In [Enum].GetValues(GetType(HeaderId))
                        Dim nRow As DataRow = AttachedDataTable.NewRow
                        nRow.Item("Header") = H.ToString
                        If .Item(H) IsNot Nothing Then
                            ' A stored key is kept only when it is non-empty and contains "!";
                            ' otherwise the localized header name is used. For example, a key
                            ' "Subject" is replaced by Localize(H), while "X!" stays.
                            nRow.Item("Key") = If(.Item(H).Key <> String.Empty AndAlso .Item(H).Key.Contains("!"), .Item(H).Key, wellevex.Localization.Localizer.Localize(H))
                            nRow.Item("Position") = .Item(H).Position
                            nRow.Item("IsVisible") = .Item(H).IsVisible
                            nRow.Item("IsCallerData") = .Item(H).IsSenderData
                            nRow.Item("UseAsFilter") = .Item(H).Active
                        Else
                            ' A header missing from the filter gets a default row with its
                            ' localized name, position 0 and all flags off.
                            nRow.Item("Key") = wellevex.Localization.Localizer.Localize(H)
                            nRow.Item("Position") = 0
                            nRow.Item("IsVisible") = False
                            nRow.Item("IsCallerData") = False
                            nRow.Item("UseAsFilter") = False
                        End If
                        AttachedDataTable.Rows.Add(nRow)
                    Next
                End With
            Else
                ' A Nothing filter still yields a full set of default rows, so the getter finds a
                ' row for every header.
                For Each H As HeaderId In [Enum].GetValues(GetType(HeaderId))
                    Dim nRow As DataRow = AttachedDataTable.NewRow
                    nRow.Item("Header") = H.ToString
                    nRow.Item("Key") = wellevex.Localization.Localizer.Localize(H)
                    nRow.Item("Position") = 0
                    nRow.Item("IsVisible") = False
                    nRow.Item("IsCallerData") = False
                    nRow.Item("UseAsFilter") = False
                    AttachedDataTable.Rows.Add(nRow)
                Next
            End If
        End Set
    End Property

    Private Sub AttachedDataView_CustomDrawCell(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles AttachedDataView.CustomDrawCell
        Try
            If e.Column.FieldName = "HEADER" Then
                ' Parses the stored enum name back to a HeaderId to show its localized text. A
                ' failed parse is swallowed and the raw name stays.
                e.DisplayText = wellevex.Localization.Localizer.Localize(CType([Enum].Parse(GetType(HeaderId), CStr(e.CellValue)), HeaderId))
            End If
        Catch ex As Exception

        End Try
    End Sub

    Private Sub AttachedDataView_CustomDrawGroupPanel(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.CustomDrawEventArgs) Handles AttachedDataView.CustomDrawGroupPanel
        ' Reuses the shared group-row drawing helper for the group panel; errors are traced
        ' instead of raised.
        Try
            ListViewHelpers.ListView_CustomDrawGroupRow(sender, e)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

End Class
