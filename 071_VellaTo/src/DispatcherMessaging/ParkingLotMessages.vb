Imports ProtoBuf
Namespace DispatcherMessaging
#Region "Parking Lot Messaging"

#End Region

End Namespace
