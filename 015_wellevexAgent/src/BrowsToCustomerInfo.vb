' When an inbound call reaches the Offered state, this reads the KundenID element from the call's
' attached data and opens a CRM page for that value through BrowseTo, tracing each step. Any other
' conversation type or state, missing attached data, a missing element or an empty value ends
' without browsing.
Imports VellaTo

Public Class BrowsToCustomerInfo
    Inherits myCCAgentScript

    Public Overrides Sub my_ConversationStateChanged(Conversation As GeneralDefinitions.Struct_Conversation, PreviousState As GeneralEnums.ConversationState, State As GeneralEnums.ConversationState)
        trace.info("BrowseToCustomerInfo: Conversation type ", Conversation.ConversationType)

        If Conversation.ConversationType = ConversationType.InboundCall Then
            trace.info("BrowseToCustomerInfo: Conversation state ", State)
            If State = GeneralEnums.ConversationState.Offered Then

                Dim attachedData = Conversation.AttachedData
                trace.info("BrowseToCustomerInfo: Conversation attached data ", attachedData)
                If attachedData IsNot Nothing Then
                    Dim kdDataElement = Conversation.AttachedData.DataElement("KundenID")
                    If kdDataElement IsNot Nothing Then

                        trace.info("BrowseToCustomerInfo: Contact data element ", kdDataElement)

                        Dim KundenID = kdDataElement.Value
                        trace.info("BrowseToCustomerInfo: Customer ID ", KundenID)
                        ' The ID goes into the query string unchanged, so Nothing or an empty
                        ' value is skipped rather than opening a page with no ID.
                        If Not String.IsNullOrEmpty(KundenID) Then
                            Dim url = String.Format("http://crm.example/index.php?KundenID={0}", KundenID)
                            trace.info("BrowseToCustomerInfo: URL ", url)
                            BrowseTo(url)
                        End If
                    End If

                End If

            End If
        End If
    End Sub
End Class
