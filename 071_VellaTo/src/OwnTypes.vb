''' <summary>
''' Small general-purpose types. They are a tag-and-text item whose string form is its text, an
''' enumerable that calls a function anew each time it is enumerated, and Hashtable and Stack
''' wrappers that run each operation under a lock object. The lock object is public so callers can
''' hold it across several calls when a sequence of calls must be atomic.
''' </summary>
Public Class timeGroupItem
    Public Tag As String
    Public Text As String

    ''' <summary>
    ''' Anything that formats the item shows Text; Tag is carried alongside but not shown.
    ''' </summary>
    Public Overrides Function ToString() As String
        ToString = Text
    End Function
End Class

''' <summary>
''' Each GetEnumerator or Count call invokes f again, so results reflect the source at that moment
''' and any work inside f is repeated per use.
''' </summary>
Public Class EnumerableDelegate(Of T)
    Implements IEnumerable(Of T)
    Private f As Func(Of IEnumerable(Of T))
    Public Sub New(ByVal f As Func(Of IEnumerable(Of T)))
        Me.f = f
    End Sub

    Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
        Return f.Invoke().GetEnumerator()
    End Function

    Public Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return f.Invoke().GetEnumerator()
    End Function

    Public Readonly Property Count() As Integer
        Get
            ' Runs f and then counts its result, enumerating it fully unless the result is an
            ' ICollection.
            Return f.Invoke().Count
        End Get
    End Property

End Class

Public Class ThreadsafeHashtable
    ''' <summary>
    ''' Public so callers can wrap check-then-act sequences, such as ContainsKey followed by Add, in
    ''' one SyncLock on the same object.
    ''' </summary>
    Public ReadOnly Lock As New Object
    Private ReadOnly _Hashtable As New Hashtable
    Public Sub Add(key As Object, Value As Object)
        SyncLock Lock
            ' Hashtable.Add throws ArgumentException on a duplicate key; the Item setter adds or
            ' replaces instead.
            _Hashtable.Add(key, Value)
        End SyncLock
    End Sub
    Public ReadOnly Property Values() As System.Collections.ICollection
        Get
            SyncLock Lock
                ' Returns the table's live values collection. Only fetching it is locked, so
                ' enumerate it inside SyncLock Lock if other threads may write.
                Return _Hashtable.Values
            End SyncLock
        End Get
    End Property
    Public ReadOnly Property Count() As Integer
        Get
            SyncLock Lock
                Return _Hashtable.Count
            End SyncLock
        End Get
    End Property
    Public Function ContainsKey(key As Object) As Boolean
        SyncLock Lock
            Return _Hashtable.ContainsKey(key)
        End SyncLock
    End Function
    Public Function Contains(key As Object) As Boolean
        SyncLock Lock
            Return _Hashtable.Contains(key)
        End SyncLock
    End Function
    Public Sub Remove(key As Object)
        SyncLock Lock
            _Hashtable.Remove(key)
        End SyncLock
    End Sub
    Public Property Item(key As Object) As Object
        Get
            SyncLock Lock
                ' A missing key returns Nothing rather than throwing.
                Return _Hashtable.Item(key)
            End SyncLock
        End Get
        Set(value As Object)
            SyncLock Lock
                _Hashtable.Item(key) = value
            End SyncLock
        End Set
    End Property
End Class

Public Class ThreadsafeStack(Of T)
    Public ReadOnly Lock As New Object
    Private ReadOnly _Stack As New Stack(Of T)
    Public Function Pop() As T
        SyncLock Lock
            ' Pop on an empty stack throws InvalidOperationException.
            Return _Stack.Pop
        End SyncLock
    End Function
    Public Sub Push(Item As T)
        SyncLock Lock
            _Stack.Push(Item)
        End SyncLock
    End Sub
    Public Sub Clear()
        SyncLock Lock
            _Stack.Clear()
        End SyncLock
    End Sub
    Public Function Count() As Integer
        Return _Stack.Count
    End Function
End Class
