' Answers whether a package includes a feature by scanning PackageMappings.Mappings; every mapping
' for that package is checked, and no match or any error gives False.
Imports wellevex.LicensingFramework
Imports VellaTo

Public Module Helper

    Public Function checkPackageHasFeature(ByVal Package As PackageType, ByVal Feature As FeatureType) As Boolean

        Try

            For Each P As PackageMapping In PackageMappings.Mappings
                If P.Package = Package Then
                    For Each F As FeatureType In P.Features
                        If F = Feature Then
                            Return True
                        End If
                    Next
                End If
            Next

        Catch ex As Exception
            GeneralTrace.Trace.Error(ex)
        End Try

        Return False
    End Function
End Module
