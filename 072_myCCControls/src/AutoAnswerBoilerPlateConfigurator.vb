' Edits which boilerplate auto-answers each template type of one channel, shown as a two-column
' grid. Init must run first: the combo items and the ID lookups in the Mapping setter read the
' API's boilerplate collection, and the channel picks the row set. Setting Mapping rebuilds
' BoilerPlateMapping in the order getTemplateTypes yields and binds it to the grid. Reading
' Mapping walks that same order and pulls each row by index, so both accessors rely on the channel
' staying the same in between. An ID of 0 means no boilerplate in both directions.
Imports VellaTo
Imports wellevex
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraGrid.Views.Base

Public Class AutoAnswerBoilerPlateConfigurator
    ''' <summary>
    ''' One grid row. The setter addresses the grid columns by index 0 and 1, so reordering these
    ''' properties changes which column is read-only and which gets the combo.
    ''' </summary>
    Private Class BoilerplateMappingClass
        Public Property TemplateType As TemplateType
        Public Property BoilerPlate As New GeneralDefinitions.Struct_BoilerPlate
    End Class
    ''' <summary>
    ''' Bound as the grid's data source, and cleared and refilled on each Mapping set.
    ''' </summary>
    Private BoilerPlateMapping As New List(Of BoilerplateMappingClass)
    Private WithEvents API As wellevex.AdminAPI
    Private ChannelType As VellaTo.GeneralEnums.ChannelType
    Public Sub Init(API As wellevex.AdminAPI, ChannelType As VellaTo.GeneralEnums.ChannelType)
        Me.API = API

        Me.ChannelType = ChannelType
    End Sub

    ''' <summary>
    ''' Built anew on each Mapping set. The trailing "-" entry has ID 0, so picking it reads back as
    ''' 0 (no boilerplate) in the Mapping getter.
    ''' </summary>
    Private Function createCombo() As RepositoryItemComboBox
        Dim rv As New RepositoryItemComboBox()
        rv.Items.AddRange(API.BoilerPlates)
        rv.Items.Add(New GeneralDefinitions.Struct_BoilerPlate With {.Name = "-", .ID = 0})
        Return rv
    End Function

    ''' <summary>
    ''' Gives the row order for both Mapping accessors. E-mail and fax get 5 types, and web chat
    ''' gets the same 5 plus 5 more (10 rows). A channel not listed here also gets an empty list.
    ''' </summary>
    Private Function getTemplateTypes() As IEnumerable(Of TemplateType)
        Dim rv As New List(Of TemplateType)
        Select Case ChannelType
            ' Phone calls get no rows, so Mapping is then an empty dictionary.
            Case ChannelType.PhoneCall
            Case ChannelType.eMail, ChannelType.Fax
                rv.Add(TemplateType.[Default])
                rv.Add(TemplateType.OutOfBusiness)
                rv.Add(TemplateType.HolidayClosed)
                rv.Add(TemplateType.ManualClosed)
                rv.Add(TemplateType.Acknowledge)
            Case ChannelType.WebChat
                rv.Add(TemplateType.[Default])
                rv.Add(TemplateType.OutOfBusiness)
                rv.Add(TemplateType.HolidayClosed)
                rv.Add(TemplateType.ManualClosed)
                rv.Add(TemplateType.Acknowledge)
                rv.Add(TemplateType.TimeoutReached)
                rv.Add(TemplateType.TooLongWaiting)
                rv.Add(TemplateType.WebChatBye)
                rv.Add(TemplateType.TooManyWaiting)
                rv.Add(TemplateType.NoAgent)
        End Select

        Return rv
    End Function
    ''' <summary>
    ''' Shows the localized name instead of the raw enum value in the TemplateType column. Errors
    ''' are traced, not thrown, so a bad cell value does not break painting.
    ''' </summary>
    Private Sub GridView1_CustomDrawCell(ByVal sender As Object, ByVal e As RowCellCustomDrawEventArgs) Handles GridView1.CustomDrawCell
        Try
            If e.Column.FieldName = "TemplateType" Then
                e.DisplayText = Localization.Localizer.Localize(CType(e.CellValue, TemplateType))
            End If
        Catch ex As Exception
            myCCControls.ControlsTrace.Trace.Error(ex)
        End Try
    End Sub
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property Mapping As Dictionary(Of TemplateType, Integer)
        Get
            Dim rv As New Dictionary(Of TemplateType, Integer)
            Dim i As Integer = 0
            For Each currentTemplateType In getTemplateTypes()
                ' Assumes row i matches the i-th template type, so for web chat row 2 is
                ' HolidayClosed. A missing row or an empty boilerplate cell gives 0.
                Dim FBoilerPlateMapping As BoilerplateMappingClass = GridView1.GetRow(i)
                rv.Add(currentTemplateType, If(FBoilerPlateMapping IsNot Nothing AndAlso FBoilerPlateMapping.BoilerPlate IsNot Nothing, FBoilerPlateMapping.BoilerPlate.ID, 0))

                i += 1
            Next

            Return rv
        End Get
        Set(ByVal value As Dictionary(Of TemplateType, Integer))
            BoilerPlateMapping.Clear()
            For Each currentTemplateType In getTemplateTypes()
                Dim FBoilerPlateMapping As Integer = 0
                ' A null value, or a key absent from it, leaves 0, which becomes an empty
                ' boilerplate cell. Keys in value that this channel does not list are ignored.
                If value IsNot Nothing AndAlso value.ContainsKey(currentTemplateType) Then FBoilerPlateMapping = value(currentTemplateType)

                ' Non-zero IDs are looked up by their string form in the API's boilerplate
                ' collection.
                BoilerPlateMapping.Add(New BoilerplateMappingClass() With {
                                       .TemplateType = currentTemplateType,
                                       .BoilerPlate = If(FBoilerPlateMapping = 0, Nothing, API.BoilerPlates.TryGetValue(FBoilerPlateMapping.ToString))
                    })
            Next

            ' Binding and column setup run through InvokeIfRequired, so Mapping may be set from a
            ' non-UI thread.
            VellaTo.ControlExtensions.InvokeIfRequired(Me, Sub()

                                                                      GridControl1.DataSource = BoilerPlateMapping
                                                                      GridControl1.RefreshDataSource()
                                                                      Me.GridView1.RefreshData()


                                                                      ' The template type is fixed per row, so only the
                                                                      ' boilerplate column can be edited.
                                                                      GridView1.Columns(0).OptionsColumn.AllowEdit = False
                                                                      GridView1.Columns(0).Caption = Localization.Localizer.Localize("TemplateType")

                                                                      GridView1.Columns(1).ColumnEdit = createCombo()
                                                                      GridView1.Columns(1).Caption = Localization.Localizer.Localize("BoilerPlate")
                                                                  End Sub)

        End Set
    End Property

End Class
