' Hosts a DevExpress layout that serves as a wallboard design surface, where items are dropped,
' moved, copied and resized. Drops are coordinated through an IDragManager found three levels up
' the parent chain, which holds the item being dragged. While a drag passes over the layout, the
' DragOver handler keeps rebuilding a drag controller for the pointer position and shows it in a
' frame window. DragDrop then places the held item at that position as a new item, a moved item or
' a deep copy. A separate mouse handler lets the user widen or heighten an item by dragging its
' right or bottom edge.
Imports DevExpress.XtraEditors
Imports DevExpress.XtraLayout
Imports DevExpress.XtraLayout.Customization
Imports DevExpress.XtraLayout.Dragging
Imports DevExpress.XtraLayout.HitInfo
Imports DevExpress.XtraLayout.Utils
Imports wellevex.Tracing

Public Class DragDropLayoutControl
    Inherits XtraUserControl

#Region "Local class variables"
    Private ClipBoard As Clipboard
    Private newDragItem As BaseLayoutItem = Nothing
    Private window As DragFrameWindow
#End Region


    ''' <summary>
    ''' Reads and writes the current thread's UI culture, so setting it affects everything on that
    ''' thread, not only this control.
    ''' </summary>
    Public Property Culture As System.Globalization.CultureInfo
        Get
            Return System.Threading.Thread.CurrentThread.CurrentUICulture
        End Get
        Set(value As System.Globalization.CultureInfo)
            System.Threading.Thread.CurrentThread.CurrentUICulture = value
        End Set
    End Property

    Public Sub New()
        Try
            InitializeComponent()

            ' The customization form shows the tree and property grid with undo and redo, hides
            ' saving and loading, and lets the Delete key remove items.
            With LayoutControl.OptionsCustomizationForm
                .ShowLayoutTreeView = True
                .ShowPropertyGrid = True
                .ShowRedoButton = True
                .ShowUndoButton = True
                .ShowSaveButton = False
                .ShowLoadButton = False
                .AllowHandleDeleteKey = True
                .EnableUndoManager = True
            End With

        Catch ex As Exception
            TraceObjects.DefaultTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Walks Parent.Parent.Parent; gives Nothing when the chain is too short, the ancestor is not
    ''' an IDragManager, or the lookup throws.
    ''' </summary>
    Private ReadOnly Property DragManager As IDragManager
        Get
            Try
                If Parent IsNot Nothing AndAlso Parent.Parent IsNot Nothing Then
                    Return TryCast(Parent.Parent.Parent, IDragManager)
                End If
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Only an item of exactly LayoutControlItem type qualifies, not a subclass; a newly added
    ''' wallboard control gets resizing switched back on.
    ''' </summary>
    Private Sub LayoutControl_ItemAdded(sender As Object, e As EventArgs) Handles LayoutControl.ItemAdded
        Try
            If DragManager IsNot Nothing AndAlso DragManager.DragItem IsNot Nothing Then
                If DragManager.DragItem.GetType Is GetType(LayoutControlItem) Then
                    Dim WallboardControl = CType(CType(DragManager.DragItem, LayoutControlItem).Control, WallboardControl)
                    If WallboardControl IsNot Nothing Then WallboardControl.CanResize = True
                End If
            End If
        Catch ex As Exception
            TraceObjects.DefaultTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the clipboard in the Serializable format and gives Nothing when that format is absent
    ''' or the data is not a WallboardControl.
    ''' </summary>
    Private Function GetFromClipboard() As WallboardControl
        Dim control As WallboardControl = Nothing

        Dim iData = Clipboard.GetDataObject

        Dim dataFormat = DataFormats.Serializable
        If iData.GetDataPresent(dataFormat) Then
            control = TryCast(iData.GetData(dataFormat), WallboardControl)
        End If
        Return control
    End Function

#Region "DragDropEvents - Layout"
    ''' <summary>
    ''' Set by UpdateDragHelper on each DragOver to hold the target position under the pointer, then
    ''' combined with the dragged item on drop.
    ''' </summary>
    Private dragController As LayoutItemDragController = Nothing

    Private Sub Layout_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LayoutControl.DragDrop
        Try
            HideDragHelper()
            ' A drop counts only when a DragOver has built a target controller and the drag
            ' manager still holds an item.
            If dragController IsNot Nothing AndAlso DragManager.DragItem IsNot Nothing Then
                dragController = New LayoutItemDragController(Me.DragManager.DragItem, dragController)
                ' An item with no Owner or Parent is not yet in any layout, so it is dropped as a
                ' new (wild) item rather than moved.
                If (DragManager.DragItem.Owner Is Nothing OrElse DragManager.DragItem.Parent Is Nothing) AndAlso
                        DragManager.DragItem.GetType Is GetType(LayoutControlItem) Then
                    If CType(DragManager.DragItem, LayoutControlItem).Control.GetType = GetType(WallboardTableControl) Then
                        ' A table control whose type is still Undefined needs a type before it can
                        ' build its columns, so the user is asked first.
                        If CType(CType(DragManager.DragItem, LayoutControlItem).Control, WallboardTableControl).TableType = VellaTo.GeneralEnums.TableType.Undefined Then
                            Dim SelectTableType = New SelectTableTypeForm
                            If CCAdministrationShared.SharedFunctions.ShowDialog(SelectTableType) = DialogResult.OK Then
                                Dim RadioGroup = SelectTableType.RadioGroup1
                                ' The radio index is shifted by one to skip Undefined, so index 0
                                ' becomes enum value 1 and index 2 becomes value 3.
                                Dim [ctype] = CType(RadioGroup.SelectedIndex + 1, VellaTo.GeneralEnums.TableType)
                                CType(CType(DragManager.DragItem, LayoutControlItem).Control, WallboardTableControl).TableType = [ctype]
                                CType(CType(DragManager.DragItem, LayoutControlItem).Control, WallboardTableControl).InitColumn()
                            Else
                                ' Cancelling the dialog ends the drop: the frame is hidden, the
                                ' cursor reset, and the item is not placed.
                                HideDragHelper()
                                Me.Parent.Cursor = Cursors.Default
                                Return
                            End If
                        End If
                    End If
                    ' Charts get the same type prompt as tables, but with no column initialisation
                    ' afterwards.
                    If CType(DragManager.DragItem, LayoutControlItem).Control.GetType = GetType(WallboardChartControl) Then
                        If CType(CType(DragManager.DragItem, LayoutControlItem).Control, WallboardChartControl).TableType = VellaTo.GeneralEnums.TableType.Undefined Then
                            Dim SelectTableType = New SelectTableTypeForm
                            If CCAdministrationShared.SharedFunctions.ShowDialog(SelectTableType) = DialogResult.OK Then
                                Dim RadioGroup = SelectTableType.RadioGroup1
                                Dim [ctype] = CType(RadioGroup.SelectedIndex + 1, VellaTo.GeneralEnums.TableType)
                                CType(CType(DragManager.DragItem, LayoutControlItem).Control, WallboardChartControl).TableType = [ctype]
                            Else
                                HideDragHelper()
                                Me.Parent.Cursor = Cursors.Default
                                Return
                            End If
                        End If
                    End If

                    dragController.DragWildItem()
                Else
                    ' An existing item dropped while KeyState has any flag set, for example Ctrl
                    ' (8), is copied; otherwise it is moved in place.
                    If e.KeyState <> 0 Then
                        ' The deep copy has no Owner or Parent, so it is inserted as a new item;
                        ' the original stays where it was.
                        dragController = New LayoutItemDragController(DeepClone(DragManager.DragItem), dragController)
                        dragController.DragWildItem()
                        LayoutControl.PerformAutoScale()
                    Else
                        dragController.Drag()
                    End If
                End If
            End If
            ' Clearing the drag item and the controller lets the next drag start from an empty
            ' state.
            Me.Parent.Cursor = Cursors.Default
            DragManager.DragItem = Nothing
            dragController = Nothing
        Catch ex As Exception
            TraceObjects.DefaultTrace.Error(ex)
        End Try
    End Sub

    Private Sub Layout_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LayoutControl.DragEnter
        Try
            ' Discards any target left from an earlier drag so a drop cannot use a stale position.
            dragController = Nothing
            ShowDragHelper()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Layout_DragLeave(ByVal sender As Object, ByVal e As EventArgs) Handles LayoutControl.DragLeave
        Try
            HideDragHelper()
        Catch ex As Exception
            TraceObjects.DefaultTrace.Error(ex)
        End Try
    End Sub

    Private Sub Layout_DragOver(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles LayoutControl.DragOver
        Try
            ' DragEventArgs gives screen coordinates; UpdateDragHelper turns them into layout
            ' client coordinates.
            UpdateDragHelper(New Point(e.X, e.Y))
            ' The effect is always Copy, whether the drop later moves or copies, and the drag
            ' manager shows the matching cursor.
            e.Effect = DragDropEffects.Copy
            DragManager.SetDragCursor(e.Effect)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Layout_GiveFeedback(sender As Object, e As GiveFeedbackEventArgs) Handles LayoutControl.GiveFeedback
        Try
            ' Turning off default cursors keeps the cursor chosen by SetDragCursor during
            ' DragOver.
            e.UseDefaultCursors = False
        Catch ex As Exception
            TraceObjects.DefaultTrace.Error(ex)
        End Try
    End Sub
#End Region


#Region "DragHelper"
    ''' <summary>
    ''' Created once, on first use, for this layout; later calls return the same window, and Nothing
    ''' only if creation throws.
    ''' </summary>
    Protected ReadOnly Property DragFrameWindow() As DragFrameWindow
        Get
            Try
                If window Is Nothing Then window = New DragFrameWindow(Me.LayoutControl)

                Return window
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
    End Property

    Protected Sub ShowDragHelper()
        Try
            ' The frame appears only when the drag manager holds an item, so drags of unrelated
            ' data show no frame.
            If DragManager.DragItem Is Nothing Then Return

            DragFrameWindow.Visible = True
        Catch ex As Exception
            TraceObjects.DefaultTrace.Error(ex)
        End Try
    End Sub

    Protected Sub HideDragHelper()
        Try
            ' Reset clears the highlighted target before hiding, so the next drag does not briefly
            ' show the old one.
            DragFrameWindow.Reset()
            DragFrameWindow.Visible = False
        Catch ex As Exception
            TraceObjects.DefaultTrace.Error(ex)
        End Try
    End Sub


    Protected Sub UpdateDragHelper(ByVal p As Point)
        Try
            If DragManager.DragItem Is Nothing Then Return

            p = LayoutControl.PointToClient(p)
            ' The controller is rebuilt on every DragOver with no item, only the root group and
            ' the pointer position; the frame window draws where a drop would land.
            dragController = New LayoutItemDragController(Nothing, LayoutControl.Root, New Point(p.X, p.Y))
            DragFrameWindow.DragController = dragController
        Catch ex As Exception
            TraceObjects.DefaultTrace.Error(ex)
        End Try
    End Sub
#End Region

#Region "CanResize"
    Private Sub DragDropLayoutControl_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        'Re-enable resizing on all Wallboard controls in the design layout
        Try
            ' Only the root's direct items are visited; controls nested in groups or tabs keep
            ' their current CanResize setting.
            For Each BaseItem As BaseLayoutItem In LayoutControl.Root.Items
                Dim Item = TryCast(BaseItem, LayoutControlItem)
                If Item IsNot Nothing Then
                    If Item.Control IsNot Nothing Then
                        Dim Control = TryCast(Item.Control, WallboardControl)
                        If Control IsNot Nothing Then Control.CanResize = True
                    End If
                End If
            Next
        Catch ex As Exception
            TraceObjects.DefaultTrace.Error(ex)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Dispatches on the exact runtime type; any other item type, or a failure, gives Nothing.
    ''' </summary>
    Private Function DeepClone(ByVal BaseLayout As BaseLayoutItem) As BaseLayoutItem
        Try
            Select Case BaseLayout.GetType
                Case GetType(LayoutControlItem)
                    Return DeepClone(CType(BaseLayout, LayoutControlItem))
                Case GetType(LayoutControlGroup)
                    Return DeepClone(CType(BaseLayout, LayoutControlGroup))
                Case GetType(TabbedControlGroup)
                    Return DeepClone(CType(BaseLayout, TabbedControlGroup))
            End Select
        Catch ex As Exception
            TraceObjects.DefaultTrace.Error(ex)
        End Try
        Return Nothing
    End Function

    Private Function DeepClone(ByVal LayoutControlItem As LayoutControlItem) As LayoutControlItem
        Dim LayoutItem As New LayoutControlItem
        Try
            If LayoutItem IsNot Nothing Then
                ' The wallboard control is copied by ProtoBuf serialization, so only its
                ' serialized state carries over to the clone.
                Dim WallboardControl = wellevex.Serializer.ProtoBufSerializer.DeepClone(Of WallboardControl)(CType(LayoutControlItem.Control, WallboardControl))
                ' A fresh GUID serves as the control GUID, the layout item GUID and the item Name,
                ' so the copy is not confused with its source.
                WallboardControl.WallboardControlGUID = Guid.NewGuid.ToString()
                WallboardControl.LayoutItemGUID = WallboardControl.WallboardControlGUID
                LayoutItem.Control = WallboardControl

                LayoutItem.Name = CType(LayoutItem.Control, WallboardControl).WallboardControlGUID
                ' With no Parent and no Owner, the copy is inserted as a new item by DragWildItem.
                LayoutItem.Parent = Nothing
                LayoutItem.Owner = Nothing
                LayoutItem.TextVisible = False

            End If
        Catch ex As Exception
            TraceObjects.DefaultTrace.Error(ex)
        End Try
        ' A LayoutControlItem is returned even when cloning throws, in which case it may carry no
        ' control.
        Return LayoutItem
    End Function

    ''' <summary>
    ''' Rebuilds a group by cloning each child recursively; only the children are carried over, and
    ''' the new group's own properties start from their defaults.
    ''' </summary>
    Private Function DeepClone(ByVal LayoutControlGroup As LayoutControlGroup) As LayoutControlGroup
        Dim LayoutGroup As New LayoutControlGroup
        Try
            For Each Item As BaseLayoutItem In LayoutControlGroup.Items
                ' Children whose exact type is none of the three handled kinds are left out of the
                ' copy.
                Select Case Item.GetType
                    Case GetType(LayoutControlItem)
                        LayoutGroup.AddItem(DeepClone(CType(Item, LayoutControlItem)))
                    Case GetType(LayoutControlGroup)
                        LayoutGroup.AddItem(DeepClone(CType(Item, LayoutControlGroup)))
                    Case GetType(TabbedControlGroup)
                        LayoutGroup.AddItem(DeepClone(CType(Item, TabbedControlGroup)))
                End Select
            Next
        Catch ex As Exception
            TraceObjects.DefaultTrace.Error(ex)
        End Try
        Return LayoutGroup
    End Function

    ''' <summary>
    ''' For each source tab page a new page is added first, so page n of the copy is ready to take
    ''' the clones of page n's items.
    ''' </summary>
    Private Function DeepClone(ByVal TabbedControlGroup As TabbedControlGroup) As TabbedControlGroup
        Dim TabbedGroup As New TabbedControlGroup
        Try
            Dim TabPageIdx As TabbedGroupsCollection = TabbedControlGroup.TabPages
            For TabPageCtr As Integer = 0 To TabPageIdx.ItemCount - 1
                Dim RowTab As LayoutGroup = TabPageIdx(TabPageCtr)
                TabbedGroup.AddTabPage()
                For Each Item As BaseLayoutItem In RowTab.Items
                    Select Case Item.GetType
                        Case GetType(LayoutControlItem)
                            TabbedGroup.TabPages(TabPageCtr).AddItem(DeepClone(CType(Item, LayoutControlItem)))
                        Case GetType(LayoutControlGroup)
                            TabbedGroup.TabPages(TabPageCtr).AddItem(DeepClone(CType(Item, LayoutControlGroup)))
                        Case GetType(TabbedControlGroup)
                            TabbedGroup.TabPages(TabPageCtr).AddItem(DeepClone(CType(Item, TabbedControlGroup)))
                    End Select
                Next
            Next
        Catch ex As Exception
            TraceObjects.DefaultTrace.Error(ex)
        End Try
        Return TabbedGroup
    End Function

#Region "CanResizeHandler"
    ''' <summary>
    ''' The item being resized by edge dragging, set on MouseDown and cleared on MouseUp.
    ''' </summary>
    Private ControlToResize As BaseLayoutItem = Nothing
    ''' <summary>
    ''' The pointer position from the last resize step; each MouseMove adds only the change since
    ''' then.
    ''' </summary>
    Private ControlToResizeLastMouseLocation As Point = Nothing
    ''' <summary>
    ''' True for a right-edge (width) resize, False for a bottom-edge (height) resize; set while
    ''' hovering, before the button is pressed.
    ''' </summary>
    Private ControlToResizeDirectionHorizontal As Boolean = False

    Private Sub LayoutControl_MouseLeave(sender As Object, e As EventArgs) Handles LayoutControl.MouseLeave
        Cursor = Cursors.Default
    End Sub

    Private Sub LayoutControl_MouseUp(sender As Object, e As MouseEventArgs) Handles LayoutControl.MouseUp
        ControlToResize = Nothing
    End Sub

    Private Sub Layout_MouseMove(sender As Object, e As MouseEventArgs) Handles LayoutControl.MouseMove
        Try
            If e.Button = MouseButtons.Left Then
                ' Ctrl with the left button starts a copy drag of the item picked on MouseDown;
                ' DoDragDrop blocks until the drop ends, and clearing newDragItem afterwards
                ' allows only one drag per press.
                If My.Computer.Keyboard.CtrlKeyDown Then
                    If newDragItem Is Nothing Then Return
                    If DragManager IsNot Nothing Then DragManager.DragItem = newDragItem
                    LayoutControl.DoDragDrop(DragManager.DragItem, System.Windows.Forms.DragDropEffects.Copy)
                    newDragItem = Nothing
                Else
                    If ControlToResize Is Nothing Then Return
                    ' Example: last X 100 and e.X 110 widen the item by 10; a move back to 95 then
                    ' narrows it by 15.
                    If ControlToResizeDirectionHorizontal Then
                        ControlToResize.Width += (e.X - ControlToResizeLastMouseLocation.X)
                    Else
                        ControlToResize.Height += (e.Y - ControlToResizeLastMouseLocation.Y)
                    End If
                    ControlToResizeLastMouseLocation = e.Location
                End If
            ElseIf e.Button = MouseButtons.None Then
                ' With no button pressed, hovering picks the resize direction and cursor that
                ' MouseDown will later check.
                Dim hitinfo = LayoutControl.CalcHitInfo(e.Location)
                If hitinfo.Item IsNot Nothing Then
                    With hitinfo.Item
                        Dim ItemBottom = .Y + .Height
                        Dim ItemRight = .X + .Width
                        ' The edge band lies just inside the item's right edge. With ItemRight 200
                        ' and Padding.Right 5, e.X from 196 to 200 matches.
                        If (ItemRight >= e.X AndAlso ItemRight < e.X + .Padding.Right) Then
                            ControlToResizeDirectionHorizontal = True
                            Cursor = Cursors.VSplit
                        ElseIf (ItemBottom >= e.Y AndAlso ItemBottom < e.Y + .Padding.Bottom) Then
                            ControlToResizeDirectionHorizontal = False
                            Cursor = Cursors.HSplit
                        Else
                            Cursor = Cursors.Default
                        End If

                    End With
                End If
            Else
                Cursor = Cursors.Default
            End If
        Catch ex As Exception
            TraceObjects.DefaultTrace.Error(ex)
        End Try
    End Sub

    Private Sub Layout_MouseDown(sender As Object, e As MouseEventArgs) Handles LayoutControl.MouseDown
        Try
            If e.Button = MouseButtons.Left Then
                Dim hitinfo = LayoutControl.CalcHitInfo(e.Location)
                ' A resize starts only if hovering had already set a split cursor over an item's
                ' edge band.
                If hitinfo.Item IsNot Nothing AndAlso (Cursor = Cursors.VSplit OrElse Cursor = Cursors.HSplit) Then
                    ControlToResize = hitinfo.Item
                    ControlToResizeLastMouseLocation = e.Location
                Else
                    ControlToResize = Nothing
                End If

                ' A separate hit test remembers the clicked item for a later Ctrl drag unless the
                ' press lands on the layout's own sizing area.
                Dim hitInfoForDrag As BaseLayoutItemHitInfo = LayoutControl.CalcHitInfo(New Point(e.X, e.Y))
                If Not hitInfoForDrag.IsSizing Then
                    newDragItem = hitInfoForDrag.Item
                Else
                    newDragItem = Nothing
                End If

            End If
        Catch ex As Exception
            TraceObjects.DefaultTrace.Error(ex)
        End Try
    End Sub
#End Region
End Class
