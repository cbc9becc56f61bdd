' Compares two integer-keyed dictionaries of T, in any mix of Dictionary and ConcurrentDictionary,
' by the ToString text of their values. All four Compare overloads run the same check. Both
' Nothing counts as equal and one Nothing as unequal. Otherwise every key of A must exist in B
' with a value whose text matches. Any exception yields False instead of propagating.
Imports System.Collections.Concurrent
Public Class DictionaryComparer(Of T)

    Public Function Compare(ByVal A As Dictionary(Of Integer, T), ByVal B As Dictionary(Of Integer, T)) As Boolean
        Try
            ' Only A's keys are walked, so keys present only in B are not checked: A={1:"x"} with
            ' B={1:"x",2:"y"} returns True, but swapping them returns False.
            If A IsNot Nothing And B IsNot Nothing Then
                For Each i As Integer In A.Keys
                    If B.ContainsKey(i) Then
                        ' Values are compared as strings, so for T = Object the values 5 and "5"
                        ' match; a Nothing value makes ToString throw and the Catch returns False.
                        If Not B(i).ToString = A(i).ToString Then
                            Return False
                        End If
                    Else
                        Return False
                    End If
                Next
            Else
                ' Reached when at least one side is Nothing; IsNot is reference inequality, so two
                ' Nothing arguments fall through to True.
                If A IsNot B Then
                    Return False
                End If
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Public Function Compare(ByVal A As ConcurrentDictionary(Of Integer, T), ByVal B As ConcurrentDictionary(Of Integer, T)) As Boolean
        Try
            If A IsNot Nothing And B IsNot Nothing Then
                ' ConcurrentDictionary.Keys returns a snapshot, so writes from other threads
                ' during the loop do not throw but may not be seen.
                For Each i As Integer In A.Keys
                    If B.ContainsKey(i) Then
                        If Not B(i).ToString = A(i).ToString Then
                            Return False
                        End If
                    Else
                        Return False
                    End If
                Next
            Else
                If A IsNot B Then
                    Return False
                End If
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Public Function Compare(ByVal A As ConcurrentDictionary(Of Integer, T), ByVal B As Dictionary(Of Integer, T)) As Boolean
        Try
            If A IsNot Nothing And B IsNot Nothing Then
                For Each i As Integer In A.Keys
                    If B.ContainsKey(i) Then
                        If Not B(i).ToString = A(i).ToString Then
                            Return False
                        End If
                    Else
                        Return False
                    End If
                Next
            Else
                If A IsNot B Then
                    Return False
                End If
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

    Public Function Compare(ByVal A As Dictionary(Of Integer, T), ByVal B As ConcurrentDictionary(Of Integer, T)) As Boolean
        Try
            If A IsNot Nothing And B IsNot Nothing Then
                For Each i As Integer In A.Keys
                    If B.ContainsKey(i) Then
                        If Not B(i).ToString = A(i).ToString Then
                            Return False
                        End If
                    Else
                        Return False
                    End If
                Next
            Else
                If A IsNot B Then
                    Return False
                End If
            End If
        Catch ex As Exception
            Return False
        End Try
        Return True
    End Function

End Class
