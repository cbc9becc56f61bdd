' Holds package mappings, with an Add overload that builds each mapping from a package version,
' package and features, and refuses a second entry with the same version and package pair.
Imports wellevex.Tracing
Imports wellevex.Versioning


Public Class PackageMappingList
	Inherits List(Of PackageMapping)

	''' <summary>
	''' Adds a new <see cref="PackageMapping"/>.
	''' </summary>
	''' <param name="packageVersion"></param>
	''' <param name="package"></param>
	''' <param name="features"></param>
	Public Overloads Sub Add(packageVersion As Byte, package As PackageType, features() As FeatureType)
		' Throws before anything is added, so a duplicate pair leaves the list unchanged; entries
		' that differ only in their features still count as duplicates.
		If Me.Any(Function(listEntry)
						Return listEntry.PackageVersion = packageVersion AndAlso listEntry.Package = package
					End Function) Then Throw New ArgumentException("Can NOT add package version / package pair. It already exists one.")

		MyBase.Add(New PackageMapping(packageVersion, package, features))
	End Sub
End Class
