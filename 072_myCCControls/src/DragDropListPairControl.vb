' Shows two list boxes side by side, an available list on the left and a selected list on the
' right, and moves items between them by mouse drag. A left-button press records its position, a
' move past the system drag size starts a drag whose data is the pressed list itself, and a drop
' on the other list rebuilds both lists so the dragged items lead the target. Both lists share the
' same handlers and tell each other apart by sender.
Imports DevExpress.XtraEditors

Public Class DragDropListPairControl(Of ElementType As IComparable)
    Inherits DevExpress.XtraEditors.XtraUserControl

    Private Const Distance As Integer = 5
    ''' <summary>
    ''' Client coordinates of the last press in either list, shared by both lists; MouseMove
    ''' measures drag distance from it, and a press at exactly (0,0) equals Point.Empty, so no drag
    ''' starts from that point.
    ''' </summary>
    Private MousePositionAtMouseDown As Point

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Splits the width into two columns, each Width/2 - 10 wide, the left at x=5 and the right at
    ''' Width/2 + 5, with each list 5 px under its header and 5 px above the bottom edge. For Width
    ''' 400, Height 300 and a header bottom of 20, the columns start at x=5 and x=205, and each list
    ''' spans y=25 to 295.
    ''' </summary>
    Private Sub DragDropListPair_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        AvailableElementsHeader.Width = CInt(CDbl(Me.Width) / 2 - 10)
        AvailableElementsHeader.Location = New Point(5, 0)
        AvailableElements.Location = New Point(5, AvailableElementsHeader.Bottom + 5)
        AvailableElements.Width = CInt(CDbl(Me.Width) / 2 - 10)
        AvailableElements.Height = Me.Height - AvailableElementsHeader.Bottom - 10

        SelectedElementsHeader.Width = CInt(CDbl(Me.Width) / 2 - 10)
        SelectedElementsHeader.Location = New Point(CInt(CDbl(Me.Width) / 2 + 5), 0)
        SelectedElements.Location = New Point(CInt(CDbl(Me.Width) / 2 + 5), SelectedElementsHeader.Bottom + 5)
        SelectedElements.Width = CInt(CDbl(Me.Width) / 2 - 10)
        SelectedElements.Height = Me.Height - SelectedElementsHeader.Bottom - 10
    End Sub

    ''' <summary>
    ''' Both lists use this handler, and sender is the list that was dropped on. The drag data
    ''' names the source list; what moves is the current selection of the opposite list.
    ''' </summary>
    Private Sub AvailableElements_DragDrop(ByVal sender As Object, _
                                       ByVal e As DragEventArgs) Handles AvailableElements.DragDrop, SelectedElements.DragDrop
        Try
            ' Both lists are rebuilt from these copies rather than edited in place, so every read
            ' of Items and SelectedItems happens before any list is cleared.
            Dim newAvailableElements As New List(Of ElementType)
            Dim newSelectedElements As New List(Of ElementType)

            ' GetData by the list's type returns the list passed to DoDragDrop, and Is checks
            ' identity, so only a drag from the opposite list matches; a drop back onto its own
            ' list fails both tests.
            If sender Is AvailableElements AndAlso e.Data.GetData(SelectedElements.GetType()) Is SelectedElements Then

                For Each Element As ElementType In SelectedElements.SelectedItems
                    newAvailableElements.Add(Element)
                Next

                For Each Element As ElementType In AvailableElements.Items
                    newAvailableElements.Add(Element)
                Next

                ' The source keeps only items not already in the new target list; Contains
                ' compares with Equals, so any item equal to a moved one leaves too. With Selected
                ' [A, B, C], B selected and Available [D], a drop on Available gives Available [B,
                ' D] and Selected [A, C].
                For Each Element As ElementType In SelectedElements.Items
                    If Not newAvailableElements.Contains(Element) Then newSelectedElements.Add(Element)
                Next
            ElseIf sender Is SelectedElements AndAlso e.Data.GetData(AvailableElements.GetType()) Is AvailableElements Then

                For Each Element As ElementType In AvailableElements.SelectedItems
                    newSelectedElements.Add(Element)
                Next

                For Each Element As ElementType In SelectedElements.Items
                    newSelectedElements.Add(Element)
                Next

                For Each Element As ElementType In AvailableElements.Items
                    If Not newSelectedElements.Contains(Element) Then
                        newAvailableElements.Add(Element)
                    End If
                Next
            Else
                ' Any other drop leaves both lists as they were.
                Return
            End If


            SelectedElements.Items.Clear()
            SelectedElements.Items.AddRange(newSelectedElements.ToArray)

            AvailableElements.Items.Clear()
            AvailableElements.Items.AddRange(newAvailableElements.ToArray)
        Catch ex As Exception
            ControlsTrace.Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Drop logic that edits the lists in place: the opposite list's selected items are appended to
    ''' the end of the drop target, then every target item also found in the source is removed from
    ''' the source. Layout is suspended and a wait cursor shown meanwhile, and Finally restores both
    ''' whatever happens.
    ''' </summary>
    Private Sub AvailableElements_DragDrops(ByVal sender As Object, _
                                       ByVal e As DragEventArgs)
        Try
            Cursor = Cursors.WaitCursor
            SuspendLayout()
            SelectedElements.SuspendLayout()
            AvailableElements.SuspendLayout()

            Dim newElements As New List(Of ElementType)

            If sender Is SelectedElements Then
                newElements.Clear()

                For Each Element As ElementType In AvailableElements.SelectedItems
                    newElements.Add(Element)
                Next

                SelectedElements.Items.AddRange(newElements.ToArray)

                newElements.Clear()

                For Each Element As ElementType In SelectedElements.Items
                    If AvailableElements.Items.Contains(Element) Then
                        AvailableElements.Items.Remove(Element)
                    End If
                Next

            Else
                newElements.Clear()
                For Each Element As ElementType In SelectedElements.SelectedItems
                    ' Only items whose exact runtime type is AdminProfile_ListItem, not
                    ' subclasses, have Profile and ID cleared before they go back to the available
                    ' list.
                    If Element.GetType Is GetType(AdminProfile_ListItem) Then
                        Dim x As AdminProfile_ListItem
                        x = TryCast(Element, AdminProfile_ListItem)
                        x.Profile = Nothing
                        x.ID = Nothing
                    End If

                    newElements.Add(Element)
                Next

                AvailableElements.Items.AddRange(newElements.ToArray)

                newElements.Clear()

                For Each Element As ElementType In AvailableElements.Items
                    If SelectedElements.Items.Contains(Element) Then
                        SelectedElements.Items.Remove(Element)
                    End If
                Next

            End If

        Catch ex As Exception

        Finally
            ResumeLayout()
            SelectedElements.ResumeLayout()
            AvailableElements.ResumeLayout()
            Cursor = Cursors.Default
        End Try
    End Sub

    Private Sub AvailableElements_DragOver(ByVal sender As Object, _
                                       ByVal e As DragEventArgs) Handles AvailableElements.DragOver, SelectedElements.DragOver
        ' Any drag over either list is shown as a move; which drops take effect is decided in the
        ' drop handler.
        e.Effect = DragDropEffects.Move
    End Sub

    Private Sub Elements_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles AvailableElements.MouseDown, SelectedElements.MouseDown
        MousePositionAtMouseDown = New Point(e.X, e.Y)
    End Sub

    Private Sub AvailableElements_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles AvailableElements.MouseMove, SelectedElements.MouseMove
        If e.Button = Windows.Forms.MouseButtons.Left Then
            ' A drag starts only once the pointer moves farther than SystemInformation.DragSize in
            ' either axis from the press; with a 4x4 drag size, a press at (10,10) and a move to
            ' (15,11) starts it because 5 > 4.
            If MousePositionAtMouseDown <> Point.Empty AndAlso
          (Math.Abs(e.X - MousePositionAtMouseDown.X) > SystemInformation.DragSize.Width OrElse
           Math.Abs(e.Y - MousePositionAtMouseDown.Y) > SystemInformation.DragSize.Height) Then
                If sender Is AvailableElements Then
                    ' The list itself is passed as drag data; the drop handler reads it to
                    ' find the source list.
                    AvailableElements.DoDragDrop(sender, DragDropEffects.Move)
                Else
                    SelectedElements.DoDragDrop(sender, DragDropEffects.Move)
                End If
            End If
        End If
    End Sub

    Private Sub DragDropListPair_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        Try
            ' Selecting index 0 and then unselecting all leaves the list with nothing selected;
            ' each list has its own Try so a failure on one still runs the other.
            AvailableElements.SelectedIndex = 0
            AvailableElements.UnSelectAll()
        Catch ex As Exception

        End Try

        Try
            SelectedElements.SelectedIndex = 0
            SelectedElements.UnSelectAll()
        Catch ex As Exception

        End Try
    End Sub
End Class
