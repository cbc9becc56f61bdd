' Carries the outcome of an activation request: a result type, a message, and on success the
' activation key as a JSON string, on failure optional details. One constructor serves
' Newtonsoft.Json deserialization of a result sent by the remote side; the other two build success
' and failure results and check that the key and result type agree. IsSuccessful only compares the
' result type.
Option Strict On
Imports Newtonsoft.Json


Public Class ActivationResult

	''' <summary>
	''' Will be passed from remote side
	''' </summary>
	Public ReadOnly Property ActivationKeyAsJsonString() As String

	Public ReadOnly Property ActivationResultType() As ActivationResultType

	Public ReadOnly Property ResultMessage() As String

	Public ReadOnly Property ResultDetailsAsString() As String

	''' <summary>
	''' Newtonsoft.Json calls this when deserializing, matching parameters to properties by name; it
	''' takes no details, so ResultDetailsAsString stays Nothing.
	''' </summary>
	<JsonConstructor()>
	Public Sub New(activationKeyAsJsonString As String, activationResultType As ActivationResultType, resultMessage As String)

		Me.ActivationKeyAsJsonString = activationKeyAsJsonString
		Me.ActivationResultType = activationResultType
		Me.ResultMessage = resultMessage

	End Sub

	Public Sub New(activationKeyAsJsonString As String, resultMessage As String)
		' An empty string is refused as well, with ArgumentNullException.
		If String.IsNullOrEmpty(activationKeyAsJsonString) Then
			Throw New ArgumentNullException("activationKeyAsJsonString")

		End If

		Me.ActivationKeyAsJsonString = activationKeyAsJsonString
		Me.ActivationResultType = ActivationResultType.ActivateSuccessfully
		Me.ResultMessage = resultMessage
		Me.ResultDetailsAsString = Nothing
	End Sub

	Public Sub New(unsuccessfulActivationResultType As ActivationResultType, resultMessage As String, Optional resultDetailsAsString As String = Nothing)
		' A failure result must not carry the success type, since it holds no key.
		If (unsuccessfulActivationResultType = ActivationResultType.ActivateSuccessfully) Then
			Throw New ArgumentOutOfRangeException("unsuccessfulActivationResultType")

		End If

		Me.ActivationKeyAsJsonString = Nothing
		Me.ActivationResultType = unsuccessfulActivationResultType
		Me.ResultMessage = resultMessage
		Me.ResultDetailsAsString = resultDetailsAsString
	End Sub

	Public Function IsSuccessful() As Boolean
		Return (Me.ActivationResultType = ActivationResultType.ActivateSuccessfully)

	End Function

End Class
