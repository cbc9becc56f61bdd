' Takes telephone-number messages from a Nipo connection and stores them as contacts for the
' matching campaign. Post hands each message to an ActionBlock whose action checks that the named
' campaign is open and uses a Nipo contact data source. It then asks the owning NipoChannelHandler
' for that campaign's contact manager and adds the contact to that manager's cache. Each check
' failure is traced and the message is dropped.
Imports System
Imports System.Collections.Generic
Imports VellaTo
Imports wellevex.Tracing

Imports wellevex.DataFlow
Imports wellevex.Netty.Nipo

Public Class NipoTelephoneNumberMessageHandler

    Private Trace As Trace
    Private _nipoChannelHandler As NipoChannelHandler
    Private _actionBlock As ActionBlock(Of TelephoneNumberNipoMessage)

    ''' <summary>
    ''' The id only labels trace output; a Nothing channel handler is rejected because every lookup
    ''' goes through it.
    ''' </summary>
    Public Sub New(id As String, nipoChannelHandler As NipoChannelHandler)

        If nipoChannelHandler Is Nothing Then
            Throw New ArgumentNullException(NameOf(nipoChannelHandler))
        End If

        Trace = New Trace(TraceFacilities.CampaignTraceFacility, TraceSwitches.CampaignTraceSwitch,
                          wellevex.Versioning.AssemblyChecker.GetAssemblyVersion)
        Trace.Head = $"NipoChannelHandler {id} contacts: "
        _nipoChannelHandler = nipoChannelHandler

        _actionBlock = New ActionBlock(Of TelephoneNumberNipoMessage)(
            Sub(message)
                HandleTelephoneNumberMessage(message)
            End Sub)

        _actionBlock.Trace = Trace

    End Sub

    ''' <summary>
    ''' A failure to post is traced and not rethrown.
    ''' </summary>
    Public Sub Post(message As TelephoneNumberNipoMessage)
        Try
            _actionBlock.Post(message)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Sub HandleTelephoneNumberMessage(message As TelephoneNumberNipoMessage)

        Try

            Trace.Info("Handle TelephoneNumber message for campaign ", message.CampaignName, ", telephoneNumberId ",
                       message.TelephoneNumberId, ", numberToDial: ",
                       message.TelephoneNumbersToDial.ToCommaSeparatedString())

            Dim campaign As Campaign = Nothing
            campaign = GetOpenCampaignWithNipoName(message.CampaignName)

            ' Numbers sent for an unknown campaign are dropped and traced only at verbose level,
            ' not as errors.
            If campaign Is Nothing Then
                Trace.Verbose("Nipo master sent telephonenumber to nonexistent campaign.",
                              "(", message.CampaignName, " is not existed).")
                Return
            Else
                If campaign.ContactDatasourceType <> GeneralEnums.ContactDatasourceType.Nipo Then
                    Trace.Verbose("Nipo master sent telephonenumber to campaign with non-Nipo contact data source via a Nipo message ",
                                  "(", message.CampaignName, " has non-Nipo data source).")
                    Return
                End If
            End If

            ' A second lookup by the same Nipo name; if no manager is returned, the contact is
            ' dropped without any trace.
            Dim contactManager As NipoContactManager = GetContactManagerWithCampaignNipoName(message.CampaignName)

            If contactManager IsNot Nothing Then

                ' numbersToDial contains 1 or 2 strings for the numbers to dial
                Dim numbersToDial As List(Of String) = message.TelephoneNumbersToDial
                ' Two or more entries give a primary and a secondary number and any further
                ' entries are ignored, so ["A", "B", "C"] caches A and B; a single entry ["A"]
                ' caches A with an empty second number; an empty list makes ElementAt(0) throw,
                ' and the catch below traces it.
                If (numbersToDial.Count > 1) Then
                    contactManager.AddContactToCache(message.TelephoneNumberId, numbersToDial.ElementAt(0), numbersToDial.ElementAt(1))
                Else
                    contactManager.AddContactToCache(message.TelephoneNumberId, numbersToDial.ElementAt(0), "")
                End If
            End If

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Private Function GetOpenCampaignWithNipoName(nipoCampaignName As String) As Campaign
        Return _nipoChannelHandler.GetOpenCampaignWithNipoName(nipoCampaignName)
    End Function

    Private Function GetContactManagerWithCampaignNipoName(nipoCampaignName As String) As NipoContactManager
        Return _nipoChannelHandler.GetContactManagerWithCampaignNipoName(nipoCampaignName)
    End Function


End Class
