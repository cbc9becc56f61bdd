' Adds two Ctrl-gated mouse gestures to a DevExpress layout control: resizing an item by dragging
' just past its right or bottom edge, and moving an item by drag and drop. Hovering with no button
' pressed picks a split cursor and a direction. MouseDown reads that cursor and either starts a
' resize or records the item under the pointer as DragItem. MouseMove then resizes step by step or
' starts DoDragDrop. DragEnter, DragOver and DragDrop drive a frame window and a
' LayoutItemDragController that performs the move, and DragDropFinished is raised afterwards.
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Drawing
Imports wellevex.Agent

Public Class myCCDragDropLayoutControl
    Inherits DevExpress.XtraLayout.LayoutControl
    Implements IDragManager

    Public Event DragDropFinished()

    Public Api As AgentAPI

    ''' <summary>
    ''' This is the item being resized. It is set on MouseDown and cleared on MouseUp, and while it
    ''' is set, MouseMove resizes instead of starting a drag.
    ''' </summary>
    Dim ControlToResize As DevExpress.XtraLayout.BaseLayoutItem = Nothing
    ''' <summary>
    ''' Last mouse position in client coordinates; each move applies only the delta since this
    ''' point.
    ''' </summary>
    Dim ControlToResizeLastMouseLocation As Point = Nothing
    ''' <summary>
    ''' True means width (VSplit) and False means height (HSplit). It is chosen while hovering,
    ''' before any button goes down.
    ''' </summary>
    Dim ControlToResizeDirectionHorizontal As Boolean = False

    Private Sub myCCDragDropLayoutControl_MouseLeave(sender As Object, e As EventArgs) Handles Me.MouseLeave
        Cursor = Cursors.Default
    End Sub

    Private Sub myCCDragDropLayoutControl_MouseUp(sender As Object, e As MouseEventArgs) Handles Me.MouseUp
        ControlToResize = Nothing
    End Sub

    Private Sub Layout_MouseDown(sender As Object, e As MouseEventArgs) Handles Me.MouseDown
        Try
            ' Starting a gesture needs both Ctrl and the agent profile permission, but MouseMove
            ' later checks only Ctrl.
            If My.Computer.Keyboard.CtrlKeyDown And Api.Agent.EffectiveAgentProfile.PermitSizeAndMoveLayoutElements Then
                If e.Button = MouseButtons.Left Then
                    Dim c = CalcHitInfo(e.Location)
                    ' The split cursor set by the hover branch of MouseMove marks the pointer as
                    ' being on a resize edge. The current cursor therefore decides between
                    ' resizing and dragging.
                    If c.Item IsNot Nothing AndAlso (Cursor Is Cursors.VSplit OrElse Cursor Is Cursors.HSplit) Then
                        ControlToResize = c.Item
                        ControlToResizeLastMouseLocation = e.Location
                    Else
                        ControlToResize = Nothing
                    End If
                    If (ControlToResize Is Nothing) Then
                        Dim _HitInfo = CalcHitInfo(New Point(e.X, e.Y))
                        ' DevExpress's own sizing zone is excluded. An item that is not a
                        ' myCCLayoutControlItem gives Nothing from TryCast, so no drag starts.
                        If (Not _HitInfo.IsSizing) Then
                            DragItem = TryCast(_HitInfo.Item, myCCLayoutControlItem)
                        Else
                            DragItem = Nothing
                        End If
                    End If
                End If
            End If
        Catch ex As Exception : Trace.Error(ex) : End Try
    End Sub

    Private Sub Layout_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove
        Try

            If My.Computer.Keyboard.CtrlKeyDown Then
                If e.Button = MouseButtons.Left Then
                    'Size
                    If ControlToResize IsNot Nothing Then
                        If ControlToResizeDirectionHorizontal Then
                            ' Example: a last X of 200 and a current X of 207 add 7 to Width;
                            ' moving left gives a negative delta.
                            ControlToResize.Width += e.X - ControlToResizeLastMouseLocation.X
                        Else
                            ControlToResize.Height += e.Y - ControlToResizeLastMouseLocation.Y
                        End If
                        ControlToResizeLastMouseLocation = e.Location
                    Else
                        'Drag&Drop
                        If DragItem IsNot Nothing AndAlso e.Button = MouseButtons.Left Then
                            If (Not DragManager Is Nothing) Then
                                DragManager.DragItem = DragItem
                            End If
                            ' DoDragDrop returns only when the drop completes or is cancelled.
                            ' DragItem is cleared afterwards, so one press starts at most one
                            ' drag.
                            DoDragDrop(DragManager.DragItem, DragDropEffects.Copy)
                            DragItem = Nothing
                        End If
                    End If
                ElseIf e.Button = MouseButtons.None Then
                    Dim _HitInfo = MyBase.CalcHitInfo(e.Location)
                    ' This is an exact type check, so subclasses of myCCLayoutControlItem get no
                    ' resize cursor.
                    If _HitInfo.Item IsNot Nothing AndAlso _HitInfo.Item.GetType Is GetType(myCCLayoutControlItem) Then
                        Dim _Item = DirectCast(_HitInfo.Item, myCCLayoutControlItem)
                        Dim _Bottom = _Item.Y + _Item.Height
                        Dim _Right = _Item.X + _Item.Width
                        ' The zone lies just past the right edge, within the right padding.
                        ' Example: X 10, Width 100 and padding 5 give an edge of 110, so e.X from
                        ' 111 to 114 shows VSplit. The right edge is tested first, so a corner
                        ' resizes width.
                        If _Right > (e.X - _Item.Padding.Right) AndAlso _Right < e.X Then
                            ControlToResizeDirectionHorizontal = True
                            Cursor = Cursors.VSplit
                        ElseIf _Bottom > (e.Y - _Item.Padding.Bottom) AndAlso _Bottom < e.Y Then
                            ControlToResizeDirectionHorizontal = False
                            Cursor = Cursors.HSplit
                        Else
                            Cursor = Cursors.Default
                        End If
                    Else
                        Cursor = Cursors.Default
                    End If
                End If
            End If
        Catch ex As Exception : Trace.Error(ex) : End Try
    End Sub

#Region "Drag & Drop"
    Dim dragController As DevExpress.XtraLayout.Customization.LayoutItemDragController = Nothing

    Private Sub Layout_DragDrop(sender As Object, e As DragEventArgs) Handles Me.DragDrop
        Try
            HideDragHelper()

            ' dragController exists only after at least one DragOver. The stored controller
            ' supplies the drop position, and the new one, built with the dragged item, performs
            ' the move through Drag().
            If dragController IsNot Nothing Then
                dragController = New DevExpress.XtraLayout.Customization.LayoutItemDragController(DragManager.DragItem, dragController)
                dragController.Drag()
            End If
            Parent.Cursor = Cursors.Default
            DragManager.DragItem = Nothing
            dragController = Nothing

            RaiseEvent DragDropFinished()
        Catch ex As Exception : Trace.Error(ex) : End Try
    End Sub

    Private Sub Layout_DragEnter(sender As Object, e As DragEventArgs) Handles Me.DragEnter
        Try
            ' Drops any controller left from an earlier drag, so a drop that had no DragOver moves
            ' nothing.
            dragController = Nothing
            ShowDragHelper()
        Catch ex As Exception : Trace.Error(ex) : End Try
    End Sub

    Private Sub Layout_DragLeave(sender As Object, e As EventArgs) Handles Me.DragLeave
        Try
            HideDragHelper()
        Catch ex As Exception : Trace.Error(ex) : End Try
    End Sub

    Private Sub Layout_DragOver(sender As Object, e As DragEventArgs) Handles Me.DragOver
        Try
            ' The event gives screen coordinates, which UpdateDragHelper converts to client
            ' coordinates.
            UpdateDragHelper(New Point(e.X, e.Y))
            e.Effect = DragDropEffects.Copy

            DragManager.SetDragCursor(e.Effect)
        Catch ex As Exception : Trace.Error(ex) : End Try
    End Sub

    Private Sub Layout_GiveFeedback(sender As Object, e As GiveFeedbackEventArgs) Handles Me.GiveFeedback
        Try
            ' Turns off the system's default drag cursors while the drag runs.
            e.UseDefaultCursors = False
        Catch ex As Exception : Trace.Error(ex) : End Try
    End Sub

    Dim window As DevExpress.XtraLayout.Dragging.DragFrameWindow
    Protected ReadOnly Property DragFrameWindow As DevExpress.XtraLayout.Dragging.DragFrameWindow
        Get
            Try
                ' The window is created on first use and reused for every later drag. Nothing is
                ' returned only if construction throws.
                If window Is Nothing Then
                    window = New DevExpress.XtraLayout.Dragging.DragFrameWindow(Me)

                End If
                Return window

            Catch ex As Exception : Trace.Error(ex) : End Try
            Return Nothing
        End Get
    End Property

    Protected Sub ShowDragHelper()
        Try
            If (Me.DragManager.DragItem Is Nothing) Then Return
            Me.DragFrameWindow.Visible = True
        Catch ex As Exception : Trace.Error(ex) : End Try
    End Sub
    Protected Sub HideDragHelper()
        Try
            Me.DragFrameWindow.Reset()
            Me.DragFrameWindow.Visible = False
        Catch ex As Exception : Trace.Error(ex) : End Try
    End Sub
    Protected Sub UpdateDragHelper(ByVal p As Point)
        Try
            If (Me.DragManager.DragItem Is Nothing) Then Return
            p = Me.PointToClient(p)
            ' A new controller is built on every DragOver for the current point against the Root
            ' group. The frame window then shows that controller's target.
            dragController = New DevExpress.XtraLayout.Customization.LayoutItemDragController(Nothing, MyBase.Root, New Point(p.X, p.Y))
            Me.DragFrameWindow.DragController = dragController
        Catch ex As Exception : Trace.Error(ex) : End Try
    End Sub

#End Region

    ''' <summary>
    ''' Returns the first control in Parent.Controls that implements IDragManager. That may be this
    ''' control itself, since it implements the interface. Without a parent, the result is Nothing.
    ''' </summary>
    Private ReadOnly Property DragManager As IDragManager
        Get
            Try
                If (Not Parent Is Nothing) Then
                    For Each c In Parent.Controls
                        If (TypeOf c Is IDragManager) Then Return TryCast(c, IDragManager)
                    Next
                End If
            Catch ex As Exception : Trace.Error(ex) : End Try
            Return Nothing
        End Get
    End Property


    ''' <summary>
    ''' The item chosen on MouseDown. It is handed to the IDragManager when a drag starts and
    ''' cleared after DoDragDrop.
    ''' </summary>
    Public Property DragItem() As myCCLayoutControlItem Implements IDragManager.DragItem
        Get
            Return _newDragItem
        End Get
        Set(ByVal value As myCCLayoutControlItem)
            _newDragItem = value
        End Set
    End Property

    Private _newDragItem As myCCLayoutControlItem

    Public Sub SetDragCursor(effect As DragDropEffects) Implements IDragManager.SetDragCursor
        effect = DragDropEffects.All
    End Sub


End Class
