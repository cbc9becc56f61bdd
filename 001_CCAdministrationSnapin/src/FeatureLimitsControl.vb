' Shows and edits per-feature license limits in a grid bound to a DataTable with one row per
' FeatureType value. Once the handle exists, the table is filled from the API's limits and booked
' counts. Only Limit is editable. Save sends every row as a LicenseQuantities set through the API
' and then raises LimitsSend, so API must be set before the handle is created.
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports wellevex.LicensingFramework
Imports wellevex.Localization
Imports VellaTo
Imports wellevex.Messaging.MessageBase
Imports wellevex
Imports VellaTo.AdministratorMessaging

Public Class FeatureLimitsControl

    ''' <summary>
    ''' Backing store for the grid; the handlers below find its cells by the field names Feature,
    ''' Limit and Booked.
    ''' </summary>
    Private FeatureTable As New DataTable

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        With FeatureTable.Columns
            .Add("Feature", GetType(FeatureType))
            .Add("Limit", GetType(Integer))
            .Add("Booked", GetType(Integer))
        End With
        Me.FeatureLimitsGridControl.DataSource = Me.FeatureTable
        With GridView1.Columns
            .Item("Feature").Caption = Localizer.Localize("Feature")
            .Item("Booked").Caption = Localizer.Localize("Booked")
            .Item("Limit").Caption = Localizer.Localize("Limit")
        End With

    End Sub

    Public Event LimitsSend(sender As Object, e As EventArgs)

    Private _API As wellevex.AdminAPI
    ''' <summary>
    ''' API Verbindung
    ''' </summary>
    Public Property API() As wellevex.AdminAPI
        Get
            Return Me._API
        End Get
        Set(value As wellevex.AdminAPI)
            Me._API = value

            ' The grid is disabled while the server type is Undefined and enabled for any other
            ' type; assigning Nothing leaves it as it was.
            If API IsNot Nothing Then
                Me.InvokeIfRequired(Sub()

                                        If API.ServerConfiguration.ServerType = wellevex.ServerType.Undefined Then
                                            FeatureLimitsGridControl.Enabled = False
                                        Else : FeatureLimitsGridControl.Enabled = True
                                        End If

                                    End Sub)
            End If

        End Set
    End Property

    ''' <summary>
    ''' Füllt das Kapzitätslimitierungsarray
    ''' </summary>
    Private Sub SetFeatureLimits()

        ' Clearing first makes a repeated fill replace the rows instead of appending duplicates.
        FeatureTable.Rows.Clear()

        For Each F As FeatureType In [Enum].GetValues(GetType(FeatureType))

            Dim NewRow As DataRow = FeatureTable.NewRow

            NewRow.Item("Feature") = F

            ' Example: a feature with 5 licenses gets Limit 5 and its booked count; one with 0
            ' gets Limit 0 and Booked stays empty.
            If Me.API.Limits.GetNumberOfLicenses(F) > 0 Then
                NewRow.Item("Limit") = Me.API.Limits.GetNumberOfLicenses(F)
                ' Booked counts are read through the Client.ClientAPI view of the same API object,
                ' so API must be of that type here.
                NewRow.Item("Booked") = CType(Me.API, Client.ClientAPI).Licensing.Feature(F).NumberOfBookedLicenses
            Else
                NewRow.Item("Limit") = 0
            End If

            FeatureTable.Rows.Add(NewRow)
        Next

    End Sub

    Private Sub Save_BTN_Click(sender As Object, e As EventArgs) Handles Save_BTN.Click

        Try

            Dim Quantities As New LicenseQuantities

            ' Every row is sent, including those with Limit 0, not only the edited ones.
            For Each Row As DataRow In FeatureTable.Rows

                Quantities.SetNumberOfLicenses(Row.Item("Feature"), Row.Item("Limit"))

            Next


            ' Set after the loop so it overrides whatever the grid holds for SERVER_Key, which is
            ' always sent as 1.
            Quantities.SetNumberOfLicenses(FeatureType.SERVER_Key, 1)

            API.SetLicenseLimits(Quantities)

            RaiseEvent LimitsSend(Me, New EventArgs)

        Catch ex As Exception
            ' On any failure the error is only traced and LimitsSend is not raised.
            GeneralTrace.Trace.Error(ex)
        End Try


    End Sub

    Private Sub FeatureLimits_HandleCreated(sender As Object, e As System.EventArgs) Handles Me.HandleCreated
        Me.InvokeIfRequired(Sub()

                                SetFeatureLimits()

                            End Sub)
    End Sub

    ''' <summary>
    ''' Zeigt die neuen Namen der Features an
    ''' </summary>
    Private Sub GridView1_CustomDrawCell(sender As Object, e As RowCellCustomDrawEventArgs) Handles GridView1.CustomDrawCell
        Try

            If e.Column.FieldName = "Feature" Then
                ' Only the shown text changes; the cell keeps the FeatureType value that Save
                ' reads back.
                e.DisplayText = Localizer.Localize(CType(e.CellValue, FeatureType))
            End If

        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

    Private Sub GridView1_ShowingEditor(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles GridView1.ShowingEditor
        Try

            Dim GridView As GridView = DirectCast(sender, GridView)

            ' The editor opens only on the Limit column, keeping Feature and Booked read-only.
            If GridView.FocusedColumn.FieldName <> "Limit" Then
                e.Cancel = True
            End If

        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

End Class
