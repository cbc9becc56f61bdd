''' <summary>
''' Ties a package type and package version to a non-empty feature array; the constructor throws for
''' a negative package or for a null or empty array. Equality compares the version, the package and
''' the features sorted by value, so {A,B} equals {B,A} while {A,A,B} differs from {A,B}. Two
''' Nothing operands are equal, and one Nothing operand gives False. Equals casts with TryCast, so a
''' non-PackageMapping argument compares as Nothing and yields False, and any exception also yields
''' False.
''' </summary>
Public Class PackageMapping
    Public ReadOnly Property PackageVersion As Byte
    Public ReadOnly Property Package As PackageType
    Public ReadOnly Property Features As FeatureType()

    Public Sub New(packageVersion As Byte, package As PackageType, features As FeatureType())
        If package < 0 Then Throw New ArgumentOutOfRangeException(NameOf(package))

        If features Is Nothing Then
            Throw New ArgumentException("The feature list is nothing.")
        ElseIf features.Count = 0 Then
            Throw New ArgumentException("The feature list is empty.")
        End If

        Me.PackageVersion = packageVersion
        Me.Package = package
        Me.Features = features
    End Sub

    Public Overloads Overrides Function Equals(obj As Object) As Boolean
        Try
            Return Me = TryCast(obj, PackageMapping)
        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Shared Operator =(objA As PackageMapping, objB As PackageMapping) As Boolean
        Try
            If objA IsNot Nothing AndAlso objB IsNot Nothing Then
                Return objA.PackageVersion = objB.PackageVersion AndAlso
                       objA.Package = objB.Package AndAlso
                       objA.Features.OrderBy(Function(featureType As FeatureType) featureType).SequenceEqual(objB.Features.OrderBy(Function(featureType As FeatureType) featureType))
            Else
                Return objA Is Nothing AndAlso objB Is Nothing
            End If
        Catch ex As Exception
            Return False
        End Try
    End Operator

    Public Shared Operator <>(objA As PackageMapping, objB As PackageMapping) As Boolean
        Return Not objA = objB
    End Operator
End Class
