' Pairs a file name with the index of an icon stored in that file.
Namespace FileTypeAndIcon
Public Structure EmbeddedIconInfo
  Public FileName As String
  Public IconIndex As Integer
End Structure
End Namespace
