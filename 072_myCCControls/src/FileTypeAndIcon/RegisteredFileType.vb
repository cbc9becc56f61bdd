Imports Microsoft.Win32
Imports System.Runtime.InteropServices

Namespace FileTypeAndIcon
''' <summary>
''' The file types registered under HKEY_CLASSES_ROOT and the icons they name, for the attachment
''' list of the e-mail form.
''' </summary>
Public Class RegisteredFileType

  <DllImport("shell32.dll", CharSet:=CharSet.Auto)>
  Private Shared Function ExtractIconEx(lpszFile As String, nIconIndex As Integer, phiconLarge As IntPtr(), phiconSmall As IntPtr(), nIcons As Integer) As Integer
  End Function

  <DllImport("user32.dll")>
  Private Shared Function DestroyIcon(hIcon As IntPtr) As Boolean
  End Function

  ''' <summary>
  ''' Maps each registered extension (".pdf") to the DefaultIcon entry of its file class
  ''' ("path,index").
  ''' </summary>
  Public Shared Function GetFileTypeAndIcon() As Hashtable
    Dim iconsInfo As New Hashtable()
    Try
      Dim root As RegistryKey = Registry.ClassesRoot
        For Each keyName As String In root.GetSubKeyNames()
          If String.IsNullOrEmpty(keyName) OrElse Not keyName.StartsWith(".") Then Continue For
          Using extKey As RegistryKey = root.OpenSubKey(keyName)
            If extKey Is Nothing Then Continue For
            Dim fileClass As String = TryCast(extKey.GetValue(""), String)
            If String.IsNullOrEmpty(fileClass) Then Continue For
            Using iconKey As RegistryKey = root.OpenSubKey(fileClass & "\DefaultIcon")
              If iconKey Is Nothing Then Continue For
              Dim iconEntry As String = TryCast(iconKey.GetValue(""), String)
              If Not String.IsNullOrEmpty(iconEntry) Then iconsInfo(keyName) = iconEntry.Replace("""", "")
            End Using
          End Using
        Next
    Catch ex As Exception
      ControlsTrace.Trace.Error(ex)
    End Try
    Return iconsInfo
  End Function

  ''' <summary>
  ''' Loads the icon that a DefaultIcon entry ("path,index") names, large or small.
  ''' </summary>
  Public Shared Function ExtractIconFromFile(fileAndParam As String, isLarge As Boolean) As Icon
    Dim embeddedIcon As EmbeddedIconInfo = GetEmbeddedIconInfo(fileAndParam)
    Try
      Dim iconHandles(0) As IntPtr
      Dim readIconCount As Integer
      If isLarge Then
        readIconCount = ExtractIconEx(embeddedIcon.FileName, embeddedIcon.IconIndex, iconHandles, Nothing, 1)
      Else
        readIconCount = ExtractIconEx(embeddedIcon.FileName, embeddedIcon.IconIndex, Nothing, iconHandles, 1)
      End If
      If readIconCount > 0 AndAlso iconHandles(0) <> IntPtr.Zero Then
        Dim extracted As Icon = CType(Icon.FromHandle(iconHandles(0)).Clone(), Icon)
        DestroyIcon(iconHandles(0))
        Return extracted
      End If
      Return Nothing
    Catch ex As Exception When TypeOf ex Is DllNotFoundException OrElse TypeOf ex Is EntryPointNotFoundException
      ' Without the Windows shell the file's own associated icon is taken.
      If IO.File.Exists(embeddedIcon.FileName) Then Return Icon.ExtractAssociatedIcon(embeddedIcon.FileName)
      Return Nothing
    End Try
  End Function

  ''' <summary>
  ''' Splits "path,index" into the file name and the icon index (0 when none is given).
  ''' </summary>
  Private Shared Function GetEmbeddedIconInfo(fileAndParam As String) As EmbeddedIconInfo
    Dim embeddedIcon As New EmbeddedIconInfo()
    If String.IsNullOrEmpty(fileAndParam) Then Return embeddedIcon
    Dim commaIndex As Integer = fileAndParam.LastIndexOf(","c)
    Dim index As Integer
    If commaIndex > 0 AndAlso Integer.TryParse(fileAndParam.Substring(commaIndex + 1).Trim(), index) Then
      embeddedIcon.FileName = Environment.ExpandEnvironmentVariables(fileAndParam.Substring(0, commaIndex).Trim())
      embeddedIcon.IconIndex = index
    Else
      embeddedIcon.FileName = Environment.ExpandEnvironmentVariables(fileAndParam.Trim())
    End If
    Return embeddedIcon
  End Function

End Class
End Namespace
