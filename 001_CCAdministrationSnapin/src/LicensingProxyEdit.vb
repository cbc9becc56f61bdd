' Edits the licensing proxy name and port: assigning API copies its current proxy settings into
' the two edit fields, and the save button sends them as an MSG_LicensingProxy through the API,
' then raises ProxySend.
Imports wellevex
Imports VellaTo.AdministratorMessaging

Public Class LicensingProxyEdit
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        ProxyLabelControl.Text = Localization.Localizer.Localize("Proxy")
        SaveSimpleButton.Text = Localization.Localizer.Localize("Save")
    End Sub
    Private WithEvents _API As wellevex.AdminAPI
    ''' <summary>
    ''' API Verbindung
    ''' </summary>
    Public Property API() As wellevex.AdminAPI
        Get
            Return Me._API
        End Get
        Set(value As wellevex.AdminAPI)
            Me._API = value
            If API IsNot Nothing Then
                ' Assigning Nothing leaves the fields with their previous text.
                SetProxy(API.LicensingProxyName, API.LicensingProxyPort)
            End If
          
        End Set
    End Property

    ''' <summary>
    ''' Can also be called directly to refresh the fields without reassigning API.
    ''' </summary>
    Public Sub SetProxy(ByVal Proxy As String, ByVal Port As Integer)
        Me.InvokeIfRequired(Sub()
                                ProxyPortEdit.Text = Port.ToString
                                ProxyNameEdit.Text = Proxy
                            End Sub)

    End Sub

    Private Sub SaveSimpleButton_Click(sender As Object, e As EventArgs) Handles SaveSimpleButton.Click
        Dim msg As New MSG_LicensingProxy
        msg.LicensingProxyName = ProxyNameEdit.Text
        msg.LicensingProxyPort = ProxyPortEdit.Text
        Me.API.SendMessage(msg)
        ' Raised right after sending, without waiting for or checking any reply.
        RaiseEvent ProxySend(Me, New EventArgs)

    End Sub
    ''' <summary>
    ''' tritt ein wen der Save button gedrückt wird
    ''' </summary>
    Public Event ProxySend(sender As Object, e As EventArgs)
End Class
