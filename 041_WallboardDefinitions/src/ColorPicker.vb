' Edits a Color held as a list box item through the standard color dialog, keeping the pick only
' on OK, then repainting that item.
#Region "Imports"
Imports System.Windows.Forms
#End Region

Public Class ColorPicker

	Inherits ColorDialog

	Public Sub New()
		MyBase.New()
	End Sub

	Public Shadows Function ShowDialog(ByVal color As Windows.Forms.ListBox, ByVal index As Integer) As DialogResult

		MyBase.Color = CType(color.Items(index), System.Drawing.Color)

		color.Parent.Focus()
		System.Windows.Forms.Application.DoEvents()

		Dim result As Windows.Forms.DialogResult = MyBase.ShowDialog()
		' The item's rectangle is trimmed by one pixel on the left, top and right, and the repaint
		' is limited to it.
		Dim rect As Rectangle = color.GetItemRectangle(index)
		rect.X += 1
		rect.Y += 1
		rect.Width -= 2
		rect.Height -= 1
		Select Case result
			Case Windows.Forms.DialogResult.OK
				color.Items(index) = MyBase.Color
			Case Else
		End Select
		color.Invalidate(rect)

		Return result

	End Function

End Class
