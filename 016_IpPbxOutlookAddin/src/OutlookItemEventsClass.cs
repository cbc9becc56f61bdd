namespace IpPbxOutlookAddin
{
    /// <summary>The events of the voicemail mail the player is connected to.</summary>
    public class OutlookItemEventsClass : AddinExpress.MSO.ADXOutlookItemEvents
    {
        public OutlookItemEventsClass(AddinModule module) : base(module)
        {
        }
    }
}
