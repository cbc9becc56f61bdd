' Holds the catalogue of licensed features keyed by FeatureType, forwards license requests and
' releases to the matching Feature, and re-raises each feature's booking events as its own.
' UpdateFeatures fills and renames the catalogue and subscribes to added features, and
' UpdateTotalNumberOfLicenses sets each feature's license count. RequestLicense and
' ReleaseLicenseAndCancelRequest are the calls FeatureSetRequester makes through
' IFeatureUsageManager. The dictionary is the only state and the single protobuf contract member.
Imports wellevex.Versioning
Imports wellevex.Tracing
Imports System.Collections.Concurrent
Imports System.ComponentModel
Imports ProtoBuf
Imports System.Data.Common
Imports System.Runtime.CompilerServices

<ProtoContract>
Public Class FeatureUsageManager
    Implements IFeatureUsageManager
    Public Event FeatureBooked As EventHandler(Of FeatureUsageChangedEventArgs) Implements IFeatureUsageManager.FeatureBooked
    Public Event FeatureUnbooked As EventHandler(Of FeatureUsageChangedEventArgs) Implements IFeatureUsageManager.FeatureUnbooked

    Private ReadOnly Trace As Trace = New Trace(TraceFacilities.LicensingTraceFacility, TraceSwitches.LicensingTraceSwitch, AssemblyChecker.GetAssemblyVersion(System.Reflection.Assembly.GetExecutingAssembly))

    <ProtoMember(1)>
    Friend ReadOnly _features As New ConcurrentDictionary(Of FeatureType, Feature)

    Public Sub New()
        Trace.Head = "FeatureUsageManager: "
    End Sub

    Friend ReadOnly Property Features() As IEnumerable(Of Feature) Implements IFeatureUsageManager.Features
        Get
            ' The null-conditional yields Nothing instead of throwing when the dictionary is
            ' Nothing.
            Return _features?.Values
        End Get
    End Property
    Friend ReadOnly Property Feature(featureType As FeatureType) As Feature
        Get
            Try
                Dim feat As Feature = Nothing

                ' An unknown feature type yields Nothing rather than an exception.
                Return If((_features.TryGetValue(featureType, feat)), feat, Nothing)
            Catch orEx As Exception
                Trace.[Error](orEx)
            End Try
            Return Nothing
        End Get
    End Property

    Public Sub UpdateFeatures(features As IEnumerable(Of KeyValuePair(Of FeatureType, String))) Implements IFeatureUsageManager.UpdateFeatures
        Try
            ' A Nothing argument does nothing, and entries with a negative key are skipped.
            If (features IsNot Nothing) Then
                For Each feature As KeyValuePair(Of FeatureType, String) In features
                    If feature.Key >= 0 Then
                        ' Add the completly new feature into the collection with adding event handlers
                        Dim isNewFeature As Boolean = _features.ContainsKey(feature.Key)

                        ' Update the name of the feature - no further action needed
                        Dim f As Feature = _features.AddOrUpdate(feature.Key, New Feature(feature.Key, feature.Value), Function(key, existingValue) As Feature
                                                                                                                            existingValue._featureName = feature.Value
                                                                                                                            Return existingValue
                                                                                                                        End Function)

                        If Not isNewFeature Then
                            AddHandler f.FeatureBooked, AddressOf Feature_FeatureBooked
                            AddHandler f.FeatureUnbooked, AddressOf Feature_FeatureUnbooked
                        End If
                    End If
                Next
            End If
        Catch orEx As Exception
            Trace.[Error](orEx)
        End Try
    End Sub

    Friend Sub UpdateTotalNumberOfLicenses(quantities As LicenseQuantities)
        Try
            For Each licensedFeature As Feature In Me.Features
                ' A Nothing quantities throws at the first feature and is traced, so no total
                ' changes.
                licensedFeature.TotalNumberOfLicenses = quantities.GetNumberOfLicenses(licensedFeature.FeatureType)
            Next
        Catch orEx As Exception
            Trace.[Error](orEx)
        End Try
    End Sub


    Public Function RequestLicense(featureType As FeatureType, featureUser As FeatureUser) As Boolean Implements IFeatureUsageManager.RequestLicense
        Try

            Dim feat As Feature = Nothing

            ' False for an unknown feature type or a traced exception; otherwise the Feature's own
            ' answer, which FeatureSetRequester treats as a granted booking.
            Return If((_features.TryGetValue(featureType, feat)), feat.RequestLicense(featureUser), False)
        Catch orEx As Exception
            Trace.[Error](orEx)
        End Try
        Return False
    End Function

    Public Sub ReleaseLicenseAndCancelRequest(featureType As FeatureType, featureUser As FeatureUser) Implements IFeatureUsageManager.ReleaseLicenseAndCancelRequest
        Try

            Dim feat As Feature = Nothing

            ' An unknown feature type is only traced as an error; nothing is released.
            If (_features.TryGetValue(featureType, feat)) Then
                feat.ReleaseLicenseAndCancelRequest(featureUser)
            Else
                Trace.[Error]("Can not release license and cancel request for feature ", featureType, ", user:  ", featureUser, ".")
            End If

        Catch orEx As Exception
            Trace.[Error](orEx)
        End Try
    End Sub

    Private Sub Feature_FeatureBooked(sender As Object, e As FeatureUsageChangedEventArgs)
        Try

            ' Re-raises with the manager as sender and fresh args carrying the same feature and
            ' user, so listeners subscribe to one manager instead of every Feature.
            RaiseEvent FeatureBooked(Me, New FeatureUsageChangedEventArgs(e.Feature, e.FeatureUser))

        Catch orEx As Exception
            Trace.[Error](orEx)
        End Try
    End Sub

    Private Sub Feature_FeatureUnbooked(sender As Object, e As FeatureUsageChangedEventArgs)
        Try

            RaiseEvent FeatureUnbooked(Me, New FeatureUsageChangedEventArgs(e.Feature, e.FeatureUser))

        Catch orEx As Exception
            Trace.[Error](orEx)
        End Try
    End Sub
End Class
