/*
 * Assembly and file version strings that GetVersionInfo returns.
 */
namespace JALBELIX.Auth0.Contracts
{
    public class JalbelixVersionInfo
    {
        public string AssemblyVersion { get; set; }
        public string FileVersion { get; set; }
    }
}
