' Lets the user start a drag of this control's layout item by holding Ctrl and moving the mouse
' with the left button down over the control or its children. Mouse handlers are hooked onto each
' control added to it, and onto that control's nested children at that moment, so moves over
' children also count. The Started flag is shared by MouseMove and MouseUp. A drag begins only
' when the parent is a myCCDragDropLayoutControl.
Imports DevExpress.LookAndFeel

Public Class myCCLayoutControl
    Inherits DevExpress.XtraEditors.XtraUserControl


    ''' <summary>
    ''' Defaults to Me.ToString until UpdateTraceHead replaces it.
    ''' </summary>
    Protected Property MyReferenceName As String = Me.ToString

    Private Started As Boolean = False

    Private Sub myCCLayoutControl_ControlAdded(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlAdded
        ' Handlers are hooked only at run time, so the designer never starts drags.
        If Not Me.DesignMode Then
            AddMouseHandler(e.Control)
        End If
    End Sub

    ''' <summary>
    ''' Controls added later to a nested child are not hooked, because only this control's
    ''' ControlAdded is handled.
    ''' </summary>
    Private Sub AddMouseHandler(Control As System.Windows.Forms.Control)
        AddHandler Control.MouseMove, AddressOf myCCLayoutControl_MouseMove
        AddHandler Control.GiveFeedback, AddressOf myCCLayoutControl_GiveFeedback
        AddHandler Control.MouseUp, AddressOf myCCLayoutControl_MouseUp
        If Control.Controls IsNot Nothing Then
            For Each aControl As System.Windows.Forms.Control In Control.Controls
                AddMouseHandler(aControl)
            Next
        End If
    End Sub

    Private Sub myCCLayoutControl_ControlRemoved(ByVal sender As Object, ByVal e As System.Windows.Forms.ControlEventArgs) Handles Me.ControlRemoved
        If Not Me.DesignMode Then
            RemoveMouseHandler(e.Control)
        End If
    End Sub

    Private Sub RemoveMouseHandler(Control As System.Windows.Forms.Control)
        ' AddressOf on the same method yields an equal delegate, so this undoes exactly what
        ' AddMouseHandler attached.
        RemoveHandler Control.MouseMove, AddressOf myCCLayoutControl_MouseMove
        RemoveHandler Control.GiveFeedback, AddressOf myCCLayoutControl_GiveFeedback
        RemoveHandler Control.MouseUp, AddressOf myCCLayoutControl_MouseUp
        If Control.Controls IsNot Nothing Then
            For Each aControl As System.Windows.Forms.Control In Control.Controls
                RemoveMouseHandler(aControl)
            Next
        End If
    End Sub

    Private Sub myCCLayoutControl_GiveFeedback(ByVal sender As System.Object, ByVal e As System.Windows.Forms.GiveFeedbackEventArgs) Handles Me.GiveFeedback
        Try
            ' Without this the system drag cursor would override the hand cursor set below.
            e.UseDefaultCursors = False
            Windows.Forms.Cursor.Current = Cursors.Hand

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub New()

        MyBase.New()
        ' Makes the control follow the application's default skin.
        Me.LookAndFeel.UseDefaultLookAndFeel = True

    End Sub


    Private Sub myCCLayoutControl_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.MouseLeave

        Me.Cursor = Cursors.Default
    End Sub

    Private Sub myCCLayoutControl_MouseMove(sender As Object, e As MouseEventArgs) Handles Me.MouseMove

        Try

            ' Requiring Ctrl leaves plain left-button drags to the child controls.
            If My.Computer.Keyboard.CtrlKeyDown Then
                ' Started blocks a second DoDragDrop while the same press keeps moving; the drag's
                ' end or MouseUp clears it, so without a drag host no retry happens per move.
                If e.Button = MouseButtons.Left And Not Started Then


                    Started = True
                    If TypeOf Parent Is myCCDragDropLayoutControl Then
                        Dim ParentLayout As myCCDragDropLayoutControl = CType(Parent, myCCDragDropLayoutControl)
                        Dim DragItem As myCCLayoutControlItem = CType(ParentLayout.GetItemByControl(Me), myCCLayoutControlItem)
                        ' The item is stored on the parent before the drag starts, so the drop
                        ' side can read it from there.
                        ParentLayout.DragItem = DragItem
                        DoDragDrop(ParentLayout.DragItem, DragDropEffects.All)
                        ' DoDragDrop returns only when the drag ends, so the flag is cleared after
                        ' the drop.
                        Started = False
                    End If

                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub myCCLayoutControl_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Me.MouseUp

        Try
            Started = False
            If Me Is sender Then
                Exit Sub
            End If

        Catch ex As Exception
            Trace.Error(ex)
        End Try
        MyBase.OnMouseUp(e)
    End Sub

    Public Sub UpdateTraceHead(ByVal referenceName As String)
        Try
            MyReferenceName = referenceName
            ' CreateString gets referenceName, a space, the control's Name and ": ".
            Trace.Head = wellevex.Tracing.Trace.CreateString(referenceName, " ", Name, ": ")
        Catch ex As Exception
            Trace.Error(ex)
            ' Falls back to a fixed prefix if building the head fails.
            Trace.Head = "myCCLayoutControl: "
        End Try
    End Sub


End Class
