''' <summary>
''' Public module fields hold ticket service instances that the whole project can reach; each is
''' Nothing until some code assigns it.
''' </summary>
Module TicketAdminTasks
    Public TicketService As wellevex.Tickets.TicketService
    Public PhoneCallTicketService As wellevex.Tickets.PhoneCallService
    Public MailFaxTicketService As wellevex.Tickets.MailFaxService
    Public ChatTicketService As wellevex.Tickets.ChatService
    Public TicketHelperService As wellevex.Tickets.TicketHelperService
End Module
