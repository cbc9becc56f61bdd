' Wraps an admin server connection with two conversation helpers. One scans the server's
' conversation list for the highest queue position within a skill. The other lets the user pick a
' transfer target in a dialog and sends a dispatch message for the chosen conversation.
Imports wellevex.CoreLib
Imports VellaTo
Imports VellaTo.ConversationMessaging
Imports VellaTo.GeneralDefinitions

Public Class ConversationListHelpers
	Private WithEvents Server As wellevex.AdminAPI
	Public Sub New(ByVal Server As wellevex.AdminAPI)
		Me.Server = Server
	End Sub

	''' <summary>
	''' Returns 0 when no conversation matches the skill or the scan throws; e.g. positions 2, 5 and
	''' 3 for skill 7 give 5.
	''' </summary>
	Public Function GetMaxPosition(ByVal skillID As Integer) As Integer
		Dim cnt As Integer = 0
		Try
			For Each item As Struct_Conversation In Server.Conversations
				If item.ACD.ID = skillID Then
					If item.Position > cnt Then
						cnt = item.Position
					End If
				End If
			Next
		Catch ex As Exception
			CCAdministrationShared.SharedFunctions.AdminTrace.Error(ex)
		End Try
		Return cnt
	End Function

#Region "Contact Transfer to arbitrary target"
	Public Sub CallTransferToArbitraryTargetClicked(ByVal Contact As Struct_Conversation)
		Try
			Dim tf As TargetForm
			' Only internal and inbound calls open the target form with True; every other
			' conversation type passes False.
			If Contact.ConversationType = ConversationType.InternalCall OrElse Contact.ConversationType = ConversationType.InboundCall Then tf = New TargetForm(True) Else tf = New TargetForm(False)
			If CCAdministrationShared.SharedFunctions.ShowDialog(tf) = System.Windows.Forms.DialogResult.OK Then
				Dim Msg As New MSG_Conversation_DispatchToArbitraryTarget
				With Msg
					.GUID = Contact.ID
					.Target = tf.Target
				End With
				Server.SendMessage(Msg)
			End If
		Catch ex As Exception
			CCAdministrationShared.SharedFunctions.AdminTrace.Error(ex)
		End Try
	End Sub

#End Region

End Class
