Imports Newtonsoft.Json
Imports System.Net.Http
Imports System.Text

Public Class ActivationClient
    Inherits CustomerClientBase
    Implements IActivationClient

    ' activation webservice paths...
    Private Const _activationApiPath = "/api/Activation"

#Region "constructors..."

    ''' <summary>
    ''' No HttpClient exists yet; UseHost must run before any request.
    ''' </summary>
    Public Sub New
        MyBase.New(_activationApiPath)
    End Sub

    ''' <summary>
    ''' The URL comes from the given client's BaseAddress, so UseHost is not needed on this
    ''' path.
    ''' </summary>
    Public Sub New(restClient As HttpClient)
        MyBase.New(restClient, _activationApiPath)
    End Sub

#End Region

    ''' <summary>
    ''' The argument is already JSON but is serialized again, so the body is a JSON string
    ''' literal: {"a":1} is sent as "{\"a\":1}". _url is used as a format string, so it must not
    ''' contain braces, and if UseHost was never called, _url is Nothing and the relative
    ''' "/Activate" makes the Uri constructor throw.
    ''' </summary>
    Public Async Function RequestActivationKey(activationRequestAsJsonString As String) As Task(Of ActivationResult) _
        Implements IActivationClient.RequestActivationKey

        ' any valid URL of REST server can be used as host...
        Dim uri As New Uri(String.Format(_url & Convert.ToString("/Activate"), ""))

        ' JsonConvert.SerializeObject(activationRequestAsJsonString) on control client side is mandatory, because MS webapi server way on server
        ' side performs also a  JsonConvert.DeserializeObject which string as parameter...
        Dim json As String = JsonConvert.SerializeObject(activationRequestAsJsonString)
        Dim content = New StringContent(json, System.Text.Encoding.UTF8, "application/json")

        ' Only a non-success status is mapped to a fallback result; exceptions from PostAsync,
        ' such as DNS or certificate rejection, reach the caller.
        Dim myHttpResponse As HttpResponseMessage = Await _restClient.PostAsync(uri, content)
        If myHttpResponse.IsSuccessStatusCode Then

            trace.Info("Activation result from activation webservice received")

            Dim myResultAsJsonString As String = Await myHttpResponse.Content.ReadAsStringAsync
            ' If the body is the JSON literal null, the result is Nothing rather than an
            ' ActivationResult.
            Dim myActivationResult = JsonConvert.DeserializeObject(Of ActivationResult)(myResultAsJsonString)

            Return myActivationResult
        Else
            ' just in case the activation webservice cannot be reached for some reasons...
            trace.Info("Activation webservice can NOT be reached, RequestActivationKey failed")
            Return New ActivationResult(ActivationResultType.ActivationServiceCantBeReached, "Activation Service Cant Be Reached", Nothing)
        End If
    End Function

    Public Async Function CheckIfActivationShouldBeTriggered(systemIdentifier As String) As Task(Of Boolean) _
        Implements IActivationClient.CheckIfActivationShouldBeTriggered

        ' any valid URL of REST server can be used as host...
        Dim uri As New Uri(String.Format(_url & Convert.ToString("/ShouldActivationBeTriggered"), ""))

        ' JsonConvert.SerializeObject(systemIdentifier) on control client side is mandatory, because MS webapi server way on server
        ' side performs also a  JsonConvert.DeserializeObject which fits to a string as parameter...
        Dim json As String = JsonConvert.SerializeObject(systemIdentifier)
        Dim content = New StringContent(json, Encoding.UTF8, "application/json")

        Dim myHttpResponse As HttpResponseMessage = Await _restClient.PostAsync(uri, content)
        If myHttpResponse.IsSuccessStatusCode Then

            Dim Result As String = Await myHttpResponse.Content.ReadAsStringAsync
            ' The body must be a bare JSON true or false; anything else throws here.
            Dim myBoolResult = JsonConvert.DeserializeObject(Of Boolean)(Result)

            trace.Info("Activation for system with identifier """ & systemIdentifier & """ checked. Result: """ & myBoolResult.ToString)

            Return myBoolResult

        Else
            ' just in case the activation webservice cannot be reached for some reasons...
            trace.Info("Activation webservice can Not be reached, CheckIfActivationShouldBeTriggered failed")
            ' A failed call returns False, which callers cannot tell apart from the server
            ' answering that no activation is needed.
            Return False
        End If
    End Function

    Public Async Function UpdateExpirationDate(systemIdentifier As String, newExpirationDate As Date) As Task(Of Boolean) _
        Implements IActivationClient.UpdateExpirationDate

        ' any valid URL of REST server can be used as host...
        Dim uri As New Uri(String.Format(_url & Convert.ToString("/UpdateExpirationDate"), ""))

        Dim mySystemExpirationDateUpdate As New MyCCSystemExpirationDateUpdate
        mySystemExpirationDateUpdate.systemIdentifier = systemIdentifier
        ' Newtonsoft writes this Date in ISO 8601, so its Kind decides whether a Z, an offset
        ' or no zone suffix is sent.
        mySystemExpirationDateUpdate.newActivationExpiresAtDateValue = newExpirationDate

        ' JsonConvert.SerializeObject() on control client side is mandatory, because MS webapi server way on server
        ' side performs also a  JsonConvert.DeserializeObject which fits to a string as parameter...
        Dim json As String = JsonConvert.SerializeObject(mySystemExpirationDateUpdate)
        Dim content = New StringContent(json, Encoding.UTF8, "application/json")

        ' Only the status code decides the result; the response body is never read.
        Dim myHttpResponse As HttpResponseMessage = Await _restClient.PostAsync(uri, content)
        If myHttpResponse.IsSuccessStatusCode Then

            trace.Info("Expiration date for system with identifier """ & systemIdentifier & """ updated to: """ & newExpirationDate.ToString)
            Return True
        Else
            ' just in case the activation webservice cannot be reached for some reasons...
            trace.Info("Activation webservice can Not be reached, UpdateExpirationDateOfMyCCSystem failed")
            Return False
        End If
    End Function

    Public Async Function ResetTriggerActivation(systemIdentifier As String) As Task(Of Boolean) _
        Implements IActivationClient.ResetTriggerActivation

        ' any valid URL of REST server can be used as host...
        Dim uri As New Uri(String.Format(_url & Convert.ToString("/UpdateTriggerActivation"), ""))

        ' JsonConvert.SerializeObject(systemIdentifier) on control client side is mandatory, because MS webapi server way on server
        ' side performs also a  JsonConvert.DeserializeObject which fits to a string as parameter...
        Dim json As String = JsonConvert.SerializeObject(systemIdentifier)
        ' The body is only the identifier as a JSON string, as in
        ' CheckIfActivationShouldBeTriggered, and success means any 2xx status.
        Dim content = New StringContent(json, Encoding.UTF8, "application/json")

        Dim myHttpResponse As HttpResponseMessage = Await _restClient.PostAsync(uri, content)
        If myHttpResponse.IsSuccessStatusCode Then

            trace.Info("Expiration date for system with identifier """ & systemIdentifier & """ successfully reset")
            Return True
        Else
            ' just in case the activation webservice cannot be reached for some reasons...
            trace.Info("Activation webservice can Not be reached, UpdateExpirationDateOfMyCCSystem failed")
            Return False
        End If
    End Function

End Class
