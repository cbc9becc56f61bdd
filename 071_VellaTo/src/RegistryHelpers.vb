' Reads and writes string and integer option values under a fixed
' Software\<vendor>\<product>\<RegistryPath>\Current\Options key, below a root key that the caller
' passes to the constructor. RegistryManager takes that root key as StartPath and disposes it in
' Dispose. When StartPath is Nothing, reads return defaults and writes do nothing. The containsKey
' helper looks up a subkey name without regard to case.
Imports System.Runtime.InteropServices
Imports Microsoft.Win32

Public Module registryManagerExtensions

    ''' <summary>
    ''' Looks only at the direct subkeys of Registry, comparing names case-insensitively, so
    ''' "Options" matches "OPTIONS". Any exception, such as a Nothing key or denied access, ends in
    ''' False.
    ''' </summary>
    Public Function containsKey(Registry As RegistryKey, Key As String) As Boolean
        Try
            For Each k In Registry.GetSubKeyNames
                If String.Compare(k, Key, True) = 0 Then Return True
            Next
        Catch ex As Exception

        End Try
        Return False
    End Function

End Module


Public Class RegistryManager
    Implements IDisposable

    Private StartPath As RegistryKey = Nothing
    Private RegistryPath As RegistryPath
    Private _disposed As Boolean = False

    ''' <summary>
    ''' CreateSubKey creates the Options\subPath key if it is missing, so even a read here can write
    ''' to the registry. The result is the full key name, not a value.
    ''' </summary>
    Default Public ReadOnly Property Path(subPath As String) As String
        Get
            Return StartPath.CreateSubKey("Software\" & "wellevex Limited" & "\" & "myContactCenter" & "\" & RegistryPath.ToString & "\Current\Options\" & subPath, RegistryKeyPermissionCheck.ReadWriteSubTree).ToString
        End Get
    End Property

#Region "Value Read/Write"

    Public Property [String](ValueName As String) As String
        Get
            ' When StartPath is Nothing or the Options key is missing, the getter returns
            ' String.Empty.
            If StartPath IsNot Nothing Then
                Dim Key As RegistryKey = StartPath.OpenSubKey("Software\" & "wellevex Limited" & "\" & "myContactCenter" & "\" & RegistryPath.ToString & "\Current\Options\")
                If Key IsNot Nothing Then
                    GeneralTrace.Trace.Verbose("Read from ", Key, " Value: ", Key.GetValue(ValueName))
                    Return CStr(Key.GetValue(ValueName))
                End If
            End If
            Return String.Empty
        End Get
        Set(value As String)
            If StartPath IsNot Nothing Then
                ' A null or empty string is never written, so this setter cannot clear an existing
                ' value.
                If Not String.IsNullOrEmpty(value) Then
                    Dim Key As RegistryKey = StartPath.CreateSubKey("Software\" & "wellevex Limited" & "\" & "myContactCenter" & "\" & RegistryPath.ToString & "\Current\Options\", RegistryKeyPermissionCheck.ReadWriteSubTree)
                    If Key IsNot Nothing Then
                        Key.SetValue(ValueName, value)
                        Key.Close()
                    End If
                End If
            End If
        End Set
    End Property


    ''' <summary>
    ''' CInt of a missing value gives 0. When StartPath or the Options key is missing, the getter
    ''' falls through and returns the default 0.
    ''' </summary>
    Public Property [Integer](ValueName As String) As Integer
        Get
            If StartPath IsNot Nothing Then
                Dim Key As RegistryKey = StartPath.OpenSubKey("Software\" & "wellevex Limited" & "\" & "myContactCenter" & "\" & RegistryPath.ToString & "\Current\Options\")
                If Key IsNot Nothing Then
                    Return CInt(Key.GetValue(ValueName))
                Else

                End If
            Else

            End If
        End Get
        Set(value As Integer)
            If StartPath IsNot Nothing Then
                ' An Integer passed to SetValue is stored as a DWORD value.
                Dim Key As RegistryKey = StartPath.CreateSubKey("Software\" & "wellevex Limited" & "\" & "myContactCenter" & "\" & RegistryPath.ToString & "\Current\Options\", RegistryKeyPermissionCheck.ReadWriteSubTree)
                If Key IsNot Nothing Then
                    ' Traces the value that exists before it is overwritten.
                    GeneralTrace.Trace.Verbose("Read from ", Key, " Value: ", Key.GetValue(ValueName))
                    Key.SetValue(ValueName, value)
                End If
            End If
        End Set
    End Property

#End Region


#Region "IDisposable Support"

    ' This code added by Visual Basic to correctly implement the disposable pattern.
    Protected Overridable Sub Dispose(disposing As Boolean)
        ' Only the root key passed to the constructor is released. Callers must not keep using
        ' that key after disposing this manager.
        Try
            If Not Me._disposed Then

                ' If disposing equals true, Dispose() method called from consumer
                If disposing Then
                    ' Clearing StartPath makes later reads return defaults and later writes do
                    ' nothing.
                    If StartPath IsNot Nothing Then
                        StartPath.Dispose()
                        StartPath = Nothing
                    End If
                Else
                    ' If disposing equals false, the Dispose() method has been called 
                    ' by the runtime from inside the finalizer and only unmanaged 
                    ' resources may be disposed of here.
                End If

                ' Note disposing has been done.
                _disposed = True
            End If
        Catch ex As Exception

        End Try
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(disposing As Boolean) above.
        Try
            Dispose(True)
            GC.SuppressFinalize(Me)
        Catch ex As Exception

        End Try
    End Sub

#End Region


    ''' <summary>
    ''' If Path is Nothing, Path.ToString throws before either field is assigned. The error is
    ''' traced and StartPath stays Nothing.
    ''' </summary>
    Public Sub New(Path As RegistryKey, RegistryPath As RegistryPath)
        Try
            GeneralTrace.Trace.Verbose("Open Registry on ", Path.ToString, " with Path ", RegistryPath.ToString)
            Me.StartPath = Path
            Me.RegistryPath = RegistryPath
        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try
    End Sub

End Class
