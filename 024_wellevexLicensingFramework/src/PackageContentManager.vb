Imports wellevex.Tracing
Imports wellevex.Versioning

Imports System.Reflection

Imports ProtoBuf

''' <summary>
''' Determines the features of each package.
''' </summary>
<ProtoContract> Public Class PackageContentManager
	''' <summary>
	''' Contains the trace object for this module.
	''' </summary>
	''' <remarks></remarks>
	Private ReadOnly Trace As New Trace(TraceFacilities.LicensingTraceFacility, TraceSwitches.LicensingTraceSwitch, AssemblyChecker.GetAssemblyVersion(Assembly.GetExecutingAssembly()))

    ''' <summary>
    ''' Keyed by package, so each package holds one mapping regardless of its version.
    ''' </summary>
    <ProtoMember(1)> Private ReadOnly _packageMappings As Dictionary(Of PackageType, PackageMapping)

    Friend ReadOnly Property PackageMappings As IEnumerable(Of PackageMapping)
        Get
            ' Returns an empty sequence rather than Nothing when no mappings were set.
            Return If(_packageMappings IsNot Nothing, _packageMappings.Values.AsEnumerable(), New PackageMapping() {})
        End Get
    End Property

	''' <summary>
	''' Initializes a new instance of <see cref="PackageContentManager"/> without <see cref="PackageMapping"/>s. (Serialization purposes only.)
	''' </summary>
	Private Sub New()
	End Sub

	''' <summary>
	''' Initializes a new instance of <see cref="PackageContentManager"/> for handling contents of the given <paramref name="packageMappings"/>.
	''' </summary>
    ''' <param name="packageMappings"></param>
	Public Sub New(packageMappings As IEnumerable(Of PackageMapping))
		If packageMappings Is Nothing Then Throw New ArgumentNullException("packageMappings")

        ' ToDictionary throws an ArgumentException if two mappings share a package, even if their
        ' PackageVersion values differ.
        _packageMappings = packageMappings.ToDictionary(Function(mapping) mapping.Package, Function(mapping) mapping)
    End Sub

	''' <summary>
	''' Retrieves the features contained in the <paramref name="package"/>.
	''' </summary>
	''' <param name="package">The package.</param>
	''' <returns></returns>
	Public Function GetFeatures(package As PackageType) As IEnumerable(Of FeatureType)
		Try
            If _packageMappings IsNot Nothing Then
                Dim packageMapping As PackageMapping = Nothing

                ' An unknown package yields an empty array, never Nothing.
                Return If(_packageMappings.TryGetValue(package, packageMapping), packageMapping.Features, New FeatureType() {})
            End If
        Catch ex As Exception
			Trace.Error(ex)
		End Try

        Return New FeatureType() {}
    End Function
End Class
