' Sends replies and broadcasts for one administrator connection of the server. The SendMessage
' overloads and the byte senders wrap the TCP connection, and each logs any exception instead of
' passing it on. Each Response_ method builds one message from server state (profile groups,
' licensing, proxy settings, performance indicators or severity mappings). It then sends that
' message either to this administrator or to a send-to-all helper. Licensing messages also go to
' every standby dispatcher client. Direct sends need a TCP connection, and the byte senders also
' need the administrator to be registered.
Option Explicit On

Imports wellevex.LicensingFramework.Messages
Imports wellevex.Messaging
Imports wellevex.Messaging.TCPConnection
Imports wellevex.DataFlow
Imports wellevex.PerformanceIndicators.PerformanceIndicatorMessaging
Imports VellaTo
Imports VellaTo.AdministratorMessaging
Imports VellaTo.SeverityMessaging
Imports VellaTo.AgentMessaging
Imports VellaTo.StandbyDispatcherMessaging

Partial Public Class Administration
    Inherits GeneralDefinitions.Struct_Administrator
    Implements IHandleMessage

    ''' <summary>
    ''' A null message is logged and dropped. A missing connection drops the message without
    ''' logging, unlike the factory overload, which logs that case. Exceptions from the connection
    ''' are logged as socket failures and not rethrown, so callers never see send errors.
    ''' </summary>
    Public Overloads Sub SendMessage(Message As MessageBase)
        Try
            If Message Is Nothing Then
                AdminTrace.Error(TraceHead, "Can't send message. Message: -")
                Return
            End If

            If TCPConnection IsNot Nothing Then
                AdminTrace.Verbose("Send ", Message)
                TCPConnection.SendMessage(Message)
            End If
        Catch ex As Exception
            AdminTrace.Error(TraceHead, "Socket down ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The connection receives the factory rather than a built message. Both a null factory and a
    ''' missing connection are logged as errors before returning.
    ''' </summary>
    Public Overloads Sub SendMessage(Message As Func(Of MessageBase))
        Try
            If Message Is Nothing Then
                AdminTrace.Error(TraceHead, "Can't send message. Message: -")
                Return
            End If

            If TCPConnection Is Nothing Then
                AdminTrace.Error(TraceHead, "Can't send ", Message, ". TCP connection down.")
                Return
            End If

            AdminTrace.Verbose("Send ", Message)
            TCPConnection.SendMessage(Message)
        Catch ex As Exception
            AdminTrace.Error(TraceHead, "Socket down ", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing when the administrator is unregistered or has no connection, so the caller
    ''' cannot tell whether the bytes went out. TrySendMessageBytes reports that outcome.
    ''' </summary>
    Public Sub SendMessageBytes(messageBytes() As Byte)
        Try
            If (Not Unregistered) AndAlso TCPConnection IsNot Nothing Then TCPConnection.SendMessage(messageBytes)
        Catch ex As Exception
            AdminTrace.Error(TraceHead, "Socket down ", ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True only when the bytes reached the connection without an exception. An
    ''' unregistered administrator, a missing connection or a thrown send all give False.
    ''' </summary>
    Public Function TrySendMessageBytes(messageBytes() As Byte) As Boolean
        Try
            If (Not Unregistered) AndAlso TCPConnection IsNot Nothing Then
                TCPConnection.SendMessage(messageBytes)
                Return True
            End If
        Catch ex As Exception
            AdminTrace.Error(TraceHead, "Socket down ", ex)
        End Try

        Return False
    End Function

    Private Sub Response_AgentProfiles()
        Try
            ' The profile groups are read fresh on every call, so each response reflects the
            ' current state.
            Dim Response As New MSG_AgentProfileGroups With {.Profiles = Get_All_UserProfileGroups()}
            SendMessage(Response)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub Response_AgentProfiles_All()
        Try
            Dim Response As New MSG_AgentProfileGroups With {.Profiles = Get_All_UserProfileGroups()}
            ' Same payload as Response_AgentProfiles, broadcast through SendMessagesToAll.SendAll
            ' rather than sent on this connection.
            SendMessagesToAll.SendAll(Response)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub Response_Licensing()
        Dim Response As MSG_Licensing
        Try
            Dim ResponseLicensing = New MSG_Licensing
            ResponseLicensing.Licensing = Licensing
            ' The server version travels with the licensing data so that receivers get both in one
            ' message.
            ResponseLicensing.Version = New wellevex.Versioning.VersionNumber(MCCServerData.Version)

            Response = ResponseLicensing
            Me.SendMessage(Response)

            ' Each dispatcher gets the same message instance that was sent to this administrator.
            ' The Try covers the whole loop, so an exception from one client skips every
            ' dispatcher after it.
            For Each Client In StandbyDispatcherClient.Dispatchers.Values
                Client.SendMessage(Response)
            Next
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub Response_LicensingProxy()
        Try
            Dim Response As MSG_LicensingProxy
            ' With no proxy in use, the message carries port 0 and an empty host name. The
            ' receiver therefore gets a proxy message in both cases.
            If Licensing.ProxyConfiguration.ProxyIsInUse = True Then
                Response = New MSG_LicensingProxy _
                 With {.LicensingProxyPort = Licensing.ProxyConfiguration.ProxyPort,
                       .LicensingProxyName = Licensing.ProxyConfiguration.ProxyHostName}
            Else
                Response = New MSG_LicensingProxy _
                         With {.LicensingProxyPort = 0,
                               .LicensingProxyName = String.Empty}
            End If

            SendMessage(Response)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub Response_LicensingProxy_All()
        Try
            Dim Response As MSG_LicensingProxy
            If Licensing.ProxyConfiguration.ProxyIsInUse = True Then
                Response = New MSG_LicensingProxy _
                 With {.LicensingProxyPort = Licensing.ProxyConfiguration.ProxyPort,
                       .LicensingProxyName = Licensing.ProxyConfiguration.ProxyHostName}
            Else
                Response = New MSG_LicensingProxy _
                         With {.LicensingProxyPort = 0,
                               .LicensingProxyName = String.Empty}
            End If

            ' Broadcast twin of Response_LicensingProxy with the same payload rules.
            Admin_SendAll(Response)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub Response_Licensing_ALL()
        Dim Response As MSG_Licensing
        Try
            Dim ResponseLicensing = New MSG_Licensing
            ResponseLicensing.Licensing = Licensing
            ResponseLicensing.Version = New wellevex.Versioning.VersionNumber(MCCServerData.Version)

            Response = ResponseLicensing
            ' Broadcast to all administrators comes first, then the dispatchers receive the same
            ' instance.
            Admin_SendAll(Response)

            For Each Client In StandbyDispatcherClient.Dispatchers.Values
                Client.SendMessage(Response)
            Next
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub Response_PerformanceIndicators()
        Try
            ' The indicators are gathered at call time, so the message is built and sent in one
            ' step.
            SendMessage(New MSG_PerformanceIndicators _
                               With {.PerformanceIndicators = GetPerformanceIndicators()})
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub Response_PerformanceIndicators_All()
        Try
            Admin_SendAll(New MSG_PerformanceIndicators _
                               With {.PerformanceIndicators = GetPerformanceIndicators()})
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub Response_SeverityMappings()
        Try
            ' ToList copies the mapping values into a new list, so the message holds the mappings
            ' present at this moment.
            Dim Response As New MSG_SeverityMappings With {.Mappings = SeverityMappings.Values.ToList()}
            SendMessage(Response)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    Private Sub Response_SeverityMappings_All()
        Try
            Dim Response As New MSG_SeverityMappings With {.Mappings = SeverityMappings.Values.ToList()}
            SendMessagesToAll.Admin_SendAll(Response)
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Logs the request, then closes the connection only if one exists. Errors raised while closing
    ''' are logged, not passed to the caller.
    ''' </summary>
    Public Sub StopListening()
        Try
            AdminTrace.Info(TraceHead, "Stop listening received")
            If Me.TCPConnection IsNot Nothing Then
                Me.TCPConnection.Close(0)
            End If
        Catch ex As Exception
            AdminTrace.Error(ex)
        End Try
    End Sub

End Class
