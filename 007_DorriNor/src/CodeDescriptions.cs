/*
 * Maps an integer code to a text fetched from ResourceStrings by a fixed numeric key. Eight codes
 * have their own entries, and any other code is formatted into a shared template.
 */
using System;

internal static class CodeDescriptions
{
    public static string Describe(int code)
    {
        string description;

        switch (code)
        {
            case 8:
                description = ResourceStrings.GetString(-1914574918);
                break;
            case 9:
                description = ResourceStrings.GetString(-1914574928);
                break;
            case 11:
                description = ResourceStrings.GetString(-1914574973);
                break;
            case 12:
                description = ResourceStrings.GetString(-1914574957);
                break;
            case 0xFF00:
                description = ResourceStrings.GetString(-1914575004);
                break;
            case 0xFF20:
                description = ResourceStrings.GetString(-1914574990);
                break;
            case 0xFF30:
                description = ResourceStrings.GetString(-1914575040);
                break;
            case 0xFF40:
                description = ResourceStrings.GetString(-1914575059);
                break;
            default:
                // The code is passed as the first format argument, so an unlisted code such as 42
                // appears wherever the template places {0}.
                description = String.Format(ResourceStrings.GetString(-1914575072), code);
                break;
        }

        return description;
    }
}
