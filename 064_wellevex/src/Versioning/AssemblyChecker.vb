Imports System.Reflection
Imports wellevex.Tracing.TraceObjects

Namespace Versioning

    Public Module AssemblyChecker
        Public Function GetAssemblyVersion() As VersionNumber
            Try

                ' GetCallingAssembly resolves to whichever assembly called this overload.
                Return GetAssemblyVersion(Assembly.GetCallingAssembly())

            Catch ex As Exception
                DefaultTrace.[Error](ex)
            End Try
            Return New VersionNumber
        End Function

        Public Function GetAssemblyVersion(ByVal assembly As Assembly) As VersionNumber
            Return New VersionNumber(assembly)
        End Function

    End Module

End Namespace
