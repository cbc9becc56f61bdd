' Registers the ticket and conversation message types under tags 12400 to 12408 in a public list,
' filled once by the module's Sub New before first use.
Imports VellaTo.SharedTypes

Public Module TicketMessages

    Public TicketMessageMapping As New List(Of MessageMapping)

    Sub New()
        ' The list keeps insertion order, so entries sit in ascending tag order, and no check
        ' keeps tags unique.
        Dim l = TicketMessageMapping
        l.add(12400, GetType(wellevex.Tickets.Messages.MSG_Request_ConversationContent))
        l.add(12401, GetType(wellevex.Tickets.Messages.MSG_ChatContent))
        l.add(12402, GetType(wellevex.Tickets.Messages.MSG_PhonecallContent))
        l.add(12403, GetType(wellevex.Tickets.Messages.MSG_MailFaxContent))
        l.add(12404, GetType(wellevex.Tickets.Messages.MSG_Find_Tickets))
        l.add(12405, GetType(wellevex.Tickets.Messages.MSG_Tickets))
        l.add(12406, GetType(wellevex.Tickets.Messages.MSG_Find_TicketsByTicketString))
        l.add(12407, GetType(wellevex.Tickets.Messages.MSG_Request_CorrespondingConversationContent))
        l.add(12408, GetType(wellevex.Tickets.Messages.MSG_CorrespondingMailFaxContent))
    End Sub

End Module
