/*
 * Server media encryption level: No, Preferred or Mandatory, with No as the default.
 */
namespace IpPbx.Cloud.Configuration.Model
{
    public enum ServerMediaEncryptionType
    {
        No,
        Preferred,
        Mandatory
    }
}
