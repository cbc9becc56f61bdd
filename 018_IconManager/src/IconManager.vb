' Builds the bitmaps and icons the client shows for licences, agents, conversations, channels,
' configuration records and toolbar controls, in a small size from the Icons16 resources and a
' medium size from the Icons32 resources. Most images are composed with ImageManipulators from up
' to three layers. A colored back_* background carries the state, a white glyph on it carries the
' kind of item, and an optional smaller badge, usually from Icons8, adds a second flag. Agent,
' taskbar-overlay and conversation images are kept in per-size caches held by the instance, and
' icons are made from the handle of the matching bitmap. Size handling differs between overloads.
' Many throw ImageNotFoundExeption for a size other than Small or Medium, some treat any non-Small
' value as Medium, and GetBitmap for transfer results returns Nothing, so check each overload
' before passing a new IconSize value.
Imports System.Drawing
Imports VellaTo.GeneralDefinitions
Imports VellaTo
Imports VellaTo.GeneralEnums
Imports VellaTo.SwyxWareRelated
Imports wellevex
Imports wellevex.Client.GeneralDefinitions
Imports wellevex.LicensingFramework
Imports wellevex.PerformanceIndicators
Imports VellaTo.AlarmSystem


''' <summary>
''' All six caches are instance fields, so two IconManager objects compose and cache images
''' separately, and only callers that reuse one instance share cached images. No method in this
''' class removes or replaces a cache entry once it has been added.
''' </summary>
Public Class IconManager

    ''' <summary>
    ''' The feature value is compared as a number against 1000, 2000 and 3000, so the enum's numeric
    ''' ranges decide the glyph. Below 1000 gives agent_green, 1000 to 1999 gives
    ''' wandanzeigen_green, 2000 to 2999 gives server_green, and 3000 or more gives
    ''' administratoren_green. For example, a value of 2500 fails the first two tests and returns
    ''' server_green. Negative values fall into the first range. Every image here comes from
    ''' Icons16, since there is no size parameter.
    ''' </summary>
    Public Function GetLicensingImage(t As FeatureType, Valid As Boolean) As Bitmap
        If Valid Then
            If t < 1000 Then Return My.Resources.Icons16.agent_green
            If t < 2000 Then Return My.Resources.Icons16.wandanzeigen_green
            ' The single-line If … Else on this line returns for every value that reached it, so
            ' the valid branch always returns and never falls through to the invalid branch.
            If t < 3000 Then Return My.Resources.Icons16.server_green Else Return My.Resources.Icons16.administratoren_green
        Else
            ' An invalid licence keeps the green glyph of its range and gets the Icons8 back_red
            ' badge as the third CombineBitmaps layer, with Nothing as the first layer. It is not
            ' switched to a gray glyph.
            If t < 1000 Then Return ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons16.agent_green, My.Resources.Icons8.back_red)
            If t < 2000 Then Return ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons16.wandanzeigen_green, My.Resources.Icons8.back_red)
            If t < 3000 Then Return ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons16.server_green, My.Resources.Icons8.back_red) Else Return ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons16.administratoren_green, My.Resources.Icons8.back_red)
        End If
    End Function

    ''' <summary>
    ''' Uses the same thresholds, glyphs and red badge as the FeatureType overload, applied to the
    ''' numeric value of PackageType. A change to the ranges in one overload is not picked up by the
    ''' other.
    ''' </summary>
    Public Function GetLicensingImage(t As PackageType, Valid As Boolean) As Bitmap
        If Valid Then
            If t < 1000 Then Return My.Resources.Icons16.agent_green
            If t < 2000 Then Return My.Resources.Icons16.wandanzeigen_green
            If t < 3000 Then Return My.Resources.Icons16.server_green Else Return My.Resources.Icons16.administratoren_green
        Else
            If t < 1000 Then Return ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons16.agent_green, My.Resources.Icons8.back_red)
            If t < 2000 Then Return ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons16.wandanzeigen_green, My.Resources.Icons8.back_red)
            If t < 3000 Then Return ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons16.server_green, My.Resources.Icons8.back_red) Else Return ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons16.administratoren_green, My.Resources.Icons8.back_red)
        End If
    End Function

    ''' <summary>
    ''' Composed small agent bitmaps, filled by GetAgent_Bitmap and read back through the cache's
    ''' ContainsIcon and GetIcon members even though it holds bitmaps.
    ''' </summary>
    Private ReadOnly Agent_SmallBitmapCache As AgentImagesCache(Of Bitmap) = New AgentImagesCache(Of Bitmap)
    ''' <summary>
    ''' Medium agent bitmaps. GetAgent_Bitmap looks in this cache for every size that is not Small,
    ''' but adds to it only for Medium.
    ''' </summary>
    Private ReadOnly Agent_MediumBitmapCache As AgentImagesCache(Of Bitmap) = New AgentImagesCache(Of Bitmap)
    ''' <summary>
    ''' Icons made from the small agent bitmaps by GetAgent_Icon. They are cached apart from the
    ''' bitmaps, so an agent's small icon and small bitmap can each be found without the other.
    ''' </summary>
    Private ReadOnly Agent_SmallIconCache As AgentImagesCache(Of Icon) = New AgentImagesCache(Of Icon)
    ''' <summary>
    ''' Medium agent icons. GetAgent_Icon reads and writes this cache for any size that is not
    ''' Small.
    ''' </summary>
    Private ReadOnly Agent_MediumIconCache As AgentImagesCache(Of Icon) = New AgentImagesCache(Of Icon)

    ''' <summary>
    ''' Small conversation bitmaps, keyed first by channel type and then, inside each
    ''' ConversationImagesCache, by the conversation object. A channel type's inner cache is created
    ''' the first time a conversation of that type is drawn at this size.
    ''' </summary>
    Private ReadOnly ConversationSmallBitmapCache As Dictionary(Of VellaTo.GeneralEnums.ChannelType, ConversationImagesCache(Of Bitmap)) = New Dictionary(Of VellaTo.GeneralEnums.ChannelType, ConversationImagesCache(Of Bitmap))
    ''' <summary>
    ''' Medium counterpart, filled by the same steps in GetImage(Struct_Conversation).
    ''' </summary>
    Private ReadOnly ConversationMediumBitmapCache As Dictionary(Of VellaTo.GeneralEnums.ChannelType, ConversationImagesCache(Of Bitmap)) = New Dictionary(Of VellaTo.GeneralEnums.ChannelType, ConversationImagesCache(Of Bitmap))

    ''' <summary>
    ''' Looks up the conversation's image in the two-level cache for its channel type and size. On a
    ''' miss it composes the image from ChannelType and State with GetImage_Conversation and stores
    ''' it before returning. On a hit the stored image is returned without State being looked at
    ''' again here. A Nothing conversation, or a size other than Small or Medium, skips both caches
    ''' and goes to the fallback at the end.
    ''' </summary>
    Public Function GetImage(Contact As Struct_Conversation, Size As IconSize) As Bitmap
        If Not (Contact Is Nothing) Then
            Select Case Size
                Case IconSize.Small
                    ' The outer dictionary is checked before it is indexed, because indexing a
                    ' Dictionary with a missing key throws KeyNotFoundException.
                    If ConversationSmallBitmapCache.ContainsKey(Contact.ChannelType) Then
                        ' The inner cache is asked with the conversation object itself. What
                        ' counts as the same conversation is decided by ConversationImagesCache.
                        If ConversationSmallBitmapCache(Contact.ChannelType).ContainsBitmap(Contact) Then
                            Return ConversationSmallBitmapCache(Contact.ChannelType).GetBitmap(Contact)
                        Else
                            ' The channel bucket exists but this conversation is not in it. The
                            ' image is composed, added to the bucket and the newly composed bitmap
                            ' is returned.
                            Dim stateBitmap As Bitmap = GetImage_Conversation(Contact.ChannelType, Contact.State, Size)
                            ConversationSmallBitmapCache(Contact.ChannelType).AddBitmap(Contact, stateBitmap)
                            Return stateBitmap
                        End If
                    Else
                        ' First conversation of this channel type at this size. The image is
                        ' composed first, then the bucket is added, and the bucket must exist
                        ' before AddBitmap on the next line, or the dictionary indexer would
                        ' throw.
                        Dim stateBitmap As Bitmap = GetImage_Conversation(Contact.ChannelType, Contact.State, Size)
                        ConversationSmallBitmapCache.Add(Contact.ChannelType, New ConversationImagesCache(Of Bitmap))
                        ConversationSmallBitmapCache(Contact.ChannelType).AddBitmap(Contact, stateBitmap)
                        Return stateBitmap
                    End If
                ' Same three paths as the small case, run against the medium cache.
                Case IconSize.Medium
                    If ConversationMediumBitmapCache.ContainsKey(Contact.ChannelType) Then
                        If ConversationMediumBitmapCache(Contact.ChannelType).ContainsBitmap(Contact) Then
                            Return ConversationMediumBitmapCache(Contact.ChannelType).GetBitmap(Contact)
                        Else
                            Dim stateBitmap As Bitmap = GetImage_Conversation(Contact.ChannelType, Contact.State, Size)
                            ConversationMediumBitmapCache(Contact.ChannelType).AddBitmap(Contact, stateBitmap)
                            Return stateBitmap
                        End If
                    Else
                        Dim stateBitmap As Bitmap = GetImage_Conversation(Contact.ChannelType, Contact.State, Size)
                        ConversationMediumBitmapCache.Add(Contact.ChannelType, New ConversationImagesCache(Of Bitmap))
                        ConversationMediumBitmapCache(Contact.ChannelType).AddBitmap(Contact, stateBitmap)
                        Return stateBitmap
                    End If
            End Select
        End If

        ' Fallback for a Nothing conversation or an unhandled size. CType(Nothing, …) yields the
        ' zero value of each enum. If that ChannelType is none of the four channels listed in
        ' GetImage_Conversation, a Small or Medium request gets the gray cloud. For an unhandled
        ' size, ImageNotFoundExeption is thrown whichever path GetImage_Conversation takes.
        Return GetImage_Conversation(CType(Nothing, VellaTo.GeneralEnums.ChannelType), CType(Nothing, VellaTo.GeneralEnums.ConversationState), Size)
    End Function

    ''' <summary>
    ''' Dispatches on channel type to a per-channel helper that maps ConversationState to a
    ''' background color behind that channel's white glyph. Types other than Email, Fax, PhoneCall
    ''' and WebChat leave the Select and get back_gray with cloud_white. If the size is neither
    ''' Small nor Medium, that last step throws.
    ''' </summary>
    Private Function GetImage_Conversation(Type As VellaTo.GeneralEnums.ChannelType, conversationState As VellaTo.GeneralEnums.ConversationState, Size As IconSize) As Bitmap
        Select Case Type
            Case ChannelType.Email
                Return GetImage_EMail(conversationState, Size)

            Case ChannelType.Fax
                Return GetImage_Fax(conversationState, Size)

            Case ChannelType.PhoneCall
                Return GetImage_Call(conversationState, Size)

            Case ChannelType.WebChat
                Return GetImage_Chat(conversationState, Size)
        End Select
        If Size = IconSize.Small Then
            Return ImageManipulators.CombineImages(My.Resources.Icons16.back_gray, My.Resources.Icons16.cloud_white)
        ElseIf Size = IconSize.Medium Then
            Return ImageManipulators.CombineImages(My.Resources.Icons32.back_gray, My.Resources.Icons32.cloud_white)
        Else
            Throw New ImageNotFoundExeption()
        End If
    End Function

    ''' <summary>
    ''' Maps conversation states to backgrounds behind mail_white. Accepted, ActionClosed and Closed
    ''' give green, Error gives red, Offered and WaitForAgent_Reserved give yellow, Setup gives
    ''' blue, PostCallHandling gives orange, and every other state gives gray. Each case returns for
    ''' Small and Medium. For any other size no case returns and control goes past the Select.
    ''' </summary>
    Private Function GetImage_EMail(conversationState As VellaTo.GeneralEnums.ConversationState, Size As IconSize) As Bitmap
        Select Case conversationState
            Case ConversationState.Accepted, ConversationState.ActionClosed, ConversationState.Closed
                If Size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_green, My.Resources.Icons16.mail_white)
                ElseIf Size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_green, My.Resources.Icons32.mail_white)
                End If
            Case ConversationState.Error
                If Size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_red, My.Resources.Icons16.mail_white)
                ElseIf Size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_red, My.Resources.Icons32.mail_white)
                End If

            Case ConversationState.Offered, ConversationState.WaitForAgent_Reserved
                If Size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_yellow, My.Resources.Icons16.mail_white)
                ElseIf Size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_yellow, My.Resources.Icons32.mail_white)
                End If

            Case ConversationState.Setup
                If Size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_blue, My.Resources.Icons16.mail_white)
                ElseIf Size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_blue, My.Resources.Icons32.mail_white)
                End If

            Case ConversationState.PostCallHandling
                If Size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_orange, My.Resources.Icons16.mail_white)
                ElseIf Size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_orange, My.Resources.Icons32.mail_white)
                End If

            Case Else
                If Size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_gray, My.Resources.Icons16.mail_white)
                ElseIf Size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_gray, My.Resources.Icons32.mail_white)
                End If

        End Select
        ' A size other than Small or Medium arrives here after the Select and takes the throw.
        If Size = IconSize.Small Then
            Return ImageManipulators.CombineImages(My.Resources.Icons16.back_gray, My.Resources.Icons16.mail_white)
        ElseIf Size = IconSize.Medium Then
            Return ImageManipulators.CombineImages(My.Resources.Icons32.back_gray, My.Resources.Icons32.mail_white)
        Else
            Throw New ImageNotFoundExeption()
        End If
    End Function
    ''' <summary>
    ''' Same state-to-color mapping as GetImage_EMail, with print_white as the glyph. A change to
    ''' the color rules in one of these helpers is not picked up by the other.
    ''' </summary>
    Private Function GetImage_Fax(conversationState As VellaTo.GeneralEnums.ConversationState, Size As IconSize) As Bitmap
        Select Case conversationState
            Case ConversationState.Accepted, ConversationState.ActionClosed, ConversationState.Closed
                If Size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_green, My.Resources.Icons16.print_white)
                ElseIf Size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_green, My.Resources.Icons32.print_white)
                End If
            Case ConversationState.Error
                If Size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_red, My.Resources.Icons16.print_white)
                ElseIf Size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_red, My.Resources.Icons32.print_white)
                End If

            Case ConversationState.Offered, ConversationState.WaitForAgent_Reserved
                If Size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_yellow, My.Resources.Icons16.print_white)
                ElseIf Size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_yellow, My.Resources.Icons32.print_white)
                End If

            Case ConversationState.Setup
                If Size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_blue, My.Resources.Icons16.print_white)
                ElseIf Size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_blue, My.Resources.Icons32.print_white)
                End If

            Case ConversationState.PostCallHandling
                If Size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_orange, My.Resources.Icons16.print_white)
                ElseIf Size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_orange, My.Resources.Icons32.print_white)
                End If

            Case Else
                If Size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_gray, My.Resources.Icons16.print_white)
                ElseIf Size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_gray, My.Resources.Icons32.print_white)
                End If

        End Select
        If Size = IconSize.Small Then
            Return ImageManipulators.CombineImages(My.Resources.Icons16.back_gray, My.Resources.Icons16.print_white)
        ElseIf Size = IconSize.Medium Then
            Return ImageManipulators.CombineImages(My.Resources.Icons32.back_gray, My.Resources.Icons32.print_white)
        Else
            Throw New ImageNotFoundExeption()
        End If
    End Function
    ''' <summary>
    ''' Phone calls map more states than the other channels. Yellow also covers ScheduledRingback
    ''' and InConnection, blue covers Connected, WaitForAgent_Reserved and Setup, and orange covers
    ''' PostCallHandling, OnHold, Dialing and Transferring. So WaitForAgent_Reserved is blue for a
    ''' call but yellow for e-mail, fax and chat. Green, red and the gray default match the other
    ''' helpers, and an unhandled size throws after the Select.
    ''' </summary>
    Private Function GetImage_Call(conversationState As VellaTo.GeneralEnums.ConversationState, Size As IconSize) As Bitmap
        Select Case conversationState
            Case ConversationState.Accepted, ConversationState.ActionClosed, ConversationState.Closed
                If Size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_green, My.Resources.Icons16.phone_white)
                ElseIf Size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_green, My.Resources.Icons32.phone_white)
                End If
            Case ConversationState.Error
                If Size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_red, My.Resources.Icons16.phone_white)
                ElseIf Size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_red, My.Resources.Icons32.phone_white)
                End If

            Case ConversationState.Offered, ConversationState.ScheduledRingback, ConversationState.InConnection
                If Size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_yellow, My.Resources.Icons16.phone_white)
                ElseIf Size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_yellow, My.Resources.Icons32.phone_white)
                End If

            Case ConversationState.Connected, ConversationState.WaitForAgent_Reserved, ConversationState.Setup
                If Size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_blue, My.Resources.Icons16.phone_white)
                ElseIf Size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_blue, My.Resources.Icons32.phone_white)
                End If

            ' Held, dialing and transferring calls share the post-call orange, so these states
            ' cannot be told apart by color alone.
            Case ConversationState.PostCallHandling, ConversationState.OnHold, ConversationState.Dialing, ConversationState.Transferring
                If Size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_orange, My.Resources.Icons16.phone_white)
                ElseIf Size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_orange, My.Resources.Icons32.phone_white)
                End If

            Case Else
                If Size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_gray, My.Resources.Icons16.phone_white)
                ElseIf Size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_gray, My.Resources.Icons32.phone_white)
                End If

        End Select
        If Size = IconSize.Small Then
            Return ImageManipulators.CombineImages(My.Resources.Icons16.back_gray, My.Resources.Icons16.phone_white)
        ElseIf Size = IconSize.Medium Then
            Return ImageManipulators.CombineImages(My.Resources.Icons32.back_gray, My.Resources.Icons32.phone_white)
        Else
            Throw New ImageNotFoundExeption()
        End If
    End Function

    ''' <summary>
    ''' Same mapping as the e-mail and fax helpers, with sms_white as the glyph, so WebChat
    ''' conversations show the sms glyph.
    ''' </summary>
    Private Function GetImage_Chat(conversationState As VellaTo.GeneralEnums.ConversationState, Size As IconSize) As Bitmap
        Select Case conversationState
            Case ConversationState.Accepted, ConversationState.ActionClosed, ConversationState.Closed
                If Size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_green, My.Resources.Icons16.sms_white)
                ElseIf Size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_green, My.Resources.Icons32.sms_white)
                End If
            Case ConversationState.Error
                If Size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_red, My.Resources.Icons16.sms_white)
                ElseIf Size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_red, My.Resources.Icons32.sms_white)
                End If

            Case ConversationState.Offered, ConversationState.WaitForAgent_Reserved
                If Size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_yellow, My.Resources.Icons16.sms_white)
                ElseIf Size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_yellow, My.Resources.Icons32.sms_white)
                End If

            Case ConversationState.Setup
                If Size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_blue, My.Resources.Icons16.sms_white)
                ElseIf Size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_blue, My.Resources.Icons32.sms_white)
                End If

            Case ConversationState.PostCallHandling
                If Size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_orange, My.Resources.Icons16.sms_white)
                ElseIf Size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_orange, My.Resources.Icons32.sms_white)
                End If

            Case Else
                If Size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_gray, My.Resources.Icons16.sms_white)
                ElseIf Size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_gray, My.Resources.Icons32.sms_white)
                End If

        End Select
        If Size = IconSize.Small Then
            Return ImageManipulators.CombineImages(My.Resources.Icons16.back_gray, My.Resources.Icons16.sms_white)
        ElseIf Size = IconSize.Medium Then
            Return ImageManipulators.CombineImages(My.Resources.Icons32.back_gray, My.Resources.Icons32.sms_white)
        Else
            Throw New ImageNotFoundExeption()
        End If
    End Function
    Public Function GetIcon(ByVal channelType As GeneralEnums.ChannelType, ByVal channelTransferResult As ChannelTransferResult, ByVal iconSize As IconSize) As Icon
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds a transfer-result image on every call, with no caching. The channel type picks the
    ''' white glyph: mail, print, phone, sms, or cloud for any other type. The transfer result picks
    ''' the background. For example, PhoneCall with TransferDialing gives back_orange under
    ''' phone_white. Unlike the GetImage helpers, a size other than Small or Medium returns Nothing
    ''' instead of throwing.
    ''' </summary>
    Public Function GetBitmap(ByVal channelType As GeneralEnums.ChannelType, ByVal channelTransferResult As ChannelTransferResult, Optional ByVal iconSize As IconSize = IconSize.Small) As Bitmap
        If iconSize = IconSize.Small Then
            Dim ResultMark As Bitmap = My.Resources.Icons16.user_white
            Dim ResultBackground As Bitmap = My.Resources.Icons16.back_gray

            Select Case channelType
                Case GeneralEnums.ChannelType.Email
                    ResultMark = My.Resources.Icons16.mail_white
                Case GeneralEnums.ChannelType.Fax
                    ResultMark = My.Resources.Icons16.print_white
                Case GeneralEnums.ChannelType.PhoneCall
                    ResultMark = My.Resources.Icons16.phone_white
                Case GeneralEnums.ChannelType.WebChat
                    ResultMark = My.Resources.Icons16.sms_white
                Case Else
                    ResultMark = My.Resources.Icons16.cloud_white
            End Select

            ' Both sides are converted with CInt, so matching is on numeric value. TransferDialing
            ' and IsInProgress both give orange, and any unlisted value, including one outside the
            ' enum, gives gray.
            Select Case CInt(channelTransferResult)
                Case CInt(ChannelTransferResult.Failed)
                    ResultBackground = My.Resources.Icons16.back_red
                Case CInt(ChannelTransferResult.Successfull)
                    ResultBackground = My.Resources.Icons16.back_green
                Case CInt(ChannelTransferResult.NotCompleted)
                    ResultBackground = My.Resources.Icons16.back_yellow
                Case CInt(ChannelTransferResult.TransferDialing)
                    ResultBackground = My.Resources.Icons16.back_orange
                Case CInt(ChannelTransferResult.IsInProgress)
                    ResultBackground = My.Resources.Icons16.back_orange
                Case Else
                    ResultBackground = My.Resources.Icons16.back_gray
            End Select
            Return ImageManipulators.CombineImages(ResultBackground, ResultMark)
        ElseIf iconSize = IconSize.Medium Then
            ' Same glyph and background selection, using the Icons32 resources.
            Dim ResultMark As Bitmap = My.Resources.Icons32.user_white
            Dim ResultBackground As Bitmap = My.Resources.Icons32.back_gray

            Select Case channelType
                Case GeneralEnums.ChannelType.Email
                    ResultMark = My.Resources.Icons32.mail_white
                Case GeneralEnums.ChannelType.Fax
                    ResultMark = My.Resources.Icons32.print_white
                Case GeneralEnums.ChannelType.PhoneCall
                    ResultMark = My.Resources.Icons32.phone_white
                Case GeneralEnums.ChannelType.WebChat
                    ResultMark = My.Resources.Icons32.sms_white
                Case Else
                    ResultMark = My.Resources.Icons32.cloud_white
            End Select

            Select Case CInt(channelTransferResult)
                Case CInt(ChannelTransferResult.Failed)
                    ResultBackground = My.Resources.Icons32.back_red
                Case CInt(ChannelTransferResult.Successfull)
                    ResultBackground = My.Resources.Icons32.back_green
                Case CInt(ChannelTransferResult.NotCompleted)
                    ResultBackground = My.Resources.Icons32.back_yellow
                Case CInt(ChannelTransferResult.TransferDialing)
                    ResultBackground = My.Resources.Icons32.back_orange
                Case CInt(ChannelTransferResult.IsInProgress)
                    ResultBackground = My.Resources.Icons32.back_orange
                Case Else
                    ResultBackground = My.Resources.Icons32.back_gray
            End Select
            Return ImageManipulators.CombineImages(ResultBackground, ResultMark)
        Else
            Return Nothing
        End If

    End Function

    ''' <summary>
    ''' Taskbar overlay as a bitmap. GetAgent_OverlayBitmap caches it per agent in
    ''' _agentOverlapBitmapCache.
    ''' </summary>
    Public Function GetTaskBarOverlayBitmap(agent As DisplayAgent) As Bitmap
        Return GetAgent_OverlayBitmap(agent)
    End Function

    ''' <summary>
    ''' Taskbar overlay as an Icon. Building it on a cache miss also fills the overlay bitmap cache.
    ''' </summary>
    Public Function GetTaskBarOverlayIcon(agent As DisplayAgent) As Icon
        Return GetAgent_OverlayIcon(agent)
    End Function

    ''' <summary>
    ''' The default size is Small. Any other size goes through the medium agent cache.
    ''' </summary>
    Public Function GetBitmap(agent As DisplayAgent, Optional iconSize As IconSize = IconSize.Small) As Bitmap
        Return GetAgent_Bitmap(agent, iconSize)
    End Function

    ''' <summary>
    ''' Icon variant, built by GetAgent_Icon from GetAgent_Bitmap at the same size.
    ''' </summary>
    Public Function GetIcon(agent As DisplayAgent, iconSize As IconSize) As Icon
        Return GetAgent_Icon(agent, iconSize)
    End Function

    ''' <summary>
    ''' Returns the cached icon for the agent and size. On a miss it gets the agent bitmap for that
    ''' size, turns it into an icon handle with Bitmap.GetHicon, wraps it with Icon.FromHandle,
    ''' stores it and returns whatever the cache then gives back. Because the bitmap comes from
    ''' GetAgent_Bitmap, a miss here also fills the matching bitmap cache if that was empty. Any
    ''' size other than Small reads and writes the medium icon cache.
    ''' </summary>
    Private Function GetAgent_Icon(agent As DisplayAgent, iconSize As IconSize) As Icon
        If iconSize = IconSize.Small Then
            If Agent_SmallIconCache.ContainsIcon(agent) Then
                Return Agent_SmallIconCache.GetIcon(agent)
            Else
                Agent_SmallIconCache.AddIcon(agent, Icon.FromHandle(GetAgent_Bitmap(agent, iconSize).GetHicon))
                Return Agent_SmallIconCache.GetIcon(agent)
            End If
        Else
            If Agent_MediumIconCache.ContainsIcon(agent) Then
                Return Agent_MediumIconCache.GetIcon(agent)
            Else
                Agent_MediumIconCache.AddIcon(agent, Icon.FromHandle(GetAgent_Bitmap(agent, iconSize).GetHicon))
                Return Agent_MediumIconCache.GetIcon(agent)
            End If
        End If
    End Function

    ''' <summary>
    ''' Composes an agent image from three layers in the order used by every CombineBitmaps call in
    ''' this class. First comes a back_* background for the agent's EffectiveState, then the white
    ''' user glyph, then an Icons8 power or pen badge for activity and wrap-up. A cached image is
    ''' returned first if present. Otherwise the result is assigned to the function name, so it is
    ''' the return value, and when it is not Nothing it is cached for Small or Medium. A Nothing or
    ''' logged-out agent gets the gray background and no badge.
    ''' </summary>
    Private Function GetAgent_Bitmap(agent As DisplayAgent, iconSize As IconSize) As Bitmap
        If iconSize = IconSize.Small Then
            ' The cache is checked before any agent field is read, so a cached image is returned
            ' whatever the agent's current login, activity or state is.
            If Agent_SmallBitmapCache.ContainsIcon(agent) Then Return Agent_SmallBitmapCache.GetIcon(agent)
        Else
            If Agent_MediumBitmapCache.ContainsIcon(agent) Then Return Agent_MediumBitmapCache.GetIcon(agent)
        End If
        ' For a size other than Small or Medium, the glyph and background stay Nothing, and the
        ' result of CombineBitmaps is not cached further down.
        Dim agentBitmap As Bitmap = Nothing
        If iconSize = IconSize.Small Then
            agentBitmap = CType(My.Resources.Icons16.user_white, Bitmap)
        ElseIf iconSize = IconSize.Medium Then
            agentBitmap = CType(My.Resources.Icons32.user_white, Bitmap)
        End If
        Dim stateBitmap As Bitmap = Nothing
        Dim powerBitmap As Bitmap = Nothing
        ' AndAlso stops before agent.Login is read when agent is Nothing, so a missing agent takes
        ' the logged-out branch.
        If Not (agent Is Nothing) AndAlso agent.Login Then
            ' While an activity is set, the badge is chosen in this order. AutomaticRelease gives
            ' power_yellow, otherwise AllowCalls gives power_orange, and otherwise, or with no
            ' ActivityType, the badge is power_red. Without an activity the badge stays Nothing
            ' unless a wrap-up check below sets it.
            If agent.Activity Then
                If Not (agent.ActivityType Is Nothing) Then
                    If agent.ActivityType.AutomaticRelease Then
                        powerBitmap = CType(My.Resources.Icons8.power_yellow, Bitmap)
                    ElseIf agent.ActivityType.AllowCalls Then
                        powerBitmap = CType(My.Resources.Icons8.power_orange, Bitmap)
                    Else
                        powerBitmap = CType(My.Resources.Icons8.power_red, Bitmap)
                    End If
                Else
                    powerBitmap = CType(My.Resources.Icons8.power_red, Bitmap)
                End If
            End If

            ' The wrap-up checks run after the activity check and overwrite its badge, and the
            ' WrapupUntil check runs last, so it wins. For example, an agent with Activity set,
            ' Wrapup True and WrapupUntil one minute after ServerTime.Now ends with pen_yellow,
            ' not power_red or pen_red.
            If agent.Wrapup Then
                powerBitmap = CType(My.Resources.Icons8.pen_red, Bitmap)
            End If

            ' Date.Compare returns zero or more when WrapupUntil is at or after ServerTime.Now, so
            ' an end time exactly equal to now still gives pen_yellow.
            If Date.Compare(agent.WrapupUntil, ServerTime.Now) >= 0 Then
                powerBitmap = CType(My.Resources.Icons8.pen_yellow, Bitmap)
            End If

            ' EffectiveState is matched against raw numbers. 8 gives green, 9 gives orange, 3, 4,
            ' 5, 25 and 26 give yellow, and any other value gives blue. Only this state sets the
            ' background. Activity and wrap-up show only in the badge, so a green agent can still
            ' carry a red power badge.
            Select Case agent.EffectiveState
                Case 8
                    If iconSize = IconSize.Small Then
                        stateBitmap = CType(My.Resources.Icons16.back_green, Bitmap)
                    ElseIf iconSize = IconSize.Medium Then
                        stateBitmap = CType(My.Resources.Icons32.back_green, Bitmap)
                    End If
                Case 9
                    If iconSize = IconSize.Small Then
                        stateBitmap = CType(My.Resources.Icons16.back_orange, Bitmap)
                    ElseIf iconSize = IconSize.Medium Then
                        stateBitmap = CType(My.Resources.Icons32.back_orange, Bitmap)
                    End If
                Case 3, 4, 5, 25, 26
                    If iconSize = IconSize.Small Then
                        stateBitmap = CType(My.Resources.Icons16.back_yellow, Bitmap)
                    ElseIf iconSize = IconSize.Medium Then
                        stateBitmap = CType(My.Resources.Icons32.back_yellow, Bitmap)
                    End If
                Case Else
                    If iconSize = IconSize.Small Then
                        stateBitmap = CType(My.Resources.Icons16.back_blue, Bitmap)
                    ElseIf iconSize = IconSize.Medium Then
                        stateBitmap = CType(My.Resources.Icons32.back_blue, Bitmap)
                    End If
            End Select
        Else
            ' No agent or not logged in gives a gray background. powerBitmap is still Nothing here
            ' because the badge code above was skipped.
            If iconSize = IconSize.Small Then
                stateBitmap = CType(My.Resources.Icons16.back_gray, Bitmap)
            ElseIf iconSize = IconSize.Medium Then
                stateBitmap = CType(My.Resources.Icons32.back_gray, Bitmap)
            End If
        End If
        ' Assigning to GetAgent_Bitmap sets the value returned at End Function, and the checks
        ' below read that same value back for caching.
        GetAgent_Bitmap = ImageManipulators.CombineBitmaps(stateBitmap, agentBitmap, powerBitmap)
        ' A Nothing result is not cached, so the next call for this agent and size tries to
        ' compose the image again.
        If Not GetAgent_Bitmap Is Nothing Then
            If iconSize = IconSize.Small Then
                Agent_SmallBitmapCache.AddIcon(agent, GetAgent_Bitmap)
            ElseIf iconSize = IconSize.Medium Then
                Agent_MediumBitmapCache.AddIcon(agent, GetAgent_Bitmap)
            End If
        End If
    End Function
    ''' <summary>
    ''' Taskbar overlay bitmaps per agent. They are kept apart from the small and medium agent
    ''' caches because the overlay uses different layers and colors for the same agent.
    ''' </summary>
    Private ReadOnly _agentOverlapBitmapCache As AgentImagesCache(Of Bitmap) = New AgentImagesCache(Of Bitmap)
    ''' <summary>
    ''' Icons made from the overlay bitmaps by GetAgent_OverlayIcon.
    ''' </summary>
    Private ReadOnly _agentOverlapIconCache As AgentImagesCache(Of Icon) = New AgentImagesCache(Of Icon)

    ''' <summary>
    ''' On a miss, makes an icon from the handle of the overlay bitmap, which may itself come from
    ''' _agentOverlapBitmapCache. It stores the icon and returns the new icon directly, instead of
    ''' reading it back from the cache as GetAgent_Icon does.
    ''' </summary>
    Private Function GetAgent_OverlayIcon(agent As DisplayAgent) As Icon
        If _agentOverlapIconCache.ContainsIcon(agent) Then
            Return _agentOverlapIconCache.GetIcon(agent)
        Else
            Dim newIcon As Icon = Icon.FromHandle(GetAgent_OverlayBitmap(agent).GetHicon)
            _agentOverlapIconCache.AddIcon(agent, newIcon)
            Return newIcon
        End If
    End Function
    ''' <summary>
    ''' Composes the taskbar overlay from Icons32 resources. The background color shows
    ''' availability, the white user glyph sits on it, and a small channel image from
    ''' GetImage(ChannelType, ChannelState, Small) is the third layer. Unlike GetAgent_Bitmap,
    ''' activity and wrap-up change the background instead of a badge, and the badge is a
    ''' channel-state image instead of a power or pen mark. Nothing is cached when CombineBitmaps
    ''' returns Nothing.
    ''' </summary>
    Private Function GetAgent_OverlayBitmap(agent As DisplayAgent) As Bitmap
        If _agentOverlapBitmapCache.ContainsIcon(agent) Then
            Return _agentOverlapBitmapCache.GetIcon(agent)
        Else
            Dim stateBitmap As Bitmap = Nothing
            Dim agentBitmap As Bitmap = CType(My.Resources.Icons32.user_white, Bitmap)
            ' A logged-in agent with no activity and no current wrap-up keeps this back_blue
            ' background.
            Dim powerBitmap As Bitmap = CType(My.Resources.Icons32.back_blue, Bitmap)
            If Not (agent Is Nothing) AndAlso agent.Login Then
                ' While an activity is set, the background is chosen in this order.
                ' AutomaticRelease gives yellow, otherwise AllowCalls gives orange, and otherwise,
                ' or with no ActivityType, it is red.
                If agent.Activity Then
                    If Not (agent.ActivityType Is Nothing) Then
                        If agent.ActivityType.AutomaticRelease Then
                            powerBitmap = CType(My.Resources.Icons32.back_yellow, Bitmap)
                        ElseIf agent.ActivityType.AllowCalls Then
                            powerBitmap = CType(My.Resources.Icons32.back_orange, Bitmap)
                        Else
                            powerBitmap = CType(My.Resources.Icons32.back_red, Bitmap)
                        End If
                    Else
                        powerBitmap = CType(My.Resources.Icons32.back_red, Bitmap)
                    End If
                End If

                ' Wrapup and then WrapupUntil overwrite the background in that order, so a wrap-up
                ' end time at or after ServerTime.Now gives orange even when Wrapup is also True.
                ' For example, Activity with AutomaticRelease, Wrapup False and WrapupUntil in the
                ' past leaves back_yellow.
                If agent.Wrapup Then
                    powerBitmap = CType(My.Resources.Icons32.back_red, Bitmap)
                End If

                If Date.Compare(agent.WrapupUntil, ServerTime.Now) >= 0 Then
                    powerBitmap = CType(My.Resources.Icons32.back_orange, Bitmap)
                End If
                ' The badge comes from the most active channel if there is one. Otherwise it shows
                ' the line state drawn as a phone call. Otherwise it uses the gray cloud for
                ' ChannelType.Undefined. All three go through GetImage(ChannelType, ChannelState,
                ' Small), which throws only for sizes other than Small or Medium.
                Dim channel As Struct_Channel = agent.Channels.getMostActiveChannel
                If Not (channel Is Nothing) Then
                    stateBitmap = GetImage(channel.ChannelType, channel.State, IconSize.Small)
                ElseIf agent.EffectiveLineState <> ChannelState.Unknown Then
                    stateBitmap = GetImage(ChannelType.PhoneCall, agent.EffectiveLineState, IconSize.Small)
                Else
                    stateBitmap = GetImage(ChannelType.Undefined, ChannelState.Unknown, IconSize.Small)
                End If
            Else
                ' A Nothing or logged-out agent gets back_gray and no channel badge, because
                ' stateBitmap stays Nothing.
                powerBitmap = CType(My.Resources.Icons32.back_gray, Bitmap)
            End If
            ' Here the back_* image held in powerBitmap is the first layer and the channel image
            ' the third. The function-name assignment supplies the return value that the next line
            ' caches.
            GetAgent_OverlayBitmap = ImageManipulators.CombineBitmaps(powerBitmap, agentBitmap, stateBitmap)
            If Not GetAgent_OverlayBitmap Is Nothing Then _agentOverlapBitmapCache.AddIcon(agent, GetAgent_OverlayBitmap)
        End If
    End Function

    ''' <summary>
    ''' The glyph is green when LoginTime holds any value other than DateTime.MinValue, and gray
    ''' otherwise. In both cases a non-root administrator also gets the Icons8 back_yellow badge,
    ''' while a root administrator gets none. For example, a root administrator who has logged in
    ''' gets the plain green glyph. Any size other than Small uses the Icons32 glyph with the same
    ''' Icons8 badge.
    ''' </summary>
    Public Function GetImage(Administrator As Struct_Administrator, Optional size As IconSize = IconSize.Small) As Bitmap
        Dim AdminImage As Bitmap = Nothing
        Dim RootImage As Bitmap = Nothing
        If size = IconSize.Small Then
            If Administrator.LoginTime <> DateTime.MinValue Then
                AdminImage = My.Resources.Icons16.administratoren_green
                If Not Administrator.IsRootAdmin Then RootImage = My.Resources.Icons8.back_yellow
            Else
                AdminImage = My.Resources.Icons16.administratoren_gray
                If Not Administrator.IsRootAdmin Then RootImage = My.Resources.Icons8.back_yellow
            End If
        Else
            size = IconSize.Medium
            If Administrator.LoginTime <> DateTime.MinValue Then
                AdminImage = My.Resources.Icons32.administratoren_green
                If Not Administrator.IsRootAdmin Then RootImage = My.Resources.Icons8.back_yellow
            Else
                AdminImage = My.Resources.Icons32.administratoren_gray
                If Not Administrator.IsRootAdmin Then RootImage = My.Resources.Icons8.back_yellow
            End If
        End If

        Return ImageManipulators.CombineBitmaps(Nothing, AdminImage, RootImage)
    End Function

    ''' <summary>
    ''' The profile's contents are not read. Only Small versus any other size changes the result.
    ''' </summary>
    Public Function GetImage(AdministratorProfile As Struct_AdministratorProfile, Optional size As IconSize = IconSize.Small) As Bitmap
        If size = IconSize.Small Then
            Return My.Resources.Icons16.administrator_profil_green
        Else
            Return My.Resources.Icons32.administrator_profil_green
        End If
    End Function

    ''' <summary>
    ''' Green when Holiday.Calendar.GetAppointment returns an object, gray when it returns Nothing.
    ''' Small picks Icons16 and any other size Icons32.
    ''' </summary>
    Public Function GetImage(Holiday As Struct_HolidayCalendar, Optional size As IconSize = IconSize.Small) As Bitmap
        If size = IconSize.Small Then
            If Not Holiday.Calendar.GetAppointment Is Nothing Then
                Return My.Resources.Icons16.kalender_green
            End If
            Return My.Resources.Icons16.kalender_gray
        Else
            If Not Holiday.Calendar.GetAppointment Is Nothing Then
                Return My.Resources.Icons32.kalender_green
            End If
            Return My.Resources.Icons32.kalender_gray
        End If
    End Function

    ''' <summary>
    ''' AllowCalls adds the Icons8 back_yellow badge to power_green, and the same Icons8 badge is
    ''' used for both sizes. Without AllowCalls the plain image is returned with no CombineBitmaps
    ''' call.
    ''' </summary>
    Public Function GetImage(Activity As Struct_Activity, Optional size As IconSize = IconSize.Small) As Bitmap
        If size = IconSize.Small Then
            If Activity.AllowCalls Then
                Return ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons16.power_green, My.Resources.Icons8.back_yellow)
            Else
                Return My.Resources.Icons16.power_green
            End If
        Else
            If Activity.AllowCalls Then
                Return ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons32.power_green, My.Resources.Icons8.back_yellow)
            Else
                Return My.Resources.Icons32.power_green
            End If
        End If
    End Function

    ''' <summary>
    ''' For an ACD with Business_Hours set, plain green is shown only when CalendarOpen and
    ''' ManualOpen are both True and Holiday is False. If either flag is False, the gray glyph gets
    ''' a red badge. If both are True but Holiday is True, it gets a blue badge. A Nothing ACD or
    ''' one without Business_Hours falls to the yellow-badged gray image at the end. For example,
    ''' CalendarOpen True, ManualOpen False and Holiday False passes the first test through the Not,
    ''' then the second through Not ManualOpen, giving red.
    ''' </summary>
    Public Function GetImage(ACD As DisplayACD, Optional size As IconSize = IconSize.Small) As Bitmap
        If Not ACD Is Nothing Then
            If Not ACD.Business_Hours Is Nothing Then
                If Not (ACD.CalendarOpen AndAlso ACD.ManualOpen) OrElse ACD.Holiday Then
                    ' Inside this branch, this test separates a closed flag (red) from the case
                    ' where only Holiday is set (blue).
                    If (Not ACD.CalendarOpen) OrElse (Not ACD.ManualOpen) Then
                        If size = IconSize.Small Then
                            Return ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons16.kontakt_verteilung_gray, My.Resources.Icons8.back_red)
                        Else
                            Return ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons32.kontakt_verteilung_gray, My.Resources.Icons8.back_red)
                        End If
                    Else
                        If size = IconSize.Small Then
                            Return ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons16.kontakt_verteilung_gray, My.Resources.Icons8.back_blue)
                        Else
                            Return ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons32.kontakt_verteilung_gray, My.Resources.Icons8.back_blue)
                        End If
                    End If
                Else
                    If size = IconSize.Small Then
                        Return My.Resources.Icons16.kontakt_verteilung_green
                    Else
                        Return My.Resources.Icons32.kontakt_verteilung_green
                    End If
                End If
            End If
        End If
        ' If(size = 0, …) compares the numeric value of size. 0 picks the Icons16 image and any
        ' other value the Icons32 one, and the overloads below use the same test.
        Return ImageManipulators.CombineBitmaps(Nothing, If(size = 0, My.Resources.Icons16.kontakt_verteilung_gray, My.Resources.Icons32.kontakt_verteilung_gray), My.Resources.Icons8.back_yellow)
    End Function

    ''' <summary>
    ''' Applies the same open, closed and holiday rules as the DisplayACD overload to the campaign's
    ''' flags, using the kampagne images. A Nothing campaign, or one without Business_Hours, gets
    ''' the gray image with the yellow badge.
    ''' </summary>
    Public Function GetImage(Campaign As DisplayCampaign, Optional size As IconSize = IconSize.Small) As Bitmap
        If Not Campaign Is Nothing Then
            If Not Campaign.Business_Hours Is Nothing Then
                If Not Campaign.Business_Hours Is Nothing Then
                    If Not (Campaign.CalendarOpen AndAlso Campaign.ManualOpen) OrElse Campaign.Holiday Then
                        If (Not Campaign.CalendarOpen) OrElse (Not Campaign.ManualOpen) Then
                            If size = IconSize.Small Then
                                Return ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons16.kampagne_gray, My.Resources.Icons8.back_red)
                            Else
                                Return ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons32.kampagne_gray, My.Resources.Icons8.back_red)
                            End If
                        Else
                            If size = IconSize.Small Then
                                Return ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons16.kampagne_gray, My.Resources.Icons8.back_blue)
                            Else
                                Return ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons32.kampagne_gray, My.Resources.Icons8.back_blue)
                            End If
                        End If
                    Else
                        If size = IconSize.Small Then
                            Return My.Resources.Icons16.kampagne_green
                        Else
                            Return My.Resources.Icons32.kampagne_green
                        End If
                    End If
                Else
                    If size = IconSize.Small Then
                        Return ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons16.kampagne_gray, My.Resources.Icons8.back_yellow)
                    Else
                        Return ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons32.kampagne_gray, My.Resources.Icons8.back_yellow)
                    End If
                End If
            Else
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons16.kampagne_gray, My.Resources.Icons8.back_yellow)
                Else
                    Return ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons32.kampagne_gray, My.Resources.Icons8.back_yellow)
                End If
            End If
        Else
            If size = IconSize.Small Then
                Return ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons16.kampagne_gray, My.Resources.Icons8.back_yellow)
            Else
                Return ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons32.kampagne_gray, My.Resources.Icons8.back_yellow)
            End If
        End If
    End Function

    ''' <summary>
    ''' The alarm is gray only when CloseTime has been set, that is, differs from DateTime.MinValue,
    ''' and lies before ServerTime.Now. A Nothing alarm, an unset CloseTime or a CloseTime still in
    ''' the future all give green. For example, a CloseTime one hour before now returns alarm_gray,
    ''' and one hour after now returns alarm_green.
    ''' </summary>
    Public Function GetImage(Alarm As Struct_Alarm, Optional size As IconSize = IconSize.Small) As Bitmap
        If size = IconSize.Small Then
            If Not Alarm Is Nothing Then
                If Alarm.CloseTime <> DateTime.MinValue Then
                    If Alarm.CloseTime < ServerTime.Now Then
                        Return My.Resources.Icons16.alarm_gray
                    End If
                End If
            End If
            Return My.Resources.Icons16.alarm_green
        Else
            If Not Alarm Is Nothing Then
                If Alarm.CloseTime <> DateTime.MinValue Then
                    If Alarm.CloseTime < ServerTime.Now Then
                        Return My.Resources.Icons32.alarm_gray
                    End If
                End If
            End If
            Return My.Resources.Icons32.alarm_green
        End If
    End Function

    ''' <summary>
    ''' Maps the indicator type to a green image of the matching kind. Contact gives diagramm, ACD
    ''' gives kontakt_verteilung, Agent gives agent, Campaign gives kampagne, and General gives
    ''' gruppendefinitionen. A size value of 0 picks Icons16. Any other indicator type returns
    ''' x_black.
    ''' </summary>
    Public Function GetImage(PerformanceIndicator As PerformanceIndicator, Optional size As IconSize = IconSize.Small) As Bitmap
        Select Case PerformanceIndicator.PerformanceIndicatorType
            Case PerformanceIndicatorType.Contact
                Return If(size = 0, My.Resources.Icons16.diagramm_green, My.Resources.Icons32.diagramm_green)
            Case PerformanceIndicatorType.ACD
                Return If(size = 0, My.Resources.Icons16.kontakt_verteilung_green, My.Resources.Icons32.kontakt_verteilung_green)
            Case PerformanceIndicatorType.Agent
                Return If(size = 0, My.Resources.Icons16.agent_green, My.Resources.Icons32.agent_green)
            Case PerformanceIndicatorType.Campaign
                Return If(size = 0, My.Resources.Icons16.kampagne_green, My.Resources.Icons32.kampagne_green)
            Case PerformanceIndicatorType.General
                Return If(size = 0, My.Resources.Icons16.gruppendefinitionen_green, My.Resources.Icons32.gruppendefinitionen_green)
            Case Else
                Return My.Resources.Icons16.x_black
        End Select
    End Function

    ''' <summary>
    ''' The badge shows how alerts are sent: green for both e-mail and SNMP, yellow for e-mail only,
    ''' blue for SNMP only. With neither, the plain image of the asked size is returned.
    ''' </summary>
    Public Function GetImage(Severity As Severity, Optional size As IconSize = IconSize.Small) As Bitmap
        ' Both flags are tested together first, so the e-mail-and-SNMP case is not taken by the
        ' e-mail-only branch below.
        If Severity.SendEMail AndAlso Severity.SendSnmp Then
            Return ImageManipulators.CombineBitmaps(Nothing, If(size = 0, My.Resources.Icons16.schweregrad_green, My.Resources.Icons32.schweregrad_green), My.Resources.Icons8.back_green)
        ElseIf Severity.SendEMail Then
            Return ImageManipulators.CombineBitmaps(Nothing, If(size = 0, My.Resources.Icons16.schweregrad_green, My.Resources.Icons32.schweregrad_green), My.Resources.Icons8.back_yellow)
        ElseIf Severity.SendSnmp Then
            Return ImageManipulators.CombineBitmaps(Nothing, If(size = 0, My.Resources.Icons16.schweregrad_green, My.Resources.Icons32.schweregrad_green), My.Resources.Icons8.back_blue)
        Else
            Return If(size = 0, My.Resources.Icons16.schweregrad_green, My.Resources.Icons32.schweregrad_green)
        End If
    End Function

    ''' <summary>
    ''' Only size is used. The boilerplate's contents are not read.
    ''' </summary>
    Public Function GetImage(BoilerPlate As Struct_BoilerPlate, Optional size As IconSize = IconSize.Small) As Bitmap
        Return If(size = 0, My.Resources.Icons16.text_bausteine_green, My.Resources.Icons32.text_bausteine_green)
    End Function

    ''' <summary>
    ''' Only size is used. The conversation class's contents are not read.
    ''' </summary>
    Public Function GetImage(ContactClass As Struct_ConversationClass, Optional size As IconSize = IconSize.Small) As Bitmap
        Return If(size = 0, My.Resources.Icons16.kontakt_klassen_green, My.Resources.Icons32.kontakt_klassen_green)
    End Function

    ''' <summary>
    ''' A null or empty RegExpression gives the gray filter image and any other text the green one.
    ''' The expression is not parsed or checked here.
    ''' </summary>
    Public Function GetImage(ContactClassFilter As Struct_ConversationClassFilter, Optional size As IconSize = IconSize.Small) As Bitmap
        If String.IsNullOrEmpty(ContactClassFilter.RegExpression) Then
            Return If(size = 0, My.Resources.Icons16.kontakt_klassen_filter_gray, My.Resources.Icons32.kontakt_klassen_filter_gray)
        Else
            Return If(size = 0, My.Resources.Icons16.kontakt_klassen_filter_green, My.Resources.Icons32.kontakt_klassen_filter_green)
        End If
    End Function

    ''' <summary>
    ''' A red Deleted badge takes priority over a yellow IsPrivate badge. With neither flag set, the
    ''' green image of the asked size is returned.
    ''' </summary>
    Public Function GetImage(Language As Struct_Language, Optional size As IconSize = IconSize.Small) As Bitmap
        ' Both badged cases switch to the gray glyph, so only an undeleted, non-private language
        ' shows green.
        If Language.Deleted Then
            Return ImageManipulators.CombineBitmaps(Nothing, If(size = 0, My.Resources.Icons16.sprachen_gray, My.Resources.Icons32.sprachen_gray), My.Resources.Icons8.back_red)
        ElseIf Language.IsPrivate Then
            Return ImageManipulators.CombineBitmaps(Nothing, If(size = 0, My.Resources.Icons16.sprachen_gray, My.Resources.Icons32.sprachen_gray), My.Resources.Icons8.back_yellow)
        Else
            Return If(size = 0, My.Resources.Icons16.sprachen_green, My.Resources.Icons32.sprachen_green)
        End If
    End Function

    ''' <summary>
    ''' Only size is used. The qualification's contents are not read.
    ''' </summary>
    Public Function GetImage(Language As Struct_LanguageQualification, Optional size As IconSize = IconSize.Small) As Bitmap
        Return If(size = 0, My.Resources.Icons16.qualifikation_green, My.Resources.Icons32.qualifikation_green)
    End Function

    ''' <summary>
    ''' With a Calendar, the image is green when CalendarOpen and Active are both True. It gets a
    ''' red badge when CalendarOpen is False, and a blue badge when the calendar is open but Active
    ''' is False. Without a Calendar it gets a yellow badge whatever the flags are. For example,
    ''' CalendarOpen True and Active False returns the gray image with back_blue.
    ''' </summary>
    Public Function GetImage(LanguageGroup As Struct_LanguageGroup, Optional size As IconSize = IconSize.Small) As Bitmap
        If Not LanguageGroup.Calendar Is Nothing Then
            If LanguageGroup.CalendarOpen AndAlso LanguageGroup.Active Then
                Return If(size = 0, My.Resources.Icons16.sprachgruppen_green, My.Resources.Icons32.sprachgruppen_green)
            ElseIf Not LanguageGroup.CalendarOpen Then
                Return ImageManipulators.CombineBitmaps(Nothing, If(size = 0, My.Resources.Icons16.sprachgruppen_gray, My.Resources.Icons32.sprachgruppen_gray), My.Resources.Icons8.back_red)
            Else
                Return ImageManipulators.CombineBitmaps(Nothing, If(size = 0, My.Resources.Icons16.sprachgruppen_gray, My.Resources.Icons32.sprachgruppen_gray), My.Resources.Icons8.back_blue)
            End If
        Else
            Return ImageManipulators.CombineBitmaps(Nothing, If(size = 0, My.Resources.Icons16.sprachgruppen_gray, My.Resources.Icons32.sprachgruppen_gray), My.Resources.Icons8.back_yellow)
        End If
    End Function

    ''' <summary>
    ''' Uses the same Deleted-then-IsPrivate rule as the Struct_Language overload and the same
    ''' sprachen images, so a skill and a language with equal flags look alike.
    ''' </summary>
    Public Function GetImage(Skill As Struct_Skill, Optional size As IconSize = IconSize.Small) As Bitmap
        If Skill.Deleted Then
            Return ImageManipulators.CombineBitmaps(Nothing, If(size = 0, My.Resources.Icons16.sprachen_gray, My.Resources.Icons32.sprachen_gray), My.Resources.Icons8.back_red)
        ElseIf Skill.IsPrivate Then
            Return ImageManipulators.CombineBitmaps(Nothing, If(size = 0, My.Resources.Icons16.sprachen_gray, My.Resources.Icons32.sprachen_gray), My.Resources.Icons8.back_yellow)
        Else
            Return If(size = 0, My.Resources.Icons16.sprachen_green, My.Resources.Icons32.sprachen_green)
        End If
    End Function

    ''' <summary>
    ''' Uses the same qualifikation images as the language qualification overload. Only size is
    ''' used.
    ''' </summary>
    Public Function GetImage(Skill As Struct_SkillQualification, Optional size As IconSize = IconSize.Small) As Bitmap
        Return If(size = 0, My.Resources.Icons16.qualifikation_green, My.Resources.Icons32.qualifikation_green)
    End Function

    ''' <summary>
    ''' Applies the same calendar, open and active rules as the Struct_LanguageGroup overload, with
    ''' the wissensgruppen images. A missing Calendar gives the yellow badge, a closed calendar red,
    ''' and open but inactive blue.
    ''' </summary>
    Public Function GetImage(SkillGroup As Struct_SkillGroup, Optional size As IconSize = IconSize.Small) As Bitmap
        If Not SkillGroup.Calendar Is Nothing Then
            If SkillGroup.CalendarOpen AndAlso SkillGroup.Active Then
                Return If(size = 0, My.Resources.Icons16.wissensgruppen_green, My.Resources.Icons32.wissensgruppen_green)
            ElseIf Not SkillGroup.CalendarOpen Then
                Return ImageManipulators.CombineBitmaps(Nothing, If(size = 0, My.Resources.Icons16.wissensgruppen_gray, My.Resources.Icons32.wissensgruppen_gray), My.Resources.Icons8.back_red)
            Else
                Return ImageManipulators.CombineBitmaps(Nothing, If(size = 0, My.Resources.Icons16.wissensgruppen_gray, My.Resources.Icons32.wissensgruppen_gray), My.Resources.Icons8.back_blue)
            End If
        Else
            Return ImageManipulators.CombineBitmaps(Nothing, If(size = 0, My.Resources.Icons16.wissensgruppen_gray, My.Resources.Icons32.wissensgruppen_gray), My.Resources.Icons8.back_yellow)
        End If
    End Function

    ''' <summary>
    ''' A report with no SerializedReportFile gets the gray image with a red badge. With a file, a
    ''' RenderCalendar adds a green badge, and without one the green image is plain.
    ''' </summary>
    Public Function GetImage(Report As Struct_CrystalReport, Optional size As IconSize = IconSize.Small) As Bitmap
        If Not Report.SerializedReportFile Is Nothing Then
            If Not Report.RenderCalendar Is Nothing Then
                Return ImageManipulators.CombineBitmaps(Nothing, If(size = 0, My.Resources.Icons16.berichte_wolke_green, My.Resources.Icons32.berichte_wolke_green), My.Resources.Icons8.back_green)
            Else
                Return If(size = 0, My.Resources.Icons16.berichte_wolke_green, My.Resources.Icons32.berichte_wolke_green)
            End If
        Else
            Return ImageManipulators.CombineBitmaps(Nothing, If(size = 0, My.Resources.Icons16.berichte_wolke_gray, My.Resources.Icons32.berichte_wolke_gray), My.Resources.Icons8.back_red)
        End If
    End Function

    ''' <summary>
    ''' A non-empty DictionaryOriginalName gives the green image. A null or empty name gives the
    ''' gray image with a red badge.
    ''' </summary>
    Public Function GetImage(Distionary As Struct_SpellCheckerDictionary, Optional size As IconSize = IconSize.Small) As Bitmap
        If Not String.IsNullOrEmpty(Distionary.DictionaryOriginalName) Then
            Return If(size = 0, My.Resources.Icons16.woerterbuch_green, My.Resources.Icons32.woerterbuch_green)
        End If
        Return ImageManipulators.CombineBitmaps(Nothing, If(size = 0, My.Resources.Icons16.woerterbuch_gray, My.Resources.Icons32.woerterbuch_gray), My.Resources.Icons8.back_red)
    End Function

    ''' <summary>
    ''' A set AutoRunCalendar adds the green badge, otherwise the green image is plain. No input to
    ''' this overload gives the gray image.
    ''' </summary>
    Public Function GetImage(Report As Struct_Report, Optional size As IconSize = IconSize.Small) As Bitmap
        If Not Report.AutoRunCalendar Is Nothing Then
            Return ImageManipulators.CombineBitmaps(Nothing, If(size = 0, My.Resources.Icons16.berichte_wolke_green, My.Resources.Icons32.berichte_wolke_green), My.Resources.Icons8.back_green)
        Else
            Return If(size = 0, My.Resources.Icons16.berichte_wolke_green, My.Resources.Icons32.berichte_wolke_green)
        End If
    End Function

    ''' <summary>
    ''' Treats the design as a general design by passing True to the three-argument overload.
    ''' </summary>
    Public Function GetImage(Report As Struct_ReportDesign, Optional size As IconSize = IconSize.Small) As Bitmap
        Return GetImage(Report, size, True)
    End Function

    ''' <summary>
    ''' A design with Design set is plain green when IsGeneralDesign is True and gets a blue badge
    ''' otherwise. With no Design it is gray with a red badge.
    ''' </summary>
    Public Function GetImage(Report As Struct_ReportDesign, size As IconSize, IsGeneralDesign As Boolean) As Bitmap
        If Not Report.Design Is Nothing Then
            If IsGeneralDesign Then
                Return My.Resources.Icons16.berichte_wolke_green
            Else
                Return ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons16.berichte_wolke_green, My.Resources.Icons8.back_blue)
            End If

        Else
            Return ImageManipulators.CombineBitmaps(Nothing, My.Resources.Icons16.berichte_wolke_gray, My.Resources.Icons8.back_red)
        End If
    End Function

    ''' <summary>
    ''' Applies the same calendar, open and active rules as the group overloads above, with the
    ''' agent_schloss images. A missing Calendar gives the yellow badge, a closed calendar red, and
    ''' open but inactive blue.
    ''' </summary>
    Public Function GetImage(UserProfileGroup As Struct_UserProfileGroup, Optional size As IconSize = IconSize.Small) As Bitmap
        If Not UserProfileGroup.Calendar Is Nothing Then
            If UserProfileGroup.CalendarOpen AndAlso UserProfileGroup.Active Then
                Return If(size = 0, My.Resources.Icons16.agent_schloss_green, My.Resources.Icons32.agent_schloss_green)
            ElseIf Not UserProfileGroup.CalendarOpen Then
                Return ImageManipulators.CombineBitmaps(Nothing, If(size = 0, My.Resources.Icons16.agent_schloss_gray, My.Resources.Icons32.agent_schloss_gray), My.Resources.Icons8.back_red)
            Else
                Return ImageManipulators.CombineBitmaps(Nothing, If(size = 0, My.Resources.Icons16.agent_schloss_gray, My.Resources.Icons32.agent_schloss_gray), My.Resources.Icons8.back_blue)
            End If
        Else
            Return ImageManipulators.CombineBitmaps(Nothing, If(size = 0, My.Resources.Icons16.agent_schloss_gray, My.Resources.Icons32.agent_schloss_gray), My.Resources.Icons8.back_yellow)
        End If
    End Function

    ''' <summary>
    ''' Only size is used. The VIP class's contents are not read.
    ''' </summary>
    Public Function GetImage(VIPClass As Struct_VIPClass, Optional size As IconSize = IconSize.Small) As Bitmap
        Return If(size = 0, My.Resources.Icons16.stern_voll_green, My.Resources.Icons32.stern_voll_green)
    End Function
    ''' <summary>
    ''' A null or empty RegExpression gives the gray half-star and any other text the green
    ''' half-star. The expression is not parsed here.
    ''' </summary>
    Public Function GetImage(VIPClassFilter As Struct_VIPClassFilter, Optional size As IconSize = IconSize.Small) As Bitmap
        If String.IsNullOrEmpty(VIPClassFilter.RegExpression) Then
            Return If(size = 0, My.Resources.Icons16.stern_halb_gray, My.Resources.Icons32.stern_halb_gray)
        Else
            Return If(size = 0, My.Resources.Icons16.stern_halb_green, My.Resources.Icons32.stern_halb_green)
        End If
    End Function

    ''' <summary>
    ''' Displays is tested only for being null or empty, which gives gray with a red badge. Any
    ''' other text gives the green image.
    ''' </summary>
    Public Function GetImage(Wallboard As Struct_WallboardConfiguration, Optional size As IconSize = IconSize.Small) As Bitmap
        If String.IsNullOrEmpty(Wallboard.Displays) Then
            Return ImageManipulators.CombineBitmaps(Nothing, If(size = 0, My.Resources.Icons16.wandanzeigen_gray, My.Resources.Icons32.wandanzeigen_gray), My.Resources.Icons8.back_red)
        Else
            Return If(size = 0, My.Resources.Icons16.wandanzeigen_green, My.Resources.Icons32.wandanzeigen_green)
        End If
    End Function


    ''' <summary>
    ''' A missing SerializedLayoutControl gives the gray image with a red badge. Any value gives
    ''' green, without the layout being read.
    ''' </summary>
    Public Function GetImage(Wallboard As Struct_WallboardDisplayConfiguration, Optional size As IconSize = IconSize.Small) As Bitmap
        If Wallboard.SerializedLayoutControl Is Nothing Then
            Return ImageManipulators.CombineBitmaps(Nothing, If(size = 0, My.Resources.Icons16.wandanzeigen_bearbeiten_gray, My.Resources.Icons32.wandanzeigen_bearbeiten_gray), My.Resources.Icons8.back_red)
        Else
            Return If(size = 0, My.Resources.Icons16.wandanzeigen_bearbeiten_green, My.Resources.Icons32.wandanzeigen_bearbeiten_green)
        End If
    End Function

    ''' <summary>
    ''' ChannelType.Undefined gives a gray cloud. Any other unlisted type gives a gray background with no
    ''' mark. Sizes other than Small or Medium throw here and in every helper.
    ''' </summary>
    Public Function GetImage(Type As VellaTo.GeneralEnums.ChannelType, State As ChannelState, Optional Size As IconSize = IconSize.Small) As Bitmap
        Select Case Type
            Case ChannelType.Email
                Return GetImage_EmailChannel(State, Size)

            Case ChannelType.Fax
                Return GetImage_FaxChannel(State, Size)

            Case ChannelType.PhoneCall
                Return GetImage_PhoneCallChannel(State, Size)

            Case ChannelType.WebChat
                Return GetImage_ChatChannel(State, Size)

            Case ChannelType.Undefined
                If Size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_gray, My.Resources.Icons16.cloud_white)
                ElseIf Size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_gray, My.Resources.Icons32.cloud_white)
                End If
            Case Else
                If Size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_gray, Nothing)
                ElseIf Size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_gray, Nothing)
                End If

        End Select
        Throw New ImageNotFoundExeption()
    End Function

    ''' <summary>
    ''' Unlike the conversation mapping, an unlisted e-mail channel state is yellow, not gray. Only
    ''' ChannelState.Unknown is gray. Offering and states blocked by business hours show blue.
    ''' </summary>
    Private Function GetImage_EmailChannel(State As ChannelState, size As IconSize) As Bitmap
        Select Case State
            Case ChannelState.EmailHandled, ChannelState.ContactClosedByAgent, ChannelState.ContactClosedByMCC
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_green, My.Resources.Icons16.mail_white)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_green, My.Resources.Icons32.mail_white)
                End If
            Case ChannelState.EmailInProcess, ChannelState.Offering, ChannelState.EmailOrdered,
                 ChannelState.IncommingEmailBlockedByBusinessHours
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_blue, My.Resources.Icons16.mail_white)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_blue, My.Resources.Icons32.mail_white)
                End If
            ' ContactSeen, EmailRevoked, ContactTransderedAsFax and EmailLostAndRemovedFromMCC
            ' give orange, and EmailError_SwyxServerReturnError below gives red.
            Case ChannelState.ContactSeen, ChannelState.EmailRevoked, ChannelState.ContactTransderedAsFax,
                 ChannelState.EmailLostAndRemovedFromMCC
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_orange, My.Resources.Icons16.mail_white)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_orange, My.Resources.Icons32.mail_white)
                End If
            Case ChannelState.Unknown
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_gray, My.Resources.Icons16.mail_white)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_gray, My.Resources.Icons32.mail_white)
                End If
            Case ChannelState.EmailError_SwyxServerReturnError
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_red, My.Resources.Icons16.mail_white)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_red, My.Resources.Icons32.mail_white)
                End If
            Case Else
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_yellow, My.Resources.Icons16.mail_white)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_yellow, My.Resources.Icons32.mail_white)
                End If
        End Select
        Throw New ImageNotFoundExeption()
    End Function

    ''' <summary>
    ''' Mirrors the e-mail channel mapping with fax states and print_white. FaxHandled or either
    ''' closed state gives green, and FaxInProcess, Offering, FaxOrdered and
    ''' IncommingFaxBlockedByBusinessHours give blue. ContactSeen, FaxRevoked,
    ''' ContactTransderedAsFax and FaxLostAndRemovedFromMCC give orange, Unknown gives gray, and
    ''' FaxError_SwyxServerReturnedError gives red. Any other state gives yellow. A size other than
    ''' Small or Medium leaves the Select without returning and reaches the throw.
    ''' </summary>
    Private Function GetImage_FaxChannel(State As ChannelState, size As IconSize) As Bitmap
        Select Case State
            Case ChannelState.FaxHandled, ChannelState.ContactClosedByAgent, ChannelState.ContactClosedByMCC
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_green, My.Resources.Icons16.print_white)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_green, My.Resources.Icons32.print_white)
                End If
            Case ChannelState.FaxInProcess, ChannelState.Offering, ChannelState.FaxOrdered,
                 ChannelState.IncommingFaxBlockedByBusinessHours
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_blue, My.Resources.Icons16.print_white)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_blue, My.Resources.Icons32.print_white)
                End If
            Case ChannelState.ContactSeen, ChannelState.FaxRevoked, ChannelState.ContactTransderedAsFax,
                  ChannelState.FaxLostAndRemovedFromMCC
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_orange, My.Resources.Icons16.print_white)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_orange, My.Resources.Icons32.print_white)
                End If
            Case ChannelState.Unknown
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_gray, My.Resources.Icons16.print_white)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_gray, My.Resources.Icons32.print_white)
                End If
            Case ChannelState.FaxError_SwyxServerReturnedError
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_red, My.Resources.Icons16.print_white)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_red, My.Resources.Icons32.print_white)
                End If
            Case Else
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_yellow, My.Resources.Icons16.print_white)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_yellow, My.Resources.Icons32.print_white)
                End If
        End Select
        Throw New ImageNotFoundExeption()
    End Function

    ''' <summary>
    ''' Chat states use sms_white. Only SMSHandled is green, so ContactClosedByAgent and
    ''' ContactClosedByMCC, which are green for e-mail and fax, fall to the yellow default here.
    ''' SMSInProcess, Offering and SMSOrdered give blue, ContactSeen gives orange, Unknown gives
    ''' gray, and SMSError_SwyxServerReturnedError gives red. A size other than Small or Medium
    ''' reaches the throw.
    ''' </summary>
    Private Function GetImage_ChatChannel(State As ChannelState, size As IconSize) As Bitmap
        Select Case State
            Case ChannelState.SMSHandled
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_green, My.Resources.Icons16.sms_white)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_green, My.Resources.Icons32.sms_white)
                End If
            Case ChannelState.SMSInProcess, ChannelState.Offering, ChannelState.SMSOrdered,
                 ChannelState.IncommingEmailBlockedByBusinessHours
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_blue, My.Resources.Icons16.sms_white)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_blue, My.Resources.Icons32.sms_white)
                End If
            Case ChannelState.ContactSeen, ChannelState.EmailRevoked, ChannelState.ContactTransderedAsFax,
                 ChannelState.EmailLostAndRemovedFromMCC
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_orange, My.Resources.Icons16.sms_white)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_orange, My.Resources.Icons32.sms_white)
                End If
            Case ChannelState.Unknown
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_gray, My.Resources.Icons16.sms_white)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_gray, My.Resources.Icons32.sms_white)
                End If
            Case ChannelState.SMSError_SwyxServerReturnedError
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_red, My.Resources.Icons16.sms_white)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_red, My.Resources.Icons32.sms_white)
                End If
            Case Else
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_yellow, My.Resources.Icons16.sms_white)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_yellow, My.Resources.Icons32.sms_white)
                End If
        End Select
        Throw New ImageNotFoundExeption()
    End Function

    ''' <summary>
    ''' Phone channel states use phone_white. BusyTone is the only green state, and
    ''' NoErreichbar_Ziel is the only red one. Unknown gives gray and every unlisted state gives
    ''' yellow, as for the other channels. A size other than Small or Medium leaves the Select and
    ''' throws.
    ''' </summary>
    Private Function GetImage_PhoneCallChannel(State As ChannelState, size As IconSize) As Bitmap
        Select Case State
            Case ChannelState.BusyTone
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_green, My.Resources.Icons16.phone_white)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_green, My.Resources.Icons32.phone_white)
                End If
            ' Ringing, offered, ringing-back and active calls all share blue.
            Case ChannelState.CallRingXTimesToAgent, ChannelState.Offering, ChannelState.RingingBack, ChannelState.Active
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_blue, My.Resources.Icons16.phone_white)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_blue, My.Resources.Icons32.phone_white)
                End If
            ' ContactSeen and the three supervisor modes share orange, so listening, whispering
            ' and barging in look the same.
            Case ChannelState.ContactSeen, ChannelState.SuperVisorListen, ChannelState.SuperVisorWhisper, ChannelState.SuperVisorBarge
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_orange, My.Resources.Icons16.phone_white)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_orange, My.Resources.Icons32.phone_white)
                End If
            Case ChannelState.Unknown
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_gray, My.Resources.Icons16.phone_white)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_gray, My.Resources.Icons32.phone_white)
                End If
            Case ChannelState.NoErreichbar_Ziel
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_red, My.Resources.Icons16.phone_white)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_red, My.Resources.Icons32.phone_white)
                End If
            Case Else
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_yellow, My.Resources.Icons16.phone_white)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_yellow, My.Resources.Icons32.phone_white)
                End If
        End Select
        Throw New ImageNotFoundExeption()
    End Function


    ''' <summary>
    ''' Dynamic gives yellow, Manual red, Unavailable blue and any other value green, all with
    ''' pencil_white. Every path returns, and a size other than Small or Medium gets the Icons32
    ''' images instead of an exception.
    ''' </summary>
    Public Function GetImage(wrapupType As WrapupType, size As IconSize) As Bitmap
        Select Case wrapupType
            Case WrapupType.Dynamic
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_yellow, My.Resources.Icons16.pencil_white)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_yellow, My.Resources.Icons32.pencil_white)
                Else
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_yellow, My.Resources.Icons32.pencil_white)
                End If
            Case WrapupType.Manual
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_red, My.Resources.Icons16.pencil_white)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_red, My.Resources.Icons32.pencil_white)
                Else
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_red, My.Resources.Icons32.pencil_white)
                End If
            Case WrapupType.Unavailable
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_blue, My.Resources.Icons16.pencil_white)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_blue, My.Resources.Icons32.pencil_white)
                Else
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_blue, My.Resources.Icons32.pencil_white)
                End If
            Case Else
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_green, My.Resources.Icons16.pencil_white)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_green, My.Resources.Icons32.pencil_white)
                Else
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_green, My.Resources.Icons32.pencil_white)
                End If
        End Select
    End Function

    ''' <summary>
    ''' Dynamic gives yellow, Manual red, WithCalls orange and any other value green, all behind
    ''' power_white. A size other than Small or Medium falls through to the throw.
    ''' </summary>
    Public Function GetImage(Activity As ActivityType, size As IconSize) As Bitmap
        Select Case Activity
            Case ActivityType.Dynamic
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_yellow, My.Resources.Icons16.power_white)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_yellow, My.Resources.Icons32.power_white)
                End If
            Case ActivityType.Manual
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_red, My.Resources.Icons16.power_white)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_red, My.Resources.Icons32.power_white)
                End If
            Case ActivityType.WithCalls
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_orange, My.Resources.Icons16.power_white)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_orange, My.Resources.Icons32.power_white)
                End If
            Case Else
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_green, My.Resources.Icons16.power_white)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_green, My.Resources.Icons32.power_white)
                End If
        End Select
        Throw New ImageNotFoundExeption()
    End Function

    ''' <summary>
    ''' Open gives green, Muted red and any other value gray, all behind microphone_white. An
    ''' unhandled size throws.
    ''' </summary>
    Public Function GetImage(Mute As MicromuteType, size As IconSize) As Bitmap
        Select Case Mute
            Case MicromuteType.Open
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_green, My.Resources.Icons16.microphone_white)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_green, My.Resources.Icons32.microphone_white)
                End If
            Case MicromuteType.Muted
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_red, My.Resources.Icons16.microphone_white)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_red, My.Resources.Icons32.microphone_white)
                End If
            Case Else
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_gray, My.Resources.Icons16.microphone_white)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_gray, My.Resources.Icons32.microphone_white)
                End If
        End Select
        Throw New ImageNotFoundExeption()
    End Function

    ''' <summary>
    ''' ControlTypes is matched against raw integers. Several values share an image: 15 and 22 use
    ''' trash, 2 and 16 use forward, 11 and 17 use channel_list, 4, 12 and 31 use agent_list, and 13
    ''' and 30 use contacts. A value with no case of its own gets blank placeholders.
    ''' </summary>
    Public Function GetImage(Control As ControlTypes, Optional State As ControlState = ControlState.GREEN, Optional size As IconSize = IconSize.Small) As Bitmap
        ' Both sizes of the glyph are chosen first, and size is applied only when the state picks
        ' the background, so each case fills both variables.
        Dim BitmapSmall As Bitmap = Nothing
        Dim BitmapMedium As Bitmap = Nothing
        Select Case Control
            Case 33
                BitmapSmall = My.Resources.Icons16.auge_weiss
                BitmapMedium = My.Resources.Icons32.auge_weiss
            Case 28
                BitmapSmall = CType(My.Resources.Icons16.search_white, Bitmap)
                BitmapMedium = CType(My.Resources.Icons32.search_white, Bitmap)

            Case 26
                BitmapSmall = CType(My.Resources.Icons16.folder_white, Bitmap)
                BitmapMedium = CType(My.Resources.Icons32.folder_white, Bitmap)

            Case 27
                BitmapSmall = CType(My.Resources.Icons16.cart_white, Bitmap)
                BitmapMedium = CType(My.Resources.Icons32.cart_white, Bitmap)

            Case 25
                BitmapSmall = CType(My.Resources.Icons16.eye_white, Bitmap)
                BitmapMedium = CType(My.Resources.Icons32.eye_white, Bitmap)

            Case 24
                BitmapSmall = CType(My.Resources.Icons16.record_alt_white, Bitmap)
                BitmapMedium = CType(My.Resources.Icons32.record_alt_white, Bitmap)

            Case 23
                BitmapSmall = CType(My.Resources.Icons16.display_white, Bitmap)
                BitmapMedium = CType(My.Resources.Icons32.display_white, Bitmap)

            Case 20
                BitmapSmall = CType(My.Resources.Icons16.pencil_white, Bitmap)
                BitmapMedium = CType(My.Resources.Icons32.pencil_white, Bitmap)

            Case 21
                BitmapSmall = CType(My.Resources.Icons16.power_white, Bitmap)
                BitmapMedium = CType(My.Resources.Icons32.power_white, Bitmap)

            Case 22
                BitmapSmall = CType(My.Resources.Icons16.trash_white, Bitmap)
                BitmapMedium = CType(My.Resources.Icons32.trash_white, Bitmap)

            Case 15
                BitmapSmall = CType(My.Resources.Icons16.trash_white, Bitmap)
                BitmapMedium = CType(My.Resources.Icons32.trash_white, Bitmap)

            Case 14
                BitmapSmall = CType(My.Resources.Icons16.x_white, Bitmap)
                BitmapMedium = CType(My.Resources.Icons32.x_white, Bitmap)

            Case 16
                BitmapSmall = CType(My.Resources.Icons16.forward_white, Bitmap)
                BitmapMedium = CType(My.Resources.Icons32.forward_white, Bitmap)

            Case 17
                BitmapSmall = CType(My.Resources.Icons16.channel_list_white, Bitmap)
                BitmapMedium = CType(My.Resources.Icons32.channel_list_white, Bitmap)

            Case 19
                BitmapSmall = CType(My.Resources.Icons16.upload_white, Bitmap)
                BitmapMedium = CType(My.Resources.Icons32.upload_white, Bitmap)

            Case 18
                BitmapSmall = CType(My.Resources.Icons16.download_white, Bitmap)
                BitmapMedium = CType(My.Resources.Icons32.download_white, Bitmap)

            Case 0
                BitmapSmall = CType(My.Resources.Icons16.reports_2_white, Bitmap)
                BitmapMedium = CType(My.Resources.Icons32.reports_2_white, Bitmap)

            Case 1
                BitmapSmall = CType(My.Resources.Icons16.mobile_white, Bitmap)
                BitmapMedium = CType(My.Resources.Icons32.mobile_white, Bitmap)

            Case 2
                BitmapSmall = CType(My.Resources.Icons16.forward_white, Bitmap)
                BitmapMedium = CType(My.Resources.Icons32.forward_white, Bitmap)

            Case 3
                BitmapSmall = CType(My.Resources.Icons16.settings_white, Bitmap)
                BitmapMedium = CType(My.Resources.Icons32.settings_white, Bitmap)

            Case 5
                BitmapSmall = CType(My.Resources.Icons16.language_alt_white, Bitmap)
                BitmapMedium = CType(My.Resources.Icons32.language_alt_white, Bitmap)

            Case 6
                BitmapSmall = CType(My.Resources.Icons16.information_white, Bitmap)
                BitmapMedium = CType(My.Resources.Icons32.information_white, Bitmap)

            Case 7
                BitmapSmall = CType(My.Resources.Icons16.alarm_white, Bitmap)
                BitmapMedium = CType(My.Resources.Icons32.alarm_white, Bitmap)

            Case 8
                BitmapSmall = CType(My.Resources.Icons16.browser_white, Bitmap)
                BitmapMedium = CType(My.Resources.Icons32.browser_white, Bitmap)

            Case 9
                BitmapSmall = CType(My.Resources.Icons16.statistics_short_3_white, Bitmap)
                BitmapMedium = CType(My.Resources.Icons32.statistics_short_3_white, Bitmap)

            Case 10
                BitmapSmall = CType(My.Resources.Icons16.statistics_3_white, Bitmap)
                BitmapMedium = CType(My.Resources.Icons32.statistics_3_white, Bitmap)

            Case 11
                BitmapSmall = CType(My.Resources.Icons16.channel_list_white, Bitmap)
                BitmapMedium = CType(My.Resources.Icons32.channel_list_white, Bitmap)

            Case 12
                BitmapSmall = CType(My.Resources.Icons16.agent_list_white, Bitmap)
                BitmapMedium = CType(My.Resources.Icons32.agent_list_white, Bitmap)

            Case 13
                BitmapSmall = CType(My.Resources.Icons16.contacts_white, Bitmap)
                BitmapMedium = CType(My.Resources.Icons32.contacts_white, Bitmap)

            Case 29
                BitmapSmall = CType(My.Resources.Icons16.play_white, Bitmap)
                BitmapMedium = CType(My.Resources.Icons32.play_white, Bitmap)

            Case 30
                BitmapSmall = CType(My.Resources.Icons16.contacts_white, Bitmap)
                BitmapMedium = CType(My.Resources.Icons32.contacts_white, Bitmap)

            Case 31
                BitmapSmall = CType(My.Resources.Icons16.agent_list_white, Bitmap)
                BitmapMedium = CType(My.Resources.Icons32.agent_list_white, Bitmap)

            Case 32
                BitmapSmall = CType(My.Resources.Icons16.user_white, Bitmap)
                BitmapMedium = CType(My.Resources.Icons32.user_white, Bitmap)

            Case 4
                BitmapSmall = CType(My.Resources.Icons16.agent_list_white, Bitmap)
                BitmapMedium = CType(My.Resources.Icons32.agent_list_white, Bitmap)

            Case 34
                BitmapSmall = CType(My.Resources.Icons16.tag_white, Bitmap)
                BitmapMedium = CType(My.Resources.Icons32.tag_white, Bitmap)

            Case Else
                ' No art of its own: blank placeholders of the asked sizes.
                BitmapSmall = New Bitmap(16, 16)
                BitmapMedium = New Bitmap(32, 32)

        End Select

        ' GRAYyellow and GREENyellow add a yellow badge through CombineBitmaps, using the Icons8
        ' badge on the small image and the Icons16 badge on the medium one. The other states use
        ' CombineImages with background and glyph only. ORANGE, RED and GREEN each have their own
        ' case, and every other state, including an out-of-range value, uses gray. A size other
        ' than Small or Medium leaves the Select and throws.
        Select Case State
            Case ControlState.GRAYyellow
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineBitmaps(My.Resources.Icons16.back_gray, BitmapSmall, My.Resources.Icons8.back_yellow)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineBitmaps(My.Resources.Icons32.back_gray, BitmapMedium, My.Resources.Icons16.back_yellow)
                End If
            Case ControlState.GREENyellow
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineBitmaps(My.Resources.Icons16.back_green, BitmapSmall, My.Resources.Icons8.back_yellow)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineBitmaps(My.Resources.Icons32.back_green, BitmapMedium, My.Resources.Icons16.back_yellow)
                End If
            Case ControlState.GREEN
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_green, BitmapSmall)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_green, BitmapMedium)
                End If
            Case ControlState.RED
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_red, BitmapSmall)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_red, BitmapMedium)
                End If
            Case ControlState.ORANGE
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_orange, BitmapSmall)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_orange, BitmapMedium)
                End If
            Case Else
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_gray, BitmapSmall)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_gray, BitmapMedium)
                End If
        End Select
        Throw New ImageNotFoundExeption()
    End Function

    ''' <summary>
    ''' Clear gives layout_reset_white and Layout gives layout_white, both on green. Any other
    ''' DesignerType value, or a size other than Small or Medium, reaches the throw.
    ''' </summary>
    Public Function GetImage(DesignerType As DesignerType, size As IconSize) As Bitmap
        Select Case DesignerType
            Case Global.IconManager.DesignerType.Clear
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_green, My.Resources.Icons16.layout_reset_white)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_green, My.Resources.Icons32.layout_reset_white)
                End If
            Case Global.IconManager.DesignerType.Layout
                If size = IconSize.Small Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons16.back_green, My.Resources.Icons16.layout_white)
                ElseIf size = IconSize.Medium Then
                    Return ImageManipulators.CombineImages(My.Resources.Icons32.back_green, My.Resources.Icons32.layout_white)
                End If
        End Select
        Throw New ImageNotFoundExeption()
    End Function

    ''' <summary>
    ''' Only size is used. Routing groups share the wandanzeigen_bearbeiten_green image with
    ''' wallboard display configurations that have a layout.
    ''' </summary>
    Public Function GetImage(RoutingGroup As struct_RoutingGroup, Optional size As IconSize = IconSize.Small) As Bitmap
        Return If(size = 0, My.Resources.Icons16.wandanzeigen_bearbeiten_green, My.Resources.Icons32.wandanzeigen_bearbeiten_green)
    End Function

    ''' <summary>
    ''' Public pass-through to ImageManipulators.CombineImages, for callers that compose a
    ''' background and a glyph in the same two-layer way as the methods above.
    ''' </summary>
    Public Function CombineImageWithBackground(Background As Bitmap, Image As Bitmap) As Bitmap
        Return ImageManipulators.CombineImages(Background, Image)
    End Function

End Class
