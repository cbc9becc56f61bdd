' Captures a DevExpress LayoutControl as a protobuf-serializable snapshot: the control's own saved
' layout bytes plus the WallboardControl instances hosted in its items, collected recursively
' through groups and tabbed groups. SerializeToBytes and GetSerializer turn the snapshot into a
' byte array and back. Restore first adds a layout item for each stored control, named by its
' LayoutItemGUID, and only then reapplies the saved layout over them. Exceptions are traced and
' swallowed, so callers can get partial lists or Nothing.
#Region "Imports"
Imports System.IO
Imports DevExpress.XtraLayout
Imports wellevex.Tracing
Imports ProtoBuf

#End Region

<Serializable, ProtoContract>
Public Class LayoutControlSerializer
#Region "Properties"
	<ProtoMember(1)>
  Public Property ControlList As List(Of WallboardControl)
  <ProtoMember(2)>
  Public SerializedLayout() As Byte
#End Region
#Region "New"
	Public Sub New()

	End Sub

	Public Sub New(ByVal layoutControl As LayoutControl)
		Try
			Using stream As New MemoryStream
				stream.Seek(0, SeekOrigin.Begin)
				layoutControl.SaveLayoutToStream(stream)
				ReDim SerializedLayout(CInt(stream.Length))
				stream.Flush()
				SerializedLayout = stream.ToArray

			End Using

			ControlList = New List(Of WallboardControl)
			' This changes the source control itself: the root and every nested group become
			' visible in the customization form.
			layoutControl.Root.ShowInCustomizationForm = True
			AddControlsToList(layoutControl.Root.Items.ConvertToTypedList)
		Catch ex As Exception
			TraceObjects.DefaultTrace.Error(ex)
		End Try
	End Sub
#End Region
	Private Sub AddControlsToList(ByVal Items As List(Of BaseLayoutItem))
		Try
			For Each baseLayoutItem As BaseLayoutItem In Items
				Try
					' Matching is on the exact runtime type, so subclasses of these item types
					' fall through and are skipped.
					Select Case baseLayoutItem.GetType
						Case GetType(LayoutControlItem)
							' A failed cast is caught by the per-item handler below, so the
							' remaining items are still collected.
							ControlList.Add(CType(CType(baseLayoutItem, LayoutControlItem).Control, WallboardControl))
						Case GetType(LayoutControlGroup)
							Dim layoutControlGroup As LayoutControlGroup = CType(baseLayoutItem, LayoutControlGroup)
							layoutControlGroup.ShowInCustomizationForm = True
							AddControlsToList(layoutControlGroup.Items.ConvertToTypedList)
						Case GetType(TabbedControlGroup)
							Dim tabbedControlGroup As TabbedControlGroup = CType(baseLayoutItem, TabbedControlGroup)
							tabbedControlGroup.ShowInCustomizationForm = True
							' Tab pages are walked the same way, which reaches the controls inside
							' each tab.
							AddControlsToList(tabbedControlGroup.TabPages.ConvertToTypedList)
					End Select
				Catch ex As Exception
					TraceObjects.DefaultTrace.Error(ex)
				End Try
			Next
		Catch ex As Exception
			TraceObjects.DefaultTrace.Error(ex)
		End Try
	End Sub
	Public ReadOnly Property SerializeToBytes() As Byte()
		Get
			Try
				Dim ms As New MemoryStream() With {
					.Position = 0
				}
				Using s As MemoryStream = ms
					' Only members tagged ProtoMember, the control list and the layout bytes, are
					' written.
					Serializer.Serialize(s, Me)
					Return s.ToArray
				End Using
			Catch ex As Exception
				TraceObjects.DefaultTrace.Error(ex)
			End Try
			' Reached only when serialization threw.
			Return Nothing
		End Get
	End Property
	Public Sub Restore(ByRef LayoutControl As LayoutControl)
		Try
			If ControlList IsNot Nothing Then
				For Each ctrl As WallboardControl In ControlList
					Try
						ctrl.BorderStyle = BorderStyle.None
						Dim layoutControlItem As LayoutControlItem = New LayoutControlItem With {
							.Control = ctrl,
							.Name = ctrl.LayoutItemGUID,
							.TextVisible = False,
							.ContentVisible = True
						}
						With layoutControlItem
							' For example, a type named Definitions.WallboardClock gives the
							' caption Clock.
							.CustomizationFormText = ctrl.GetType.ToString.Replace("Wallboard", "").Replace("Definitions.", "")
							.ShowInCustomizationForm = True
						End With
						LayoutControl.Root.AddItem(layoutControlItem)
					Catch ex As Exception
						TraceObjects.DefaultTrace.Error(ex)
					End Try
				Next
			End If
			' The saved layout is applied after all items exist. If SerializedLayout is Nothing,
			' the stream constructor throws and the outer handler traces it.
			LayoutControl.RestoreLayoutFromStream(New MemoryStream(SerializedLayout))
		Catch ex As Exception
			TraceObjects.DefaultTrace.Error(ex)
		End Try
	End Sub

	Public Shared Function GetSerializer(b As Byte()) As LayoutControlSerializer
		Try
			Dim Serializer As MemoryStream = New MemoryStream(b)
			Serializer.Position = 0
			Return ProtoBuf.Serializer.Deserialize(Of LayoutControlSerializer)(Serializer)
		Catch ex As Exception
			TraceObjects.DefaultTrace.Error(ex)
		End Try
		' Corrupt or empty input ends here, so callers must check for Nothing.
		Return Nothing
	End Function
End Class
