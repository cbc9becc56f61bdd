' A protobuf-serializable conversation-class filter record, with a string key built from its ID.
Imports VellaTo.GeneralDefinitions

Namespace GeneralDefinitions
#Region "Public Structures"

  <Serializable>
  <protobuf.ProtoContract>
  <protobuf.ProtoSerializeInheritedAsBase>
  Public Class Struct_ConversationClassFilter
    Implements wellevex.IHasStringKey

    <protobuf.ProtoMember(1)>
    Public Property ID As Integer

    <protobuf.ProtoMember(2)>
    Public Property RegExpression As String

    <protobuf.ProtoMember(3)>
    Public Property Description As String

    <protobuf.ProtoMember(4)>
    Public Property Name As String

    <protobuf.ProtoMember(5)>
    Public Property ConversationClass As Integer

    ''' <summary>
    ''' Alias that reads and writes ConversationClass, so setting either changes both; without a
    ''' ProtoMember tag it is not serialized separately.
    ''' </summary>
    <Obsolete>
    Public Property ContactClass As Integer
      Get
        Return ConversationClass
      End Get
      Set(value As Integer)
        ConversationClass = value
      End Set
    End Property

    Public ReadOnly Property Key As String Implements wellevex.IHasStringKey.Key
      Get
        ' CStr of ID, e.g. ID 42 gives the key "42".
        Return CStr(ID)
      End Get
    End Property
  End Class
#End Region

End Namespace
