''' <summary>
''' Contracts for keyed objects and string-keyed repositories: IRepository adds mutation on top of
''' the lookup and enumeration of IReadOnlyRepository, and its values must be reference types
''' exposing a String Key.
''' </summary>
Public Interface IHasKey(Of T)
    ReadOnly Property Key As T
End Interface

Public Interface IHasStringKey
    ReadOnly Property Key As String
End Interface

Public Interface IRepository(Of TValue As {IHasStringKey, Class})
    Inherits IReadOnlyRepository(Of TValue)

    Function TryAdd(value As TValue) As Boolean
    Function TryRemove(key As String) As Boolean
    Function AddOrUpdate(value As TValue) As Boolean
    Sub Add(value As TValue)
    Function ContainsKey(key As String) As Boolean
    Function Contains(value As TValue) As Boolean
    ''' <summary>
    ''' The value is passed ByRef, so an implementation can hand a different instance back through
    ''' it.
    ''' </summary>
    Function TryReplace(ByRef value As TValue) As Boolean
    Sub Clear()

End Interface

Public Interface IReadOnlyRepository(Of TValue As {IHasStringKey, Class})
    Inherits IEnumerable(Of TValue)

    Function TryGetValue(key As String, ByRef value As TValue) As Boolean

End Interface
