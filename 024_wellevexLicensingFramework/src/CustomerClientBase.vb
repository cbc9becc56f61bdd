Imports System.Net.Http
Imports System.Security.Cryptography.X509Certificates

''' <summary>
''' Customer Client Base class. This base class encapsulates the underling HttpClient object and the path of the REST server currently connected to.
''' Two constructors allow to define the path of the REST server to be connected to. First constructor has a string parameter, second one has a HttpClient
''' parameter used in Test environments.
''' <para>
''' </para>
''' Both UseHost() methods provide the setting of the path of the REST server to be connected to.
''' </summary>
Public MustInherit Class CustomerClientBase
    Implements ICustomerClient

    'HTTPs port
    Private Const _hostPort As Integer = 443

    'ApiKey is used for just a very basic weak security method...
    Protected Const _apiKeyHeaderName As String = "ApiKey"
    Protected Const _apiKey As String = "YOUR_API_KEY"
    'Customer Clients have to use one of these API methods...
    Protected Const _apiVersionHeaderName As String = "ApiVersion"
    Protected Const _apiVersion As String = "1.0"

    ' the public key of the server's certificate... this is just a kind of WEAK LINK in the whole security design.
    ' When calling Customer API, the client checks also the identity of the WebAPI server, to defend against
    ' man in the middle kind of attacks... the check includes also the public key of the WebAPI server certificate.
    ' These values can be embedded or automatically downloaded and installed in the customer clients...
    Protected Const _serverPublicKey As String = "3082010a0282010100c5c6632fc3269c36d2e76131b70081f5799f26bda9643b594abd41100dd0b46f7fafcbbdc9428f7978187d25d3c1126605c6376f3e0708ebb25e770bb8d4f8215014739aa388252ca65fb02d21bb27bc99de48297b20ca6b8e01f8e2d16d7c8d1706bfeb600aeea496d45005da4a6c8a9dcd4f011ad00e6680bfc30a3ae6deba462d65f53d4dec1739df2e0f8d2236c54b8fb3a1f16765fff91a911bd7e503296e6a5b98f05da178f5053d08cef011248a777342adb0ac5f58aa911ac0072fc92a7ff0c4908a27fc26079a7dfc75a1672aff920f4e8ea4b4b9fcdcd4a1a900b6c884a7a257b23480fb5414320efbb08932635e9afed382c81c6e976e429dc99d0203010001"

    Protected trace As New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.LicensingTraceFacility, wellevex.Tracing.TraceSwitches.LicensingTraceSwitch, wellevex.Versioning.AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetExecutingAssembly()))

    ''' <summary>
    ''' Nothing on production instances until UseHost; set at most once.
    ''' </summary>
    Protected _restClient As HttpClient
    Protected _apiPath As String
    ''' <summary>
    ''' Full base URL including port and _apiPath; each call appends its action name.
    ''' </summary>
    Protected _url As String

    Private _isTestInstance As Boolean

    ' use this constructor in released Customer Clients...
    Public Sub New(apiPath As String)
        _apiPath = apiPath
        ' client at hand is a normal customer client...
        _isTestInstance = False
        ' by default chose TLS1.2 protocol. Prevents some connection errors in Windows 7 computers
        System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
    End Sub

    ' use this constructor only for unit tests...
    Public Sub New(restClient As HttpClient, apiPath As String)
        ' we MUST lock down the support for certain types of encryption
        ' this limits the encryption options to TLS 1.2 only ('strongest)
        ' otherwise the server cert fails the IsSuccessStatusCode check
        ' regardless of the PFX cert's validation.
        If restClient Is Nothing Then Throw New ArgumentNullException("restClient")
        ' Headers are appended to the caller's client, so reusing one client for two instances
        ' adds each header twice.
        _restClient = restClient
        _restClient.DefaultRequestHeaders.Add(_apiKeyHeaderName, _apiKey)
        _restClient.DefaultRequestHeaders.Add(_apiVersionHeaderName, _apiVersion)
        _apiPath = apiPath
        _url = _restClient.BaseAddress.Scheme & "://" & _restClient.BaseAddress.Host & ":" & _restClient.BaseAddress.Port.ToString & _apiPath
        ' client at hand is a Test environment "mock"...
        _isTestInstance = True
        ' by default chose TLS1.2 protocol. Prevents some connection errors in Windows 7 computers
        System.Net.ServicePointManager.SecurityProtocol = Net.SecurityProtocolType.Tls12
    End Sub

    Public Sub UseHost(hostName As String) Implements ICustomerClient.UseHost
        InitRestClient()
        _url = "https://" & hostName & ":" & _hostPort.ToString & _apiPath
    End Sub

    Public Sub UseHost(hostName As String, proxyName As String, proxyPort As Integer) Implements ICustomerClient.UseHost
        ' Same rules as UseHost(hostName), with every request routed through the given proxy.
        InitRestClient(proxyName, proxyPort)
        _url = "https://" & hostName & ":" & _hostPort.ToString & _apiPath
    End Sub

    ' Here we are initializing our HttpClient object to be used with a Rest server whose certificate we can validate...
    Protected Sub InitRestClient()
        ' The test client came from the constructor and already carries the headers, so
        ' nothing is replaced.
        If _isTestInstance Then
            ' client is a Test environment "mock" thus _restClient has already been initialized ... stay away (do nothing)!
            Exit Sub
        End If

        If Not _restClient Is Nothing Then Throw New Exception("_restClient already initialized!")

        Dim myHandler = New HttpClientHandler

        'CertificationValidationMethod() is called each time we create a _restClient ... that's the reason why this _restClient can be used 
        'to ensure that user of the CustomerClientBase class uses only connections to Server which contains a known public key and a valid 
        'certificate ... this filters out ALL "fake" servers and also protects against man in the middle attacks!
        myHandler.ServerCertificateCustomValidationCallback = AddressOf CertificationValidationMethod
        _restClient = New HttpClient(myHandler)
        ' Responses over 256000 bytes make the request fail instead of being buffered.
        _restClient.MaxResponseContentBufferSize = 256000
        _restClient.DefaultRequestHeaders.Add(_apiKeyHeaderName, _apiKey)
        _restClient.DefaultRequestHeaders.Add(_apiVersionHeaderName, _apiVersion)
    End Sub

    Protected Sub InitRestClient(proxyName As String, proxyPort As Integer)
        Dim myHandler As HttpClientHandler

        If _isTestInstance Then
            ' client is a Test environment "mock" thus _restClient has already been initialized ... stay away (do nothing)!
            Exit Sub
        End If

        If Not _restClient Is Nothing Then Throw New Exception("_restClient already initialized!")

        myHandler = New HttpClientHandler
        myHandler.Proxy = New System.Net.WebProxy(proxyName, proxyPort)
        myHandler.UseProxy = True
        'CertificationValidationMethod() is called each time we create a _restClient ... that's the reason why this _restClient can be used 
        'to ensure that user of the ActivationClient class uses only connections to Server which contains a known public key and a valid 
        'certificate ... this filters out ALL "fake" servers and also protects against man in the middle attacks!
        myHandler.ServerCertificateCustomValidationCallback = AddressOf CertificationValidationMethod
        _restClient = New HttpClient(myHandler)
        _restClient.MaxResponseContentBufferSize = 256000
        _restClient.DefaultRequestHeaders.Add(_apiKeyHeaderName, _apiKey)
        _restClient.DefaultRequestHeaders.Add(_apiVersionHeaderName, _apiVersion)
    End Sub

    ''' <summary>
    ''' Acceptance depends only on the key; chain and sslPolicyErrors are not read, so a server
    ''' key change needs a new _serverPublicKey. GetPublicKeyString returns uppercase hex, hence
    ''' ToLower to match the lowercase constant.
    ''' </summary>
    Public Function CertificationValidationMethod(ByVal sender As Object, ByVal certificate As X509Certificate, ByVal chain As X509Chain, ByVal sslPolicyErrors As System.Net.Security.SslPolicyErrors) As Boolean
        'custom validation - Here we only allow our servers...
        'Compare against the known public key
        Return certificate.GetPublicKeyString().ToLower.Equals(_serverPublicKey)

        'see http://stackoverflow.com/questions/11336202/custom-certificate-validation-outside-of-handler
    End Function

    ''' <summary>
    ''' This also disposes an HttpClient passed in by a test, leaving it unusable for the
    ''' caller.
    ''' </summary>
    Protected Overridable Sub Dispose(disposing As Boolean)
        If disposing Then
            If _restClient IsNot Nothing Then
                _restClient.Dispose()
            End If
        End If
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

End Class
