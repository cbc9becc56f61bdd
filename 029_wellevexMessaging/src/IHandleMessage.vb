' Declares a single contract for handling a message and returning an object.
Imports wellevex.CoreLib.Messaging

Public Interface IHandleMessage
    ''' <summary>
    ''' Callers may omit localOnly, which then defaults to False.
    ''' </summary>
    Function HandleMessage(Message As MessageBase, Optional ByVal localOnly As Boolean = False) As Object ' Message To Return
End Interface
