Imports wellevex.LicensingFramework

Public Class UnlicensedTests
    <Fact>
    Public Sub WithoutALicenceNoFeatureIsBooked()
        Dim manager As New FeatureUsageManager
        manager.UpdateFeatures(From type As FeatureType In [Enum].GetValues(GetType(FeatureType))
                               Select New KeyValuePair(Of FeatureType, String)(type, type.ToString()))
        Dim booked = 0
        AddHandler manager.FeatureBooked, Sub(sender, e) booked += 1

        Dim server As New FeatureUser(UserType.Server, "host", "host")
        Assert.False(manager.RequestLicense(FeatureType.SERVER_Key, server))
        Assert.False(manager.RequestLicense(FeatureType.ADMINISTRATION_Key, New FeatureUser(UserType.Admin, "admin", "admin")))
        Assert.Equal(0, booked)
    End Sub

    <Fact>
    Public Sub BytesThatAreNoKeyGiveNoKey()
        Assert.Null(Key.CreateNew(New Byte() {1, 2, 3}))
    End Sub
End Class
