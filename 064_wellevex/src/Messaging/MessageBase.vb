Namespace Messaging

    ''' <summary>
    ''' Base of every message. A message's number on the wire is not held here but in the
    ''' MessageMapping lists (wellevex.Messaging.Mappings), which the serializer loads at start.
    ''' </summary>
    <ProtoContract>
    Public MustInherit Class MessageBase

        Shared Sub New()
            InheritedAsBase.Register()
        End Sub

        ''' <summary>
        ''' What the traces show of a message: its type, then what a message adds after " :: ".
        ''' </summary>
        Public Overridable ReadOnly Property TraceString As String
            Get
                Return Me.GetType().ToString() & " :: "
            End Get
        End Property

    End Class

End Namespace
