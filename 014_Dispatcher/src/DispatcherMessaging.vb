Option Explicit On
Option Strict On
Imports wellevex.Messaging
Imports wellevex.Net.Listener
Imports wellevex.Tracing


''' <summary>
''' Each accepted socket gets its own DispatcherInstance, which handles the messages read from
''' that socket.
''' </summary>
Public Class DispatcherMessaging
   Inherits TCPListener


   ''' <summary>
   ''' Constructor 
   ''' </summary>
   ''' <remarks></remarks>
   Public Sub New(ByVal PortToListen As Integer)
      MyBase.New("Dispatcher", PortToListen)
      Trace = DispatcherTrace
   End Sub

   ''' <summary>
   ''' Handles request from I300
   ''' </summary>
   ''' <param name="NewSocket"></param>
   ''' <remarks>Checking if message realy from I300</remarks>
   Protected Overrides Sub CreateMessageHandler(ByVal NewSocket As System.Net.Sockets.Socket)
      Dim MyHandler As New DispatcherInstance(NewSocket)
      ' The handler is passed as the message target, so incoming messages reach its
      ' HandleMessage.
      MyHandler.TCPConnection.StartMessaging(MyHandler)
   End Sub
End Class
