''' <summary>
''' Values the server and the clients share.
''' </summary>
Public Module GeneralConstants
    ''' <summary>
    ''' ID of the VIP class a conversation gets while it waits in an agent's personal queue.
    ''' </summary>
    Public Const VIPSkillAdditionClassId As Integer = -100
End Module
