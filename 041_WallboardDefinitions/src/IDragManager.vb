' Contract for tracking the dragged layout item and setting the drag cursor.
Imports DevExpress.XtraLayout
Imports VellaTo

Public Interface IDragManager
    Property DragItem As DevExpress.XtraLayout.BaseLayoutItem

    Sub SetDragCursor(ByVal effect As Windows.Forms.DragDropEffects)

End Interface
