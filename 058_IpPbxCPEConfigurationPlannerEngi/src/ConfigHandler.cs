namespace IpPbx.CPE.ConfigurationPlanner.Engine
{
    /// <summary>
    /// The engine's configuration handler. ConfigEngine creates one and calls no member of it.
    /// </summary>
    internal class ConfigHandler
    {
    }
}
