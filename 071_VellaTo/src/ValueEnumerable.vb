' Enumerates a KeyedCollection's values by sharing its concurrent dictionary, so iteration shows
' the live contents.
Imports System.Collections.Concurrent
Imports wellevex

Public Class ValueEnumerable(Of T As {Class, IHasStringKey})
    Implements IEnumerable(Of T)


    Private _Dictionary As ConcurrentDictionary(Of String, T) = New ConcurrentDictionary(Of String, T)

    Sub New(KeyedCollection As KeyedCollection(Of T))
        ' Replaces the field's initial empty dictionary with the collection's own instance.
        _Dictionary = KeyedCollection._Dictionary
    End Sub

    Public Overridable Function GetGenericEnumerator() As Generic.IEnumerator(Of T)
        ' Each call wraps a new dictionary enumerator in ValueEnumerator, so every enumeration
        ' starts fresh.
        Return New ValueEnumerator(Of String, T)(_Dictionary.GetEnumerator)
    End Function

    Private Function IEnumerable_GetEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
        Return Me.GetGenericEnumerator
    End Function

    Public Overridable Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return New ValueEnumerator(Of String, T)(_Dictionary.GetEnumerator)
    End Function
End Class
