' Asynchronous activation service client that inherits host selection and disposal. An activation
' request goes out as a JSON string and yields an ActivationResult, while the other calls are
' keyed by system identifier and return a Boolean.
Imports System.Threading.Tasks

Public Interface IActivationClient
    Inherits ICustomerClient

    Function RequestActivationKey(activationRequestAsJsonString As String) As Task(Of ActivationResult)
    Function CheckIfActivationShouldBeTriggered(systemIdentifier As String) As Task(Of Boolean)
    Function UpdateExpirationDate(systemIdentifier As String, newExpirationDate As Date) As Task(Of Boolean)
    Function ResetTriggerActivation(systemIdentifier As String) As Task(Of Boolean)
End Interface
