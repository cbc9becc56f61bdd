' Records one channel state with its start and stop times; duration is stop minus start, and is
' negative if stop precedes start.
Namespace GeneralDefinitions
    Public Class Struct_ChannelStateEntry
        Property startTimeStamp As Date
        Property stopTimeStamp As Date
        ReadOnly Property duration As TimeSpan
            Get
                Return stopTimeStamp - startTimeStamp
            End Get
        End Property
        Property State As SwyxWareRelated.ChannelState
    End Class
End Namespace
