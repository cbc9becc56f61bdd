' Collection helpers and a generic event argument type. ThreadsafeHashSet implements ISet over a
' ConcurrentDictionary that maps each item to itself, so membership, adding, removing and
' enumeration go through that dictionary's concurrent operations rather than explicit locks.
' ValueEnumerator adapts an enumerator of key/value pairs so callers see only the values.
' ValueEventArgs carries a single value of any type through an event.
Option Explicit On
Option Strict On

Public Class ThreadsafeHashSet(Of T)
    Implements ISet(Of T)

    ''' <summary>
    ''' The keys define set membership. Each value is the same item, which lets the Values view be
    ''' enumerated and copied as the set's contents.
    ''' </summary>
    Private ReadOnly Data As System.Collections.Concurrent.ConcurrentDictionary(Of T, T)
    Public Sub New()
        Data = New Collections.Concurrent.ConcurrentDictionary(Of T, T)
    End Sub
    Public Function Add(item As T) As Boolean Implements ISet(Of T).Add
        ' Returns False when the item is already present, as ISet.Add requires, so adding "a"
        ' twice leaves Count at 1. Equality comes from the dictionary's default comparer, and a
        ' Nothing item throws ArgumentNullException.
        Return Data.TryAdd(item, item)
    End Function

    ''' <summary>
    ''' ICollection.Add must be a Sub, so this second entry point discards the duplicate-or-not
    ''' result.
    ''' </summary>
    Public Sub Add2(item As T) Implements ICollection(Of T).Add
        Data.TryAdd(item, item)
    End Sub

    Public Sub Clear() Implements ICollection(Of T).Clear
        Data.Clear()
    End Sub

    Public Function Contains(item As T) As Boolean Implements ICollection(Of T).Contains
        Return Data.ContainsKey(item)
    End Function

    Public Sub CopyTo(ByVal array() As T, ByVal arrayIndex As Integer) Implements ICollection(Of T).CopyTo
        ' Copies the current values into array starting at arrayIndex, so the array must have room
        ' for Count items from that index.
        Data.Values.CopyTo(array, arrayIndex)
    End Sub

    Public ReadOnly Property Count As Integer Implements ICollection(Of T).Count
        Get
            Return Data.Count
        End Get
    End Property

    Public ReadOnly Property IsReadOnly As Boolean Implements ICollection(Of T).IsReadOnly
        Get
            Return False
        End Get
    End Property

    Public Function Remove(item As T) As Boolean Implements ICollection(Of T).Remove
        Dim Old As T
        Return Data.TryRemove(item, Old)
    End Function

    Public Function GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
        ' ConcurrentDictionary.Values returns a snapshot, so adds or removes made after this call
        ' do not show up in an enumeration already started.
        Return Data.Values.GetEnumerator
    End Function

    Public Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return Data.Values.GetEnumerator
    End Function


    ''' <summary>
    ''' Removes each item of other. Items that are not in the set are simply reported absent by
    ''' TryRemove.
    ''' </summary>
    Public Sub ExceptWith(other As IEnumerable(Of T)) Implements ISet(Of T).ExceptWith
        For Each Item In other
            Remove(Item)
        Next
    End Sub

    ''' <summary>
    ''' Walks a snapshot of the values, so removing items during the loop does not break the
    ''' enumerator. other.Contains is checked once per item, so set {1,2,3} intersected with {2}
    ''' leaves {2}.
    ''' </summary>
    Public Sub IntersectWith(other As IEnumerable(Of T)) Implements ISet(Of T).IntersectWith
        Using E As IEnumerator(Of T) = Data.Values.GetEnumerator
            Do While E.MoveNext
                Dim Item As T = E.Current
                If Not other.Contains(Item) Then
                    Remove(Item)
                End If
            Loop
        End Using
    End Sub

    Public Function IsProperSubsetOf(other As IEnumerable(Of T)) As Boolean Implements ISet(Of T).IsProperSubsetOf
        Throw New NotImplementedException
    End Function

    Public Function IsProperSupersetOf(other As IEnumerable(Of T)) As Boolean Implements ISet(Of T).IsProperSupersetOf
        Throw New NotImplementedException
    End Function

    Public Function IsSubsetOf(other As IEnumerable(Of T)) As Boolean Implements ISet(Of T).IsSubsetOf
        Throw New NotImplementedException
    End Function

    Public Function IsSupersetOf(other As IEnumerable(Of T)) As Boolean Implements ISet(Of T).IsSupersetOf
        Throw New NotImplementedException

    End Function

    Public Function Overlaps(other As IEnumerable(Of T)) As Boolean Implements ISet(Of T).Overlaps
        Throw New NotImplementedException
    End Function

    Public Function SetEquals(other As IEnumerable(Of T)) As Boolean Implements ISet(Of T).SetEquals
        Throw New NotImplementedException
    End Function

    Public Sub SymmetricExceptWith(other As IEnumerable(Of T)) Implements ISet(Of T).SymmetricExceptWith
        Throw New NotImplementedException
    End Sub

    Public Sub UnionWith(other As IEnumerable(Of T)) Implements ISet(Of T).UnionWith
        Throw New NotImplementedException
    End Sub
End Class

''' <summary>
''' Forwards MoveNext and Reset to the wrapped pair enumerator and returns only the Value of its
''' current pair, for example 5 for the pair ("x", 5).
''' </summary>
Public Class ValueEnumerator(Of K, V)
    Implements IEnumerator(Of V)

    Private KeyValueEnumerator As IEnumerator(Of KeyValuePair(Of K, V))
    Public Sub New(ByVal KeyValueEnumerator As IEnumerator(Of KeyValuePair(Of K, V)))
        Me.KeyValueEnumerator = KeyValueEnumerator
    End Sub

#Region " Dispose Members"
    Private _disposed As Boolean = False
    ''' <summary>
    ''' Only records that disposal happened; the wrapped enumerator is not disposed here.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Try
            If Not Me._disposed Then
                If disposing Then
                    ' release managed resources
                End If

                ' release unmanaged resources
                _disposed = True
            End If
        Catch ex As Exception
            ' nop
        End Try
    End Sub

    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Try
            Dispose(True)
            GC.SuppressFinalize(Me)
        Catch ex As Exception
            ' nop
        End Try
    End Sub

#End Region
    ''' <summary>
    ''' Typed Current for IEnumerator(Of V). It is private, so callers reach it through the
    ''' interface, while the public Current returns the same value boxed as Object.
    ''' </summary>
    Private ReadOnly Property Current1 As V Implements IEnumerator(Of V).Current
        Get
            Return KeyValueEnumerator.Current.Value
        End Get
    End Property

    Public ReadOnly Property Current As Object Implements IEnumerator.Current
        Get
            Return KeyValueEnumerator.Current.Value
        End Get
    End Property

    Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
        Return KeyValueEnumerator.MoveNext
    End Function

    Public Sub Reset() Implements IEnumerator.Reset
        KeyValueEnumerator.Reset()
    End Sub
End Class

#Region " Generic event argument class (since 1.1.0.0)"

''' <summary>
''' Event arguments that host a generic value
''' </summary>
Public Class ValueEventArgs(Of T)
    Inherits EventArgs

    ''' <summary>
    ''' Gets or sets Value.
    ''' </summary>
    ''' <value>The Value attribute represents the value of <b>Value</b> property.</value>
    Public Property Value As T

    ''' <summary>
    ''' Initializes a new instance of ValueEventArgs class
    ''' </summary>
    Public Sub New(ByVal Value As T)

        ' store the value
        Me.Value = Value

    End Sub

End Class

#End Region
