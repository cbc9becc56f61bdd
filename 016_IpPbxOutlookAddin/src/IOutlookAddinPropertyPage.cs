/*
 * Settings page contract: a caption plus a call that applies settings.
 */
namespace IpPbxOutlookAddin
{
    public interface IOutlookAddinPropertyPage
    {
        string PageCaption { get; }
        void UpdateSettings();
    }
}
