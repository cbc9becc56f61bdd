' Defines a chat message that protobuf can serialize and a keyed list that stores items in order
' and by their string key, plus small data classes. ChatMessage implements IHasStringKey by
' returning its ID, so it can be stored in KeyedList. Every change to KeyedList takes one lock and
' updates the base class's _Dictionary and the local _List together, so the two hold the same
' items. It then refreshes the cached _Count and raises the matching event after releasing the
' lock. Errors are written to Trace and not rethrown, so a failed call returns quietly.
Imports System.Threading
Imports wellevex
Imports wellevex.Tracing
Imports wellevex.DataFlow
Imports System.Data.Linq.Mapping
Imports ProtoBuf
Imports wellevex.Serializer



''' <summary>
''' The ProtoMember numbers are protobuf field tags, so renumbering them stops existing serialized
''' messages from being read back into the right fields.
''' </summary>
<ProtoContract>
Public Class ChatMessage
    Implements IHasStringKey

    <ProtoMember(1)>
    Public ID As String
    <ProtoMember(2)>
    Public Time As DateTime
    <ProtoMember(3)>
    Public ParticipantName As String
    <ProtoMember(4)>
    Public Property ParticipantType As ParticipantType
    <ProtoMember(5)>
    Public HtmlMessage As String
    <ProtoMember(6)>
    Public Property IntrusionMode As GeneralEnums.IntrusionMode

    ''' <summary>
    ''' The key is the ID, so a KeyedList holds at most one message per ID.
    ''' </summary>
    Public ReadOnly Property Key As String Implements IHasStringKey.Key
        Get
            Return ID
        End Get
    End Property

    ''' <summary>
    ''' Sets nothing, so ID, Time and the other fields stay at their defaults until they are
    ''' assigned or filled in by deserialization.
    ''' </summary>
    Public Sub New()

    End Sub
    Public Sub New(ParticipantName As String, ParticipantType As ParticipantType, Message As String)
        ' A fresh GUID string for each message gives two messages with identical text different
        ' keys. IntrusionMode is not set here and keeps its default value.
        ID = System.Guid.NewGuid.ToString
        Time = ServerTime.Now
        Me.ParticipantName = ParticipantName
        Me.ParticipantType = ParticipantType
        HtmlMessage = Message
    End Sub

End Class

''' <summary>
''' Keeps insertion order in _List and lookup by key in the inherited _Dictionary. An item whose key
''' is already present is rejected, never overwritten by Add, Fill or Insert, so each key appears at
''' most once in both collections.
''' </summary>
Public Class KeyedList(Of T As {Class, IHasStringKey})
    Inherits KeyedCollection(Of T)
    Implements System.Collections.IList, System.Collections.Generic.IList(Of T)


#Region "API"

    Private _List As New List(Of T)
    ''' <summary>
    ''' Guards _List, _Dictionary and _Count together. SyncRoot also returns it, so callers who lock
    ''' on SyncRoot block every change made here.
    ''' </summary>
    Private ReadOnly Lock As New Object
    ''' <summary>
    ''' Cached so Count can be read without the lock. Every change to _List must update it, or Count
    ''' drifts from the real size.
    ''' </summary>
    Private _Count As Integer = 0

    Sub New()
        MyBase.New()
    End Sub

    Sub New(Name As String)
        MyBase.New(Name)
    End Sub
    ''' <summary>
    ''' The emptiness check runs before taking the lock, so clearing an empty list raises no reset
    ''' event.
    ''' </summary>
    Public Overrides Sub Clear() Implements IList.Clear
        Try
            If _Dictionary.Count > 0 Then
                SyncLock Lock
                    _Dictionary.Clear()
                    _List.Clear()
                    _Count = _List.Count
                End SyncLock
                Trace.Info("Cleared")
                RaiseResetEvent()
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Appends items in enumeration order without raising any event. When a key repeats, the first
    ''' item with that key wins, whether the repeat is within the input or against items already
    ''' stored. Nothing only logs.
    ''' </summary>
    Public Overrides Sub Fill(Enumerable As IEnumerable(Of T))
        Try
            If Enumerable IsNot Nothing Then
                SyncLock Lock
                    For Each Value In Enumerable
                        If _Dictionary.TryAdd(Value.Key, Value) Then
                            _List.Add(Value)
                        End If
                    Next
                    _Count = _List.Count
                End SyncLock
            Else
                Trace.Info("Fill: -")
            End If
            Trace.Info("Filled  (", Count, ")")
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Inserts the accepted items as one contiguous run. i advances only for accepted items, so
    ''' skipped duplicates leave no gaps. Math.Min clamps each position to the end. With [x,y,z],
    ''' StartIndex 1 and input A,B the result is [x,A,B,y,z]. With StartIndex 5, A goes to
    ''' Min(5,3)=3 and B to Min(6,4)=4, so both are appended.
    ''' </summary>
    Public Overloads Sub Fill(StartIndex As Integer, Enumerable As IEnumerable(Of T))
        Try
            If Enumerable IsNot Nothing Then
                Dim i As Integer = 0
                SyncLock Lock
                    For Each Value In Enumerable
                        If _Dictionary.TryAdd(Value.Key, Value) Then
                            _List.Insert(Math.Min(StartIndex + i, _List.Count), Value)
                            i += 1
                        End If
                    Next
                    _Count = _List.Count
                End SyncLock
            Else
                Trace.Info("Fill: -")
            End If
            Trace.Info("Filled  (", Count, "), StartIndex: ", StartIndex)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    Public Overrides ReadOnly Property Count As Integer
        Get
            Return _Count
        End Get
    End Property
    ''' <summary>
    ''' Clears and refills within a single lock hold, so no code that locks sees a half-built state.
    ''' A reset event is raised even when the input is Nothing, which leaves the list empty.
    ''' </summary>
    Public Overrides Sub Replace(Enumerable As IEnumerable(Of T))
        Try
            SyncLock Lock
                _Dictionary.Clear()
                _List.Clear()
                If Enumerable IsNot Nothing Then
                    For Each Value In Enumerable
                        If _Dictionary.TryAdd(Value.Key, Value) Then
                            _List.Add(Value)
                        End If
                    Next
                End If
                _Count = _List.Count
            End SyncLock
            Trace.Info("Replaced  (", Count, ")")
            RaiseResetEvent()
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The add event fires after the lock is released, so handlers run without holding it. A
    ''' duplicate key only produces a warning.
    ''' </summary>
    Public Overrides Sub Add(value As T)
        Try
            If value IsNot Nothing Then
                Dim Added As Boolean = False
                SyncLock Lock
                    If _Dictionary.TryAdd(value.Key, value) Then
                        _List.Add(value)
                        _Count = _List.Count
                        Added = True
                        Trace.Info("Value with ID ", value.Key, " added (", Count, ")")
                    Else
                        Trace.Warning("Value with ID ", value.Key, " was added before")
                    End If
                End SyncLock
                If Added Then
                    RaiseAddEvent(value)
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Finds the stored item through the dictionary, then its position with IndexOf, and overwrites
    ''' that slot so the order is kept. An unknown key is logged and not added.
    ''' </summary>
    Public Overrides Sub Update(NewValue As T)
        Try
            If NewValue IsNot Nothing Then
                Dim Updated As Boolean = False
                SyncLock Lock
                    If _Dictionary.ContainsKey(NewValue.Key) Then
                        Dim Index As Integer = _List.IndexOf(_Dictionary.Item(NewValue.Key))
                        _List.Item(Index) = NewValue
                        _Dictionary.Item(NewValue.Key) = NewValue
                        Updated = True
                    Else
                        Trace.Info("Update failed. Table does not contain value with key ", NewValue.Key)
                    End If
                End SyncLock
                If Updated Then
                    RaiseValueChangedEvent(NewValue)
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True whenever no exception escapes, including for Nothing and for an Add that was
    ''' rejected, so the result does not tell whether anything changed.
    ''' </summary>
    Public Overrides Function AddOrUpdate(Value As T) As Boolean
        Try
            If Value IsNot Nothing Then
                If _Dictionary.ContainsKey(Value.Key) Then
                    Update(Value)
                Else
                    Add(Value)
                End If

            End If
        Catch ex As Exception
            Trace.Error(ex)
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Removes by key, so a different instance that shares the key is removed too.
    ''' </summary>
    Public Overrides Function Remove(Value As T) As Boolean
        Try
            If Value IsNot Nothing Then
                Return Me.Remove(Value.Key)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' TryRemove returns the stored instance. That instance is then removed from _List and passed
    ''' to the remove event, not the caller's key lookup.
    ''' </summary>
    Public Overrides Function Remove(key As String) As Boolean
        Dim Removed As Boolean = False
        Dim Value As T = Nothing
        Try
            If key IsNot Nothing Then
                SyncLock Lock
                    If _Dictionary.TryRemove(key, Value) Then
                        _List.Remove(Value)
                        Trace.Info("Value with ID ", key, " was removed")
                        Removed = True
                        _Count = _List.Count
                    Else
                        Trace.Warning("Value with ID ", key, " was NOT removed")
                    End If
                End SyncLock
            End If
            If Removed Then
                RaiseValueRemoveEvent(Value)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return Removed
    End Function
    ''' <summary>
    ''' An index out of range is ignored silently with no trace.
    ''' </summary>
    Public Overridable Sub RemoveAt(index As Integer) Implements IList(Of T).RemoveAt, System.Collections.IList.RemoveAt
        Try
            Dim Value As T = Nothing
            Dim Removed As Boolean = False
            SyncLock Lock
                If index >= 0 AndAlso index < _List.Count Then
                    Value = _List(index)
                    If _Dictionary.TryRemove(Value.Key, Value) Then
                        _List.RemoveAt(index)
                        Removed = True
                        _Count = _List.Count
                    End If
                End If
            End SyncLock
            If Removed Then
                RaiseValueRemoveEvent(Value)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' result is always assigned. It is Nothing when the index is out of range.
    ''' </summary>
    Public Function TryRemoveAt(index As Integer, ByRef result As T) As Boolean
        Try
            Dim Value As T = Nothing
            Dim Removed As Boolean = False
            SyncLock Lock
                If index >= 0 AndAlso index < _List.Count Then
                    Value = _List(index)
                    If _Dictionary.TryRemove(Value.Key, Value) Then
                        _List.RemoveAt(index)
                        Trace.Info("Value with ID ", Value.Key, " at index ", index, " was removed")
                        Removed = True
                        _Count = _List.Count
                    End If
                Else
                    Trace.Info("No value at out of bounds index ", index)
                End If
            End SyncLock
            result = Value
            If Removed Then
                RaiseValueRemoveEvent(Value)
                Return True
            Else
                Trace.Warning("Value at index ", index, " was NOT removed")
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Takes from index 0. Add appends, so this gives first-in, first-out order.
    ''' </summary>
    Public Function TryDequeue(ByRef result As T) As Boolean
        Return Me.TryRemoveAt(0, result)
    End Function
    ''' <summary>
    ''' An index at or past Count appends. A negative index, Nothing, or a duplicate key inserts
    ''' nothing and logs nothing.
    ''' </summary>
    Public Sub Insert(Index As Integer, Item As T) Implements IList(Of T).Insert
        Try
            If Item IsNot Nothing AndAlso Index >= 0 Then
                Dim Inserted As Boolean = False
                SyncLock Lock
                    If _Dictionary.TryAdd(Item.Key, Item) Then
                        If Index < Count Then
                            _List.Insert(Index, Item)
                        Else
                            _List.Add(Item)
                        End If
                        Inserted = True
                        _Count = _List.Count
                    End If
                End SyncLock
                If Inserted Then
                    RaiseAddEvent(Item)
                End If
            End If

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Uses the equality of T, not the key, so a different instance with the same key is not found.
    ''' </summary>
    Public Function IndexOf(item As T) As Integer Implements IList(Of T).IndexOf
        Try
            SyncLock Lock
                Return _List.IndexOf(item)
            End SyncLock
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return -1
    End Function

#End Region
#Region "KeyedCollectionMember"
    ''' <summary>
    ''' Enumerates the live _List without the lock. A change made during enumeration makes the List
    ''' enumerator throw. GetValuesAsList and Values return copies that are stable to iterate.
    ''' </summary>
    Public Overrides Function GetGenericEnumerator() As System.Collections.Generic.IEnumerator(Of T)
        Return _List.GetEnumerator
    End Function
    Public Overrides Function GetEnumerator() As System.Collections.IEnumerator
        Return _List.GetEnumerator
    End Function
    ''' <summary>
    ''' Returns Nothing for an out-of-range index instead of throwing.
    ''' </summary>
    Default Public Overloads Property Item(Index As Integer) As T Implements IList(Of T).Item
        Get
            Try
                If Index >= 0 Then
                    SyncLock Lock
                        If Index < _List.Count Then
                            Return _List(Index)
                        End If
                    End SyncLock
                End If
            Catch ex As Exception
                Trace.Error(ex)
            End Try
            Return Nothing
        End Get
        Set(value As T)
            ' There are three cases. If the key matches the item at Index, it is replaced in place
            ' and a value-changed event is raised. If the key differs, the new key is added, the
            ' old key is dropped from the dictionary and the slot is overwritten, with only an add
            ' event. If Index is past the end, the value is appended. For example, setting
            ' Item(1)=C on [A,B] gives [A,C], drops B and raises an add event for C. A new key
            ' already stored elsewhere changes nothing.
            Try
                Dim ValueChanged As Boolean = False
                Dim ValueInserted As Boolean = False
                If value IsNot Nothing AndAlso Index >= 0 Then
                    SyncLock Lock
                        If Index < _List.Count Then
                            If value.Key = _List(Index).Key Then
                                _Dictionary(value.Key) = value
                                _List(Index) = value
                                ValueChanged = True
                            Else
                                Dim OldValue As T = _List(Index)
                                If _Dictionary.TryAdd(value.Key, value) Then
                                    Dim ValueToRemove As T = Nothing
                                    _Dictionary.TryRemove(OldValue.Key, ValueToRemove)
                                    _List(Index) = value
                                    _Count = _List.Count
                                    ValueInserted = True
                                End If
                            End If
                        Else
                            If _Dictionary.TryAdd(value.Key, value) Then
                                _List.Add(value)
                                _Count = _List.Count
                                ValueInserted = True
                            End If
                        End If
                    End SyncLock
                End If
                If ValueChanged Then
                    RaiseValueChangedEvent(value)
                End If
                If ValueInserted Then
                    RaiseAddEvent(value)
                End If
            Catch ex As Exception
                Trace.Error(ex)
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Copies under the lock, so the result does not change with later edits.
    ''' </summary>
    Public Function GetValuesAsList() As List(Of T)
        SyncLock Lock
            Return _List.ToList()
        End SyncLock
    End Function

#End Region
#Region "General explicit interface implementations for IList and ICollection"
    ReadOnly Property IsFixedSize As Boolean Implements System.Collections.IList.IsFixedSize
        Get
            Return False
        End Get
    End Property
    Public Overrides ReadOnly Property IsSynchronized As Boolean Implements System.Collections.ICollection.IsSynchronized
        Get
            Return True
        End Get
    End Property
    Public Overrides ReadOnly Property SyncRoot As Object Implements System.Collections.ICollection.SyncRoot
        Get
            Return Lock
        End Get
    End Property

    ''' <summary>
    ''' Returns an array copy, so changes to it never reach the list.
    ''' </summary>
    Public Overrides ReadOnly Property Values As System.Collections.Generic.ICollection(Of T)
        Get
            SyncLock Lock
                Return _List.ToArray
            End SyncLock
        End Get
    End Property


#End Region
#Region "Explicit interface implementations for IList"
    ''' <summary>
    ''' A value that is not a T is ignored, and any exception is swallowed without a trace.
    ''' </summary>
    Private Property IList_Item(index As Integer) As Object Implements IList.Item
        Get
            Return Me.Item(index)
        End Get
        Set(value As Object)
            Try
                Dim v = TryCast(value, T)
                If v IsNot Nothing Then
                    Me.Item(index) = v
                End If
            Catch
            End Try
        End Set
    End Property
    Private ReadOnly Property IsReadOnly As Boolean Implements IList.IsReadOnly
        Get
            Return False
        End Get
    End Property
    ''' <summary>
    ''' A value of another type becomes Nothing through TryCast before the lookup.
    ''' </summary>
    Private Function IList_Contains(Value As Object) As Boolean Implements IList.Contains
        Try
            If Value IsNot Nothing Then
                Return Me.Contains(TryCast(Value, T))
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' The returned index is looked up by instance after the add. If the key was a duplicate, it is
    ''' -1 unless this same instance was already stored.
    ''' </summary>
    Private Function IList_Add(Value As Object) As Integer Implements IList.Add
        Try
            If Value IsNot Nothing Then
                Dim v = TryCast(Value, T)
                Me.Add(v)
                Return Me.IndexOf(v)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return -1
    End Function
    Private Sub IList_Remove(value As Object) Implements IList.Remove
        Try
            If value IsNot Nothing Then
                Me.Remove(TryCast(value, T))
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' CType throws for a value of another type. The exception is traced and -1 is returned.
    ''' </summary>
    Private Function IList_IndexOf(o As Object) As Integer Implements IList.IndexOf
        Try
            If o IsNot Nothing Then
                Return Me.IndexOf(CType(o, T))
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return -1
    End Function
    Private Sub IList_Insert(index As Integer, value As Object) Implements IList.Insert
        Try
            If value IsNot Nothing Then
                Me.Insert(index, TryCast(value, T))
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region


End Class

Public Class ThreadSaveListEventArgs
    Public Index As Long
    Public Value As Object
    Public Action As ThreadSaveListAction
    Sub New()

    End Sub
End Class

<ProtoContract>
<ProtoSerializeInheritedAsBase>
Public Class struct_BoilerPlateFilterEntry

    <ProtoMember(1)>
    Public Property Filter As String
    <ProtoMember(2)>
    Public Property Relevance As Integer

End Class

#Region "WallboardConfigStuff"

<ProtoContract()>
Public Class StateCondition
    <ProtoMember(1)> Public Property Index As Integer
    <ProtoMember(2)> Public Property Bound As Integer 'Wert für dieses Index wegen dem ein Teilnehmer in einem Status landet
End Class


#End Region
