/*
 * Reads integer and string options from one fixed HKLM options key. It falls back to the caller's
 * default when the key or value is missing, when conversion fails, or when the result is negative
 * or empty. Failures are traced and never thrown.
 */
using wellevex.Tracing;
using wellevex.Versioning;
using Microsoft.Win32;

namespace wellevex.Tickets.Service;

public class RegistryHelper
{
    private Trace Trace;

    public RegistryHelper()
    {
        Trace = new Trace(TraceFacilities.TicketTraceFacility, TraceSwitches.TicketTraceSwitch, AssemblyChecker.GetAssemblyVersion());
        Trace.Head = "RegistryHelper: ";
    }

    /// <summary>
    /// A missing key makes OpenSubKey return null, so GetValue throws inside the try and the
    /// default is returned.
    /// </summary>
    internal int GetRegistryValue(string valueName, int defaultValue)
    {
        try
        {
            Trace.Verbose("Get Integer value for ",valueName);
            var IntegerValue = defaultValue;

            using (var key = Registry.LocalMachine.OpenSubKey(@"Software\wellevex Limited\myContactCenter\Server\Current\Options"))
            {
                IntegerValue = Convert.ToInt32(key.GetValue(valueName, defaultValue));
            }
            // Zero is kept, but a stored -1 returns defaultValue.
            return (IntegerValue >= 0) ? IntegerValue : defaultValue;
        }
        catch (Exception e)
        {
            Trace.Error(e);
        }

        return defaultValue;
    }

    internal string GetRegistryValue(string valueName, string defaultValue)
    {
        try
        {
            Trace.Verbose("Get String value for ",valueName);
            var StringValue = string.Empty;

            using (var key = Registry.LocalMachine.OpenSubKey(@"Software\wellevex Limited\myContactCenter\Server\Current\Options"))
            {
                StringValue = Convert.ToString(key.GetValue(valueName, defaultValue));
            }
            // A stored empty string also yields defaultValue.
            return !string.IsNullOrEmpty(StringValue) ? StringValue : defaultValue;
        }
        catch (Exception e)
        {
            Trace.Error(e);
        }

        return defaultValue;
    }
}
