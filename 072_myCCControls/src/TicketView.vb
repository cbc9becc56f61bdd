' Turns a set of tickets into a flat DataTable with one row per email, chat or phone call, and
' shows it in a DevExpress grid that can switch between a card layout and a tabular layout.
' Setting Tickets rebuilds the table through BuildTable and rebinds the grid to it. On load a
' radio group gets one item per grid view, and each view is configured once, the first time it is
' selected, under its own flag. Double-clicking a card or row passes that row's GUID and ID to
' API.Request_ConversationContent. When API is an AgentAPI, column permissions, popup menus and
' drags in the grid view are handed to GridPermissionHelper.
Imports DevExpress.XtraGrid.Columns
Imports DevExpress.XtraGrid.Views.Layout
Imports VellaTo
Imports wellevex.Tickets
Imports DevExpress.XtraEditors.Repository
Imports wellevex.Client
Imports DevExpress.Utils
Imports DevExpress.XtraGrid.Views.Base
Imports DevExpress.XtraGrid.Views.Grid
Imports DevExpress.XtraEditors
Imports wellevex.Agent
Imports wellevex.Localization
Imports IconManager

Public Class TicketView
    Public Sub New()


        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        InitTicketView()
    End Sub
    ''' <summary>
    ''' Defines the table schema once, at construction. createCardView and createGridView address
    ''' columns by position (index 3 is sorted, index 5 gets a memo editor, indexes 6 to 8 are
    ''' hidden), so if the views' columns follow this order, reordering these Adds changes which
    ''' column each setting lands on.
    ''' </summary>
    Private Sub InitTicketView()
        Try
            With TicketTable.Columns
                .Add("TicketID", GetType(String))
                .Add("Channel", GetType(GeneralEnums.ChannelType))
                .Add("CreatedAt", GetType(DateTime))
                .Add("Start", GetType(DateTime))
                .Add("Sender", GetType(String))
                .Add("Preview", GetType(String))
                .Add("GUID", GetType(String))
                .Add("ID", GetType(Integer))
                ' Holds the sender type for chats and phone calls as well as emails;
                ' GridView_CustomUnboundColumnData reads it to choose the row icon.
                .Add("EMailSenderType", GetType(SenderType))
            End With
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    Private _Tickets As IEnumerable(Of wellevex.Tickets.Ticket)
    ''' <summary>
    ''' The setter stores the new collection first, because BuildTable reads it back through this
    ''' property rather than taking a parameter.
    ''' </summary>
    Public Property Tickets As IEnumerable(Of wellevex.Tickets.Ticket)
        Get
            Return _Tickets
        End Get
        Set(value As IEnumerable(Of wellevex.Tickets.Ticket))
            _Tickets = value
            Me.InvokeIfRequired(
            Sub()
                Me.TicketGrid.SuspendLayout()
                Try

                    ' The grid is unbound while BuildTable clears and refills the rows, then
                    ' rebound once to the finished table.
                    Me.TicketGrid.DataSource = Nothing
                    Me.TicketGrid.RefreshDataSource()

                    'Fill TicketTable
                    BuildTable()

                    'Fill GridControl with TicketTable
                    Me.TicketGrid.DataSource = TicketTable
                    Me.TicketGrid.RefreshDataSource()

                    ' Selects the first row of CardView even when GridView is the current main
                    ' view.
                    Me.CardView.SelectRow(0)
                Catch ex As Exception
                    Trace.Error(ex)
                Finally
                    ' In Finally so layout resumes even if rebuilding or rebinding throws.
                    Me.TicketGrid.ResumeLayout()
                End Try
            End Sub)
        End Set
    End Property
    ''' <summary>
    ''' A single instance kept for the control's lifetime: BuildTable clears only its rows, so the
    ''' columns from InitTicketView remain and the grid is rebound to the same object each time.
    ''' </summary>
    Private TicketTable As New DataTable()
    ''' <summary>
    ''' These flags make view setup one-time; createGridView also adds the unbound Image column,
    ''' which would be added again if its setup ran twice.
    ''' </summary>
    Private CardViewCreated As Boolean = False
    Private GridViewCreated As Boolean = False
    ''' <summary>
    ''' Runs each time the card view is chosen in the radio group; only the first call configures
    ''' columns, every call moves to the first card.
    ''' </summary>
    Private Sub createCardView()
        Try
            If Not CardViewCreated Then
                Me.LayoutViewCard1.MinSize = New Size(300, 50)
                Me.CardView.Columns(0).Visible = True
                Me.CardView.Columns(2).Visible = False
                Me.CardView.Columns(1).Visible = False

                ' Sorting by Value orders Start by the DateTime itself rather than by its display
                ' text, newest first.
                Me.CardView.Columns(3).SortIndex = 1
                Me.CardView.Columns(3).SortMode = DevExpress.XtraGrid.ColumnSortMode.Value
                Me.CardView.Columns(3).SortOrder = DevExpress.Data.ColumnSortOrder.Descending

                Me.CardView.Columns(5).ColumnEdit = New RepositoryItemMemoEdit()
                ' Moves Preview to position 4, ahead of Sender.
                Me.CardView.Columns(5).AbsoluteIndex = 4

                ' GUID, ID and EMailSenderType stay in the data only for the click, caption and
                ' icon handlers.
                Me.CardView.Columns(6).Visible = False
                Me.CardView.Columns(7).Visible = False
                Me.CardView.Columns(8).Visible = False

                For Each c As LayoutViewColumn In Me.CardView.Columns
                    c.Caption = Localizer.Localize(c.FieldName)
                Next
                Me.CardView.OptionsBehavior.Editable = False
                Me.CardView.OptionsBehavior.AllowRuntimeCustomization = False
                CardViewCreated = True
            End If
            Me.CardView.MoveFirst()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Mirrors createCardView for the tabular view, adding per-column filter and size options and
    ''' the unbound icon column. Unlike the card setup, the permission step below runs on every
    ''' call, not only the first.
    ''' </summary>
    Private Sub createGridView()
        'この関数によってTickets表示順を設定できる
        Try
            If Not GridViewCreated Then
                Me.GridView.Columns(0).Visible = True
                Me.GridView.Columns(2).Visible = False
                Me.GridView.Columns(1).Visible = False

                Me.GridView.Columns(3).SortIndex = 1
                Me.GridView.Columns(3).SortMode = DevExpress.XtraGrid.ColumnSortMode.Value
                Me.GridView.Columns(3).SortOrder = DevExpress.Data.ColumnSortOrder.Descending

                Me.GridView.Columns(5).ColumnEdit = New RepositoryItemMemoEdit()
                Me.GridView.Columns(5).AbsoluteIndex = 4

                Me.GridView.Columns(6).Visible = False
                Me.GridView.Columns(7).Visible = False
                Me.GridView.Columns(8).Visible = False

                For Each c As GridColumn In Me.GridView.Columns
                    c.Caption = Localizer.Localize(c.FieldName)
                Next
                Me.GridView.OptionsBehavior.Editable = False
                For Each c As GridColumn In Me.GridView.Columns
                    c.Caption = Localizer.Localize(c.FieldName)
                    ' These three columns get their best fit width and keep it, so they don't
                    ' shrink or grow when the grid is resized.
                    If c.FieldName = "TicketID" Or c.FieldName = "Start" Or c.FieldName = "Sender" Then
                        c.Width = c.GetBestWidth
                        c.OptionsColumn.FixedWidth = True
                    End If

                    c.OptionsColumn.AllowShowHide = True
                    c.OptionsColumn.AllowEdit = False
                    c.OptionsColumn.AllowFocus = False
                    c.OptionsColumn.ShowInCustomizationForm = True

                    c.OptionsFilter.AllowAutoFilter = True
                    c.OptionsFilter.AllowFilter = True
                    c.OptionsFilter.ImmediateUpdateAutoFilter = True
                    c.OptionsFilter.ImmediateUpdatePopupDateFilterOnCheck = DevExpress.Utils.DefaultBoolean.False
                    c.OptionsFilter.ImmediateUpdatePopupDateFilterOnDateChange = DevExpress.Utils.DefaultBoolean.True
                    c.OptionsFilter.AllowFilterModeChanging = DevExpress.Utils.DefaultBoolean.True
                    ' Filters match against the column's display text rather than the raw cell
                    ' value.
                    c.FilterMode = DevExpress.XtraGrid.ColumnFilterMode.DisplayText
                Next
                '// !! Create The Unbound Column !!
                Dim uCol = Me.GridView.Columns.AddField("Image")
                ' Unbound object column holding an icon; its value for each row comes from
                ' GridView_CustomUnboundColumnData. VisibleIndex 0 puts it leftmost at a fixed 20
                ' pixels, and it can't be sorted, grouped, moved or hidden.
                With uCol
                    .VisibleIndex = 0
                    .UnboundType = DevExpress.Data.UnboundColumnType.[Object]
                    .DisplayFormat.FormatType = DevExpress.Utils.FormatType.None
                    .ColumnEdit = New RepositoryItemPictureEdit()
                    .Caption = " "
                    .OptionsColumn.AllowEdit = False
                    .OptionsColumn.AllowFocus = False
                    .OptionsColumn.AllowSize = False
                    .OptionsColumn.AllowSort = DevExpress.Utils.DefaultBoolean.False
                    .OptionsColumn.AllowIncrementalSearch = True
                    .OptionsColumn.AllowMerge = DevExpress.Utils.DefaultBoolean.False
                    .OptionsColumn.AllowMove = False
                    .OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.False
                    .OptionsColumn.AllowShowHide = False
                    .OptionsColumn.FixedWidth = True
                    .Width = 20
                    .OptionsColumn.ShowInCustomizationForm = True
                    .ShowButtonMode = ShowButtonModeEnum.ShowOnlyInEditor
                End With

                GridViewCreated = True
            End If
            Me.GridView.MoveFirst()
            ' Table permission options are applied only when the client is an AgentAPI; any other
            ' client, or Nothing, skips this step.
            If TypeOf API Is AgentAPI Then
                Me.InvokeIfRequired(
                Sub()
                    Call GridPermissionHelper.setTablePermissionOptions(API, GridView)
                End Sub)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Rebuilds TicketTable from Tickets. Each qualifying email, chat or phone call becomes one row
    ''' carrying its parent ticket's TicketID and CreatedAt, so a ticket with two ready emails and
    ''' one chat yields three rows sharing one TicketID. Items with an empty or missing GUID are
    ''' skipped, because GUID is what the double-click handlers send to the API.
    ''' </summary>
    Private Sub BuildTable()
        Try
            Me.TicketTable.Rows.Clear()
            Dim _ExistingTickets As New List(Of Entry)
            ' When Tickets is Nothing the table is left empty after the Clear above.
            If Me.Tickets IsNot Nothing Then
                For Each Ticket As Ticket In Me.Tickets
                    'Add EMail, Chat, PhoneCall

                    'EMail
                    If Ticket.EMails IsNot Nothing Then
                        For Each email As wellevex.Tickets.EMail In Ticket.EMails
                            ' Emails also need the ReadyToSend state; chats and calls below are
                            ' filtered on GUID alone.
                            If Not String.IsNullOrEmpty(email.GUID) AndAlso email.State = wellevex.Tickets.WorkingState.ReadyToSend Then
                                Dim dr As DataRow = TicketTable.NewRow
                                dr.Item("TicketID") = Ticket.TicketID
                                dr.Item("Channel") = email.ChannelType
                                dr.Item("CreatedAt") = Ticket.CreatedAt
                                dr.Item("Start") = email.Start
                                ' Agent rows show the agent name and customer rows the sender; for
                                ' any other sender type Sender stays DBNull.
                                If email.SenderType = SenderType.Agent Then
                                    dr.Item("Sender") = email.AgentName
                                ElseIf email.SenderType = SenderType.Customer Then
                                    dr.Item("Sender") = email.Sender
                                End If
                                dr.Item("EMailSenderType") = email.SenderType
                                dr.Item("GUID") = email.GUID
                                dr.Item("ID") = email.ID
                                dr.Item("Preview") = email.PlainText
                                TicketTable.Rows.Add(dr)
                            End If
                        Next
                    End If
                    'Chat
                    If Ticket.Chats IsNot Nothing Then
                        For Each chat As wellevex.Tickets.Chat In Ticket.Chats
                            If Not String.IsNullOrEmpty(chat.GUID) Then
                                Dim dr As DataRow = TicketTable.NewRow
                                dr.Item("TicketID") = Ticket.TicketID
                                dr.Item("Channel") = chat.ChannelType
                                dr.Item("CreatedAt") = Ticket.CreatedAt
                                dr.Item("Start") = chat.Start
                                If chat.SenderType = SenderType.Agent Then
                                    dr.Item("Sender") = chat.AgentName
                                ElseIf chat.SenderType = SenderType.Customer Then
                                    dr.Item("Sender") = chat.Sender
                                End If
                                dr.Item("EMailSenderType") = chat.SenderType
                                dr.Item("GUID") = chat.GUID()
                                dr.Item("ID") = chat.ID
                                dr.Item("Preview") = chat.PreviewText
                                TicketTable.Rows.Add(dr)
                            End If
                        Next
                    End If
                    'PhoneCall
                    If Ticket.PhoneCalls IsNot Nothing Then
                        For Each call1 As wellevex.Tickets.PhoneCall In Ticket.PhoneCalls
                            If Not String.IsNullOrEmpty(call1.GUID) Then
                                Dim dr As DataRow = TicketTable.NewRow
                                dr.Item("TicketID") = Ticket.TicketID
                                dr.Item("Channel") = call1.ChannelType
                                dr.Item("CreatedAt") = Ticket.CreatedAt
                                dr.Item("Start") = call1.Start
                                If call1.SenderType = SenderType.Agent Then
                                    dr.Item("Sender") = call1.AgentName
                                ElseIf call1.SenderType = SenderType.Customer Then
                                    dr.Item("Sender") = call1.Sender
                                End If
                                dr.Item("EMailSenderType") = call1.SenderType
                                dr.Item("GUID") = call1.GUID()
                                dr.Item("ID") = call1.ID
                                ' Phone calls have no text, so the preview shows the recording
                                ' length passed through the localizer.
                                dr.Item("Preview") = Localizer.Localize(call1.RecordedLength)
                                TicketTable.Rows.Add(dr)
                            End If
                        Next
                    End If
                Next
            End If
            ' Marks every added row as unchanged, so the table holds no pending row states after
            ' the rebuild.
            Me.TicketTable.AcceptChanges()


        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Cells holding a DateTime are shown with its default ToString, and any cell whose value is an
    ''' Integer is cast to ChannelType and shown with its localized name. Any other cell keeps its
    ''' normal text.
    ''' </summary>
    Private Sub TicketLayoutView_CustomDrawCardFieldValue(sender As Object, e As DevExpress.XtraGrid.Views.Base.RowCellCustomDrawEventArgs) Handles CardView.CustomDrawCardFieldValue
        Try
            If e.CellValue.GetType() Is GetType(DateTime) Then
                e.DisplayText = e.CellValue.ToString
            ElseIf e.CellValue.GetType() Is GetType(Integer) Then
                e.DisplayText = Localizer.Localize(CType(e.CellValue, GeneralEnums.ChannelType))
            End If

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    Private Sub TicketLayoutView_CardClick(sender As Object, e As DevExpress.XtraGrid.Views.Layout.Events.CardClickEventArgs) Handles CardView.CardClick
        Try
            ' Only double or more clicks open a conversation; a single click just selects the
            ' card.
            If e.Clicks >= 2 Then
                Dim dr As DataRow = CardView.GetDataRow(e.RowHandle)
                ' GetDataRow gives Nothing for a handle with no data row behind it, and then
                ' nothing is requested.
                If dr IsNot Nothing Then
                    ' GUID and ID are the hidden columns filled in BuildTable; if API is Nothing
                    ' this call throws and the error is only traced.
                    API.Request_ConversationContent(CStr(dr.Item("GUID")), CInt(dr.Item("ID")))
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    Private Sub GridView_RowClick(sender As Object, e As DevExpress.XtraGrid.Views.Grid.RowClickEventArgs) Handles GridView.RowClick
        Try
            If e.Clicks >= 2 Then
                Dim dr As DataRow = GridView.GetDataRow(e.RowHandle)
                If dr IsNot Nothing Then
                    API.Request_ConversationContent(CStr(dr.Item("GUID")), CInt(dr.Item("ID")))
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub TicketLayoutView_CustomDrawCardCaption(sender As Object, e As DevExpress.XtraGrid.Views.Layout.Events.LayoutViewCustomDrawCardCaptionEventArgs) Handles CardView.CustomDrawCardCaption
        Try
            Dim dr As DataRow = CardView.GetDataRow(e.RowHandle)
            ' The card caption is the localized Start date; a DBNull Start makes CDate throw, and
            ' the card keeps its default caption.
            e.CardCaption = Localizer.Localize(CDate(dr.Item("Start")))
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    Private Sub TicketLayoutView_CustomCardCaptionImage(sender As Object, e As DevExpress.XtraGrid.Views.Layout.Events.LayoutViewCardCaptionImageEventArgs) Handles CardView.CustomCardCaptionImage
        Try
            Dim dr As DataRow = CardView.GetDataRow(e.RowHandle)

            e.CaptionImageLocation = GroupElementLocation.BeforeText
            e.CaptionImageVisible = True
            ' Card captions always use the Successfull transfer result, unlike the grid's icon
            ' column, which varies it by sender type.
            e.Image = FormHelper.IconsManager.GetBitmap(CType(dr.Item("Channel"), GeneralEnums.ChannelType), ChannelTransferResult.Successfull, IconManager.IconSize.Small)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Indexes follow the order items were added from ViewCollection in TicketView_Load; 1 selects
    ''' the grid view, 0 or any other index selects the card view. The main view is switched before
    ''' setup so the setup code works on the view now being shown.
    ''' </summary>
    Private Sub ViewRadioGroup_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ViewRadioGroup.SelectedIndexChanged
        Try
            Select Case Me.ViewRadioGroup.SelectedIndex
                Case 0
                    Me.TicketGrid.MainView = Me.CardView
                    createCardView()
                Case 1
                    Me.TicketGrid.MainView = Me.GridView
                    createGridView()
                Case Else
                    Me.TicketGrid.MainView = Me.CardView
                    createCardView()
            End Select
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    Private Sub TicketView_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            For Each v As BaseView In Me.TicketGrid.ViewCollection
                ' Each item's value is the view itself and its caption the localized view name.
                Dim ri As New DevExpress.XtraEditors.Controls.RadioGroupItem(v, Localizer.Localize(v.Name))
                Me.ViewRadioGroup.Properties.Items.Add(ri)
            Next
            ' Setting the index raises SelectedIndexChanged, so the grid view is the one shown and
            ' configured at start.
            Me.ViewRadioGroup.SelectedIndex = 1
        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Must be set by the host before double-clicks can load conversations; its runtime type also
    ''' decides whether GridPermissionHelper is used.
    ''' </summary>
    Public WithEvents API As wellevex.Client.ClientAPI
    ''' <summary>
    ''' Indexes TicketTable directly with ListSourceRowIndex, which works because the grid is bound
    ''' to that same table. Agent rows get the NotRegistered icon, rows whose raw sender type is 2
    ''' get the Failed icon, and all others get Successfull.
    ''' </summary>
    Private Sub GridView_CustomUnboundColumnData(sender As Object, e As CustomColumnDataEventArgs) Handles GridView.CustomUnboundColumnData
        Try
            Dim dr As DataRow = TicketTable.Rows(e.ListSourceRowIndex)
            If CInt(dr.Item("EMailSenderType")) = SenderType.Agent Then
                e.Value = FormHelper.IconsManager.GetBitmap(CType(dr.Item("Channel"), GeneralEnums.ChannelType), ChannelTransferResult.NotRegistered, IconManager.IconSize.Small)
            ElseIf CInt(dr.Item("EMailSenderType")) = 2 Then
                e.Value = FormHelper.IconsManager.GetBitmap(CType(dr.Item("Channel"), GeneralEnums.ChannelType), ChannelTransferResult.Failed, IconManager.IconSize.Small)
            Else
                e.Value = FormHelper.IconsManager.GetBitmap(CType(dr.Item("Channel"), GeneralEnums.ChannelType), ChannelTransferResult.Successfull, IconManager.IconSize.Small)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    Private Sub GridView_CustomDrawCell(sender As Object, e As RowCellCustomDrawEventArgs) Handles GridView.CustomDrawCell
        Try
            If e.Column.FieldName = "Start" Then
                ' Only drawing uses the localized date; sorting still uses the DateTime value. A
                ' DBNull Start makes CDate throw and the cell keeps its default text.
                e.DisplayText = Localizer.Localize(CDate(e.CellValue))
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    Private Sub GridView_PopupMenuShowing(sender As Object, e As PopupMenuShowingEventArgs) Handles GridView.PopupMenuShowing
        ' Not wrapped in Try, so an exception from GridPermissionHelper reaches the grid's event
        ' caller.
        If TypeOf API Is AgentAPI Then
            GridPermissionHelper.PopupMenuShowing(sender, e, API)
        End If
    End Sub
    Private Sub GridView_DragObjectOver(sender As Object, e As DevExpress.XtraGrid.Views.Base.DragObjectOverEventArgs) Handles GridView.DragObjectOver
        ' Like the popup handler, only agent clients get drag handling, and an exception here is
        ' not caught locally.
        If TypeOf API Is AgentAPI Then
            GridPermissionHelper.DragObjectOver(sender, e, API)
        End If
    End Sub
End Class
