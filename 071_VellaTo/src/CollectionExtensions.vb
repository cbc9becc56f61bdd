Imports VellaTo.GeneralDefinitions
Imports VellaTo.GeneralEnums
Imports VellaTo.SwyxWareRelated

''' <summary>
''' provides extended methods for Collections
''' </summary>
Public Module CollectionExtensions

    ''' <summary>
    ''' if an answered entry is deleted than some check is needed if there is still a qualification, optimization for access rights and checking
    ''' </summary>
    ''' <param name="lOldDict">InternalAnswers</param>
    ''' <param name="lNewDict">NewAnswers</param>
    ''' <remarks>Only attend setting false if the setting is true an differs from the already given answer
    ''' true if the array is different or if any value has changed to false
    '''</remarks>
    <Runtime.CompilerServices.Extension()> Public Function HasLostAnyQualification(ByVal lOldDict As Dictionary(Of Integer, Struct_LanguageQualificationEntry), ByVal lNewDict As Dictionary(Of Integer, Struct_LanguageQualificationEntry)) As Boolean
        Try
            If lOldDict IsNot Nothing AndAlso lNewDict IsNot Nothing Then
                ' Keys that exist only in lNewDict are never checked. A key missing from lNewDict
                ' makes Item throw, and the Catch turns that into True, so a deleted entry counts
                ' as lost.
                For Each key As Integer In lOldDict.Keys
                    Dim lIsNew? As Boolean = lOldDict.Item(key)?.Qualification > 0
                    ' A key counts as lost only when its old qualification is above zero and its
                    ' new one is zero or below. An old entry of Nothing makes lIsNew Nothing, so
                    ' that key is skipped. A new entry of Nothing gives a Nothing condition, which
                    ' If treats as False.
                    If (lIsNew Is Nothing OrElse lIsNew) AndAlso (lNewDict.Item(key)?.Qualification <= 0 AndAlso lIsNew IsNot Nothing) Then
                        Return True
                    End If
                Next
            Else
                ' A missing dictionary on either side is always treated as a loss.
                Return True
            End If
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
            ' Any failure answers True, so the caller re-checks qualifications rather than miss a
            ' loss.
            Return True
        End Try

        Return False
    End Function

    ''' <summary>
    ''' if an answered entry is deleted than some check is needed if there is still a qualification, optimization for access rights and checking
    ''' </summary>
    ''' <param name="lOldDict">InternalAnswers</param>
    ''' <param name="lNewDict">NewAnswers</param>
    ''' <remarks>Only attend setting false if the setting is true an differs from the already given answer
    ''' true if the array is different or if any value has changed to false
    '''</remarks>
    <Runtime.CompilerServices.Extension()> Public Function HasLostAnyQualification(ByVal lOldDict As Dictionary(Of Integer, Struct_SkillQualificationEntry), ByVal lNewDict As Dictionary(Of Integer, Struct_SkillQualificationEntry)) As Boolean
        Try
            If lOldDict IsNot Nothing AndAlso lNewDict IsNot Nothing Then
                For Each key As Integer In lOldDict.Keys
                    ' Same rule as the language overload, applied to each of the eight channel
                    ' qualification types in turn. The first type that dropped to zero or below
                    ' returns True.
                    Dim lIsNew? As Boolean = lOldDict.Item(key)?.Qualification.Item(SkillQualificationType.WebChat) > 0
                    If (lIsNew Is Nothing OrElse lIsNew) AndAlso (lNewDict.Item(key)?.Qualification.Item(SkillQualificationType.WebChat) <= 0 AndAlso lIsNew IsNot Nothing) Then
                        Return True
                    End If
                    lIsNew = lOldDict.Item(key)?.Qualification.Item(SkillQualificationType.WebCallback) > 0
                    If (lIsNew Is Nothing OrElse lIsNew) AndAlso (lNewDict.Item(key)?.Qualification.Item(SkillQualificationType.WebCallback) <= 0 AndAlso lIsNew IsNot Nothing) Then
                        Return True
                    End If
                    lIsNew = lOldDict.Item(key)?.Qualification.Item(SkillQualificationType.VirtualCall) > 0
                    If (lIsNew Is Nothing OrElse lIsNew) AndAlso (lNewDict.Item(key)?.Qualification.Item(SkillQualificationType.VirtualCall) <= 0 AndAlso lIsNew IsNot Nothing) Then
                        Return True
                    End If
                    lIsNew = lOldDict.Item(key)?.Qualification.Item(SkillQualificationType.PreviewCall) > 0
                    If (lIsNew Is Nothing OrElse lIsNew) AndAlso (lNewDict.Item(key)?.Qualification.Item(SkillQualificationType.PreviewCall) <= 0 AndAlso lIsNew IsNot Nothing) Then
                        Return True
                    End If
                    lIsNew = lOldDict.Item(key)?.Qualification.Item(SkillQualificationType.PredictiveCall) > 0
                    If (lIsNew Is Nothing OrElse lIsNew) AndAlso (lNewDict.Item(key)?.Qualification.Item(SkillQualificationType.PredictiveCall) <= 0 AndAlso lIsNew IsNot Nothing) Then
                        Return True
                    End If
                    lIsNew = lOldDict.Item(key)?.Qualification.Item(SkillQualificationType.InboundCall) > 0
                    If (lIsNew Is Nothing OrElse lIsNew) AndAlso (lNewDict.Item(key)?.Qualification.Item(SkillQualificationType.InboundCall) <= 0 AndAlso lIsNew IsNot Nothing) Then
                        Return True
                    End If
                    lIsNew = lOldDict.Item(key)?.Qualification.Item(SkillQualificationType.Fax) > 0
                    If (lIsNew Is Nothing OrElse lIsNew) AndAlso (lNewDict.Item(key)?.Qualification.Item(SkillQualificationType.Fax) <= 0 AndAlso lIsNew IsNot Nothing) Then
                        Return True
                    End If
                    lIsNew = lOldDict.Item(key)?.Qualification.Item(SkillQualificationType.EMail) > 0
                    If (lIsNew Is Nothing OrElse lIsNew) AndAlso (lNewDict.Item(key)?.Qualification.Item(SkillQualificationType.EMail) <= 0 AndAlso lIsNew IsNot Nothing) Then
                        Return True
                    End If
                Next
            Else
                Return True
            End If
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
            Return True
        End Try

        Return False
    End Function

    ''' <summary>
    ''' Determines the most active line
    ''' </summary>
    ''' <returns>the active, alerting or held line; if none, the line which was last active; nothing if there are no lines</returns>
    <System.Runtime.CompilerServices.Extension()>
    Public Function getMostActiveLine(ByVal Lines As KeyedCollection(Of Line)) As Line
        If Lines IsNot Nothing AndAlso Lines.Count > 0 Then
            Dim LastChannel As Line = Nothing
            For Each lChn In Lines.Values
                ' Unlike getMostActiveChannel, this returns the first Active, Alerting or OnHold
                ' line in enumeration order, with no priority among those three states.
                Select Case lChn.Linestate
                    Case ChannelState.Active
                        Return lChn
                    Case ChannelState.Alerting
                        Return lChn
                    Case ChannelState.OnHold
                        Return lChn
                    Case Else
                        If LastChannel Is Nothing Then
                            LastChannel = lChn
                        Else
                            ' Among the remaining lines the one with the highest Linestate value
                            ' wins; on a tie the earlier line is kept.
                            If LastChannel.Linestate < lChn.Linestate Then
                                LastChannel = lChn
                            End If
                        End If
                End Select
            Next

            Return LastChannel
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Determines the most active channel
    ''' </summary>
    ''' <returns>the active, alerting or held channel; if none, the channel which was last active; nothing if there are no channels</returns>
    <System.Runtime.CompilerServices.Extension()>
    Public Function getMostActiveChannel(ByVal Channels As Dictionary(Of String, Struct_Channel)) As Struct_Channel
        If Channels IsNot Nothing AndAlso Channels.Count > 0 Then
            ' Active wins over Alerting, and Alerting wins over OnHold. Within one state the first
            ' match in dictionary enumeration order is returned, and Dictionary does not guarantee
            ' that order.
            If Channels.Values.FirstOrDefault(Function(C) C.State = ChannelState.Active) IsNot Nothing Then
                Return Channels.Values.FirstOrDefault(Function(C) C.State = ChannelState.Active)
            ElseIf Channels.Values.FirstOrDefault(Function(C) C.State = ChannelState.Alerting) IsNot Nothing Then
                Return Channels.Values.FirstOrDefault(Function(C) C.State = ChannelState.Alerting)
            ElseIf Channels.Values.FirstOrDefault(Function(C) C.State = ChannelState.OnHold) IsNot Nothing Then
                Return Channels.Values.FirstOrDefault(Function(C) C.State = ChannelState.OnHold)
            Else
                Dim LastChannel As Struct_Channel = Nothing
                For Each lChn In Channels.Values
                    If LastChannel Is Nothing Then
                        LastChannel = lChn
                    Else
                        ' The fallback keeps the channel with the highest State value; on a tie
                        ' the earlier channel is kept.
                        If LastChannel.State < lChn.State Then
                            LastChannel = lChn
                        End If
                    End If
                Next
                Return LastChannel
            End If
        Else
            Return Nothing
        End If
    End Function

    ''' <summary>
    ''' Determines the most active channel
    ''' </summary>
    ''' <returns>the active, alerting or held channel; if none, the channel which was last active; nothing if there are no channels</returns>
    ''' <remarks>allows to filter for ChannelTypes</remarks>
    <System.Runtime.CompilerServices.Extension()>
    Public Function getMostActiveChannel(ByVal Channels As Dictionary(Of String, Struct_Channel), ByVal ChannelType As ChannelType) As Struct_Channel
        ' Same priority as the unfiltered overload, restricted to channels whose ChannelType
        ' matches.
        If Channels IsNot Nothing AndAlso Channels.Count > 0 Then
            If Channels.Values.FirstOrDefault(Function(C) C.State = ChannelState.Active AndAlso C.ChannelType = ChannelType) IsNot Nothing Then
                Return Channels.Values.FirstOrDefault(Function(C) C.State = ChannelState.Active AndAlso C.ChannelType = ChannelType)
            ElseIf Channels.Values.FirstOrDefault(Function(C) C.State = ChannelState.Alerting AndAlso C.ChannelType = ChannelType) IsNot Nothing Then
                Return Channels.Values.FirstOrDefault(Function(C) C.State = ChannelState.Alerting AndAlso C.ChannelType = ChannelType)
            ElseIf Channels.Values.FirstOrDefault(Function(C) C.State = ChannelState.OnHold AndAlso C.ChannelType = ChannelType) IsNot Nothing Then
                Return Channels.Values.FirstOrDefault(Function(C) C.State = ChannelState.OnHold AndAlso C.ChannelType = ChannelType)
            Else
                Dim LastChannel As Struct_Channel = Nothing
                For Each lChn In Channels.Values
                    ' Only channels of the requested type take part in the fallback, so the result
                    ' is Nothing when the dictionary holds no channel of that type.
                    If lChn.ChannelType = ChannelType Then
                        If LastChannel Is Nothing Then
                            LastChannel = lChn
                        Else
                            If LastChannel.State < lChn.State Then
                                LastChannel = lChn
                            End If
                        End If
                    End If
                Next
                Return LastChannel
            End If
        Else
            Return Nothing
        End If
    End Function
End Module
