' Keeps an insertion-ordered list of distinct, non-null items. A linked list holds the order and a
' hash set holds membership, so Contains and duplicate checks never walk the list. Items enter
' through AddFirst or AddLast, which add to the set first and touch the list only when the set
' accepted the item; Remove likewise removes from the set first. Count comes from the set and
' enumeration from the list, so both must always be changed together. Errors in these calls are
' traced and reported as Nothing or False rather than thrown.
Imports System.Collections.Generic
Imports System.Collections
Imports System.Linq
Imports wellevex.Versioning
Imports wellevex.Tracing

''' <summary>
''' This is just a wrapper for Custom LinkedList Enumerator/Buffer Based Class...
''' </summary>
Public Class LinkedHashList(Of T)
    Implements IList(Of T), IList
    ''' <summary>
    ''' These two fields are Friend, so any code that changes one of them directly must change the
    ''' other too, or Count and enumeration will disagree.
    ''' </summary>
    Friend ReadOnly _linkedList As New LinkedList(Of T)()
    Friend ReadOnly _hashSet As New HashSet(Of T)()
    ''' <summary>
    ''' Traces the errors the methods below catch; the named constructor prefixes its messages with
    ''' the list's name.
    ''' </summary>
    Private ReadOnly Trace As Trace = New Trace(TraceFacilities.DefaultTraceFacility, TraceSwitches.DefaultTraceSwitch, AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetExecutingAssembly()))
    Public ReadOnly Property Name As String
    Public Sub New()
    End Sub

    Public Sub New(name As String)
        Me._Name = name
        Trace.Head = wellevex.Tracing.Trace.CreateString(name, " :")
    End Sub

    Public ReadOnly Property IsEmpty As Boolean
        Get
            Return Count < 1
        End Get
    End Property

    Public Function AddFirst(item As T) As LinkedListNode(Of T)
        Try
            ' HashSet.Add returns False for a duplicate, so a repeated item is neither moved nor
            ' added twice and the caller gets Nothing; a Nothing item is rejected before it
            ' reaches the set.
            If item IsNot Nothing AndAlso _hashSet.Add(item) Then
                Return _linkedList.AddFirst(item)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return Nothing
    End Function

    Public Function AddLast(item As T) As LinkedListNode(Of T)
        Try
            ' Same rule as AddFirst: calling AddLast(x) twice leaves one x at its first position
            ' and returns Nothing the second time.
            If item IsNot Nothing AndAlso _hashSet.Add(item) Then
                Return _linkedList.AddLast(item)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return Nothing
    End Function

    Public Sub RemoveFirst()
        Try
            ' On an empty list First is Nothing and this access throws; the exception is caught
            ' and traced, so removing from an empty list does nothing.
            Remove(_linkedList.First.Value)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub RemoveLast()
        Try
            Remove(_linkedList.Last.Value)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' This will always return the count of entries
    ''' </summary>
    Public ReadOnly Property Count As Integer Implements IList(Of T).Count, IList.Count
        Get
            Return If(_hashSet IsNot Nothing, _hashSet.Count, 0)
        End Get
    End Property

    Public ReadOnly Property IsFixedSize As Boolean Implements IList.IsFixedSize
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property IsReadOnly As Boolean Implements IList(Of T).IsReadOnly, IList.IsReadOnly
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property IsSynchronized As Boolean Implements System.Collections.ICollection.IsSynchronized
        Get
            Return False
        End Get
    End Property

    Public Default Property Item(index As Integer) As T Implements IList(Of T).Item
        Get
            Try
                If _linkedList Is Nothing Then
                    Return Nothing
                End If
                ' ElementAt walks the nodes from the start, so indexing costs time in proportion
                ' to the index; an index out of range throws inside the Try and yields the default
                ' value.
                Return _linkedList.ElementAt(index)
            Catch ex As Exception
                Trace.Error(ex)
            End Try

            Return Nothing
        End Get
        Set(ByVal value As T)
            Throw New NotImplementedException
        End Set
    End Property

    Private Property IList_Item(index As Integer) As Object Implements System.Collections.IList.Item
        Get
            Return Me(index)
        End Get
        Set(ByVal value As Object)
            Throw New NotImplementedException
        End Set
    End Property

    Public ReadOnly Property SyncRoot As Object Implements System.Collections.ICollection.SyncRoot
        Get
            Return CType(_linkedList, ICollection).SyncRoot
        End Get
    End Property

    Private Function IList_Add(ByVal value As Object) As Integer Implements System.Collections.IList.Add
        Dim node As LinkedListNode(Of T) = Me.AddLast(CType(value, T))
        ' AddLast appends, so a new item sits at Count - 1; -1 means the item was Nothing or
        ' already present.
        Return If(node IsNot Nothing, Count - 1, -1)
    End Function

    Private Sub IList_Clear() Implements System.Collections.IList.Clear
        Me.Clear()
    End Sub

    Public Sub CopyTo(ByVal array As Array, ByVal index As Integer) Implements System.Collections.ICollection.CopyTo
        ' The array must really be a T(); any other array type fails this cast before the guarded
        ' CopyTo runs.
        Me.CopyTo(CType(array, T()), index)
    End Sub

    Private Sub IList_Insert(ByVal index As Integer, ByVal value As Object) Implements System.Collections.IList.Insert
        Me.InsertObject(index, value)
    End Sub

    Private Sub IList_Remove(ByVal value As Object) Implements System.Collections.IList.Remove
        Me.Remove(CType(value, T))
    End Sub

    Private Sub IList_RemoveAt(ByVal index As Integer) Implements System.Collections.IList.RemoveAt
        Throw New NotImplementedException
    End Sub

    Private Function IList_contains(ByVal value As Object) As Boolean Implements System.Collections.IList.Contains
        Return Me.Contains(CType(value, T))
    End Function

    Private Function IList_IndexOf(ByVal value As Object) As Integer Implements System.Collections.IList.IndexOf
        Throw New NotImplementedException
    End Function

    Public Sub Add(item As T) Implements IList(Of T).Add
        AddLast(item)
    End Sub

    Public Sub Clear() Implements IList(Of T).Clear
        ' Both collections are emptied so that Count and enumeration agree at zero.
        If _hashSet IsNot Nothing Then
            _hashSet.Clear()
        End If
        If _linkedList IsNot Nothing Then
            _linkedList.Clear()
        End If
    End Sub

    Public Sub CopyTo(array As T(), arrayIndex As Integer) Implements IList(Of T).CopyTo
        Try
            If _linkedList IsNot Nothing Then
                _linkedList.CopyTo(array, arrayIndex)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    Public Sub InsertObject(index As Integer, value As Object)
        Throw New NotImplementedException
    End Sub

    Public Function Contains(item As T) As Boolean Implements IList(Of T).Contains
        Return If(_hashSet IsNot Nothing, _hashSet.Contains(item), False)
    End Function

    Public Function GetEnumerator() As IEnumerator(Of T) Implements IList(Of T).GetEnumerator
        ' Enumerates the linked list itself, so items come in list order, and changing the list
        ' during the loop makes the LinkedList enumerator throw.
        Return _linkedList?.GetEnumerator()
    End Function

    Public Function IndexOf(item As T) As Integer Implements IList(Of T).IndexOf
        Throw New NotImplementedException
    End Function

    Public Function Remove(item As T) As Boolean Implements IList(Of T).Remove
        Try
            ' The set decides; only an item it held is removed from the list, and because items
            ' are unique the list's first match is the only one.
            If _hashSet.Remove(item) Then
                Return _linkedList.Remove(item)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function

    Public Sub Insert(index As Integer, item As T) Implements System.Collections.Generic.IList(Of T).Insert
        Throw New NotImplementedException
    End Sub

    Public Sub RemoveAt(index As Integer) Implements System.Collections.Generic.IList(Of T).RemoveAt
        Throw New NotImplementedException
    End Sub

    Private Function System_Collections_IEnumerable_GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function

End Class
