' Holds one administrator's permissions as a general PermissionSet plus ACD and campaign
' PermissionSets keyed by integer ID. The indexers return the stored permission for one element.
' Each BestACDPermission and BestCampaignPermission overload starts from the general
' ACD_Configuration or Campaign_Configuration value and raises it to anything the Permission
' type's < operator ranks higher among the chosen sets and elements. When IsRoot is True, every
' getter returns a new Full permission without touching the sets. Reads go through PermissionSet's
' indexer, which stores a None entry for each element it had not seen, so queries also fill in the
' sets.
Imports System.Collections.Concurrent

Namespace Permissions
<Serializable()> <ProtoBuf.ProtoContract()> Public Class Administrator_PermissionProfile

    ''' <summary>
    ''' Starts as an empty set so general lookups can run before any Add; both the public setter and
    ''' the general Add replace it outright.
    ''' </summary>
    Private _Base_PermissionSet As PermissionSet(Of Base.General_PermissionElement) = New PermissionSet(Of Base.General_PermissionElement)

    ''' <summary>
    ''' ACD sets keyed by ACD ID. Every reader except BestACDPermission(ID) queries or enumerates
    ''' this dictionary without a Nothing check, so it must not be set to Nothing.
    ''' </summary>
    Private _ACD_PermissionSet As ConcurrentDictionary(Of Integer, PermissionSet(Of Base.ACD_PermissionElement)) = New ConcurrentDictionary(Of Integer, PermissionSet(Of Base.ACD_PermissionElement))

    ''' <summary>
    ''' Campaign sets keyed by campaign ID; BestCampaignPermission(ID) is the only reader that
    ''' checks it for Nothing, so the others need it to stay non-Nothing.
    ''' </summary>
    Private _Campaign_PermissionSet As ConcurrentDictionary(Of Integer, PermissionSet(Of Base.Campaign_PermissionElement)) = New ConcurrentDictionary(Of Integer, PermissionSet(Of Base.Campaign_PermissionElement))

    ''' <summary>Roots are always allowed to do anything.</summary>
    Public Property IsRoot As Boolean

    ''' <summary>
    ''' Only the three set properties carry ProtoMember tags; IsRoot has none, so protobuf
    ''' serialization does not carry root status and a deserialized profile starts with IsRoot
    ''' False.
    ''' </summary>
    <ProtoBuf.ProtoMember(1)> Public Property Base_PermissionSet As PermissionSet(Of Base.General_PermissionElement)
        Get
            Return _Base_PermissionSet
        End Get
        Set(value As PermissionSet(Of Base.General_PermissionElement))
            _Base_PermissionSet = value
        End Set
    End Property

    <ProtoBuf.ProtoMember(2)> Public Property ACD_PermissionSet As ConcurrentDictionary(Of Integer, PermissionSet(Of Base.ACD_PermissionElement))
        Get
            Return _ACD_PermissionSet
        End Get
        Set(value As ConcurrentDictionary(Of Integer, PermissionSet(Of Base.ACD_PermissionElement)))
            _ACD_PermissionSet = value
        End Set
    End Property

    <ProtoBuf.ProtoMember(3)> Public Property Campaign_PermissionSet As ConcurrentDictionary(Of Integer, PermissionSet(Of Base.Campaign_PermissionElement))
        Get
            Return _Campaign_PermissionSet
        End Get
        Set(value As ConcurrentDictionary(Of Integer, PermissionSet(Of Base.Campaign_PermissionElement)))
            _Campaign_PermissionSet = value
        End Set
    End Property

    ''' <summary>
    ''' Replaces the whole general set with the given instance rather than merging it, so later
    ''' changes made through that instance show up in this profile.
    ''' </summary>
    Public Sub Add(ByVal PermissionSet As PermissionSet(Of Base.General_PermissionElement))
        _Base_PermissionSet = PermissionSet
    End Sub

    ''' <summary>
    ''' Indexer assignment on the ConcurrentDictionary adds the set for a new ID or replaces the one
    ''' already stored, with no merging of elements.
    ''' </summary>
    Public Sub Add(ByVal PermissionSet As PermissionSet(Of Base.ACD_PermissionElement), ByVal ID As Integer)
        _ACD_PermissionSet(ID) = PermissionSet
    End Sub

    ''' <summary>
    ''' Same rule for campaigns: an existing entry for ID is replaced by the new set.
    ''' </summary>
    Public Sub Add(ByVal PermissionSet As PermissionSet(Of Base.Campaign_PermissionElement), ByVal ID As Integer)
        _Campaign_PermissionSet(ID) = PermissionSet
    End Sub


    ''' <summary>
    ''' Retrieve permissions for a specific general permission
    ''' </summary>
    Default Public ReadOnly Property Permission(ByVal Element As Base.General_PermissionElement) As Permission
        Get
            ' Root gets a new object on each call, whereas the non-root path returns the instance
            ' stored in the set.
            If IsRoot Then
                Return New Permission() With {.Permission = Base.Permission.Full}
            Else
                ' Goes through PermissionSet's indexer, so an element never added comes back as
                ' None and is stored as None from then on.
                Return _Base_PermissionSet(Element)
            End If
        End Get
    End Property

    ''' <summary>
    ''' Holt die Berechtigungen für einen bestimmten ACD
    ''' </summary>
    Default Public ReadOnly Property Permission(ByVal Element As Base.ACD_PermissionElement, ByVal ID As Integer) As Permission
        Get
            If IsRoot Then
                Return New Permission() With {.Permission = Base.Permission.Full}
            Else
                ' An unknown ACD ID yields None without creating a dictionary entry; only a known
                ' ID reaches the set's indexer, which may add a None entry for the element.
                If _ACD_PermissionSet.ContainsKey(ID) Then
                    Return _ACD_PermissionSet.Item(ID).Permission(Element)
                Else
                    Return New Permission() With {.Permission = Base.Permission.None}
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Holt die Berechtigungen für eine bestimmte Kampagne
    ''' </summary>
    Default Public ReadOnly Property Permission(ByVal Element As Base.Campaign_PermissionElement, ByVal ID As Integer) As Permission
        Get
            If IsRoot Then
                Return New Permission() With {.Permission = Base.Permission.Full}
            Else
                ' Same lookup as the ACD indexer: with no campaign set for ID the result is None,
                ' and nothing is added to the dictionary.
                If _Campaign_PermissionSet.ContainsKey(ID) Then
                    Return _Campaign_PermissionSet.Item(ID).Permission(Element)
                Else
                    Return New Permission() With {.Permission = Base.Permission.None}
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Holt die besten Berechtigungen für die allgemeinen ACD Berechtigungen(ACD_Configuration) und die ID des ACD
    ''' </summary>
    Public ReadOnly Property BestACDPermission(ByVal ID As Integer) As Permission
        Get
            If IsRoot Then
                Return New Permission() With {.Permission = Base.Permission.Full}
            Else
                ' The seed is the general ACD_Configuration permission, so the result is never
                ' ranked below it. Example: with no set stored for ID, the loop is skipped and
                ' this general value is returned as it is.
                Dim FinalPermission As Permission = _Base_PermissionSet.Permission(Base.General_PermissionElement.ACD_Configuration)
                If _ACD_PermissionSet IsNot Nothing Then
                    If _ACD_PermissionSet.ContainsKey(ID) Then
                        Dim CheckedElement As PermissionSet(Of Base.ACD_PermissionElement) = _ACD_PermissionSet(ID)
                        ' PermissionElements lists every value of the ACD_PermissionElement enum,
                        ' not only the stored ones, so each unset element is read as None and
                        ' added to the set during this loop.
                        For Each Element In CheckedElement.PermissionElements
                            ' Keeps whichever permission the Permission < operator ranks higher.
                            ' When the element wins, the indexer is read a second time and returns
                            ' the same stored object.
                            If FinalPermission < CheckedElement.Permission(Element) Then FinalPermission = CheckedElement.Permission(Element)
                        Next
                    End If
                End If
                Return FinalPermission
            End If
        End Get
    End Property

    ''' <summary>
    ''' Holt die besten Berechtigungen für eine bestimmten ACD Berechtigungen(ACD_Configuration)
    ''' </summary>
    Public ReadOnly Property BestACDPermission(ByVal Element As Base.ACD_PermissionElement) As Permission
        Get
            If IsRoot Then
                Return New Permission() With {.Permission = Base.Permission.Full}
            Else
                ' Looks at one element across every ACD ID rather than every element of one ID;
                ' with an empty dictionary the general value is returned.
                Dim FinalPermission As Permission = _Base_PermissionSet.Permission(Base.General_PermissionElement.ACD_Configuration)
                ' Keys returns a snapshot copy of the IDs, so Item looks each ID up again and
                ' needs it still to be present.
                For Each EntryKey As Integer In _ACD_PermissionSet.Keys
                    Dim CheckedElement As PermissionSet(Of Base.ACD_PermissionElement) = _ACD_PermissionSet.Item(EntryKey)
                    If FinalPermission < CheckedElement.Permission(Element) Then FinalPermission = CheckedElement.Permission(Element)
                Next
                Return FinalPermission
            End If
        End Get
    End Property

    ''' <summary>
    ''' Holt die besten Berechtigungen für alle ACD Elemente.
    ''' </summary>
    Public ReadOnly Property BestACDPermission() As Permission
        Get
            If IsRoot Then
                Return New Permission() With {.Permission = Base.Permission.Full}
            Else
                ' Widest ACD query: every enum element of every stored ACD set is compared against
                ' the general value, which adds None entries for the unset elements in each set.
                Dim FinalPermission As Permission = _Base_PermissionSet.Permission(Base.General_PermissionElement.ACD_Configuration)
                For Each EntryKey As Integer In _ACD_PermissionSet.Keys
                    Dim CheckedElement As PermissionSet(Of Base.ACD_PermissionElement) = _ACD_PermissionSet.Item(EntryKey)
                    For Each Element In CheckedElement.PermissionElements
                        If FinalPermission < CheckedElement.Permission(Element) Then FinalPermission = CheckedElement.Permission(Element)
                    Next
                Next
                Return FinalPermission
            End If
        End Get
    End Property


    ''' <summary>
    ''' Holt die besten Berechtigungen für die angegebenen ACD.
    ''' </summary>
    Public ReadOnly Property BestACDPermission(ByVal UnCheckedElements() As Base.ACD_PermissionElement) As Permission
        Get
            If IsRoot Then
                Return New Permission() With {.Permission = Base.Permission.Full}
            Else
                ' Works like the parameterless overload, but elements listed in UnCheckedElements
                ' are skipped in every ACD set. Example: an empty array skips nothing and gives
                ' the same result as the parameterless overload.
                Dim FinalPermission As Permission = _Base_PermissionSet.Permission(Base.General_PermissionElement.ACD_Configuration)
                For Each EntryKey As Integer In _ACD_PermissionSet.Keys
                    Dim CheckedElement As PermissionSet(Of Base.ACD_PermissionElement) = _ACD_PermissionSet.Item(EntryKey)
                    For Each Element In CheckedElement.PermissionElements
                        ' Array.IndexOf returns -1 when Element is absent from the array. A
                        ' Nothing array makes it throw ArgumentNullException once any set is
                        ' reached, so callers pass an empty array instead.
                        If Array.IndexOf(UnCheckedElements, Element) = -1 Then
                            If FinalPermission < CheckedElement.Permission(Element) Then FinalPermission = CheckedElement.Permission(Element)
                        End If
                    Next
                Next
                Return FinalPermission
            End If
        End Get
    End Property

    ''' <summary>
    ''' Holt die besten Berechtigungen für die angegebenen ACD, die nicht in UnCheckedElements sind.
    ''' </summary>
    Public ReadOnly Property BestACDPermission(ByVal ID As Integer, ByVal UnCheckedElements() As Base.ACD_PermissionElement) As Permission
        Get
            If IsRoot Then
                Return New Permission() With {.Permission = Base.Permission.Full}
            Else
                Dim FinalPermission As Permission = _Base_PermissionSet.Permission(Base.General_PermissionElement.ACD_Configuration)
                ' An ID with no set returns the general value, the same as the ID-only overload.
                Dim CheckedElement As PermissionSet(Of Base.ACD_PermissionElement) = Nothing
                If Not _ACD_PermissionSet.TryGetValue(ID, CheckedElement) Then Return FinalPermission
                ' Only this one ID's set is scanned, and skipped elements are never read, so no
                ' None entry is added for them.
                For Each Element In CheckedElement.PermissionElements
                    If Array.IndexOf(UnCheckedElements, Element) = -1 Then
                        If FinalPermission < CheckedElement.Permission(Element) Then FinalPermission = CheckedElement.Permission(Element)
                    End If
                Next
                Return FinalPermission
            End If
        End Get
    End Property

    ''' <summary>
    ''' Holt die besten Berechtigungen für die allgemeinen Kampagnen Berechtigungen(Campaign_Configuration) und die ID der Kampagne
    ''' </summary>
    Public ReadOnly Property BestCampaignPermission(ByVal ID As Integer) As Permission
        Get
            If IsRoot Then
                Return New Permission() With {.Permission = Base.Permission.Full}
            Else
                ' Campaign counterpart of BestACDPermission(ID): seeded from
                ' Campaign_Configuration and raised over every Campaign_PermissionElement value of
                ' the set stored for ID.
                Dim FinalPermission As Permission = _Base_PermissionSet.Permission(Base.General_PermissionElement.Campaign_Configuration)
                ' This Nothing check makes the overload return the general value when the campaign
                ' dictionary itself is Nothing.
                If _Campaign_PermissionSet IsNot Nothing Then
                    If _Campaign_PermissionSet.ContainsKey(ID) Then
                        Dim CheckedElement As PermissionSet(Of Base.Campaign_PermissionElement) = _Campaign_PermissionSet(ID)
                        ' Reads each enum value through the set's indexer, so the first call fills
                        ' the set with None entries for elements never added.
                        For Each Element In CheckedElement.PermissionElements
                            If FinalPermission < CheckedElement.Permission(Element) Then FinalPermission = CheckedElement.Permission(Element)
                        Next
                    End If
                End If
                Return FinalPermission
            End If
        End Get
    End Property

    ''' <summary>
    ''' Holt die besten Berechtigungen für eine bestimmten Kampagnen Berechtigungen(Campaign_Configuration)
    ''' </summary>
    Public ReadOnly Property BestCampaignPermission(ByVal Element As Base.Campaign_PermissionElement) As Permission
        Get
            If IsRoot Then
                Return New Permission() With {.Permission = Base.Permission.Full}
            Else
                ' Checks one campaign element in every stored campaign set; with no campaign sets
                ' the result is the general Campaign_Configuration value.
                Dim FinalPermission As Permission = _Base_PermissionSet.Permission(Base.General_PermissionElement.Campaign_Configuration)
                ' Snapshot of the campaign IDs; each ID is looked up again with Item.
                For Each EntryKey As Integer In _Campaign_PermissionSet.Keys
                    Dim CheckedElement As PermissionSet(Of Base.Campaign_PermissionElement) = _Campaign_PermissionSet.Item(EntryKey)
                    If FinalPermission < CheckedElement.Permission(Element) Then FinalPermission = CheckedElement.Permission(Element)
                Next
                Return FinalPermission
            End If
        End Get
    End Property

    ''' <summary>
    ''' Holt die besten Berechtigungen für alle Kampagnen Elemente.
    ''' </summary>
    Public ReadOnly Property BestCampaignPermission() As Permission
        Get
            If IsRoot Then
                Return New Permission() With {.Permission = Base.Permission.Full}
            Else
                ' Raises the general value over all campaign elements of all campaign sets, so the
                ' result reflects the best-ranked entry anywhere in the campaign permissions, not
                ' the entry for any one campaign.
                Dim FinalPermission As Permission = _Base_PermissionSet.Permission(Base.General_PermissionElement.Campaign_Configuration)
                For Each EntryKey As Integer In _Campaign_PermissionSet.Keys
                    Dim CheckedElement As PermissionSet(Of Base.Campaign_PermissionElement) = _Campaign_PermissionSet.Item(EntryKey)
                    For Each Element In CheckedElement.PermissionElements
                        If FinalPermission < CheckedElement.Permission(Element) Then FinalPermission = CheckedElement.Permission(Element)
                    Next
                Next
                Return FinalPermission
            End If
        End Get
    End Property

    ''' <summary>
    ''' Holt die besten Berechtigungen für die angegebenen Kampagnen.
    ''' </summary>
    Public ReadOnly Property BestCampaignPermission(ByVal UnCheckedElements() As Base.Campaign_PermissionElement) As Permission
        Get
            If IsRoot Then
                Return New Permission() With {.Permission = Base.Permission.Full}
            Else
                ' Skips the listed campaign elements in every set. Example: passing every
                ' Campaign_PermissionElement value skips them all and returns the general
                ' Campaign_Configuration value unchanged.
                Dim FinalPermission As Permission = _Base_PermissionSet.Permission(Base.General_PermissionElement.Campaign_Configuration)
                For Each EntryKey As Integer In _Campaign_PermissionSet.Keys
                    Dim CheckedElement As PermissionSet(Of Base.Campaign_PermissionElement) = _Campaign_PermissionSet.Item(EntryKey)
                    For Each Element In CheckedElement.PermissionElements
                        ' An element is compared only when IndexOf finds it nowhere in
                        ' UnCheckedElements.
                        If Array.IndexOf(UnCheckedElements, Element) = -1 Then
                            If FinalPermission < CheckedElement.Permission(Element) Then FinalPermission = CheckedElement.Permission(Element)
                        End If
                    Next
                Next
                Return FinalPermission
            End If
        End Get
    End Property
    ''' <summary>
    ''' Holt die besten Berechtigungen für die angegebenen Kampagnen, die nicht in UnCheckedElements sind.
    ''' </summary>
    Public ReadOnly Property BestCampaignPermission(ByVal ID As Integer, ByVal UnCheckedElements() As Base.Campaign_PermissionElement) As Permission
        Get
            If IsRoot Then
                Return New Permission() With {.Permission = Base.Permission.Full}
            Else
                Dim FinalPermission As Permission = _Base_PermissionSet.Permission(Base.General_PermissionElement.Campaign_Configuration)
                ' Returns the general value when ID has no campaign set.
                Dim CheckedElement As PermissionSet(Of Base.Campaign_PermissionElement) = Nothing
                If Not _Campaign_PermissionSet.TryGetValue(ID, CheckedElement) Then Return FinalPermission
                ' Compares only this one campaign's set; listed elements are neither compared nor
                ' read.
                For Each Element In CheckedElement.PermissionElements
                    If Array.IndexOf(UnCheckedElements, Element) = -1 Then
                        If FinalPermission < CheckedElement.Permission(Element) Then FinalPermission = CheckedElement.Permission(Element)
                    End If
                Next
                Return FinalPermission
            End If
        End Get
    End Property

End Class
End Namespace
