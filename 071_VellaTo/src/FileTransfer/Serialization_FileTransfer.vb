Imports VellaTo.GeneralDefinitions

Namespace FileTransfer
End Namespace
