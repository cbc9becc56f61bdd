' Shows the licensing state behind an AdminAPI connection as a two-level grid: one master row per
' feature that has licenses, which expands into the license and SUS codes covering it. It also
' lets the user add a code or delete one by double-clicking it. Setting API requests licensing
' data, and the LicensingReceived handler then rebuilds both tables through fillTable via
' InvokeIfRequired. The Load handler must first build the table columns and the FeatureLicense
' relation, because fillTable writes every value by column name. Adding and deleting only call the
' API; the grid changes only when a later LicensingReceived triggers another fill.
Imports System.ComponentModel
Imports DevExpress.XtraEditors
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports wellevex
Imports wellevex.Client
Imports wellevex.LicensingFramework
Imports wellevex.Localization
Imports IconManager
Imports VellaTo

Public Class FeaturesManagerControl

    Property API As AdminAPI
        Get
            Return _API
        End Get
        Set(ByVal value As AdminAPI)
            ' Assigning a non-null connection requests licensing at once. The reply comes back
            ' through LicensingReceived, so assigning Nothing leaves the current grid contents
            ' untouched.
            _API = value
            If _API IsNot Nothing Then
                _API.Request_Licensing()
            End If

        End Set
    End Property

    ''' <summary>
    ''' WithEvents attaches API_LicensingReceived to whichever instance is assigned and detaches it
    ''' from the previous one.
    ''' </summary>
    Private WithEvents _API As wellevex.AdminAPI
    Private ImageList As New ImageList
    Private Icons As New IconManager.IconManager()
    ''' <summary>
    ''' FeaturesTable is the master level and LicenseTable the detail level. Both are added to
    ''' LicenseDataSet, which the grid is bound to.
    ''' </summary>
    Private FeaturesTable As New DataTable("Features")
    Private LicenseTable As New DataTable("Licenses")
    Private LicenseDataSet As New DataSet()

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        AddKeyBTN.Text = Localizer.Localize("Add")
    End Sub

    Private Sub AddKeyBTN_Click(ByVal sender As Object, ByVal e As EventArgs) Handles AddKeyBTN.Click
        Try
            ' A null EditValue makes ToString throw. That case, and any failure of the API call,
            ' skips the clearing below and only logs, so the typed code stays in the box.
            API.Add_LicenseCode(KeyTextEdit.EditValue.ToString())
            KeyTextEdit.EditValue = String.Empty

        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub


    Private Sub API_LicensingReceived(ByVal sender As Object, e As LicensingEventArgs) Handles _API.LicensingReceived
        Me.InvokeIfRequired(Sub() fillTable())
    End Sub

#Region "Load features and licenses"

    ''' <summary>
    ''' Rebuilds both tables from API.Licensing. A feature gets a master row only when its
    ''' TotalNumberOfLicenses is above zero, and every detail row is added after its feature's
    ''' master row. If Load has not yet created the columns, the first named column write throws and
    ''' the whole fill is only logged.
    ''' </summary>
    Private Sub fillTable()
        Try
            ' License rows are cleared before feature rows, so no detail row is left pointing at a
            ' removed feature.
            LicenseTable.Rows.Clear()
            FeaturesTable.Rows.Clear()
            For Each feature As FeatureType In [Enum].GetValues(GetType(FeatureType))

                If (API.Licensing.Feature(feature)).TotalNumberOfLicenses > 0 Then

                    Dim base = FeaturesTable.NewRow()
                    base.Item("FeatureType") = feature
                    base.Item("Available") = API.Licensing.Feature(feature).TotalNumberOfLicenses
                    base.Item("Booked") = API.Licensing.Feature(feature).NumberOfBookedLicenses
                    FeaturesTable.Rows.Add(base)

                    ' AcceptChanges after each add marks the rows Unchanged, so the tables never
                    ' hold pending edits.
                    FeaturesTable.AcceptChanges()

                    'fill pure feature licenses
                    For Each lic In API.Licensing.KeyAggregator.GetFeatureLicenseKeys(feature)
                        Dim row = LicenseTable.NewRow()
                        row.Item("Feature") = feature
                        row.Item("Type") = Localizer.Localize(feature)
                        ' Package -1 marks a code bought for the feature itself; the double-click
                        ' handler relies on this to choose which name goes in the delete prompt.
                        row.Item("Package") = -1
                        row.Item("Serial") = lic.SerialNumber
                        row.Item("Code") = lic.LicenseCode
                        row.Item("Count") = lic.NumberOfLicenses
                        row.Item("IsActivated") = lic.IsActivated
                        ' The column is named IsSus, but DataColumnCollection lookup falls back to
                        ' a case-insensitive match, so isSUS, isDeleted and Servertype still
                        ' resolve.
                        row.Item("isSUS") = False
                        row.Item("isDeleted") = lic.IsDeleted
                        row.Item("IsEvaluation") = lic.IsEvaluationKey()
                        ' An activated key shows the localized "Permanent"; otherwise it shows
                        ' ValidTill as a short date.
                        If lic.IsActivated Then
                            row.Item("ExpiryDate") = Localizer.Localize("Permanent")
                        Else
                            row.Item("ExpiryDate") = lic.ValidTill.ToString("d")
                        End If
                        row.Item("Servertype") = lic.ServerType
                        LicenseTable.Rows.Add(row)
                        LicenseTable.AcceptChanges()
                    Next

                    'fill pure feature sus licenses
                    For Each sus In API.Licensing.KeyAggregator.GetFeatureSUSKeys(feature)
                        Dim row = LicenseTable.NewRow()
                        row.Item("Feature") = feature
                        row.Item("Type") = Localizer.Localize(feature)
                        row.Item("Package") = -1
                        row.Item("Serial") = sus.SerialNumber
                        row.Item("Code") = sus.LicenseCode
                        row.Item("Count") = sus.NumberOfLicenses
                        row.Item("IsActivated") = sus.IsActivated
                        row.Item("isSUS") = True
                        row.Item("isDeleted") = sus.IsDeleted
                        row.Item("IsEvaluation") = False
                        If sus.IsActivated Then
                            row.Item("ExpiryDate") = Localizer.Localize("Permanent")
                        Else
                            row.Item("ExpiryDate") = sus.ValidTill.ToString("d")
                        End If
                        row.Item("Servertype") = sus.ServerType
                        LicenseTable.Rows.Add(row)
                        LicenseTable.AcceptChanges()
                    Next

                    'fill package licenses
                    For Each package As PackageType In [Enum].GetValues(GetType(PackageType))
                        If Helper.checkPackageHasFeature(package, feature) Then
                            For Each lic In API.Licensing.KeyAggregator.GetPackageLicenseKeys(package)
                                Dim row = LicenseTable.NewRow()
                                row.Item("Feature") = feature
                                row.Item("Package") = package
                                row.Item("Type") = Localizer.Localize(package)
                                row.Item("Serial") = lic.SerialNumber
                                row.Item("Code") = lic.LicenseCode
                                row.Item("Count") = lic.NumberOfLicenses
                                row.Item("IsActivated") = lic.IsActivated
                                row.Item("isSUS") = False
                                row.Item("isDeleted") = lic.IsDeleted
                                row.Item("IsEvaluation") = lic.IsEvaluationKey()
                                If lic.IsEvaluationKey() Then
                                    ' For evaluation package keys, DaysValid 0 shows the stored
                                    ' ValidTill. Otherwise the date is counted from the moment of
                                    ' filling, so DaysValid 30 shows today plus 30 days and moves
                                    ' forward on each refresh.
                                    If lic.DaysValid = 0 Then
                                        row.Item("ExpiryDate") = lic.ValidTill.ToString("d")
                                    Else
                                        row.Item("ExpiryDate") = Now.AddDays(lic.DaysValid).ToString("d")
                                    End If
                                Else
                                    If lic.IsActivated Then
                                        row.Item("ExpiryDate") = Localizer.Localize("Permanent")
                                    Else
                                        row.Item("ExpiryDate") = lic.ValidTill.ToString("d")
                                    End If
                                End If
                                row.Item("Servertype") = lic.ServerType
                                LicenseTable.Rows.Add(row)
                                LicenseTable.AcceptChanges()
                            Next

                            'fill pure package sus licenses
                            For Each sus In API.Licensing.KeyAggregator.GetPackageSUSKeys(package)
                                Dim row = LicenseTable.NewRow()
                                row.Item("Feature") = feature
                                row.Item("Package") = package
                                row.Item("Type") = Localizer.Localize(package)
                                row.Item("Serial") = sus.SerialNumber
                                row.Item("Code") = sus.LicenseCode
                                row.Item("IsActivated") = sus.IsActivated
                                row.Item("Count") = sus.NumberOfLicenses
                                row.Item("isSUS") = True
                                row.Item("isDeleted") = sus.IsDeleted
                                row.Item("IsEvaluation") = False
                                If sus.IsActivated Then
                                    row.Item("ExpiryDate") = Localizer.Localize("Permanent")
                                Else
                                    row.Item("ExpiryDate") = sus.ValidTill.ToString("d")
                                End If
                                row.Item("Servertype") = sus.ServerType
                                LicenseTable.Rows.Add(row)
                                LicenseTable.AcceptChanges()
                            Next

                        End If

                    Next
                End If
            Next



            ' The grid is bound to the master table inside the data set, which lets it reach the
            ' detail rows through the data set's relation.
            FeatureGridControl.DataSource = LicenseDataSet.Tables("Features")
            FeatureGridControl.ForceInitialize()

            ' The level name matches the DataRelation name added in Load, which is how the grid
            ' pairs the view with that relation.
            FeatureGridControl.LevelTree.Nodes.Add("FeatureLicense", FeatureGridView)
            For Each col As GridColumn In FeatureGridView.Columns
                ' Makes every master column read-only.
                col.OptionsColumn.AllowEdit = False
            Next

        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)

        End Try
    End Sub

#End Region


    Private Sub FeatureGridView_MasterRowExpanded(sender As Object, e As CustomMasterRowEventArgs) Handles FeatureGridView.MasterRowExpanded
        Try
            Dim masterView As GridView = CType(sender, GridView)
            Dim detailView As GridView = CType(masterView.GetDetailView(e.RowHandle, e.RelationIndex), GridView)


            ' Feature only repeats the master key and Package is the internal -1 marker, so both
            ' are hidden in each expanded detail view, and its columns are made read-only.
            detailView.Columns("Feature").Visible = False
            detailView.Columns("Package").Visible = False
            For Each col As GridColumn In detailView.Columns
                col.OptionsColumn.AllowEdit = False
            Next


        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    Private Sub FeatureGridView_CustomColumnDisplayText(sender As Object, e As CustomColumnDisplayTextEventArgs) Handles FeatureGridView.CustomColumnDisplayText
        Try
            ' Replaces the raw enum text of the FeatureType column with its localized name.
            If e.Column.FieldName = "FeatureType" Then

                ' Get the row data.
                If e.ListSourceRowIndex >= 0 Then
                    Dim row As DataRow = FeaturesTable.Rows(e.ListSourceRowIndex)
                    e.DisplayText = Localizer.Localize(CType(row.Item("FeatureType"), FeatureType))
                End If

            End If

        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    Private Sub FeaturesManagerControl_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            For Each feature As FeatureType In [Enum].GetValues(GetType(FeatureType))
                ' Adds one image per feature, taken with flag True and keyed by the feature name,
                ' then a second set taken with flag False and keyed by "X" plus the name.
                ImageList.Images.Add(feature.ToString(), CType(Icons.GetLicensingImage(feature, True), Image))
            Next

            For Each feature As FeatureType In [Enum].GetValues(GetType(FeatureType))
                ImageList.Images.Add("X" & feature.ToString(), CType(Icons.GetLicensingImage(feature, False), Image))
            Next

            'create features table
            With FeaturesTable.Columns
                ' Unique keeps one master row per feature, which the relation below needs as its
                ' parent key.
                .Add("FeatureType", GetType(FeatureType)).Unique = True

                .Add("Available", GetType(Integer))
                .Add("Booked", GetType(Integer))
            End With

            With LicenseTable.Columns
                .Add("Feature", GetType(FeatureType))
                .Add("Package", GetType(PackageType))
                .Add("Type", GetType(String))
                .Add("Serial", GetType(Integer))
                .Add("Code", GetType(String))
                .Add("Count", GetType(Integer))
                .Add("IsActivated", GetType(Boolean))
                .Add("IsSus", GetType(Boolean))
                .Add("IsDeleted", GetType(Boolean))
                .Add("IsEvaluation", GetType(Boolean))
                .Add("ExpiryDate", GetType(String))
                .Add("ServerType", GetType(LicensingFramework.ServerType))

            End With

            LicenseDataSet.Tables.Add(FeaturesTable)
            LicenseDataSet.Tables.Add(LicenseTable)

            Dim masterCol = FeaturesTable.Columns("FeatureType")
            Dim detailCol = LicenseTable.Columns("Feature")
            ' Creating the relation also adds constraints, so a license row whose Feature has no
            ' master row would be rejected. This is why fillTable adds each feature row before its
            ' codes.
            Dim relation = New DataRelation("FeatureLicense", masterCol, detailCol)
            LicenseDataSet.Relations.Add(relation)

            For Each col As DataColumn In LicenseTable.Columns
                ' Captions are the localized column names, and the grid uses them as headers.
                col.Caption = Localizer.Localize(col.ColumnName)
            Next
            For Each col As DataColumn In FeaturesTable.Columns
                col.Caption = Localizer.Localize(col.ColumnName)
            Next


        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try

    End Sub

    Private Sub FeatureGridView_RowClick(sender As Object, e As RowClickEventArgs) Handles FeatureGridView.RowClick
        Try
            ' Only a left double-click counts. FocusedView is the view that was clicked, so for a
            ' detail row it yields that row's license data.
            If e.Clicks = 2 AndAlso e.Button = Windows.Forms.MouseButtons.Left Then
                Dim detailGrid As GridView = CType(FeatureGridControl.FocusedView, GridView)
                If detailGrid IsNot Nothing Then
                    Dim view As DataRowView = CType(detailGrid.GetRow(e.RowHandle), DataRowView)
                    ' Codes already marked deleted are ignored. For any other code, the prompt
                    ' names the package if Package is at least 0, otherwise the feature, followed
                    ' by the serial.
                    If Not CBool(view.Row.Item("IsDeleted")) Then
                        Dim str As String = "Delete code of type "
                        If CInt(view.Row.Item("Package")) > -1 Then
                            str += (CType(view.Row.Item("Package"), PackageType)).ToString()
                        Else
                            str += (CType(view.Row.Item("Feature"), FeatureType)).ToString()
                        End If
                        str += " having serial: " & CStr(view.Row.Item("Serial"))
                        If XtraMessageBox.Show(str, "Delete code", Windows.Forms.MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
                            ' The code is deleted by serial only. The row stays in the grid until
                            ' the next LicensingReceived refills the tables.
                            API.Delete_LicenseCode(CInt(view.Row.Item("Serial")))

                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub
End Class
