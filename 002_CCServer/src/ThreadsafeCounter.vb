''' <summary>
''' Counts upward under a private lock, so concurrent Increment and Reset calls do not lose updates,
''' and it stops at Long.MaxValue instead of overflowing.
''' </summary>
Public Class ThreadsafeCounter
	Private Lock As New Object

	Public ReadOnly Property Count As Long
	Public Sub Increment()
		Try
			SyncLock Lock
				If Me.Count < Long.MaxValue Then
					_Count += 1
				End If
			End SyncLock
		Catch e As Exception

		End Try
	End Sub

	Public Sub Reset()
		SyncLock Lock
			_Count = 0
		End SyncLock
	End Sub

	Public Overrides Function ToString() As String
		Return Me.Count.ToString
	End Function
End Class
