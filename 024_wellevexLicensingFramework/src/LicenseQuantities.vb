Imports ProtoBuf
Imports System.Text

''' <summary>
''' This is a thread safe container for the number of licenses per feature.
''' </summary>
<ProtoContract>
Public Class LicenseQuantities
    '''
    '''     <summary>This is the container for the number of licenses per feature.</summary>
    '''
    <ProtoMember(1)> Private Property Quantities As Concurrent.ConcurrentDictionary(Of FeatureType, Integer)

    '''
    '''     <summary>Creates a new instance of the <see cref="T:wellevex.LicensingFramework.LicenseQuantities" /> class.</summary>
    '''
    Public Sub New()
        ' Starting from an empty dictionary lets lookups and updates run without a null check.
        Quantities = New Concurrent.ConcurrentDictionary(Of FeatureType, Integer)
    End Sub

    Public Sub New(ByVal licenseLimits As Concurrent.ConcurrentDictionary(Of FeatureType, Integer))
        ' The dictionary is kept by reference, not copied, so later changes by the caller show
        ' up here and the reverse.
        Quantities = licenseLimits
    End Sub


    '''
    '''     <summary>Gets the number of license limits.</summary>
    '''
    ''' <value>The count.</value>
    Public ReadOnly Property Count As Integer
        Get
            ' Any failure is swallowed and reported as 0, the same as a missing dictionary.
            Try
                If Quantities IsNot Nothing Then Return Quantities.Count
            Catch ex As Exception
            End Try
            Return 0
        End Get
    End Property

    '''
    '''     <summary>Gets the number of licesnses of a specific <paramref name="featureType" />.</summary>
    '''
    ''' <param name="featureType">The feature name.</param>
    ''' <returns>The number of licensses</returns>
    Public Function GetNumberOfLicenses(ByVal featureType As FeatureType) As Integer
        Dim getOrDefault = 0
        ' A feature with no entry reports 0 licenses.
        Me.Quantities.TryGetValue(featureType, getOrDefault)
        Return getOrDefault
    End Function

    '''
    '''     <summary>Sets the number of licenses of a specific <paramref name="featureType" />.</summary>
    '''
    ''' <param name="featureType">The feture type.</param>
    ''' <param name="limit">The limit.</param>
    Public Sub SetNumberOfLicenses(ByVal featureType As FeatureType, ByVal limit As Integer)
        ' This inserts or overwrites. The previous value is ignored, so it sets the count
        ' rather than adding to it.
        Me.Quantities.AddOrUpdate(featureType, limit, Function(k, v) limit)
    End Sub

    Public Overrides Function ToString() As String
        Dim sb As New StringBuilder
        ' The result ends with a trailing ", ", e.g. "A - 3, B - 1, ". An empty container
        ' gives "".
        For Each key In Quantities.Keys
            sb.Append($"{key} - {Quantities(key)}, ")
        Next

        Return sb.ToString
    End Function
End Class
