' Defines protobuf contracts for an agent's user interface: layouts stored as opaque byte arrays,
' plus menu visibility flags and a per-channel map from template types to integer ids. Every
' layout setter ignores null or zero-length arrays, so a stored layout keeps its last non-empty
' value. The obsolete Contact* properties carry no ProtoMember attribute and forward to the
' Conversation* properties, which own member numbers 2 and 4. Templates keeps a nested dictionary,
' keyed first by channel and then by template type. It is filled whole per channel with
' AddChannelMapping, or one entry at a time with AddChannelTemplate, and read back with
' GetMapping.
Imports protobuf
Namespace GeneralDefinitions
    <ProtoContract()>
    Public Class Struct_AgentControlLayouts
        ''' <summary>
        ''' Backing field for member 1; it stays Nothing until a non-empty array is assigned.
        ''' </summary>
        Private _AlarmGridLayout As Byte()

        <ProtoMember(1)>
        Public Property AlarmGridLayout As Byte()
            Get
                Return _AlarmGridLayout
            End Get
            Set(ByVal value As Byte())
                ' A null or empty value is silently dropped, so the property cannot be cleared
                ' through this setter.
                If value IsNot Nothing AndAlso value.Length > 0 Then
                    _AlarmGridLayout = value
                End If
            End Set
        End Property

        Private _ConversationGridLayout As Byte()

        ''' <summary>
        ''' renamed to ConversationGridLayout in order to serve new multichannel
        ''' requirements
        ''' </summary>
        ''' <value>not in use anymore for reading protobuf data</value>
        ''' <returns>not in use anymore for reading protobuf data</returns>
        ''' <remarks></remarks>
        <Obsolete> Public Property ContactGridLayout As Byte()
            Get
                Return ConversationGridLayout
            End Get
            Set(ByVal value As Byte())
                ' Writing through the alias goes through the same non-empty guard as
                ' ConversationGridLayout.
                ConversationGridLayout = value
            End Set
        End Property
        <ProtoMember(2)> Public Property ConversationGridLayout As Byte()
            Get
                Return _ConversationGridLayout
            End Get
            Set(ByVal value As Byte())
                ' Same rule as the other layouts: a null or empty value leaves the previous bytes
                ' in place.
                If value IsNot Nothing AndAlso value.Length > 0 Then
                    _ConversationGridLayout = value
                End If
            End Set
        End Property

        Private _AgentGridLayout As Byte()

        <ProtoMember(3)>
        Public Property AgentGridLayout As Byte()
            Get
                Return _AgentGridLayout
            End Get
            Set(ByVal value As Byte())
                If value IsNot Nothing AndAlso value.Length > 0 Then
                    _AgentGridLayout = value
                End If
            End Set
        End Property

        Private _ConversationAttachedDataGridLayout As Byte()
        ''' <summary>
        ''' Obsolete alias with no member number; only ConversationAttachedDataGridLayout is
        ''' serialized, as member 4.
        ''' </summary>
        <Obsolete> Public Property ContactAttachedDataGridLayout As Byte()
            Get
                Return ConversationAttachedDataGridLayout
            End Get
            Set(ByVal value As Byte())
                ConversationAttachedDataGridLayout = value
            End Set
        End Property
        ''' <summary>
        ''' Stores the bytes that the obsolete ContactAttachedDataGridLayout alias also reads and
        ''' writes.
        ''' </summary>
        <ProtoMember(4)> Public Property ConversationAttachedDataGridLayout As Byte()
            Get
                Return _ConversationAttachedDataGridLayout
            End Get
            Set(ByVal value As Byte())
                If value IsNot Nothing AndAlso value.Length > 0 Then
                    _ConversationAttachedDataGridLayout = value
                End If
            End Set
        End Property

        Private _ChartLayout As Byte()

        <ProtoMember(5)>
        Public Property ChartLayout As Byte()
            Get
                Return _ChartLayout
            End Get
            Set(ByVal value As Byte())
                If value IsNot Nothing AndAlso value.Length > 0 Then
                    _ChartLayout = value
                End If
            End Set
        End Property

        Private _ControlsLayout As Byte()

        <ProtoMember(6)>
        Public Property ControlsLayout As Byte()
            Get
                Return _ControlsLayout
            End Get
            Set(ByVal value As Byte())
                If value IsNot Nothing AndAlso value.Length > 0 Then
                    _ControlsLayout = value
                End If
            End Set
        End Property

        ''' <summary>
        ''' The three menu flags are plain auto-properties and default to False.
        ''' </summary>
        <ProtoMember(7)>
        Public Property ChartMenuVisible As Boolean

        <ProtoMember(8)>
        Public Property EMailMenuVisible As Boolean

        <ProtoMember(9)>
        Public Property WebChatMenuVisible As Boolean

        Private _SkillSetControlLayout As Byte()

        <ProtoMember(10)>
        Public Property SkillSetControlLayout As Byte()
            Get
                Return _SkillSetControlLayout
            End Get
            Set(ByVal value As Byte())
                If value IsNot Nothing AndAlso value.Length > 0 Then
                    _SkillSetControlLayout = value
                End If
            End Set
        End Property

        Private _LanguageSetControlLayout As Byte()

        <ProtoMember(11)>
        Public Property LanguageSetControlLayout As Byte()
            Get
                Return _LanguageSetControlLayout
            End Get
            Set(ByVal value As Byte())
                If value IsNot Nothing AndAlso value.Length > 0 Then
                    _LanguageSetControlLayout = value
                End If
            End Set
        End Property

        Public Overrides Function ToString() As String
            ' Lines are listed alphabetically, not by member number. An unset array makes ?.Length
            ' yield Nothing, which String.Format prints as empty text, giving for example
            ' "ChartLayout has byte count: " with no number.
            Dim txt As String = String.Empty

            txt = txt & String.Format("AgentGridLayout has byte count: {0}{1}", AgentGridLayout?.Length, vbNewLine)
            txt = txt & String.Format("AlarmGridLayout has byte count: {0}{1}", AlarmGridLayout?.Length, vbNewLine)
            txt = txt & String.Format("ChartLayout has byte count: {0}{1}", ChartLayout?.Length, vbNewLine)
            txt = txt & String.Format("ChartMenuVisible has boolean: {0}{1}", ChartMenuVisible, vbNewLine)
            txt = txt & String.Format("ControlsLayout has byte count: {0}{1}", ControlsLayout?.Length, vbNewLine)
            txt = txt & String.Format("ConversationAttachedDataGridLayout has byte count: {0}{1}", ConversationAttachedDataGridLayout?.Length, vbNewLine)
            txt = txt & String.Format("ConversationGridLayout has byte count: {0}{1}", ConversationGridLayout?.Length, vbNewLine)
            txt = txt & String.Format("EMailMenuVisible has boolean: {0}{1}", EMailMenuVisible, vbNewLine)
            txt = txt & String.Format("LanguageSetControlLayout has byte count: {0}{1}", LanguageSetControlLayout?.Length, vbNewLine)
            txt = txt & String.Format("SkillSetControlLayout has byte count: {0}{1}", SkillSetControlLayout?.Length, vbNewLine)
            txt = txt & String.Format("WebChatMenuVisible has boolean: {0}{1}", WebChatMenuVisible, vbNewLine)

            Return txt
        End Function

    End Class

    <ProtoBuf.ProtoContract()>
    Public Class Templates
        ''' <summary>
        ''' Private field serialized as member 1; each channel maps template types to an integer id.
        ''' </summary>
        <ProtoBuf.ProtoMember(1)>
        Private Mapping As New Dictionary(Of GeneralEnums.ChannelType, Dictionary(Of TemplateType, Integer))

        Public Sub AddChannelMapping(Channeltype As GeneralEnums.ChannelType, Mapping As Dictionary(Of TemplateType, Integer))
            ' Replaces the whole inner dictionary for the channel with the caller's own instance,
            ' so later changes the caller makes to it show up here.
            If Me.Mapping.ContainsKey(Channeltype) Then
                Me.Mapping(Channeltype) = Mapping
            Else
                Me.Mapping.Add(Channeltype, Mapping)
            End If
        End Sub

        Public Sub AddChannelTemplate(Channeltype As GeneralEnums.ChannelType, Type As TemplateType, Boilerplate As Integer)
            ' Adds or overwrites a single entry, and creates the inner dictionary the first time a
            ' channel is used.
            If Mapping.ContainsKey(Channeltype) Then
                If Mapping(Channeltype).ContainsKey(Type) Then
                    Mapping(Channeltype)(Type) = Boilerplate
                Else
                    Mapping(Channeltype).Add(Type, Boilerplate)
                End If
            Else
                Mapping.Add(Channeltype, New Dictionary(Of TemplateType, Integer) From {{Type, Boilerplate}})
            End If
        End Sub

        Public Function GetMapping(ChannelType As GeneralEnums.ChannelType) As Dictionary(Of TemplateType, Integer)
            ' Returns the stored inner dictionary itself, so edits by the caller change this
            ' mapping; returns Nothing for an unknown channel.
            If Mapping IsNot Nothing AndAlso Mapping.ContainsKey(ChannelType) Then
                Return Mapping(ChannelType)
            End If
            Return Nothing
        End Function

        ''' <summary>
        ''' In an Integer function, Return Nothing yields 0, so an unknown channel or template type
        ''' returns the same value as a stored 0.
        ''' </summary>
        Public Function GetMapping(ChannelType As GeneralEnums.ChannelType, TemplateType As TemplateType) As Integer
            If Mapping IsNot Nothing AndAlso Mapping.ContainsKey(ChannelType) Then
                If Mapping(ChannelType).ContainsKey(TemplateType) Then
                    Return Mapping(ChannelType)(TemplateType)
                End If
                Return Nothing
            Else
                Return Nothing
            End If
        End Function
    End Class
End Namespace
