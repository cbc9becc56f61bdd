using VellaTo;
using wellevex.Localization;
using Xunit;

public class LocalizerTests
{
    [Fact]
    public void KeyGivesItsDefaultText()
    {
        // Localizer loads "wellevex.localization.Resources.*", the wrappers "wellevex.Localization.Resources.*".
        Assert.Equal("Ende", "AlarmClosedTime".Localize());
        Assert.Equal("Ende", My.Resources.Elements.AlarmClosedTime);
        // Lookups ignore case.
        Assert.Equal("Alarm-Konfiguration", "alarmconfiguration".Localize());
    }

    [Fact]
    public void EnumGivesItsPrefixedText()
    {
        Assert.Equal("Aktiv", AutoRunState.Enabled.Localize());
        Assert.Equal("Keine Lizenz", ((System.Enum)AutoRunState.NoLicense).Localize());
    }

    [Fact]
    public void UnknownKeyGivesTheKey()
    {
        Assert.Equal("NoSuchResourceKey", "NoSuchResourceKey".Localize());
        Assert.Null("NoSuchTip".Tip());
    }
}
