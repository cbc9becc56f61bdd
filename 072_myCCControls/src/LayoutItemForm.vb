' Floats a layout item in its own window and keeps every open window in the shared FloatingItems
' list, matched by reference to the item it holds. The constructor registers the form, Shown moves
' the item into the form's own layout and takes its title, and closing returns the item to its
' layout and unregisters the form. DockBack and CloseForm act on the first registered form holding
' the item.
Partial Public Class LayoutItemForm
    Public Shared FloatingItems As New List(Of LayoutItemForm)
    Public Shared Function IsFloating(Item As myCCLayoutControlItem) As Boolean
        Return FloatingItems.Where(Function(F As LayoutItemForm) F.Item Is Item).Count > 0
    End Function
    Public Shared Function GetControlsForm(Item As myCCLayoutControlItem) As LayoutItemForm
        Return FloatingItems.Where(Function(F As LayoutItemForm) F.Item Is Item).FirstOrDefault
    End Function
    Public Shared Function ChangedItem(Item As myCCLayoutControlItem) As myCCLayoutControlItem
        ' Yields the very item passed in when a form holds it, otherwise Nothing.
        Dim F As LayoutItemForm = FloatingItems.Where(Function(form As LayoutItemForm) form.Item Is Item).FirstOrDefault
        If (F IsNot Nothing) Then
            Return F.Item
        Else
            Return Nothing
        End If
    End Function
    Public Shared Sub CloseForm(Item As myCCLayoutControlItem)
        If IsFloating(Item) Then
            Dim I As LayoutItemForm = FloatingItems.Where(Function(F As LayoutItemForm) F.Item Is Item).FirstOrDefault
            If I IsNot Nothing Then
                ' Closing raises FormClosing, which restores the item and removes this form from
                ' the list.
                I.Close()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Ends the item's floating: its form closes, which puts the item back into its layout, in the given group;
    ''' with Hide the item stays hidden there.
    ''' </summary>
    Public Shared Sub DockBack(Item As myCCLayoutControlItem, Group As DevExpress.XtraLayout.LayoutControlGroup, Hide As Boolean)
        ' Closing first lets FormClosing restore the item before MoveItem places it in Group.
        CloseForm(Item)
        Group.MoveItem(Item)
        If Hide Then Item.Visibility = DevExpress.XtraLayout.Utils.LayoutVisibility.Never
    End Sub
    Public Shared API As wellevex.Agent.AgentAPI
    Private WithEvents Item As myCCLayoutControlItem
    Private LastOwner As myCCDragDropLayoutControl
    Private LastParent As DevExpress.XtraLayout.LayoutControlGroup

    Public Sub New(LayoutControlItem As myCCLayoutControlItem)
        InitializeComponent()
        Item = LayoutControlItem
        FloatingItems.Add(Me)
        ' The floating form's layout cannot be customized or take drops.
        LayoutControl.AllowCustomization = False
        LayoutControl.AllowDrop = False
    End Sub
    Private Sub LayoutItemForm_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Item.RestoreToLayout()
        ' Without removal, IsFloating would stay true after closing.
        FloatingItems.Remove(Me)
    End Sub
    Private Sub LayoutItemForm_Shown(sender As Object, e As System.EventArgs) Handles Me.Shown
        Item.MoveToLayout(LayoutControl)
        Me.Text = Item.CustomizationFormText
    End Sub
    Private Sub Agent_HelpRequested(sender As Object, hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested
        Dim location As String = API.GetHelpLocation()
        Process.Start(location)
    End Sub
End Class
