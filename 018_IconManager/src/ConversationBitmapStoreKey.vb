' Caches one value of type T per conversation state. ConversationBitmapStoreKey wraps a single
' ConversationState and also acts as the dictionary's comparer, matching and hashing keys on that
' state alone. ConversationImagesCache builds a fresh key from the conversation's State on each
' call, so all conversations in the same state share one entry.
Imports System.Collections.Concurrent
Imports VellaTo.GeneralDefinitions
''' <summary>
''' Used as a store key for storing bitmaps. 
''' </summary>
''' <remarks>
''' ATTENTION! If properties are added or removed to the key. The GetHashCode and Equals implementations MUST be changed.
''' </remarks>
Public Class ConversationBitmapStoreKey
    Implements IEqualityComparer(Of ConversationBitmapStoreKey)
    Public ChannelState As VellaTo.GeneralEnums.ConversationState

    Public Overloads Function Equals(x As ConversationBitmapStoreKey, y As ConversationBitmapStoreKey) As Boolean Implements IEqualityComparer(Of ConversationBitmapStoreKey).Equals
        Return x.ChannelState = y.ChannelState
    End Function

    Public Overloads Function GetHashCode(obj As ConversationBitmapStoreKey) As Integer Implements IEqualityComparer(Of ConversationBitmapStoreKey).GetHashCode
        ' The state's numeric value is used directly as the hash.
        Return CInt(obj.ChannelState)
    End Function

End Class

Public Class ConversationImagesCache(Of T)
    ''' <summary>
    ''' Passing a key instance as the comparer makes lookups match by state rather than by object
    ''' reference.
    ''' </summary>
    Private Bitmaps As New ConcurrentDictionary(Of ConversationBitmapStoreKey, T)(New ConversationBitmapStoreKey)

    Public Function ContainsBitmap(ByVal Conversation As Struct_Conversation) As Boolean
        If Conversation Is Nothing Then Return False

        Dim BitmapStoreKey As New ConversationBitmapStoreKey
        BitmapStoreKey.ChannelState = Conversation.State
        Return Bitmaps.ContainsKey(BitmapStoreKey)
    End Function

    Public Function GetBitmap(ByVal Conversation As Struct_Conversation) As T
        If Conversation Is Nothing Then Return Nothing

        Dim BitmapStoreKey As New ConversationBitmapStoreKey
        BitmapStoreKey.ChannelState = Conversation.State

        ' A state with no entry yields Nothing, the default of T, rather than an exception from
        ' the indexer.
        If Bitmaps.ContainsKey(BitmapStoreKey) = False Then
            Return Nothing
        End If

        Return Bitmaps.Item(BitmapStoreKey)
    End Function

    Public Sub AddBitmap(ByVal Conversation As Struct_Conversation, ByVal Icon As T)
        If Conversation Is Nothing Then Return

        Dim BitmapStoreKey As New ConversationBitmapStoreKey
        BitmapStoreKey.ChannelState = Conversation.State

        ' An existing entry is kept, so only the first value added for a state is stored.
        If Bitmaps.ContainsKey(BitmapStoreKey) Then Return

        Bitmaps.TryAdd(BitmapStoreKey, Icon)
    End Sub

    ''' <summary>
    ''' Fills the cache from a bare state without a conversation object, with the same first-wins
    ''' rule.
    ''' </summary>
    Public Sub AddBitmap(ByVal ConversationState As VellaTo.GeneralEnums.ConversationState, ByVal Icon As T)
        Dim BitmapStoreKey As New ConversationBitmapStoreKey
        BitmapStoreKey.ChannelState = ConversationState

        If Bitmaps.ContainsKey(BitmapStoreKey) Then Return

        Bitmaps.TryAdd(BitmapStoreKey, Icon)
    End Sub
End Class
