Imports VellaTo.GeneralDefinitions
Imports VellaTo.SwyxWareRelated

''' <summary>
''' Used as a store key for storing bitmaps. 
''' </summary>
''' <remarks>
''' ATTENTION! If properties are added or removed to the key. The GetHashCode and Equals implementations MUST be changed.
''' </remarks>
Public Class AgentBitmapStoreKey
    Implements IEqualityComparer(Of AgentBitmapStoreKey)
    ''' <summary>
    ''' Every field takes part in both Equals and GetHashCode.
    ''' </summary>
    Public ChannelState As VellaTo.SwyxWareRelated.ChannelState
    Public Activity As Boolean
    Public AutomaticRelease As Boolean
    Public AllowCalls As Boolean
    Public Wrapup As Boolean
    Public Login As Boolean
    Public DynamicWrapup As Boolean

    Public Overloads Function Equals(x As AgentBitmapStoreKey, y As AgentBitmapStoreKey) As Boolean Implements IEqualityComparer(Of AgentBitmapStoreKey).Equals
        Return x.ChannelState = y.ChannelState AndAlso
            x.Activity = y.Activity AndAlso
            x.AutomaticRelease = y.AutomaticRelease AndAlso
            x.AllowCalls = y.AllowCalls AndAlso
            x.Wrapup = y.Wrapup AndAlso
            x.Login = y.Login AndAlso
            x.DynamicWrapup = y.DynamicWrapup
    End Function

    Public Overloads Function GetHashCode(obj As AgentBitmapStoreKey) As Integer Implements IEqualityComparer(Of AgentBitmapStoreKey).GetHashCode
        ' VB converts True to -1, so each negated flag adds 1 or 0. Example: state 3 with Activity
        ' and Login set hashes to 5. Keys with the same state and flag count share a hash; Equals
        ' still tells them apart.
        Return CInt(obj.ChannelState) +
            -CInt(obj.Activity) +
            -CInt(obj.AutomaticRelease) +
            -CInt(obj.AllowCalls) +
            -CInt(obj.Wrapup) +
            -CInt(obj.Login) +
            -CInt(obj.DynamicWrapup)
    End Function

End Class
