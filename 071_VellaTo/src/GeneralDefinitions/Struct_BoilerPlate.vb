' Holds a protobuf-serialized boilerplate text with per-language content and preview text,
' per-channel skill lists, and per-language weighted regex filters. Ranking depends on shared
' state. A caller sets the shared Message and Language, then each instance's MatchLevel scores
' itself against them, and CompareTo orders instances by that score. Because of this, the shared
' pair must be set before sorting. ActiveFor tells whether a channel and skill combination is
' enabled, and Update copies configuration from another instance.
Imports System.Collections.Generic
Imports System.Linq
Imports wellevex
Imports VellaTo.GeneralEnums
Namespace GeneralDefinitions
    <ProtoBuf.ProtoContract()>
    <Serializable>
    <ProtoBuf.ProtoSerializeInheritedAsBase>
    Public Class Struct_BoilerPlate
        Implements IComparable, IHasStringKey

        <ProtoBuf.ProtoMember(1)>
        Public Property ID As Integer

        Public Property Description As String
            Get
                ' A null or empty backing value is returned as String.Empty, so callers never see
                ' Nothing.
                If String.IsNullOrEmpty(_Description) Then Return String.Empty
                Return _Description
            End Get
            Set(value As String)
                _Description = value
            End Set
        End Property

        ''' <summary>
        ''' Private backing property serialized as member 2; Description itself has no member
        ''' number.
        ''' </summary>
        <ProtoBuf.ProtoMember(2)>
        Private Property _Description As String

        '3.2.8194
        <ProtoBuf.ProtoMember(3)>
        Public Property Name As String

        <ProtoBuf.ProtoMember(4)>
        Public Property Content As New Dictionary(Of Struct_Language, String)

        <ProtoBuf.ProtoMember(5)>
        Public Property SkillChannelMap As New Dictionary(Of ChannelType, List(Of Struct_Skill))

        <ProtoBuf.ProtoMember(6)>
        Public Property BestMatchFilterList As New Dictionary(Of Struct_Language, List(Of struct_BoilerPlateFilterEntry))

        <ProtoBuf.ProtoMember(7)>
        Public Property PreviewContent As New Dictionary(Of Struct_Language, String)

        Public ReadOnly Property Key As String Implements IHasStringKey.Key
            Get
                ' The Integer ID is converted implicitly to text, so ID 42 gives the key "42".
                Return ID
            End Get
        End Property

        Default Public ReadOnly Property ActiveFor(Channel As ChannelType, Skill As Struct_Skill) As Boolean
            Get
                Try
                    ' Contains uses the list's default equality for Struct_Skill. Any exception
                    ' here is swallowed and reported as False.
                    If SkillChannelMap IsNot Nothing AndAlso SkillChannelMap.ContainsKey(Channel) AndAlso SkillChannelMap(Channel) IsNot Nothing AndAlso SkillChannelMap(Channel).Contains(Skill) Then
                        Return True
                    End If
                Catch ex As Exception
                End Try
                Return False
            End Get
        End Property

        ''' <summary>
        ''' Shared by all instances; MatchLevel reads Message and Language, so changing either one
        ''' changes every instance's score.
        ''' </summary>
        Public Shared Property Message As String


        Public Shared Property Language As Struct_Language

        Public Overrides Function ToString() As String
            Return Name
        End Function

        ''' <summary>
        ''' Cache of the last pair seen. Because VB treats Nothing and empty strings as equal, a
        ''' first read while Message is Nothing and Language is Nothing returns the cached 0 without
        ''' evaluating any filter.
        ''' </summary>
        Dim LastMessage As String = String.Empty
        Dim LastMatchLevel As Integer
        <NonSerialized>
        Dim LastLanguage As Struct_Language

        ''' <summary>
        ''' Recalculated when Message or Language differs from the last pair seen. Otherwise the
        ''' cached value is returned. The score is the sum of Relevance over the filters that
        ''' match, compared in upper case. Example: filters with relevance 3 and 5 both match,
        ''' giving 8.
        ''' </summary>
        Public ReadOnly Property MatchLevel As Integer
            Get
                If LastMessage <> Message OrElse Not Object.Equals(LastLanguage, Language) Then
                    LastMessage = Message
                    LastLanguage = Language
                    If BestMatchFilterList IsNot Nothing AndAlso BestMatchFilterList.Count > 0 Then
                        Dim Level As Integer = 0
                        If BestMatchFilterList.ContainsKey(Language) Then
                            For Each Entry In BestMatchFilterList(Language)
                                ' Both sides are upper-cased, so matching ignores case; a filter
                                ' that does not match adds 0.
                                Level += If(RegExParser.RegExpressionMatches(Message.ToUpper, Entry.Filter.ToUpper), Entry.Relevance, 0)
                            Next
                        End If
                        LastMatchLevel = Level
                        Return Level
                    Else
                        LastMatchLevel = 0
                        Return 0
                    End If
                Else
                    Return LastMatchLevel
                End If
            End Get
        End Property

        ''' <summary>
        ''' Ascending by MatchLevel, so a default sort puts the best match last. Throws for another
        ''' type; returns 0 when obj is this same instance.
        ''' </summary>
        Function CompareTo(obj As Object) As Integer Implements IComparable.CompareTo
            If obj Is Me Then Return 0
            ' Uses an exact type test, so an instance of a derived class falls through to the
            ' exception; a null obj throws on GetType.
            If obj.GetType Is GetType(Struct_BoilerPlate) AndAlso obj IsNot Me Then
                If MatchLevel < CType(obj, Struct_BoilerPlate).MatchLevel Then
                    Return -1
                ElseIf MatchLevel = CType(obj, Struct_BoilerPlate).MatchLevel Then
                    Return 0
                Else
                    Return 1
                End If
            Else
                Throw New Exception("Incompatible object types")
            End If
        End Function

#Region "UNBOUND.MANUAL"
        ''' <summary>
        '''  Updates the current object from another Instance
        ''' </summary>
        ''' <param name="data">Object to Update from</param>
        ''' <remarks></remarks>
        Public Sub Update(data As Struct_BoilerPlate)
            If data Is Nothing Then Return
            Dim From As Struct_BoilerPlate = CType(data, Struct_BoilerPlate)
            ' Dictionaries are assigned by reference, so both instances then share them.
            ' PreviewContent and the MatchLevel cache are left as they were.
            BestMatchFilterList = From.BestMatchFilterList
            Content = From.Content
            Description = From.Description
            ID = From.ID
            Name = From.Name
            SkillChannelMap = From.SkillChannelMap
            From = Nothing
        End Sub
#End Region
    End Class
End Namespace

'.NET.Struct_BoilerPlate.vb
