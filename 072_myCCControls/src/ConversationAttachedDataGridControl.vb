' Shows conversations' attached key/value data in a grid bound to an in-memory DataTable, with one
' row per element tagged by conversation GUID, contact heading, channel, sender, position and an
' optional end time. Agent API events drive the table: received, added and dispatched events
' rebuild a conversation's rows, element removal drops a row by key, and state-change or
' unregister events stamp an end time or drop rows. Row additions, removals and end-time writes
' are marshalled onto the control's thread through InvokeIfRequired or BeginInvokeIfRequired. The
' grid layout can be saved and restored as a byte array, and column captions are re-localized on
' translation.
Option Strict On
Option Explicit On

Imports wellevex.Agent
Imports wellevex.Localization
Imports wellevex.Tracing
Imports VellaTo
Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums

Public Class ConversationAttachedDataGridControl
    Inherits myCCLayoutControl
    Implements IUITranslation

    ''' <summary>
    ''' Column names of the backing table, also used as grid column names and as localization keys
    ''' for captions; the filters in Select calls spell "GUID" and "Key" literally, so renaming
    ''' these constants means updating those filter strings too.
    ''' </summary>
    Private Const _GuidColumnName = "GUID"
    Private Const _ContactColumnName = "Contact"
    Private Const _ChannelTypeColumnName = "Type"
    Private Const _SenderName = "Sender"
    Private Const _PositionColumnName = "Position"
    Private Const _EndTimeColumName = "EndTime"
    Private Const _KeyColumnName = "Key"
    Private Const _ValueColumnName = "Value"

    ''' <summary>
    ''' Single backing store for every conversation's rows; a conversation is identified only by its
    ''' GUID column value.
    ''' </summary>
    Private _attachedDataTable As New DataTable
    Private Trace As New wellevex.Tracing.Trace(TraceFacilities.DefaultTraceFacility, TraceSwitches.DefaultTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetCallingAssembly))


#Region " API "

    ''' <summary>
    ''' The option setters below look grid columns up by these names, so the table columns are
    ''' created and bound before those setters run.
    ''' </summary>
    Public Sub New()
        Me.InitializeComponent()

        ' Create columns for the DataTable
        With _attachedDataTable.Columns
            .Add(_GuidColumnName, GetType(String))
            .Add(_ContactColumnName, GetType(String))
            .Add(_ChannelTypeColumnName, GetType(String))
            .Add(_SenderName, GetType(String))
            .Add(_PositionColumnName, GetType(Integer))
            .Add(_EndTimeColumName, GetType(DateTime))
            ' Key and Value are added without a type, so DataColumnCollection gives them the
            ' String type.
            .Add(_KeyColumnName)
            .Add(_ValueColumnName)
        End With

        ' Set the DataSource of the Grid
        Me.GridControl.DataSource = _attachedDataTable
        Me.SetGridViewFixedOptions()
        Me.SetGridViewEditableOptions()

        ' Initially set UI
        Me.SetUI()
    End Sub

    ''' <summary>
    ''' Assigned from outside; being WithEvents, setting it attaches every Handles API clause in
    ''' this class and setting it to Nothing detaches them. Hidden from the designer so it is never
    ''' serialized.
    ''' </summary>
    <System.ComponentModel.Browsable(False), _
    System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public WithEvents API As wellevex.Agent.AgentAPI

#End Region

#Region "Form"

    ''' <summary>
    ''' Clearing API unhooks all agent event handlers once the window handle is gone, so no more
    ''' events reach the destroyed control.
    ''' </summary>
    Private Sub ContactAttachedDataGridControl_HandleDestroyed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.HandleDestroyed
        Me.API = Nothing
    End Sub

#End Region

#Region " Global "

    ''' <summary>
    ''' Options that must hold whatever layout is loaded: the GUID column stays ungrouped, hidden
    ''' and out of the customization form, and the grid is read-only. SerializedLayout's setter
    ''' calls this again after a restore so a saved layout cannot bring GUID back. Permission
    ''' options depend on API and are applied on the control's thread.
    ''' </summary>
    Private Sub SetGridViewFixedOptions()
        With Me.GridView
            With .Columns(_GuidColumnName)
                .UnGroup()
                .GroupIndex = -1
                .OptionsColumn.AllowGroup = DevExpress.Utils.DefaultBoolean.False
                .Visible = False
                .VisibleIndex = -1
                .OptionsColumn.AllowShowHide = False
                .OptionsColumn.ShowInCustomizationForm = False
            End With
            .OptionsBehavior.Editable = False

            With .OptionsSelection
                .EnableAppearanceFocusedCell = False
                .EnableAppearanceFocusedRow = False
            End With
        End With
        InvokeIfRequired(
            Sub()
                Call GridPermissionHelper.setTablePermissionOptions(API, Me.GridView)
            End Sub)

    End Sub

    ''' <summary>
    ''' Default sorting, descending on Contact, Position and EndTime; SortMode Value sorts by the
    ''' underlying value rather than display text, and "G" shows the general date/time pattern.
    ''' </summary>
    Private Sub SetGridViewEditableOptions()
        With Me.GridView
            With .Columns(_ContactColumnName)
                .SortMode = DevExpress.XtraGrid.ColumnSortMode.Value
                .SortOrder = DevExpress.Data.ColumnSortOrder.Descending
            End With
            With .Columns(_PositionColumnName)
                .SortMode = DevExpress.XtraGrid.ColumnSortMode.Value
                .SortOrder = DevExpress.Data.ColumnSortOrder.Descending
            End With
            With .Columns(_EndTimeColumName)
                .SortMode = DevExpress.XtraGrid.ColumnSortMode.Value
                .SortOrder = DevExpress.Data.ColumnSortOrder.Descending
                .DisplayFormat.FormatString = "G"
            End With
            With .OptionsView
                .ShowGroupPanel = True
                .EnableAppearanceEvenRow = True
                .EnableAppearanceOddRow = True
            End With
        End With
    End Sub

    Private Sub ListViewControl_PopupMenuShowing(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.PopupMenuShowingEventArgs) Handles GridView.PopupMenuShowing
        GridPermissionHelper.PopupMenuShowing(sender, e, API)
    End Sub

    ''' <summary>
    ''' Removes one row for a removed element. Single quotes are doubled for the filter expression,
    ''' so a key O'Neil is searched as 'O''Neil'. Matching is by key alone across all conversations,
    ''' and only the first match is removed; the removal itself runs on the control's thread.
    ''' </summary>
    Public Sub API_my_ConversationAttachedDataRemoved(ByVal sender As Object, ByVal e As wellevex.Client.ConversationAttachedDataElementRemoveEventArgs) Handles API.my_ConversationAttachedDataElementRemoved
        Try
            Dim row = _attachedDataTable.Select("Key = '" & Replace(e.Element.Key, "'", "''") & "'").FirstOrDefault
            If Not row Is Nothing Then
                InvokeIfRequired(
                    Sub()
                        Try
                            _attachedDataTable.Rows.Remove(row)
                        Catch ex As Exception
                            Trace.Error(ex)
                        End Try
                    End Sub)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles both the full receipt and a single added element; in both cases the conversation's
    ''' whole row set is rebuilt from e.AttachedData. Nothing happens when the agent profile hides
    ''' attached data or the data is missing or has no elements, so existing rows then stay as they
    ''' are.
    ''' </summary>
    Private Sub API_my_ConversationAttachedDataChanged(ByVal sender As Object, ByVal e As wellevex.Client.ConversationAttachedDataEventArgs) Handles API.my_ConversationAttachedDataReceived, API.my_ConversationAttachedDataElementAdded
        Try
            If Me.API.Agent.EffectiveAgentProfile.ShowConversationAttachedData AndAlso e.AttachedData IsNot Nothing AndAlso e.AttachedData.Elements.Count > 0 Then
                ' Read synchronously before the rows are dropped so the rebuilt rows keep an end
                ' time already stamped on the conversation.
                Dim existingEndTime = Me.GetAttachedDataEndTime(e.Conversation.GUID)
                ' Removal and addition are both posted with BeginInvokeIfRequired in this order;
                ' the addition also clears any rows of the same GUID itself before adding.
                Me.RemoveConversationFromAttachedDataTable(e.Conversation.GUID)
                Me.AddConversationToAttachedDataTable(e.Conversation, e.AttachedData, existingEndTime)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the end time of the first row of this conversation that has one, or
    ''' DateTime.MinValue as the "no end time" sentinel. Runs synchronously through InvokeIfRequired
    ''' so the captured local is filled in before it is returned.
    ''' </summary>
    Private Function GetAttachedDataEndTime(ByVal conversationGuid As String) As DateTime
        Dim existingEndTime As DateTime = DateTime.MinValue
        InvokeIfRequired(
            Sub()
                Try
                    For Each row As DataRow In _attachedDataTable.Rows
                        If CStr(row.Item(_GuidColumnName)) = conversationGuid AndAlso Not IsDBNull(row.Item(_EndTimeColumName)) Then
                            existingEndTime = CDate(row.Item(_EndTimeColumName)).ToLocalTime
                            Exit For
                        End If
                    Next
                Catch ex As Exception
                    Me.Trace.Error(ex)
                End Try
            End Sub)
        Return existingEndTime
    End Function

    ''' <summary>
    ''' Rows are collected first and removed afterwards, because removing from Rows inside its own
    ''' For Each would break the enumeration.
    ''' </summary>
    Private Sub RemoveConversationFromAttachedDataTable(ByVal conversationGuid As String)
        BeginInvokeIfRequired(
            Sub()
                ' Remove rows with same GUID
                Try
                    Dim rowsToRemove As New List(Of DataRow)
                    For Each row As DataRow In _attachedDataTable.Rows
                        If CStr(row.Item(_GuidColumnName)) = conversationGuid Then
                            rowsToRemove.Add(row)
                        End If
                    Next
                    For Each row As DataRow In rowsToRemove
                        _attachedDataTable.Rows.Remove(row)
                    Next
                Catch ex As Exception
                    Me.Trace.Error(ex)
                End Try
            End Sub)
    End Sub

    ''' <summary>
    ''' Writes one row per attached element after deleting any rows of the same GUID. For three
    ''' elements the table gets three rows sharing GUID, Contact, Type and Sender and differing in
    ''' Position, Key and Value. EndTime stays DBNull when endTime is DateTime.MinValue.
    ''' </summary>
    Private Sub AddConversationToAttachedDataTable(ByVal conversation As VellaTo.GeneralDefinitions.Struct_Conversation, ByVal conversationAttachedData As VellaTo.GeneralDefinitions.Struct_ConversationAttachedData, ByVal endTime As DateTime)
        BeginInvokeIfRequired(
            Sub()
                Try
                    For Each oldRow As DataRow In _attachedDataTable.Select("GUID = '" & Replace(conversation.GUID, "'", "''") & "'")
                        _attachedDataTable.Rows.Remove(oldRow)
                    Next
                    For Each element As ContactDataElement In conversationAttachedData.Elements
                        Dim row As DataRow = _attachedDataTable.NewRow()
                        row(_GuidColumnName) = conversation.GUID
                        row(_ContactColumnName) = Me.GetConversationGroupHead(conversation)
                        row(_ChannelTypeColumnName) = conversation.ChannelType
                        row(_SenderName) = conversation.Sender
                        row(_PositionColumnName) = element.Position
                        If endTime <> DateTime.MinValue Then
                            row(_EndTimeColumName) = endTime
                        End If
                        row(_KeyColumnName) = element.Key
                        row(_ValueColumnName) = element.Value
                        _attachedDataTable.Rows.Add(row)
                    Next
                Catch ex As Exception
                    Trace.Error(ex)
                End Try
            End Sub)
    End Sub

    ''' <summary>
    ''' Builds the Contact text as "&lt;localized channel type&gt;: &lt;sender&gt;".
    ''' </summary>
    Private Function GetConversationGroupHead(ByVal conversation As Struct_Conversation) As String
        Return String.Format("{0}: {1}", Localizer.Localize(conversation.ChannelType), conversation.Sender)
    End Function

    ''' <summary>
    ''' A dispatched conversation carries its attached data on itself, so it is wrapped in event
    ''' args and passed through the same guarded rebuild as received data.
    ''' </summary>
    Private Sub API_my_AgentConversationDispatched(ByVal sender As Object, ByVal e As wellevex.Client.ConversationEventArgs) Handles API.my_AgentConversationDispatched
        Dim ev As New wellevex.Client.ConversationAttachedDataEventArgs With {.Conversation = e.Conversation, .AttachedData = e.Conversation.AttachedData}
        API_my_ConversationAttachedDataChanged(Me, ev)
    End Sub

#End Region

    ''' <summary>
    ''' Get saves the current grid layout into a fresh stream and returns its bytes. Set restores a
    ''' layout only when bytes are given, but always reapplies the fixed options afterwards. Hidden
    ''' from designer serialization.
    ''' </summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)> _
    Public Property SerializedLayout() As Byte()
        Get
            Using stream As New System.IO.MemoryStream
                stream.Seek(0, System.IO.SeekOrigin.Begin)
                Me.GridView.SaveLayoutToStream(stream)
                stream.Flush()
                Return stream.ToArray
            End Using
        End Get
        Set(ByVal value As Byte())
            InvokeIfRequired(
                Sub()
                    Try
                        ' Count on the array goes through LINQ and equals its length; a null or
                        ' empty array skips the restore.
                        If value IsNot Nothing AndAlso value.Count > 0 Then
                            Using stream As New System.IO.MemoryStream(value)
                                stream.Seek(0, System.IO.SeekOrigin.Begin)
                                stream.Flush()
                                Me.GridView.RestoreLayoutFromStream(stream)
                            End Using
                        End If

                        Me.SetGridViewFixedOptions()
                    Catch ex As Exception
                        Me.Trace.Error(ex)
                    End Try
                End Sub)
        End Set
    End Property

    ''' <summary>
    ''' Captions are the localized column names, looked up in the grid by each table column's name.
    ''' </summary>
    Public Sub SetUI()
        Try
            For Each col As DataColumn In _attachedDataTable.Columns
                Dim columnName As String = col.ColumnName
                Me.GridView.Columns(columnName).Caption = Localizer.Localize(columnName)
            Next
        Catch ex As Exception
            Me.Trace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Raised from GridView.Layout, so subscribers learn whenever the grid view reports a layout
    ''' change.
    ''' </summary>
    Public Event LayoutChanged(ByVal sender As Object, ByVal e As System.EventArgs)

    Private Sub GridView_CustomDrawGroupRow(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.RowObjectCustomDrawEventArgs) Handles GridView.CustomDrawGroupRow
        Try
            ListViewHelpers.ListView_CustomDrawGroupRow(sender, e)
        Catch ex As Exception
            Me.Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Every clicked cell value goes to the clipboard. A string is opened as a link only if it
    ''' starts with "HTTP" in any case, parses as an absolute URI and has the http or https scheme;
    ''' a value like "HTTPS-Queue" fails the parse and is only copied.
    ''' </summary>
    Private Sub GridView_RowCellClick(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowCellClickEventArgs) Handles GridView.RowCellClick
        Try
            Clipboard.SetDataObject(e.CellValue)
            If TypeOf e.CellValue Is String Then
                Dim link As Uri = Nothing
                If CStr(e.CellValue).ToUpper.StartsWith("HTTP") AndAlso Uri.TryCreate(CStr(e.CellValue), UriKind.Absolute, link) AndAlso (link.Scheme = Uri.UriSchemeHttp OrElse link.Scheme = Uri.UriSchemeHttps) Then
                    System.Diagnostics.Process.Start(CStr(e.CellValue))
                End If
            End If
        Catch ex As Exception
            Me.Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Only conversations with attached data are considered. Leaving a call or e-mail queue stamps
    ''' an end time; leaving InQueue or EmailRoutingQueueEnter for anything but CallDispatched drops
    ''' the rows unless an end time is already set; routing after CallDispatched or NoAgentResponded
    ''' drops the rows.
    ''' </summary>
    Private Sub API_my_ConversationStateChanged(sender As Object, e As wellevex.Client.ConversationEventArgs) Handles API.my_ConversationStateChanged
        Try
            If e.Conversation.AttachedData IsNot Nothing AndAlso e.Conversation.AttachedData.Data IsNot Nothing Then
                ' conversation exited the queue
                If e.Conversation.State = ConversationState.CallQueueExit OrElse e.Conversation.State = ConversationState.EmailRoutingQueueExit Then
                    Me.UpdateAttachedDataEndTime(e.Conversation.GUID)

                    ' conversation entered and left the queue within the same second or called dispatched was sent twice
                ElseIf (e.Conversation.PreviousState = ConversationState.InQueue) OrElse (e.Conversation.PreviousState = ConversationState.EmailRoutingQueueEnter) Then
                    If e.Conversation.State <> ConversationState.CallDispatched Then
                        ' The MinValue sentinel means no end time was stamped, so these rows have
                        ' no finished queue stay to keep.
                        If GetAttachedDataEndTime(e.Conversation.GUID) = DateTime.MinValue Then
                            Me.RemoveConversationFromAttachedDataTable(e.Conversation.GUID)
                        End If
                    Else
                        Me.RemoveOlderAndNotResponsibleConversationsFromAttachedDataTable(e.Conversation.ChannelType)
                    End If

                    ' remove routed conversations
                ElseIf (e.Conversation.PreviousState = ConversationState.CallDispatched OrElse e.Conversation.PreviousState = ConversationState.NoAgentResponded) AndAlso e.Conversation.State = ConversationState.CallRouted Then
                    Me.RemoveConversationFromAttachedDataTable(e.Conversation.GUID)

                End If
            End If
        Catch ex As Exception
            Me.Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' On unregister the end time is stamped when pastStates.Any, given CallDispatched and the
    ''' current agent, returns True; rows are not removed here.
    ''' </summary>
    Private Sub API_my_ConversationUnregistered(sender As Object, e As wellevex.Client.ConversationEventArgs) Handles API.my_ConversationUnregistered
        Try
            If e.Conversation.AttachedData IsNot Nothing AndAlso e.Conversation.AttachedData.Data IsNot Nothing Then
                If e.Conversation.pastStates.Any(ConversationState.CallDispatched, Me.API.Agent) Then
                    Me.UpdateAttachedDataEndTime(e.Conversation.GUID)
                End If
                Me.RemoveOlderAndNotResponsibleConversationsFromAttachedDataTable(e.Conversation.ChannelType)
            End If
        Catch ex As Exception
            Me.Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Stamps the current server time, converted to local time, on every row of the conversation;
    ''' the GUID is quote-escaped as in the other filters.
    ''' </summary>
    Private Sub UpdateAttachedDataEndTime(ByVal conversationGuid As String)
        BeginInvokeIfRequired(
            Sub()
                Try
                    Dim endTime As DateTime = wellevex.ServerTime.Now

                    Dim dataRows = Me._attachedDataTable.Select("GUID = '" & Replace(conversationGuid, "'", "''") & "'")
                    For Each row As DataRow In dataRows
                        row.Item(_EndTimeColumName) = endTime.ToLocalTime
                    Next
                Catch ex As Exception
                    Me.Trace.Error(ex)
                End Try
            End Sub)
    End Sub

    Private Sub RemoveOlderAndNotResponsibleConversationsFromAttachedDataTable(ByVal channelType As ChannelType)
        BeginInvokeIfRequired(
            Sub()
                Try
                Catch ex As Exception
                    Me.Trace.Error(ex)
                End Try
            End Sub)
    End Sub

    ''' <summary>
    ''' Re-localizes captions by posting SetUI to the control's thread.
    ''' </summary>
    Public Sub TranslateUI() Implements IUITranslation.TranslateUI
        BeginInvokeIfRequired(Sub() SetUI())
    End Sub


    ''' <summary>
    ''' Negative row handles are group rows and keep their style. The data-source index is
    ''' bounds-checked against the table, then the row's GUID is looked up among the API's
    ''' conversations; a lookup exception is swallowed and leaves conversation Nothing. Rows of
    ''' conversations assigned to the current agent get the focused-cell colour in bold; all others
    ''' are reset to default appearance.
    ''' </summary>
    Private Sub GridView_RowStyle(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Grid.RowStyleEventArgs) Handles GridView.RowStyle
        Try
            If e.RowHandle >= 0 Then
                Dim aRow As Integer = Me.GridView.GetDataSourceRowIndex(e.RowHandle)
                If aRow < Me._attachedDataTable.Rows.Count Then
                    Dim conversation As Struct_Conversation = Nothing
                    Try
                        conversation = Me.API.Conversations.TryGetValue(CStr(Me._attachedDataTable.Rows(aRow).Item(_GuidColumnName)))

                    Catch ex As Exception
                    End Try
                    If conversation IsNot Nothing AndAlso conversation.Agent IsNot Nothing AndAlso conversation.Agent.ID = Me.API.Agent.ID Then
                        e.Appearance.ForeColor = GridView.Appearance.FocusedCell.ForeColor
                        e.Appearance.Font = ConversationListViewControl.GetStyledFont(e.Appearance.Font, FontStyle.Bold)
                        e.Appearance.Options.UseForeColor = True
                        e.Appearance.Options.UseTextOptions = True
                    Else
                        e.Appearance.Reset()
                        e.Appearance.Options.UseForeColor = False
                        e.Appearance.Options.UseTextOptions = False
                    End If
                End If
            End If
        Catch ex As Exception
            Me.Trace.Error(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Permission options depend on the agent configuration, so they are reapplied on the control's
    ''' thread whenever it changes.
    ''' </summary>
    Private Sub API_my_AgentConfigChanged(ByVal sender As Object, ByVal e As wellevex.Client.AgentEventArgs) Handles API.my_AgentConfigChanged
        Me.InvokeIfRequired(
            Sub()
                Call GridPermissionHelper.setTablePermissionOptions(API, Me.GridView)
            End Sub)

    End Sub

    Private Sub GridView_DragObjectOver(ByVal sender As Object, ByVal e As DevExpress.XtraGrid.Views.Base.DragObjectOverEventArgs) Handles GridView.DragObjectOver
        GridPermissionHelper.DragObjectOver(sender, e, API)
    End Sub

    ''' <summary>
    ''' Relays grid layout changes through LayoutChanged; exceptions thrown by subscribers are
    ''' traced rather than propagated.
    ''' </summary>
    Private Sub GridView_Layout(sender As Object, e As EventArgs) Handles GridView.Layout
        Try
            RaiseEvent LayoutChanged(sender, e)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
End Class
