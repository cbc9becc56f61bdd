' Provides a shared trace instance and an enumerator that walks an IList once in circular order.
' The walk starts at a chosen index, wraps to 0 after the last item and stops on returning to the
' start, with MoveNext driving all of that state.
Imports System.Reflection
Imports wellevex.Versioning
Imports wellevex.Tracing

Public Module GeneralTrace
  Public Trace As New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.DefaultTraceFacility, TraceSwitches.DefaultTraceSwitch, AssemblyChecker.GetAssemblyVersion())
End Module
Public Class ListEnumerator(Of T As Class)
  Implements IEnumerator(Of T)

  Private ReadOnly Trace As New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.DefaultTraceFacility, TraceSwitches.DefaultTraceSwitch, AssemblyChecker.GetAssemblyVersion(Assembly.GetExecutingAssembly))
  Private List As Collections.Generic.IList(Of T)
  Private _StartIndex As Integer
  Private CurrentElement As T
  Public CurrentIndex As Integer
  Private EndOfListWasReached As Boolean = False
  Private _disposed As Boolean = False

  ''' <summary>
  ''' A start index that is out of range falls back to 0, which includes every start on an empty
  ''' list. The index begins one before the start so that the first MoveNext lands on it.
  ''' </summary>
  Public Sub New(ByVal List As Generic.IList(Of T), ByVal StartIndex As Integer)
    Me.List = List
    If StartIndex >= 0 AndAlso StartIndex < List.Count Then
      _StartIndex = StartIndex
    Else
      _StartIndex = 0
    End If
    CurrentIndex = _StartIndex - 1
  End Sub

  Public ReadOnly Property Current() As T Implements IEnumerator(Of T).Current
    Get
      Return CurrentElement
    End Get
  End Property

  Private ReadOnly Property Current1() As Object Implements System.Collections.IEnumerator.Current
    Get
      Return CurrentElement
    End Get
  End Property

  Public ReadOnly Property StartIndex() As Integer
    Get
      Return _StartIndex
    End Get
  End Property

  ''' <summary>
  ''' With 4 items and start 2, the calls yield indices 2, 3, 0 and 1, then False on reaching 2
  ''' again.
  ''' </summary>
  Public Function MoveNext() As Boolean Implements System.Collections.IEnumerator.MoveNext
    Try
      CurrentIndex += 1
      If CurrentIndex >= List.Count Then
        CurrentIndex = 0
        If EndOfListWasReached Then Return False Else EndOfListWasReached = True
      End If
      If CurrentIndex = _StartIndex AndAlso EndOfListWasReached Then Return False
      Dim Elem As T = Nothing
      ' Read errors are swallowed and leave Elem as Nothing, which ends the walk below.
      Try
        Elem = List(CurrentIndex)
      Catch ex As Exception

      End Try
      If Elem IsNot Nothing Then
        CurrentElement = Elem
        Return True
      Else
        ' Nothing converts to False, so a null element stops enumeration early.
        Return Nothing

      End If
    Catch ex As Exception
      Trace.Error(ex)
    End Try
    Return False
  End Function

  ''' <summary>
  ''' Restores the constructor's state so the same walk can run again.
  ''' </summary>
  Public Sub Reset() Implements System.Collections.IEnumerator.Reset
    EndOfListWasReached = False
    CurrentIndex = _StartIndex - 1
  End Sub

  Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
    Try
      If Not Me._disposed Then
        If disposing Then
        End If

        ' Note that this is not thread safe.
      End If
      Me._disposed = True
    Catch ex As Exception

    End Try
  End Sub

  Public Overloads Sub Dispose() Implements System.IDisposable.Dispose
    Try
      Me.Dispose(True)
      GC.SuppressFinalize(Me)
    Catch ex As Exception

    End Try
  End Sub

End Class
