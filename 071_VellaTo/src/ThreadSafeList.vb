' Wraps a List(Of T) so that each operation runs under one lock, and out-of-range indexes append
' or are ignored instead of throwing. Lock is public so callers can hold it across several calls,
' such as a check followed by an insert. SyncLock is re-entrant, which lets Insert call Add while
' already holding it. Enumeration and Values work on copies taken under the lock.
Imports System.Linq
Public Class ThreadSafeList(Of T)
    Implements Generic.IEnumerable(Of T)


    Public Readonly Lock As New Object
    Private ReadOnly _List As New List(Of T)

    Public Sub AddRange(NewElements As List(Of T))
        SyncLock Lock
            _List.AddRange(NewElements)
        End SyncLock
    End Sub

    Public Sub InsertRange(index As Integer, NewElements As List(Of T))
        SyncLock Lock
            ' An index at or past the end appends, so InsertRange(10, xs) on a three-item list
            ' puts xs at positions 3 onward.
            If Count > index Then
                _List.InsertRange(index, NewElements)
            Else
                _List.AddRange(NewElements)
            End If
        End SyncLock
    End Sub
    Public Function Contains(Item As T) As Boolean
        SyncLock Lock
            Return _List.Contains(Item)
        End SyncLock
    End Function
    Public ReadOnly Property Count As Integer
        Get
            ' Read without the lock, so the value can be stale by the time the caller uses it.
            Return _List.Count
        End Get
    End Property

    Public Sub RemoveAt(index As Integer)
        SyncLock Lock
            ' Indexes at or past the end are ignored without an error.
            If _List.Count > index Then
                _List.RemoveAt(index)
            Else
            End If
        End SyncLock
    End Sub
    Public Sub Remove(Item As T)
        SyncLock Lock
            _List.Remove(Item)
        End SyncLock
    End Sub
    Public Sub RemoveAll(match As Predicate(Of T))

        SyncLock Lock
            _List.RemoveAll(match)
        End SyncLock
    End Sub

    Public Sub Insert(index As Integer, Value As T)
        SyncLock Lock
            Try
                If _List.Count > index Then
                    _List.Insert(index, Value)
                Else
                    Add(Value)
                End If
            Catch ex As Exception
                ' A negative index makes List.Insert throw; the item is appended instead.
                Add(Value)
            End Try
        End SyncLock
    End Sub
    Public Sub Add(Value As T)
        SyncLock Lock
            _List.Add(Value)
        End SyncLock

    End Sub

    Public Sub Clear()
        SyncLock Lock
            _List.Clear()
        End SyncLock
    End Sub
    Default Public Property Item(index As Integer) As T
        Get
            SyncLock Lock
                Try
                    ' An index past the end yields Nothing; a negative index throws, is caught,
                    ' and falls through to the default value.
                    If _List.Count > index Then
                        Return _List(index)
                    Else
                        Return Nothing
                    End If
                Catch ex As Exception
                End Try
            End SyncLock
        End Get
        Set(value As T)
            SyncLock Lock
                If _List.Count > index Then
                    _List(index) = value
                Else
                    ' Setting past the end appends: on a three-item list, Item(10) = x places x at
                    ' index 3.
                    _List.Add(value)
                End If
            End SyncLock
        End Set

    End Property
    Public ReadOnly Property Values As ICollection(Of T)
        Get
            SyncLock Lock
                Return _List.ToArray
            End SyncLock
        End Get
    End Property

    Public Function GetEnumerator() As Generic.IEnumerator(Of T) Implements Generic.IEnumerable(Of T).GetEnumerator
        SyncLock Lock
            ' Enumerates a copy, so the lock is released before the caller loops and later changes
            ' do not disturb the loop.
            Return _List.ToList().GetEnumerator()
        End SyncLock
    End Function
    Private Function IEnumerable_GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        SyncLock Lock
            Return _List.ToArray().GetEnumerator()
        End SyncLock
    End Function

    Public Function FindIndex(match As Predicate(Of T)) As Integer
        SyncLock Lock
            Return _List.FindIndex(match)
        End SyncLock
    End Function

End Class
