Imports System.Threading
Imports Microsoft.EntityFrameworkCore
Imports Microsoft.Extensions.DependencyInjection
Imports wellevex.DataFlow
Imports wellevex.DependencyInjection
Imports wellevex.LicensingFramework

Public Class LicensingDatabaseTests
    Implements IClassFixture(Of StandInFixture)

    Private ReadOnly _fixture As StandInFixture

    Public Sub New(fixture As StandInFixture)
        _fixture = fixture
    End Sub

    ''' <summary>The machine as the server's readers see it, without WMI.</summary>
    Private Class Reader
        Implements IHardwareReader, ISystemInformationReader

        Public Function ReadHardware() As HardwareIdentifiers Implements IHardwareReader.Read
            Return New HardwareIdentifiers()
        End Function

        Public Function ReadSystem() As SystemInformation Implements ISystemInformationReader.Read
            Return New SystemInformation()
        End Function
    End Class

    <Fact>
    Public Sub LicensingOnAnEmptyDatabaseStaysUnlicensedAndBooksNothing()
        Dim database = "Licensing" & Process.GetCurrentProcess().Id
        _fixture.Execute("master", "CREATE DATABASE [" & database & "]")
        Dim connectionString = "Data Source=" & _fixture.Server & ";Initial Catalog=" & database & ";User ID=sa;Password=unused"

        ' The registrations of 046's ConfigureMsSqlServices, with the readers above.
        Dim services As New ServiceCollection()
        services.AddDbContextFactory(Of LicensingDataContext)(Sub(options) options.UseSqlServer(connectionString, Nothing))
        services.AddTransient(Of Licensing)()
        services.AddTransient(Function(entry) New ReleaseInformation(OEMSettings.ProjectSpecifics.ProjectConstants.Releases))
        services.AddTransient(Of ILicensingDatabase, LicensingDatabase)()
        services.AddTransient(Of ISystemInformationReader, Reader)()
        services.AddTransient(Of IHardwareReader, Reader)()
        services.AddTransient(Of ITimerTriggeredActionBlock, TimerTriggeredActionBlock)(Function(entry) New TimerTriggeredActionBlock(Double.MaxValue, False, Function() False, Nothing, False, True))
        services.AddTransient(Of UsageTracker)()
        services.AddTransient(Of IActionBlock(Of UsageTrackingActionItem), ActionBlock(Of UsageTrackingActionItem))()
        services.AddFactory(Of IActivationClient)(Function() New ActivationClient())
        services.AddFactory(Of IUsageTrackingDataClient)(Function() New UsageTrackingDataClient())

        Dim licensing = services.BuildServiceProvider().GetService(Of Licensing)()
        Dim booked = 0
        Dim online As New ManualResetEventSlim()
        AddHandler licensing.FeatureBooked, Sub(sender, e) booked += 1
        AddHandler licensing.DatabaseStateChanged, Sub(sender, e) If e.State = DatabaseState.Online Then online.Set()

        Assert.True(online.Wait(60000), "licensing database did not come online")
        Assert.Equal(Mode.KeyUsage, licensing.LicensingState.Mode)
        ' The state written for a new server (as the wizard writes it) is one the key aggregator takes;
        ' with no key it holds no licence.
        Assert.NotNull(licensing.KeyAggregator)
        Assert.False(licensing.KeyAggregator.HasServerKeyLicense())
        Assert.False(licensing.RequestLicense(FeatureType.SERVER_Key, New FeatureUser(UserType.Server, "host", "host")))
        Assert.Equal(0, booked)
        Assert.Equal(DeleteLicenseCodeResult.KeyDoesNotExist, licensing.DeleteLicenseCode(1))
    End Sub
End Class
