' Accepts TCP clients on the general listener port and gives each accepted socket its own
' GeneralMessageHandler.
Imports System.Net.Sockets
Imports wellevex
Imports wellevex.Net.Listener
Imports wellevex.Messaging
Imports wellevex.Messaging.Mappings
Imports wellevex.Tickets.Messages
Imports wellevex.Tickets
Imports wellevex.Tickets.Comparers
Imports wellevex.EMail.Messages


Public Class GeneralListener
    Inherits wellevex.Net.Listener.TCPListener

    Public Sub New()
        MyBase.New("General", 6007)
        Trace = New Tracing.Trace(Tracing.TraceFacilities.GeneralTraceFacility, Tracing.TraceSwitches.GeneralTraceSwitch, Versioning.AssemblyChecker.GetAssemblyVersion)
    End Sub

    Protected Overrides Sub CreateMessageHandler(Socket As Socket)
        Dim MessageHandler As New GeneralMessageHandler(Socket)
        ' Registered under its fresh GUID; the handler removes itself from this map in Unregister
        ' once its connection is lost.
        GeneralAdminTasks.GeneralMessageHandlers.TryAdd(MessageHandler.GUID, MessageHandler)
    End Sub

End Class
