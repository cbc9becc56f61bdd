Imports DevExpress.XtraLayout

''' <summary>
''' What the wallboard designer shares with its element controls: the layout item being dragged
''' (set by the control that starts the drag, read by the drop target) and the chosen theme.
''' </summary>
Public Module General
    Public DraggedLayoutControlItem As BaseLayoutItem
    Public Theme As String
End Module
