''' <summary>
''' Declares shared enums for view mode, image size and attachment origin, plus a drag-manager
''' interface.
''' </summary>
Public Enum ViewMode
  DisplayOnly
  Edit
  Review
  Parked
End Enum

Public Interface IDragManager
	Property DragItem() As myCCLayoutControlItem

	Sub SetDragCursor(effect As System.Windows.Forms.DragDropEffects)

End Interface

Public Enum ImageSize
  Small
  Large
End Enum

Public Enum AttachmentType
  Received
  Added
End Enum
