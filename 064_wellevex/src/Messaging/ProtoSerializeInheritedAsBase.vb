Namespace Global.ProtoBuf

    ''' <summary>
    ''' Marks a class whose instances protobuf-net writes as their nearest base class that has a
    ''' ProtoContract: a derived class that adds only local state (a server-side subclass, an
    ''' entity subclass) travels with its base's members and tags and is read back as the base.
    ''' A marked class without such a base is written as itself. The meaning is given by
    ''' wellevex.Messaging.InheritedAsBase, which registers every marked type with the protobuf-net
    ''' model.
    ''' </summary>
    <AttributeUsage(AttributeTargets.Class, AllowMultiple:=False, Inherited:=True)>
    Public NotInheritable Class ProtoSerializeInheritedAsBaseAttribute
        Inherits Attribute
    End Class

End Namespace
