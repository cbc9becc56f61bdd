' Builds and caches small (Icons16) and large (Icons128) bitmaps for each admin element type and
' selection state, and exposes them both by lookup and as flat arrays with fixed positions. The
' constructor runs every Selected and Unselected pair through GetAdminSmallBitmap and
' GetAdminLargeBitmap, which fill the four dictionaries. It then flattens each size into a list,
' with the selected bitmaps first. SmallBitmapArray and LargeBitmapArray hand those lists out as
' arrays. GetSmallBitmapIndex and GetLargeBitmapIndex turn a type and state into a position in
' them. The lists are filled only once, so only bitmaps cached during construction get an index.
Imports System.Collections.Concurrent
Imports System.Drawing

Public Class AdminBitmapManager

    ''' <summary>
    ''' Cache of small bitmaps for the Selected state, keyed by element type. Only results that are
    ''' not Nothing are added. Nothing in this class removes an entry, so a key, once present, keeps
    ''' its first bitmap.
    ''' </summary>
    Private Selected_SmallBitmapList As New ConcurrentDictionary(Of AdminBitmapElementType, Bitmap)
    ''' <summary>
    ''' Unselected counterpart of the cache above, with the same add-only rule. GetSmallBitmapIndex
    ''' also uses it for the Unconfigured state.
    ''' </summary>
    Private Unselected_SmallBitmapList As New ConcurrentDictionary(Of AdminBitmapElementType, Bitmap)
    ''' <summary>
    ''' Flat list built once by MakeSmallBitmapList from both small dictionaries. Its positions are
    ''' the indexes GetSmallBitmapIndex returns and the order SmallBitmapArray hands out, so
    ''' reordering or refilling it after construction would shift every index already given to
    ''' callers.
    ''' </summary>
    Private SmallBitmap_List As New List(Of Bitmap)

    ''' <summary>
    ''' Large-size caches and list that mirror the small ones. They are filled by
    ''' GetAdminLargeBitmap and flattened by MakeLargeBitmapList.
    ''' </summary>
    Private Selected_LargeBitmapList As New ConcurrentDictionary(Of AdminBitmapElementType, Bitmap)
    Private Unselected_LargeBitmapList As New ConcurrentDictionary(Of AdminBitmapElementType, Bitmap)
    ''' <summary>
    ''' Holds the positions GetLargeBitmapIndex returns. These are independent of the small list's
    ''' positions, because the two lists are built from different dictionaries.
    ''' </summary>
    Private LargeBitmap_List As New List(Of Bitmap)

    ''' <summary>
    ''' Fills the caches for every Selected and Unselected type before building the lists, because
    ''' the lists copy the dictionaries only once. A bitmap first cached after construction ends has
    ''' no slot.
    ''' </summary>
    Public Sub New()
        Try
            ' Any other state, such as Unconfigured, matches neither branch below and caches
            ' nothing. That is why neither flat list has slots of its own for it.
            For Each State As ElementSelectionState In System.Enum.GetValues(GetType(ElementSelectionState))
                For Each Type As AdminBitmapElementType In System.Enum.GetValues(GetType(AdminBitmapElementType))
                    ' Both branches make the same two calls; the branching only keeps other states
                    ' out. The returned bitmaps are discarded because the calls are made only to
                    ' fill the dictionaries.
                    If (State = ElementSelectionState.Selected) Then
                        GetAdminSmallBitmap(Type, State)
                        GetAdminLargeBitmap(Type, State)
                    ElseIf (State = ElementSelectionState.Unselected) Then
                        GetAdminSmallBitmap(Type, State)
                        GetAdminLargeBitmap(Type, State)
                    End If

                Next
            Next
            ' Both list builders must run after the loop, since they read the dictionaries. If
            ' anything above throws, the empty Catch skips the remaining calls. Any list not yet
            ' built then stays empty, and IndexOf on it returns -1 for every lookup, while the
            ' bitmap lookups keep working from the dictionaries.
            Call MakeLargeBitmapList()
            Call MakeSmallBitmapList()
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Appends every cached selected small bitmap, then every unselected one, so all unselected
    ''' slots follow the selected ones. ConcurrentDictionary does not define its enumeration order,
    ''' so a type's slot is found by searching with IndexOf rather than computed from its enum
    ''' value. Calling this a second time would append duplicates, and IndexOf would still return
    ''' the first copy.
    ''' </summary>
    Private Sub MakeSmallBitmapList()
        For Each bm As Bitmap In Selected_SmallBitmapList.Values
            SmallBitmap_List.Add(bm)
        Next
        ' Worked example: the Selected switch in GetAdminSmallBitmap has 50 type labels. If all of
        ' them produced bitmaps, the selected entries occupy 0 to 49 and the first unselected
        ' entry sits at 50.
        For Each bm As Bitmap In Unselected_SmallBitmapList.Values
            SmallBitmap_List.Add(bm)
        Next
    End Sub

    ''' <summary>
    ''' List.ToArray returns a new array on each call, but its elements are the cached Bitmap
    ''' objects themselves. Disposing an element therefore disposes the bitmap the caches still hand
    ''' out. Positions match the values from GetSmallBitmapIndex.
    ''' </summary>
    Public Function SmallBitmapArray() As Bitmap()
        Return SmallBitmap_List.ToArray
    End Function

    ''' <summary>
    ''' Same shape as SmallBitmapArray for the large set. Its positions match GetLargeBitmapIndex
    ''' only; a small index must not be used here, because the two lists can hold different numbers
    ''' of bitmaps.
    ''' </summary>
    Public Function LargeBitmapArray() As Bitmap()
        Return LargeBitmap_List.ToArray
    End Function

    ''' <summary>
    ''' Same layout as the small list: selected large bitmaps first, unselected after. The large
    ''' Selected switch has 49 type labels, with no RoutingGroup, so with all of them cached the
    ''' first unselected large bitmap is at index 49.
    ''' </summary>
    Private Sub MakeLargeBitmapList()
        For Each bm As Bitmap In Selected_LargeBitmapList.Values
            LargeBitmap_List.Add(bm)
        Next
        For Each bm As Bitmap In Unselected_LargeBitmapList.Values
            LargeBitmap_List.Add(bm)
        Next
    End Sub

    ''' <summary>
    ''' State defaults to Unselected. The result is a position in SmallBitmapArray. It is found by
    ''' fetching the cached instance and then searching the flat list for it, so each call is a
    ''' linear scan over that list.
    ''' </summary>
    Public Function GetSmallBitmapIndex(Type As AdminBitmapElementType, Optional State As ElementSelectionState = ElementSelectionState.Unselected) As Integer
        ' A type that never got a bitmap (a Nothing result is not cached, e.g. GDPR, KIARQ,
        ' status_info) has no slot and gets -1, which an image list shows as no image. IndexOf
        ' compares Bitmap references, so it finds the slot holding this exact cached instance.
        Dim bm As Bitmap = Nothing
        If (State = ElementSelectionState.Selected) Then
            ' TryGetValue fails only when the type was never cached in this state. A bitmap that
            ' is found but was cached after construction still yields -1, because IndexOf finds no
            ' slot for it.
            If Not Selected_SmallBitmapList.TryGetValue(Type, bm) Then Return -1
            Return SmallBitmap_List.IndexOf(bm)
        ElseIf (State = ElementSelectionState.Unselected) OrElse (State = ElementSelectionState.Unconfigured) Then
            If Not Unselected_SmallBitmapList.TryGetValue(Type, bm) Then Return -1
            Return SmallBitmap_List.IndexOf(bm)
        Else
            Return -1
        End If
    End Function


    ''' <summary>
    ''' Unlike the small lookup, State has no default, and Unconfigured is not mapped to Unselected,
    ''' so it falls through to -1. The result indexes LargeBitmapArray.
    ''' </summary>
    Public Function GetLargeBitmapIndex(Type As AdminBitmapElementType, State As ElementSelectionState) As Integer
        ' As in the small lookup, a type with no cached large bitmap in this state gets -1.
        Dim bm As Bitmap = Nothing
        If (State = ElementSelectionState.Selected) Then
            If Not Selected_LargeBitmapList.TryGetValue(Type, bm) Then Return -1
            Return LargeBitmap_List.IndexOf(bm)
        ElseIf (State = ElementSelectionState.Unselected) Then
            If Not Unselected_LargeBitmapList.TryGetValue(Type, bm) Then Return -1
            Return LargeBitmap_List.IndexOf(bm)
        Else
            Return -1
        End If
    End Function

    ''' <summary>
    ''' GetHicon creates an unmanaged icon handle, and an Icon made with FromHandle does not own it,
    ''' so disposing the Icon does not release the handle. If the bitmap lookup returns Nothing, so
    ''' does this.
    ''' </summary>
    Public Function GetAdminSmallIcon(Type As AdminBitmapElementType, State As ElementSelectionState) As Icon
        ' Goes through the cached lookup, so the icon is built from the shared cached instance. If
        ' that lookup hits an exception, the icon comes from the server_green fallback instead.
        Dim bm As Bitmap = GetAdminSmallBitmap(Type, State)
        If bm Is Nothing Then Return Nothing
        ' A new handle is made on every call, even for a type and state that were asked for
        ' before.
        Return Icon.FromHandle(bm.GetHicon)
    End Function

    ''' <summary>
    ''' Returns the cached bitmap if there is one. Otherwise it picks a resource or a CombineBitmaps
    ''' composite for the type, caches it when it is not Nothing, and returns it. Types with no Case
    ''' in the chosen state's switch get Nothing and run through the switch again on every call.
    ''' Unconfigured and any other state return Nothing; only an exception reaches the server_green
    ''' fallback at the end.
    ''' </summary>
    Public Function GetAdminSmallBitmap(Type As AdminBitmapElementType, Optional State As ElementSelectionState = ElementSelectionState.Unselected) As Bitmap
        Try
            If (State = ElementSelectionState.Selected) Then
                ' ContainsKey and the indexer are two separate reads. Nothing in this class
                ' removes keys, so a key seen here is still there when the indexer reads it.
                If Selected_SmallBitmapList.ContainsKey(Type) Then
                    Return Selected_SmallBitmapList(Type)
                Else
                    Dim bm As Bitmap = Nothing
                    ' Composite entries pass Icons16 resources or Nothing in the first two
                    ' arguments of CombineBitmaps and an Icons8 resource or Nothing in the third.
                    ' The plain entries use a resource directly.
                    Select Case Type
                        Case AdminBitmapElementType.RoutingGroup
                            bm = ImageManipulators.CombineBitmaps(My.Resources.Icons16.wandanzeigen_green, My.Resources.Icons16.eye_white, Nothing)
                        Case AdminBitmapElementType.Supervisor
                            bm = ImageManipulators.CombineBitmaps(My.Resources.Icons16.back_green, My.Resources.Icons16.eye_white, Nothing)
                        Case AdminBitmapElementType.Copy
                            bm = ImageManipulators.CombineBitmaps(My.Resources.Icons16.back_green, My.Resources.Icons16.forward_white, Nothing)
                        ' ADD and Remove have a Case only in this Selected switch. Their
                        ' unselected small bitmap is therefore Nothing, and their unselected index
                        ' is -1.
                        Case AdminBitmapElementType.ADD
                            bm = ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons16.plus_green, Nothing)
                        Case AdminBitmapElementType.Remove
                            bm = ImageManipulators.CombineBitmaps(My.Resources.Icons16.back_red, My.Resources.Icons16.trash_white, Nothing)
                        Case AdminBitmapElementType.ServerAdminAnserRequests
                            ' ServerAdminAnserRequests and ServerAdminPause put the Icons8
                            ' resource in the third argument. Like ADD and Remove, they have no
                            ' Case in the Unselected switch below.
                            bm = ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons16.server_green, My.Resources.Icons8.back_yellow)
                        Case AdminBitmapElementType.ServerAdminPause
                            bm = ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons16.server_green, My.Resources.Icons8.back_red)
                        Case AdminBitmapElementType.PBXConnected
                            ' PBXConnected uses the same resource in both states, whereas most
                            ' types switch between a _green and a _gray resource.
                            bm = My.Resources.Icons16.phone_green
                        Case AdminBitmapElementType.PBXDisconnected
                            bm = ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons16.phone_green, My.Resources.Icons8.back_red)
                        Case AdminBitmapElementType.myCC
                            If "Contoso Ltd".Contains("Fabrikam") Then
                                bm = My.Resources.Icons16.T
                            Else
                                bm = My.Resources.Icons16.my_green
                            End If
                        ' Server and ServerActive share one Case and so map to the same resource
                        ' name, but each key is cached on its own.
                        Case AdminBitmapElementType.Server, AdminBitmapElementType.ServerActive
                            bm = My.Resources.Icons16.server_green
                        Case AdminBitmapElementType.ServerPassive
                            ' In this Selected switch the four server status composites are built
                            ' on server_gray. The Unselected switch builds them on server_green
                            ' with the same overlays.
                            bm = ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons16.server_gray, My.Resources.Icons8.back_orange)
                        Case AdminBitmapElementType.ServerDown
                            bm = ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons16.server_gray, My.Resources.Icons8.back_red)
                        Case AdminBitmapElementType.ServerSynchronizing
                            bm = ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons16.server_gray, My.Resources.Icons8.back_yellow)
                        Case AdminBitmapElementType.ServerUpdating
                            bm = ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons16.server_gray, My.Resources.Icons8.back_blue)
                        Case AdminBitmapElementType.Administrators
                            bm = My.Resources.Icons16.administratoren_green
                        Case AdminBitmapElementType.AdministratorProfiles
                            bm = My.Resources.Icons16.administrator_profil_green
                        Case AdminBitmapElementType.GlobalElements
                            bm = My.Resources.Icons16.globus_green
                        Case AdminBitmapElementType.Activities
                            bm = My.Resources.Icons16.power_green
                        Case AdminBitmapElementType.Holidays
                            bm = My.Resources.Icons16.kalender_green
                        Case AdminBitmapElementType.BoilerPlates
                            bm = My.Resources.Icons16.text_bausteine_green
                        Case AdminBitmapElementType.Distionaries
                            bm = My.Resources.Icons16.woerterbuch_green
                        Case AdminBitmapElementType.WallboardDisplays
                            bm = My.Resources.Icons16.anzeigeelemente_green
                        Case AdminBitmapElementType.WallboardConfigurations
                            bm = My.Resources.Icons16.wandanzeigen_bearbeiten_green
                        Case AdminBitmapElementType.Wallboard
                            bm = My.Resources.Icons16.wandanzeigen_green
                        Case AdminBitmapElementType.Qualifications
                            bm = My.Resources.Icons16.qualifikation_green
                        Case AdminBitmapElementType.Groups
                            bm = My.Resources.Icons16.gruppendefinitionen_green
                        Case AdminBitmapElementType.PerformanceMonitoring
                            bm = My.Resources.Icons16.auge_green
                        Case AdminBitmapElementType.CurrentAlarms
                            bm = My.Resources.Icons16.alarm_green
                        Case AdminBitmapElementType.ClosedAlarms
                            bm = My.Resources.Icons16.alarm_historie_green
                        Case AdminBitmapElementType.Severities
                            bm = My.Resources.Icons16.schweregrad_green
                        Case AdminBitmapElementType.PerformanceIndicator
                            bm = My.Resources.Icons16.diagramm_green
                        Case AdminBitmapElementType.AlarmConfiguration
                            bm = My.Resources.Icons16.alarm_konfiguration_green
                        Case AdminBitmapElementType.VIPFilter
                            bm = My.Resources.Icons16.stern_plus_green
                        Case AdminBitmapElementType.VIPNode
                            bm = My.Resources.Icons16.stern_voll_green
                        Case AdminBitmapElementType.ContactNode
                            bm = My.Resources.Icons16.kontakt_klassen_green
                        Case AdminBitmapElementType.ContactFilter
                            bm = My.Resources.Icons16.kontakt_klassen_filter_green
                        ' Two types share each of these Cases: Skills with SkillQualifications
                        ' and, below, Languages with LanguageQualifications get the same resource
                        ' name.
                        Case AdminBitmapElementType.Skills, AdminBitmapElementType.SkillQualifications
                            bm = My.Resources.Icons16.information_green
                        Case AdminBitmapElementType.Languages, AdminBitmapElementType.LanguageQualifications
                            bm = My.Resources.Icons16.sprachen_green
                        Case AdminBitmapElementType.LanguageGroups
                            bm = My.Resources.Icons16.sprachgruppen_green
                        Case AdminBitmapElementType.SkillGroups
                            bm = My.Resources.Icons16.wissensgruppen_green
                        Case AdminBitmapElementType.Reports
                            bm = My.Resources.Icons16.berichte_green
                        Case AdminBitmapElementType.Campaigns
                            bm = My.Resources.Icons16.kampagne_green
                        Case AdminBitmapElementType.ACDs
                            bm = My.Resources.Icons16.kontakt_verteilung_green
                        Case AdminBitmapElementType.UserProfileGroup
                            bm = My.Resources.Icons16.agent_profil_green
                        Case AdminBitmapElementType.Users
                            bm = My.Resources.Icons16.agenten_liste_green
                        Case AdminBitmapElementType.Contacts
                            bm = My.Resources.Icons16.berichte_wolke_green
                    End Select
                    ' TryAdd leaves an existing entry untouched and returns False. If another
                    ' caller cached this type first, this call still returns its own bm, an
                    ' instance different from the one in the dictionary and the flat list.
                    If bm IsNot Nothing Then Selected_SmallBitmapList.TryAdd(Type, bm)
                    Return bm
                End If
            ElseIf (State = ElementSelectionState.Unselected) Then
                If Unselected_SmallBitmapList.ContainsKey(Type) Then
                    Return Unselected_SmallBitmapList(Type)
                Else
                    Dim bm As Bitmap = Nothing
                    ' This switch has no Case for ADD, Remove, ServerAdminAnserRequests or
                    ' ServerAdminPause, so those types return Nothing here and stay uncached.
                    Select Case Type
                        Case AdminBitmapElementType.RoutingGroup
                            bm = ImageManipulators.CombineBitmaps(My.Resources.Icons16.wandanzeigen_gray, My.Resources.Icons16.forward_white, Nothing)
                        Case AdminBitmapElementType.Copy
                            bm = ImageManipulators.CombineBitmaps(My.Resources.Icons16.back_gray, My.Resources.Icons16.forward_white, Nothing)
                        Case AdminBitmapElementType.Supervisor
                            bm = ImageManipulators.CombineBitmaps(My.Resources.Icons16.back_gray, My.Resources.Icons16.eye_white, Nothing)
                        Case AdminBitmapElementType.PBXConnected
                            bm = My.Resources.Icons16.phone_green
                        Case AdminBitmapElementType.PBXDisconnected
                            bm = ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons16.phone_green, My.Resources.Icons8.back_red)
                        Case AdminBitmapElementType.myCC
                            If "Contoso Ltd".Contains("Fabrikam") Then
                                bm = My.Resources.Icons16.T
                            Else
                                bm = My.Resources.Icons16.my_green
                            End If
                        Case AdminBitmapElementType.Server, AdminBitmapElementType.ServerActive
                            bm = My.Resources.Icons16.server_green
                        Case AdminBitmapElementType.ServerPassive
                            bm = ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons16.server_green, My.Resources.Icons8.back_orange)
                        Case AdminBitmapElementType.ServerDown
                            bm = ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons16.server_green, My.Resources.Icons8.back_red)
                        Case AdminBitmapElementType.ServerSynchronizing
                            bm = ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons16.server_green, My.Resources.Icons8.back_yellow)
                        Case AdminBitmapElementType.ServerUpdating
                            bm = ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons16.server_green, My.Resources.Icons8.back_blue)
                        Case AdminBitmapElementType.Administrators
                            bm = My.Resources.Icons16.administratoren_gray
                        Case AdminBitmapElementType.AdministratorProfiles
                            bm = My.Resources.Icons16.administrator_profil_gray
                        Case AdminBitmapElementType.GlobalElements
                            bm = My.Resources.Icons16.globus_gray
                        Case AdminBitmapElementType.Activities
                            bm = My.Resources.Icons16.power_gray
                        Case AdminBitmapElementType.Holidays
                            bm = My.Resources.Icons16.kalender_gray
                        Case AdminBitmapElementType.BoilerPlates
                            bm = My.Resources.Icons16.text_bausteine_gray
                        Case AdminBitmapElementType.Distionaries
                            bm = My.Resources.Icons16.woerterbuch_gray
                        Case AdminBitmapElementType.WallboardDisplays
                            bm = My.Resources.Icons16.anzeigeelemente_gray
                        Case AdminBitmapElementType.WallboardConfigurations
                            bm = My.Resources.Icons16.wandanzeigen_bearbeiten_gray
                        Case AdminBitmapElementType.Wallboard
                            bm = My.Resources.Icons16.wandanzeigen_gray
                        Case AdminBitmapElementType.Qualifications
                            bm = My.Resources.Icons16.qualifikation_gray
                        Case AdminBitmapElementType.Groups
                            bm = My.Resources.Icons16.gruppendefinitionen_gray
                        Case AdminBitmapElementType.PerformanceMonitoring
                            bm = My.Resources.Icons16.auge_gray
                        Case AdminBitmapElementType.CurrentAlarms
                            bm = My.Resources.Icons16.alarm_gray
                        Case AdminBitmapElementType.ClosedAlarms
                            bm = My.Resources.Icons16.alarm_historie_gray
                        Case AdminBitmapElementType.Severities
                            bm = My.Resources.Icons16.schweregrad_gray
                        Case AdminBitmapElementType.PerformanceIndicator
                            bm = My.Resources.Icons16.diagramm_gray
                        Case AdminBitmapElementType.AlarmConfiguration
                            bm = My.Resources.Icons16.alarm_konfiguration_gray
                        Case AdminBitmapElementType.VIPFilter
                            bm = My.Resources.Icons16.stern_plus_gray
                        Case AdminBitmapElementType.VIPNode
                            bm = My.Resources.Icons16.stern_voll_gray
                        Case AdminBitmapElementType.ContactNode
                            bm = My.Resources.Icons16.kontakt_klassen_gray
                        Case AdminBitmapElementType.ContactFilter
                            bm = My.Resources.Icons16.kontakt_klassen_filter_gray
                        Case AdminBitmapElementType.Skills, AdminBitmapElementType.SkillQualifications
                            bm = My.Resources.Icons16.information_gray
                        Case AdminBitmapElementType.Languages, AdminBitmapElementType.LanguageQualifications
                            bm = My.Resources.Icons16.sprachen_gray
                        Case AdminBitmapElementType.LanguageGroups
                            bm = My.Resources.Icons16.sprachgruppen_gray
                        Case AdminBitmapElementType.SkillGroups
                            bm = My.Resources.Icons16.wissensgruppen_gray
                        Case AdminBitmapElementType.Reports
                            bm = My.Resources.Icons16.berichte_gray
                        Case AdminBitmapElementType.Campaigns
                            bm = My.Resources.Icons16.kampagne_gray
                        Case AdminBitmapElementType.ACDs
                            bm = My.Resources.Icons16.kontakt_verteilung_gray
                        Case AdminBitmapElementType.UserProfileGroup
                            bm = My.Resources.Icons16.agent_profil_gray
                        Case AdminBitmapElementType.Users
                            bm = My.Resources.Icons16.agenten_liste_gray
                        Case AdminBitmapElementType.Contacts
                            bm = My.Resources.Icons16.berichte_wolke_gray
                    End Select
                    ' Same caching rule as the Selected branch: a Nothing result is returned but
                    ' not stored.
                    If bm IsNot Nothing Then Unselected_SmallBitmapList.TryAdd(Type, bm)
                    Return bm
                End If

            Else
                ' Reached for Unconfigured or any other state. It returns Nothing directly and
                ' caches nothing, so the fallback below does not apply.
                Return Nothing
            End If
        Catch ex As Exception

        End Try
        ' Reached only when the Try block throws. The fallback is returned without being cached,
        ' so a later call retries the switch. If that retry succeeds after construction, it caches
        ' a bitmap that has no slot in the flat list.
        Return My.Resources.Icons16.server_green

    End Function

    ''' <summary>
    ''' Same caching scheme as GetAdminSmallBitmap, using Icons128 resources with Icons8 overlays.
    ''' State has no default here. Neither switch has a Case for RoutingGroup, so RoutingGroup gets
    ''' Nothing and index -1 in both states.
    ''' </summary>
    Public Function GetAdminLargeBitmap(Type As AdminBitmapElementType, State As ElementSelectionState) As Bitmap
        Try
            If (State = ElementSelectionState.Selected) Then
                If Selected_LargeBitmapList.ContainsKey(Type) Then
                    Return Selected_LargeBitmapList(Type)
                Else
                    Dim bm As Bitmap = Nothing
                    Select Case Type
                        Case AdminBitmapElementType.Supervisor
                            bm = ImageManipulators.CombineBitmaps(My.Resources.Icons128.back_green, My.Resources.Icons128.eye_white, Nothing)
                        Case AdminBitmapElementType.Copy
                            bm = ImageManipulators.CombineBitmaps(My.Resources.Icons128.back_green, My.Resources.Icons128.forward_white, Nothing)
                        Case AdminBitmapElementType.ADD
                            bm = ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons128.plus_green, Nothing)
                        Case AdminBitmapElementType.Remove
                            bm = ImageManipulators.CombineBitmaps(My.Resources.Icons128.back_red, My.Resources.Icons128.trash_white, Nothing)
                        Case AdminBitmapElementType.ServerAdminAnserRequests
                            ' The third argument still takes an Icons8 resource even though the
                            ' base is Icons128; how the sizes are merged is left to
                            ' CombineBitmaps.
                            bm = ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons128.server_green, My.Resources.Icons8.back_yellow)
                        Case AdminBitmapElementType.ServerAdminPause
                            bm = ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons128.server_green, My.Resources.Icons8.back_red)
                        Case AdminBitmapElementType.PBXConnected
                            bm = My.Resources.Icons128.phone_green
                        Case AdminBitmapElementType.PBXDisconnected
                            bm = ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons128.phone_green, My.Resources.Icons8.back_red)
                        ' Large myCC picks a resource directly: my_green when Selected and my_gray
                        ' when Unselected. The small version ends up with my_green in both states.
                        Case AdminBitmapElementType.myCC
                            bm = My.Resources.Icons128.my_green
                        Case AdminBitmapElementType.Server, AdminBitmapElementType.ServerActive
                            bm = My.Resources.Icons128.server_green
                        Case AdminBitmapElementType.ServerPassive
                            bm = ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons128.server_gray, My.Resources.Icons8.back_orange)
                        Case AdminBitmapElementType.ServerDown
                            bm = ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons128.server_gray, My.Resources.Icons8.back_red)
                        Case AdminBitmapElementType.ServerSynchronizing
                            bm = ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons128.server_gray, My.Resources.Icons8.back_yellow)
                        Case AdminBitmapElementType.ServerUpdating
                            bm = ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons128.server_gray, My.Resources.Icons8.back_blue)
                        Case AdminBitmapElementType.Administrators
                            bm = My.Resources.Icons128.administratoren_green
                        Case AdminBitmapElementType.AdministratorProfiles
                            bm = My.Resources.Icons128.administrator_profil_green
                        Case AdminBitmapElementType.GlobalElements
                            bm = My.Resources.Icons128.globus_green
                        Case AdminBitmapElementType.Activities
                            bm = My.Resources.Icons128.power_green
                        Case AdminBitmapElementType.Holidays
                            bm = My.Resources.Icons128.kalender_green
                        Case AdminBitmapElementType.BoilerPlates
                            bm = My.Resources.Icons128.text_bausteine_green
                        Case AdminBitmapElementType.Distionaries
                            bm = My.Resources.Icons128.woerterbuch_green
                        Case AdminBitmapElementType.WallboardDisplays
                            bm = My.Resources.Icons128.anzeigeelemente_green
                        Case AdminBitmapElementType.WallboardConfigurations
                            bm = My.Resources.Icons128.wandanzeigen_bearbeiten_green
                        Case AdminBitmapElementType.Wallboard
                            bm = My.Resources.Icons128.wandanzeigen_green
                        Case AdminBitmapElementType.Qualifications
                            bm = My.Resources.Icons128.qualifikation_green
                        Case AdminBitmapElementType.Groups
                            bm = My.Resources.Icons128.gruppendefinitionen_green
                        Case AdminBitmapElementType.PerformanceMonitoring
                            bm = My.Resources.Icons128.auge_green
                        Case AdminBitmapElementType.CurrentAlarms
                            bm = My.Resources.Icons128.alarm_green
                        Case AdminBitmapElementType.ClosedAlarms
                            bm = My.Resources.Icons128.alarm_historie_green
                        Case AdminBitmapElementType.Severities
                            bm = My.Resources.Icons128.schweregrad_green
                        Case AdminBitmapElementType.PerformanceIndicator
                            bm = My.Resources.Icons128.diagramm_green
                        Case AdminBitmapElementType.AlarmConfiguration
                            ' Some resource names differ from the small set. AlarmConfiguration
                            ' uses alarm_einstellungen here but alarm_konfiguration in Icons16.
                            ' UserProfileGroup and Users use agentenprofil and agent_liste instead
                            ' of agent_profil and agenten_liste. Renaming a resource must
                            ' therefore be checked for each size separately.
                            bm = My.Resources.Icons128.alarm_einstellungen_green
                        Case AdminBitmapElementType.VIPFilter
                            bm = My.Resources.Icons128.stern_plus_green
                        Case AdminBitmapElementType.VIPNode
                            bm = My.Resources.Icons128.stern_voll_green
                        Case AdminBitmapElementType.ContactNode
                            bm = My.Resources.Icons128.kontakt_klassen_green
                        Case AdminBitmapElementType.ContactFilter
                            bm = My.Resources.Icons128.kontakt_klassen_filter_green
                        Case AdminBitmapElementType.Skills, AdminBitmapElementType.SkillQualifications
                            bm = My.Resources.Icons128.information_green
                        Case AdminBitmapElementType.Languages, AdminBitmapElementType.LanguageQualifications
                            bm = My.Resources.Icons128.sprachen_green
                        Case AdminBitmapElementType.LanguageGroups
                            bm = My.Resources.Icons128.sprachgruppen_green
                        Case AdminBitmapElementType.SkillGroups
                            bm = My.Resources.Icons128.wissensgruppen_green
                        Case AdminBitmapElementType.Reports
                            bm = My.Resources.Icons128.berichte_green
                        Case AdminBitmapElementType.Campaigns
                            bm = My.Resources.Icons128.kampagne_green
                        Case AdminBitmapElementType.ACDs
                            bm = My.Resources.Icons128.kontakt_verteilung_green
                        Case AdminBitmapElementType.UserProfileGroup
                            bm = My.Resources.Icons128.agentenprofil_green
                        Case AdminBitmapElementType.Users
                            bm = My.Resources.Icons128.agent_liste_green
                        Case AdminBitmapElementType.Contacts
                            bm = My.Resources.Icons128.berichte_wolke_green
                    End Select
                    ' Cached only when not Nothing, as in the small branch; the same TryAdd rule
                    ' applies.
                    If bm IsNot Nothing Then Selected_LargeBitmapList.TryAdd(Type, bm)
                    Return bm
                End If
            ElseIf (State = ElementSelectionState.Unselected) Then
                If Unselected_LargeBitmapList.ContainsKey(Type) Then
                    Return Unselected_LargeBitmapList(Type)
                Else
                    ' This stays Nothing for types without a Case below, including RoutingGroup,
                    ' ADD and Remove. GetLargeBitmapIndex gives them -1 in this state.
                    Dim bm As Bitmap = Nothing
                    ' Besides the types named above, ServerAdminAnserRequests and ServerAdminPause
                    ' also have no Case here. They get Nothing, and index -1, when Unselected.
                    Select Case Type
                        Case AdminBitmapElementType.Copy
                            bm = ImageManipulators.CombineBitmaps(My.Resources.Icons128.back_gray, My.Resources.Icons128.forward_white, Nothing)
                        Case AdminBitmapElementType.Supervisor
                            bm = ImageManipulators.CombineBitmaps(My.Resources.Icons128.back_gray, My.Resources.Icons128.eye_white, Nothing)
                        Case AdminBitmapElementType.PBXConnected
                            bm = My.Resources.Icons128.phone_green
                        Case AdminBitmapElementType.PBXDisconnected
                            bm = ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons128.phone_green, My.Resources.Icons8.back_red)
                        Case AdminBitmapElementType.myCC
                            bm = My.Resources.Icons128.my_gray
                        Case AdminBitmapElementType.Server, AdminBitmapElementType.ServerActive
                            bm = My.Resources.Icons128.server_green
                        Case AdminBitmapElementType.ServerPassive
                            ' As in the small set, the unselected server status composites are
                            ' built on server_green, while the Selected large switch builds them
                            ' on server_gray.
                            bm = ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons128.server_green, My.Resources.Icons8.back_orange)
                        Case AdminBitmapElementType.ServerDown
                            bm = ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons128.server_green, My.Resources.Icons8.back_red)
                        Case AdminBitmapElementType.ServerSynchronizing
                            bm = ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons128.server_green, My.Resources.Icons8.back_yellow)
                        Case AdminBitmapElementType.ServerUpdating
                            bm = ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons128.server_green, My.Resources.Icons8.back_blue)
                        Case AdminBitmapElementType.Administrators
                            bm = My.Resources.Icons128.administratoren_gray
                        Case AdminBitmapElementType.AdministratorProfiles
                            bm = My.Resources.Icons128.administrator_profil_gray
                        Case AdminBitmapElementType.GlobalElements
                            bm = My.Resources.Icons128.globus_gray
                        Case AdminBitmapElementType.Activities
                            bm = My.Resources.Icons128.power_gray
                        Case AdminBitmapElementType.Holidays
                            bm = My.Resources.Icons128.kalender_gray
                        Case AdminBitmapElementType.BoilerPlates
                            bm = My.Resources.Icons128.text_bausteine_gray
                        Case AdminBitmapElementType.Distionaries
                            bm = My.Resources.Icons128.woerterbuch_gray
                        Case AdminBitmapElementType.WallboardDisplays
                            bm = My.Resources.Icons128.anzeigeelemente_gray
                        Case AdminBitmapElementType.WallboardConfigurations
                            bm = My.Resources.Icons128.wandanzeigen_bearbeiten_gray
                        Case AdminBitmapElementType.Wallboard
                            bm = My.Resources.Icons128.wandanzeigen_gray
                        Case AdminBitmapElementType.Qualifications
                            bm = My.Resources.Icons128.qualifikation_gray
                        Case AdminBitmapElementType.Groups
                            bm = My.Resources.Icons128.gruppendefinitionen_gray
                        Case AdminBitmapElementType.PerformanceMonitoring
                            bm = My.Resources.Icons128.auge_gray
                        Case AdminBitmapElementType.CurrentAlarms
                            bm = My.Resources.Icons128.alarm_gray
                        Case AdminBitmapElementType.ClosedAlarms
                            bm = My.Resources.Icons128.alarm_historie_gray
                        Case AdminBitmapElementType.Severities
                            bm = My.Resources.Icons128.schweregrad_gray
                        Case AdminBitmapElementType.PerformanceIndicator
                            bm = My.Resources.Icons128.diagramm_gray
                        Case AdminBitmapElementType.AlarmConfiguration
                            bm = My.Resources.Icons128.alarm_einstellungen_gray
                        Case AdminBitmapElementType.VIPFilter
                            bm = My.Resources.Icons128.stern_plus_gray
                        Case AdminBitmapElementType.VIPNode
                            bm = My.Resources.Icons128.stern_voll_gray
                        Case AdminBitmapElementType.ContactNode
                            bm = My.Resources.Icons128.kontakt_klassen_gray
                        Case AdminBitmapElementType.ContactFilter
                            bm = My.Resources.Icons128.kontakt_klassen_filter_gray
                        Case AdminBitmapElementType.Skills, AdminBitmapElementType.SkillQualifications
                            bm = My.Resources.Icons128.information_gray
                        Case AdminBitmapElementType.Languages, AdminBitmapElementType.LanguageQualifications
                            bm = My.Resources.Icons128.sprachen_gray
                        Case AdminBitmapElementType.LanguageGroups
                            bm = My.Resources.Icons128.sprachgruppen_gray
                        Case AdminBitmapElementType.SkillGroups
                            bm = My.Resources.Icons128.wissensgruppen_gray
                        Case AdminBitmapElementType.Reports
                            bm = My.Resources.Icons128.berichte_gray
                        Case AdminBitmapElementType.Campaigns
                            bm = My.Resources.Icons128.kampagne_gray
                        Case AdminBitmapElementType.ACDs
                            bm = My.Resources.Icons128.kontakt_verteilung_gray
                        Case AdminBitmapElementType.UserProfileGroup
                            bm = My.Resources.Icons128.agentenprofil_gray
                        Case AdminBitmapElementType.Users
                            bm = My.Resources.Icons128.agent_liste_gray
                        Case AdminBitmapElementType.Contacts
                            bm = My.Resources.Icons128.berichte_wolke_gray
                    End Select
                    ' Same rule as the other branches: only bitmaps that are not Nothing enter the
                    ' dictionary that MakeLargeBitmapList reads.
                    If bm IsNot Nothing Then Unselected_LargeBitmapList.TryAdd(Type, bm)
                    Return bm
                End If

            Else
                ' Unconfigured and other states return Nothing without touching the cache;
                ' GetLargeBitmapIndex likewise returns -1 for them.
                Return Nothing
            End If
        Catch ex As Exception

        End Try
        ' Reached only after an exception in the Try block. The fallback is neither cached nor
        ' placed in LargeBitmap_List, so the index lookup gives -1 unless an earlier call cached a
        ' bitmap for that key.
        Return My.Resources.Icons128.server_green
    End Function

End Class
