' Keeps items in a concurrent dictionary keyed by each item's Key and exposes them through
' ICollection and IRepository members. Every adding or updating path skips items that are Nothing
' or have an empty Key, and the removal and lookup paths skip empty keys. Errors are caught and
' traced instead of thrown. After a successful change the methods raise ValueAdded, ValueRemoved,
' ValueChanged or Reset, which AddHandlerForAllEvents can route to one handler. Shared helpers
' rebuild caller-owned lists by filtering or copying.
Imports System.Collections.Concurrent
Imports RentaRen.RentaRenData
Imports VellaTo.GeneralDefinitions

Imports System.Collections.Generic
Imports System.Reflection
Imports wellevex
Imports wellevex.CoreLib.Revision.TraceFacility

Public Class KeyedCollection(Of T As {Class, IHasStringKey})
    Implements ICollection(Of T)
    Implements ICollection
    Implements wellevex.IRepository(Of T)
    ''' <summary>
    ''' The single store behind every member; its keys are the items' Key values, and Friend access
    ''' lets other code in the same assembly bypass the events raised here.
    ''' </summary>
    Friend _Dictionary As New ConcurrentDictionary(Of String, T)
    ''' <summary>
    ''' Per-instance tracer; the constructors and UpdateTraceHead set its Head so messages are
    ''' prefixed with the collection name.
    ''' </summary>
    Protected Trace As New wellevex.Tracing.Trace(wellevex.Tracing.TraceFacilities.DefaultTraceFacility, wellevex.Tracing.TraceSwitches.DefaultTraceSwitch, Versioning.AssemblyChecker.GetAssemblyVersion(Assembly.GetExecutingAssembly))

    ''' <summary>
    ''' Raised by Clear (only when something was stored), by Replace and by RaiseResetEvent; Fill
    ''' raises no event at all.
    ''' </summary>
    Public Event Reset As EventHandler
    Public Event ValueAdded As EventHandler(Of ValueEventArgs(Of T))
    Public Event ValueRemoved As EventHandler(Of ValueEventArgs(Of T))
    Public Event ValueChanged As EventHandler(Of ValueEventArgs(Of T))
    Public Property Name As String
    Public ReadOnly Property IsReadOnly As Boolean Implements ICollection(Of T).IsReadOnly
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' Overridable so subclasses can supply another view; the base version returns the same
    ''' dictionary values as UnorderedValues.
    ''' </summary>
    Public Overridable ReadOnly Property Values As ICollection(Of T)
        Get
            Return _Dictionary.Values
        End Get
    End Property
    ''' <summary>Provides access to the raw collection without internal lock.</summary>    
    Public ReadOnly Property UnorderedValues As ICollection(Of T)
        Get
            Return _Dictionary.Values
        End Get
    End Property
    Public Overridable ReadOnly Property IsSynchronized As Boolean Implements ICollection.IsSynchronized
        Get
            Return DirectCast(_Dictionary, ICollection).IsSynchronized
        End Get
    End Property
    ''' <summary>
    ''' The dictionary itself serves as the lock object for callers that synchronize externally.
    ''' </summary>
    Public Overridable ReadOnly Property SyncRoot As Object Implements ICollection.SyncRoot
        Get
            Return _Dictionary
        End Get
    End Property

    ''' <summary>
    ''' Sets the name used as the trace prefix, e.g. "Orders" gives "Orders: ".
    ''' </summary>
    Public Sub New(Name As String)
        Me.Name = Name
        Trace.Head = String.Format("{0}: ", Name)
    End Sub

    ''' <summary>
    ''' Defaults the name to T's type name, so KeyedCollection(Of Order) traces with "Order: ".
    ''' </summary>
    Public Sub New()
        Name = GetType(T).Name
        Trace.Head = String.Format("{0}: ", Name)
    End Sub

    ''' <summary>
    ''' The Count check keeps an already empty collection from raising Reset.
    ''' </summary>
    Public Overridable Sub Clear() Implements ICollection(Of T).Clear, wellevex.IRepository(Of T).Clear
        Try
            If _Dictionary.Count > 0 Then
                _Dictionary.Clear()
                RaiseResetEvent()
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Merges rather than replaces: TryAdd fails for keys already present, so stored items win.
    ''' Holding A, filling with A' and B keeps A, adds B, and the count becomes 2. No per-item
    ''' events fire.
    ''' </summary>
    Public Overridable Sub Fill(Enumerable As IEnumerable(Of T))
        Try
            If Enumerable IsNot Nothing Then
                For Each Value As T In Enumerable
                    If Value Is Nothing = False AndAlso String.IsNullOrEmpty(Value.Key) = False Then
                        _Dictionary.TryAdd(Value.Key, Value)
                    End If
                Next
            Else
                Trace.Info("Fill: -")
            End If
            Trace.Info("Filled (", Count, ")")
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Clears before loading and raises Reset even when Enumerable is Nothing, which leaves the
    ''' collection empty. For duplicate keys in the input, the first item wins.
    ''' </summary>
    Public Overridable Sub Replace(Enumerable As IEnumerable(Of T))
        Try
            _Dictionary.Clear()
            If Enumerable IsNot Nothing Then
                For Each Value As T In Enumerable
                    If Value Is Nothing = False AndAlso String.IsNullOrEmpty(Value.Key) = False Then
                        _Dictionary.TryAdd(Value.Key, Value)
                    End If
                Next
            End If
            RaiseResetEvent()

            Trace.Info("Replaced  (", Count, ")")

        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' A duplicate key is only traced and never overwrites; callers needing the outcome have no
    ''' return value here.
    ''' </summary>
    Public Overridable Sub Add(Value As T) Implements ICollection(Of T).Add, IRepository(Of T).Add
        Try
            If Value Is Nothing = False AndAlso String.IsNullOrEmpty(Value.Key) = False Then
                Dim added As Boolean = _Dictionary.TryAdd(Value.Key, Value)
                If added Then
                    RaiseAddEvent(Value)
                    Trace.Info("Value with ID ", Value.Key, " added (", Count, ")")
                Else
                    Trace.Warning("Value with ID ", Value.Key, " was added before")
                End If
            Else
                Trace.Warning("Value ", Value, " cannot be added, Value or Key empty")
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Compare-and-swap loop: TryUpdate succeeds only if the stored item is still the one just
    ''' read. If another thread swapped it in between, the loop rereads and retries. If the key was
    ''' removed, TryGetValue fails and the loop ends with Updated False, so this never adds.
    ''' </summary>
    Public Overridable Sub Update(NewValue As T)
        Try
            If NewValue Is Nothing = False AndAlso String.IsNullOrEmpty(NewValue.Key) = False Then
                Dim Updated As Boolean = False
                Dim OldValue As T = Nothing
                Do While Not Updated AndAlso _Dictionary.TryGetValue(NewValue.Key, OldValue)
                    Updated = _Dictionary.TryUpdate(NewValue.Key, NewValue, OldValue)
                Loop
                If Updated Then
                    RaiseValueChangedEvent(NewValue)
                Else
                    Trace.Info("Update failed. Table does not contain value with key ", NewValue.Key)
                End If
            Else
                Trace.Warning("Update failed, Value or Key Empty")
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Mutates the stored instance in place through the setter, with no swap, then raises
    ''' ValueChanged. A missing key does nothing and traces nothing; a Nothing setter throws and is
    ''' traced.
    ''' </summary>
    Public Overridable Sub Update(Key As String, PropertySetter As Action(Of T))
        Try
            Dim stored As T = Nothing
            If Me.TryGetValue(Key, stored) Then
                PropertySetter.Invoke(stored)
                RaiseValueChangedEvent(stored)
            End If


        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Tries to add first; if the key exists, overwrites through the indexer and raises
    ''' ValueChanged instead of ValueAdded. Returns True also when the item was skipped for being
    ''' Nothing or keyless; it returns False only after an exception.
    ''' </summary>
    Public Overridable Function AddOrUpdate(Value As T) As Boolean Implements wellevex.IRepository(Of T).AddOrUpdate
        Try
            If Value Is Nothing = False AndAlso String.IsNullOrEmpty(Value.Key) = False Then
                Dim k As String = Value.Key
                If _Dictionary.TryAdd(k, Value) Then
                    RaiseAddEvent(Value)
                    Trace.Info("Value with key ", k, " added (", Count, ")")
                Else
                    If _Dictionary.ContainsKey(k) Then
                        _Dictionary(k) = Value
                        RaiseValueChangedEvent(Value)
                        Trace.Info("Value with key ", k, " updated (", Count, ")")
                    End If
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
            Return False
        End Try
        Return True
    End Function
    ''' <summary>
    ''' Removes whatever is stored under the item's key, even a different instance with that key.
    ''' </summary>
    Public Overridable Function Remove(Value As T) As Boolean Implements ICollection(Of T).Remove
        Try
            If Value Is Nothing = False AndAlso String.IsNullOrEmpty(Value.Key) = False Then
                Return Remove(Value.Key)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' An empty key, or an exception, reaches End Function without a Return and yields the default
    ''' False. ValueRemoved carries the instance that was stored, not an argument.
    ''' </summary>
    Public Overridable Function Remove(Key As String) As Boolean
        Try
            Dim removed As T = Nothing
            If String.IsNullOrEmpty(Key) = False Then

                If _Dictionary.TryRemove(Key, removed) Then
                    Trace.Info("Value with ID ", Key, " was removed")
                    RaiseValueRemoveEvent(removed)
                    Return True
                Else
                    Trace.Warning("Value with ID ", Key, " was NOT removed")
                    Return False
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Function
    ''' <summary>
    ''' Returns Nothing for an empty or missing key, so a miss cannot be told apart from a stored
    ''' Nothing.
    ''' </summary>
    Public Function TryGetValue(key As String) As T
        Try
            Dim value As T = Nothing
            If String.IsNullOrEmpty(key) = False Then _Dictionary.TryGetValue(key, value)
            Return value
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return Nothing
    End Function

    ''' <summary>
    ''' For an empty key, Value is left as the caller passed it; on a miss the dictionary sets it to
    ''' Nothing.
    ''' </summary>
    Public Function TryGetValue(Key As String, ByRef Value As T) As Boolean Implements wellevex.IRepository(Of T).TryGetValue
        Try
            If String.IsNullOrEmpty(Key) = False Then
                Return _Dictionary.TryGetValue(Key, Value)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function
    Public Overridable Function ContainsKey(Key As String) As Boolean Implements wellevex.IRepository(Of T).ContainsKey
        Try
            If String.IsNullOrEmpty(Key) = False Then
                Return _Dictionary.ContainsKey(Key)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Membership is by key only, so an unrelated instance sharing a stored key counts as
    ''' contained.
    ''' </summary>
    Public Function Contains(Value As T) As Boolean Implements ICollection(Of T).Contains, IRepository(Of T).Contains
        Try
            If Value Is Nothing = False AndAlso String.IsNullOrEmpty(Value.Key) = False Then
                Return ContainsKey(Value.Key)
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Swaps the caller's reference for the stored instance with the same key. On a miss, the ByRef
    ''' pass-through sets ObjectToReplace to Nothing. An empty key leaves it unchanged.
    ''' </summary>
    Public Function TryReplace(ByRef ObjectToReplace As T) As Boolean Implements wellevex.IRepository(Of T).TryReplace
        Try
            If ObjectToReplace IsNot Nothing Then
                If TryGetValue(ObjectToReplace.Key, ObjectToReplace) Then
                    Return True
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Copies in dictionary order; an array too small throws inside, is traced, and nothing is
    ''' reported to the caller.
    ''' </summary>
    Public Overridable Sub CopyTo(array() As T, index As Integer) Implements ICollection(Of T).CopyTo
        Try
            _Dictionary.Values.CopyTo(array, index)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    Public Overridable ReadOnly Property Count As Integer Implements ICollection(Of T).Count, ICollection.Count
        Get
            Return _Dictionary.Count
        End Get
    End Property
    ''' <summary>
    ''' One lambda wraps the plain handler for the three typed events, and Reset gets it directly.
    ''' The wrapper is not kept, so removing the original handler later does not detach the typed
    ''' subscriptions.
    ''' </summary>
    Public Sub AddHandlerForAllEvents(EventHandler As EventHandler)
        Try
            Dim handler As EventHandler(Of ValueEventArgs(Of T)) = Sub(Sender As Object, EventArgs As ValueEventArgs(Of T)) EventHandler.Invoke(Sender, EventArgs)
            AddHandler ValueAdded, handler
            AddHandler ValueRemoved, handler
            AddHandler ValueChanged, handler
            AddHandler Reset, EventHandler
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Clears the target first and keeps only IFilterable items that match. Other items are
    ''' dropped. DirectCast to T is outside any Try, so an item that is not a T throws to the
    ''' caller.
    ''' </summary>
    Public Shared Sub ApplyFilter(Data As IEnumerable(Of IHasStringKey), Filter As GeneralDefinitions.MCCFilter, FilteredData As List(Of T))
        FilteredData.Clear()
        For Each Value As IHasStringKey In Data
            If TypeOf Value Is IFilterable Then
                If FilterMatchesValue(Filter, DirectCast(Value, IFilterable)) Then
                    FilteredData.Add(DirectCast(Value, T))
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Copies every source item after clearing the target. Each untyped item becomes a T on Add,
    ''' and a failed conversion throws to the caller.
    ''' </summary>
    Public Shared Sub ApplyData(SourceData As IEnumerable, TargetData As List(Of T))
        TargetData.Clear()
        For Each Value In SourceData
            TargetData.Add(Value)
        Next
    End Sub
    ''' <summary>
    ''' A filter that throws counts as a match, so faulty items stay visible rather than vanish.
    ''' </summary>
    Public Shared Function FilterMatchesValue(Filter As MCCFilter, Value As IFilterable) As Boolean
        Try
            Return Value.MatchesFilter(Filter)
        Catch ex As Exception
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Checks one direction by key only: Me holding A and B against value holding only A gives
    ''' True. A Nothing argument throws.
    ''' </summary>
    Public Function IsEqualTo(value As KeyedCollection(Of T)) As Boolean
        For Each v As T In value.Values
            If Not Me.Contains(v) Then
                Return False
            End If
        Next
        Return True
    End Function


#Region "RaiseEvent"

#Region "Raise Value DirectAccess"
    ''' <summary>
    ''' Public so outside code can announce a reset. An exception from one handler is traced, and
    ''' handlers after it in the invocation list are not called.
    ''' </summary>
    Public Sub RaiseResetEvent()
        Try
            RaiseEvent Reset(Me, New EventArgs)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Protected so subclasses can raise the same events from their own changes.
    ''' </summary>
    Protected Sub RaiseAddEvent(Value As T)
        Try
            RaiseEvent ValueAdded(Me, New ValueEventArgs(Of T)(Value))
        Catch ex As Exception
            Trace.Error(ex)
        End Try

    End Sub
    Protected Sub RaiseValueRemoveEvent(RemovedValue As T)
        Try
            RaiseEvent ValueRemoved(Me, New ValueEventArgs(Of T)(RemovedValue))
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub
    Protected Sub RaiseValueChangedEvent(Value As T)
        Try
            RaiseEvent ValueChanged(Me, New ValueEventArgs(Of T)(Value))
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' Both enumerators are built over the live dictionary enumerator, not over the Values
    ''' property.
    ''' </summary>
    Public Overridable Function GetGenericEnumerator() As IEnumerator(Of T) Implements IEnumerable(Of T).GetEnumerator
        Return New ValueEnumerator(Of String, T)(_Dictionary.GetEnumerator)
    End Function

    Public Overridable Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
        Return New ValueEnumerator(Of String, T)(_Dictionary.GetEnumerator)
    End Function
    ''' <summary>
    ''' DirectCast to T() fails for any other array type; the error is traced and nothing is copied.
    ''' </summary>
    Private Sub CopyTo(array As Array, index As Integer) Implements ICollection.CopyTo
        Try
            CopyTo(DirectCast(array, T()), index)
        Catch ex As Exception
            Trace.Error(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Falls back to the fixed "KeyedCollection: " prefix if building the combined head fails.
    ''' </summary>
    Public Sub UpdateTraceHead(referenceName As String)
        Try
            Trace.Head = wellevex.Tracing.Trace.CreateString(referenceName, " ", Name, ": ")
        Catch ex As Exception
            Trace.Error(ex)
            Trace.Head = "KeyedCollection: "
        End Try
    End Sub

    ''' <summary>
    ''' Same checks and event as Add, but returns True even for a skipped item or a duplicate key;
    ''' False comes only from an exception.
    ''' </summary>
    Public Function TryAdd(value As T) As Boolean Implements wellevex.IRepository(Of T).TryAdd
        Try
            If value Is Nothing = False AndAlso String.IsNullOrEmpty(value.Key) = False Then
                Dim added As Boolean = _Dictionary.TryAdd(value.Key, value)
                If added Then
                    RaiseAddEvent(value)
                    Trace.Info("Value with ID ", value.Key, " added (", Count, ")")
                Else
                    Trace.Warning("Value with ID ", value.Key, " was added before")
                End If
            Else
                Trace.Warning("Value ", value, " cannot be added, Value or Key empty")
            End If
        Catch ex As Exception
            Trace.Error(ex)
            Return False
        End Try
        Return True
    End Function

    ''' <summary>
    ''' Same as Remove(Key): an empty key skips the removal and falls through to the default False.
    ''' </summary>
    Public Function TryRemove(key As String) As Boolean Implements wellevex.IRepository(Of T).TryRemove
        Try
            Dim removed As T = Nothing
            If String.IsNullOrEmpty(key) = False Then

                If _Dictionary.TryRemove(key, removed) Then
                    Trace.Info("Value with ID ", key, " was removed")
                    RaiseValueRemoveEvent(removed)
                    Return True
                Else
                    Trace.Warning("Value with ID ", key, " was NOT removed")
                    Return False
                End If
            End If
        Catch ex As Exception
            Trace.Error(ex)
            Return False
        End Try
    End Function
End Class
