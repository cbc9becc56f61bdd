' Is the plain usage record that the cache encrypts for storage and decrypts on load: a month and
' year taken from a date, a feature type, the highest booked count and the users. Month, year and
' feature type are fixed at construction, while the count and the users stay settable. Equality
' compares all five values and treats the user lists as unordered.
Imports System.Collections.Generic
Imports ProtoBuf
Imports wellevex.Util
Imports VellaTo

<ProtoContractAttribute()>
Public Class UsageTrackingEntry
    <ProtoMember(1)> Public ReadOnly Month As Integer
    <ProtoMember(2)> Public ReadOnly Year As Integer
    <ProtoMember(3)> Public ReadOnly FeatureType As FeatureType

    Public Property MaxNumberOfBookedLicenses() As Integer
        Get
            Return _maxNumberOfBookedLicenses
        End Get
        Set(value As Integer)
            ' A negative value is stored as 0, so -3 becomes 0.
            _maxNumberOfBookedLicenses = Math.Max(0, value)
        End Set
    End Property
    <ProtoMember(4)> Private _maxNumberOfBookedLicenses As Integer

    <ProtoMember(5)> Public Property FeatureUserIdentifiers As IEnumerable(Of String)

    Public Sub New(monthAsDate As DateTime, featureType As FeatureType)
        ' Throws for a feature type outside the allowed range; only the month and year of the date
        ' are kept.
        If featureType < featureType.GetMinValue() OrElse featureType > featureType.GetMaxAllowedValue() Then Throw New ArgumentOutOfRangeException("featureType")

        Month = monthAsDate.Month
        Year = monthAsDate.Year
        Me.FeatureType = featureType
    End Sub

    Private Sub New()
        ' parameterless constructor for serialization
    End Sub

    Public Overrides Function Equals(obj As Object) As Boolean
        Dim other = TryCast(obj, UsageTrackingEntry)

        Return other IsNot Nothing AndAlso Month = other.Month AndAlso Year = other.Year AndAlso
               FeatureType = other.FeatureType AndAlso MaxNumberOfBookedLicenses = other.MaxNumberOfBookedLicenses AndAlso
               FeatureUserIdentifierSetsEqual(FeatureUserIdentifiers, other.FeatureUserIdentifiers)
    End Function

    Public Overrides Function GetHashCode() As Integer
        Try
            Return HashCodeCombiner _
                .CombineHashCodes(
                    Month, Year, FeatureType, MaxNumberOfBookedLicenses,
                    If(FeatureUserIdentifiers IsNot Nothing, FeatureUserIdentifiers.ToString().GetHashCode(), 0)
                )

        Catch
            Return 0

        End Try
    End Function

    Public Overrides Function ToString() As String
        Try
            Return String.Format("Usage tracking entry: {0}-{1} {2}({3}) {4}",
                                 Month, Year, FeatureType, MaxNumberOfBookedLicenses, FeatureUserIdentifiers.ToCommaSeparatedString())

        Catch
            ' Returned when formatting throws.
            Return "Usage tracking entry"

        End Try
    End Function

    Private Function FeatureUserIdentifierSetsEqual(setA As IEnumerable(Of String), setB As IEnumerable(Of String)) As Boolean
        ' Two Nothing lists are equal, and one Nothing is not. Otherwise both lists are sorted and
        ' compared element by element, so order is ignored but duplicates count: a, b equals b, a,
        ' yet a, a does not equal a.
        Return If(setA Is Nothing OrElse setB Is Nothing,
                  setA Is Nothing AndAlso setB Is Nothing,
                  setA.OrderBy(Function(s) s).SequenceEqual(setB.OrderBy(Function(s) s)))
    End Function
End Class
