Imports System.Collections.Concurrent
Imports wellevex.Tracing
Imports ProtoBuf

''' <summary>
''' This class represents a collection of upgrade and service keys.
''' </summary>
<ProtoContract>
Public Class SUSKeyCollection(Of TSUSKey As SUSKey)
    '''
    '''     <summary>
    '''     The trace providing logging functionality.
    '''     </summary>
    ''' 
    Private ReadOnly trace As New Global.wellevex.Tracing.Trace(Global.wellevex.Tracing.TraceFacilities.LicensingTraceFacility,
                                               Global.wellevex.Tracing.TraceSwitches.LicensingTraceSwitch,
                                               Global.wellevex.Versioning.AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetExecutingAssembly))

    '''
    '''     <summary>The collection of keys.</summary>
    ''' 
    <ProtoMember(1)>
    Private ReadOnly _keys As New System.Collections.Concurrent.ConcurrentDictionary(Of Integer, TSUSKey)

    '''
    '''     <summary>Gets the keys.</summary>
    ''' <value>The keys.</value>
    Public ReadOnly Property Keys() As IEnumerable(Of TSUSKey)
        Get
            ' ConcurrentDictionary.Values is a snapshot taken at the call. Keys added
            ' afterwards do not appear in it.
            Return _keys.Values
        End Get
    End Property

    '''
    '''     <summary>Gets or sets the server type.</summary>
    ''' <value>Theserver  type.</value>
    <ProtoMember(2)>
    Public ServerType As ServerType

    '''
    '''     <summary>Gets or sets the name.</summary>
    ''' <value>The  name.</value>
    <ProtoMember(3)>
    Public Name As String

    '''
    '''     <summary>Gets or sets the number of SUS days available with upgrade and service keys.</summary>
    ''' <value>The number of SUS days.</value>
    <ProtoMember(4)>
    Public AvailableNumberOfSUSDays As Integer

    '''
    '''     <summary>Tries the add key.</summary>
    ''' <param name="key">The key to add.</param>
    ''' <returns>True if succeeded, false otherwise.</returns>
    Friend Function TryAddKey(ByVal key As TSUSKey) As Boolean
        ' Keys are indexed by SerialNumber. A second key with the same serial is rejected with
        ' False, and the first one is kept.
        Return _keys.TryAdd(key.SerialNumber, key)
    End Function

    '''
    '''     <summary>Updates the information of the current collection of keys.</summary>
    Friend Sub Update()
        Try
            Dim availableDays As Integer = 0
            ' Only keys that are unexpired and not deleted count. Example: keys of 30 and 60
            ' days plus an expired key of 90 give 90.
            For Each key As TSUSKey In (From aKey In Me._keys.Values Where aKey.HasNotExpired() AndAlso Not aKey.IsDeleted)
                availableDays += key.AvailableNumberOfSUSDays
            Next

            ' The total is assigned only after the full sum. If a key throws or the Integer
            ' sum overflows, the old value stays and the error is logged.
            AvailableNumberOfSUSDays = availableDays
        Catch ex As Exception
            trace.Error(ex)
        End Try
    End Sub
End Class
