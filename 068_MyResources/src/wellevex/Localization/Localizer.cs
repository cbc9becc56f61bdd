/*
 * Turns values of many kinds into display text for a culture: strings, dates, durations, version
 * numbers, records, controls, exceptions and a long list of enums, drawing on five embedded
 * resource tables. Most Localize overloads follow one path. They check a per-culture in-memory
 * cache, and on a miss they build a resource key, often an enum-specific prefix plus the member
 * name, and read it from a table. Many then fall back to a fixed text or the raw name, and then
 * they store the result. The cache, localizationStore, is shared by every overload and gives each
 * culture its own object-keyed dictionary, so an entry stored for one culture never answers a
 * request for another. Overloads without a culture argument use GeneralFunctions.CurrentCulture,
 * and the Enum and object overloads route to the typed enum methods by runtime type.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;
using System.Reflection;
using System.Resources;
using System.Text.RegularExpressions;
using System.Windows.Forms;
using wellevex.LicensingFramework;
using wellevex.Versioning;
using VellaTo;
using VellaTo.AlarmSystem;
using VellaTo.GeneralDefinitions;
using VellaTo.GeneralEnums;
using VellaTo.HotKeys;
using VellaTo.MetaData;
using static VellaTo.Permissions.Base;
using VellaTo.SNMP;
using VellaTo.SwyxWareRelated;
using MimeKit;

namespace wellevex.Localization
{
    /// <summary>
    /// Static extension class. The runtime runs its static constructor before any member is used,
    /// so the resource managers and the cache are set up before the first Localize call reaches
    /// them.
    /// </summary>
    public static class Localizer
    {
        /// <summary>
        /// Element texts, the main table. The string overload reads it first, and most enum
        /// overloads read only this table.
        /// </summary>
        private static readonly System.Resources.ResourceManager elementResource;
        /// <summary>
        /// Control texts, keyed by a control's Name. It is also the second table in the string
        /// overload's search.
        /// </summary>
        private static readonly System.Resources.ResourceManager controlResource;
        /// <summary>
        /// Tooltip texts. Only Tip reads this table.
        /// </summary>
        private static readonly System.Resources.ResourceManager tipResource;
        /// <summary>
        /// Report texts. String keys that begin with Report_ are looked up here, with that text
        /// removed.
        /// </summary>
        private static readonly System.Resources.ResourceManager reportResource;
        /// <summary>
        /// License texts. This is the last table in the string overload's search and the only table
        /// for FeatureType and PackageType.
        /// </summary>
        private static readonly System.Resources.ResourceManager licenseResource;
        /// <summary>
        /// Cache of computed texts, with one inner dictionary per culture. Inner keys are the
        /// localized value itself (a string, a boxed enum or a record) or a prefixed string such as
        /// CTRL plus a control name or EXCEPT_ plus an exception type name. Keys compare with their
        /// own Equals. String keys are therefore case-sensitive even though the resource tables are
        /// not, and boxed enums of different types with the same number do not collide.
        /// </summary>
        private static Dictionary<CultureInfo, Dictionary<object, String>> localizationStore;

        static Localizer()
        {
            // Each base name must match an embedded resource name in the assembly that holds this
            // class. The ResourceManager finds texts for other cultures from the same base name.
            elementResource = new System.Resources.ResourceManager("wellevex.localization.Resources.Elements", Assembly.GetExecutingAssembly());
            controlResource = new System.Resources.ResourceManager("wellevex.localization.Resources.Controls", Assembly.GetExecutingAssembly());
            tipResource = new System.Resources.ResourceManager("wellevex.localization.Resources.Tips", Assembly.GetExecutingAssembly());
            reportResource = new System.Resources.ResourceManager("wellevex.localization.Resources.Reporting", Assembly.GetExecutingAssembly());
            licenseResource = new System.Resources.ResourceManager("wellevex.localization.Resources.LicenseManager", Assembly.GetExecutingAssembly());
            // Starts empty and fills only as texts are requested. Nothing in this class removes
            // entries, so a stored text stays cached for the life of the process.
            localizationStore = new Dictionary<CultureInfo, Dictionary<object, string>>();
            // IgnoreCase makes resource key matching case-insensitive. Localize("yes") and
            // Localize("Yes") therefore find the same resource, though each gets its own cache
            // entry.
            elementResource.IgnoreCase = true;
            controlResource.IgnoreCase = true;
            tipResource.IgnoreCase = true;
            reportResource.IgnoreCase = true;
            licenseResource.IgnoreCase = true;
        }

        /// <summary>
        /// Converts to local time, uses the culture's default formats and the current culture. The
        /// four-argument overload holds the rules.
        /// </summary>
        public static string Localize(this DateTime value)
        {
            return Localize(value, string.Empty, true, GeneralFunctions.CurrentCulture);
        }

        /// <summary>
        /// pattern is a DateTime format string such as "dd.MM.yyyy". An empty pattern falls back to
        /// the culture's default formats.
        /// </summary>
        public static string Localize(this DateTime value, string pattern)
        {
            return Localize(value, pattern, true, GeneralFunctions.CurrentCulture);
        }

        public static string Localize(this DateTime value, string pattern, CultureInfo currentCulture)
        {
            return Localize(value, pattern, true, currentCulture);
        }

        public static string Localize(this DateTime value, CultureInfo currentCulture)
        {
            return Localize(value, string.Empty, true, currentCulture);
        }

        /// <summary>
        /// Pass false for values that must be shown exactly as stored, without a time zone shift.
        /// </summary>
        public static string Localize(this DateTime value, bool withToLocalTimeConversion, CultureInfo currentCulture)
        {
            return Localize(value, string.Empty, withToLocalTimeConversion, currentCulture);
        }

        /// <summary>
        /// Dates are not cached; each call formats again. The three steps are: stop on the no-date
        /// marker, optionally convert to local time, then pick a format from the pattern or from
        /// the time of day.
        /// </summary>
        public static string Localize(this DateTime value, string pattern, bool withToLocalTimeConversation, CultureInfo currentCulture)
        {
            // Only the exact MinValue counts as no date and yields an empty string. Any other
            // date, however early, is formatted normally.
            if (value == DateTime.MinValue) return "";
            string result = string.Empty;
            if (string.IsNullOrEmpty(result))
            {
                DateTime tempTime;
                if (withToLocalTimeConversation)
                {
                    // ToLocalTime leaves a value of Local kind unchanged and shifts Utc and
                    // Unspecified values by the machine's time zone offset.
                    tempTime = value.ToLocalTime();
                }
                else
                {
                    tempTime = value;
                }
                if (string.IsNullOrEmpty(pattern))
                {
                    // The midnight test reads the value as passed in, before any conversion. Which
                    // branch runs therefore depends on the stored time, not on the time that will
                    // be displayed.
                    if (value.TimeOfDay == TimeSpan.Zero)
                    {
                        // Date only, using the culture's short date pattern, for example M/d/yyyy
                        // in en-US.
                        result = tempTime.ToString(currentCulture.DateTimeFormat.ShortDatePattern, currentCulture);
                    }
                    else
                    {
                        // ToString with a culture and no format uses the general "G" format, which
                        // is the short date followed by the long time.
                        result = tempTime.ToString(currentCulture);
                    }
                }
                else
                {
                    // Standard and custom format strings both work here. An invalid one makes
                    // ToString throw FormatException.
                    result = tempTime.ToString(pattern, currentCulture);
                }
                return result;
            }
            else
            {
                return result;
            }
        }

        /// <summary>
        /// The text is cached for the current culture under the version object itself, so a later
        /// call hits the cache only when VersionNumber's equality matches the stored key. On a miss
        /// the four parts are joined with dots, for example 2, 1, 0 and 15 give 2.1.0.15. A null
        /// version gives an empty string and is not cached.
        /// </summary>
        public static string Localize(this VersionNumber value)
        {
            if (value == null) return "";
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue))
            {
                cacheValue = string.Format("{0}.{1}.{2}.{3}", value.Major, value.Minor, value.Build, value.Revision);
                AddOrUpdateTranslation(value, cacheValue);
                return cacheValue;
            }
            else
            {
                return cacheValue;
            }
        }

        /// <summary>
        /// Uses the current culture; the next overload holds the lookup order.
        /// </summary>
        public static string Localize(this string value)
        {
            return Localize(value, GeneralFunctions.CurrentCulture);
        }

        /// <summary>
        /// Translates a resource key. The given culture's cache is read first. On a miss, a key
        /// starting with Report_ is read only from the report table; any other key is read from the
        /// element, control and license tables in turn, and the first non-empty text wins. A found
        /// text is cached for that culture. A key found nowhere is returned unchanged and is not
        /// cached, so every later call repeats the table search.
        /// </summary>
        public static string Localize(this string value, CultureInfo currentCulture)
        {
            // Null gives an empty string instead of throwing, and nothing is cached for it.
            if (value == null) return "";
            string cacheValue;
            cacheValue = LookupTranslation(value, currentCulture);
            if (string.IsNullOrEmpty(cacheValue))
            {
                // StartsWith(string) without a comparison argument compares with the rules of the
                // current thread culture.
                if (value.StartsWith("Report_"))
                {
                    // Replace removes every occurrence of Report_, not only the prefix.
                    // Report_Total gives the key Total, and Report_A_Report_B gives A_B.
                    cacheValue = reportResource.GetString(value.Replace("Report_", string.Empty), currentCulture);
                }
                else
                {
                    // The element table comes first, so a key present in several tables always
                    // gets the element text.
                    cacheValue = elementResource.GetString(value, currentCulture);
                    if (string.IsNullOrEmpty(cacheValue))
                    {
                        cacheValue = controlResource.GetString(value, currentCulture);
                        if (string.IsNullOrEmpty(cacheValue))
                        {
                            cacheValue = licenseResource.GetString(value, currentCulture);
                        }
                    }
                }
                // Caching uses the original string, including any Report_ prefix, and stores under
                // the given culture rather than the current one.
                if (!string.IsNullOrEmpty(cacheValue)) AddOrUpdateTranslation(value, cacheValue, currentCulture); else cacheValue = value;
            }
            return cacheValue;
        }

        /// <summary>
        /// Display name of a language record. Deleted wins over private: a deleted record, private
        /// or not, shows Name plus the Deleted text in brackets, for example Sales [Deleted] when
        /// that key translates to Deleted. A private record shows the Dummy text instead, and any
        /// other record shows its plain name. The bracketed word comes through the string overload
        /// and is cached there too. The whole text is cached under the record, so whether a changed
        /// record reuses an old text depends on that type's equality.
        /// </summary>
        public static string Localize(this Struct_Language value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue))
            {
                if (value.Deleted) cacheValue = string.Format("{0} [{1}]", value.Name, Localize("Deleted")); else
                {
                    if (value.IsPrivate) cacheValue = string.Format("{0} [{1}]", value.Name, Localize("Dummy")); else cacheValue = value.Name;
                }
                AddOrUpdateTranslation(value, cacheValue);
                return cacheValue;
            }
            else
            {
                return cacheValue;
            }
        }
        /// <summary>
        /// Same rules as the language overload, applied to a skill record and cached under the
        /// skill value.
        /// </summary>
        public static string Localize(this Struct_Skill value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue))
            {
                if (value.Deleted) cacheValue = string.Format("{0} [{1}]", value.Name, Localize("Deleted")); else
                {
                    if (value.IsPrivate) cacheValue = string.Format("{0} [{1}]", value.Name, Localize("Dummy")); else cacheValue = value.Name;
                }
                AddOrUpdateTranslation(value, cacheValue);
                return cacheValue;
            }
            else
            {
                return cacheValue;
            }
        }
        /// <summary>
        /// An ACD shows as its skill, so it shares the skill's cache entry and its Deleted and
        /// Dummy markers.
        /// </summary>
        public static string Localize(this Struct_ACD value)
        {
            return Localize(value.Skill);
        }

        /// <summary>
        /// Not an extension method, so it is called as Localizer.Localize(control). The cache key
        /// is CTRL plus the control's Name, for example CTRLbtnOk, so two controls with the same
        /// Name share one text. A miss reads the control table by Name and then falls back to the
        /// control's own ToString. The result is stored on every call, hit or miss.
        /// </summary>
        public static string Localize(Control value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = controlResource.GetString(value.Name, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = value.ToString();
            // Stored under the string key, not the control object. That is why LookupTranslation
            // can find the entry from any control with this Name.
            AddOrUpdateTranslation("CTRL" + value.Name, cacheValue);
            return cacheValue;
        }

        /// <summary>
        /// Texts are per exception type. The key is EXCEPT_ plus the short type name, for example
        /// EXCEPT_TimeoutException, so all exceptions of one type share one text and the message
        /// plays no part in it. The key is a plain string, so Localize("EXCEPT_TimeoutException")
        /// reads the same cache entry.
        /// </summary>
        public static string Localize(this Exception value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(string.Format("EXCEPT_{0}", value.GetType().Name), GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(string.Format("EXCEPT_{0}", value.GetType().Name), GeneralFunctions.CurrentCulture);
            // Without a table text the exception's ToString is returned, which includes its
            // message and stack trace. That text is not cached because it differs per instance;
            // only a table text is stored.
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = value.ToString();
            else AddOrUpdateTranslation(string.Format("EXCEPT_{0}", value.GetType().Name), cacheValue);
            return cacheValue;
        }

        /// <summary>
        /// Yes or No goes through the string overload, so the words come from the tables. A found
        /// word is cached both under the key string and under the boxed bool.
        /// </summary>
        public static string Localize(this bool value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue))
            {
                if (value) cacheValue = Localize("Yes"); else cacheValue = Localize("No");
            }
            // Runs on hits too, writing the same text back.
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        /// <summary>
        /// From here on the enum overloads share one shape. Each reads the cache under the boxed
        /// enum for the current culture, then the element table, then falls back to the member
        /// name, and stores the result even on a hit. Here the table key is the bare member name as
        /// ToString gives it; a value with no named member gives its number, for example 7.
        /// </summary>
        public static string Localize(this UnregisterReason value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(value.ToString(), GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = value.ToString();
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        /// <summary>
        /// Same shape as the previous overload; the element key is the bare member name.
        /// </summary>
        public static string Localize(this ValueOrder value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(value.ToString(), GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = value.ToString();
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        /// <summary>
        /// The key is AutoRunState_ plus the member name, and a miss shows the bare name. The
        /// prefix keeps these keys apart from element keys of other enums with the same member
        /// names.
        /// </summary>
        public static string Localize(this AutoRunState value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(string.Format("AutoRunState_{0}", value.ToString()), GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = value.ToString();
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        /// <summary>
        /// The key is PerformanceIndicatorState_ plus the member name, with a fallback to the bare
        /// name.
        /// </summary>
        public static string Localize(this PerformanceIndicatorState value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(string.Format("PerformanceIndicatorState_{0}", value.ToString()), GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = value.ToString();
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        /// <summary>
        /// The key is ApplyActivationKeyResult_ plus the member name, with a fallback to the bare
        /// name.
        /// </summary>
        public static string Localize(this ApplyActivationKeyResult value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(string.Format("ApplyActivationKeyResult_{0}", value.ToString()), GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = value.ToString();
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        /// <summary>
        /// The key is ControlTypes_ plus the member name, with a fallback to the bare name.
        /// </summary>
        public static string Localize(this ControlTypes value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(string.Format("ControlTypes_{0}", value.ToString()), GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = value.ToString();
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        /// <summary>
        /// The key is ManualCreateResult_ plus the member name, with a fallback to the bare name.
        /// </summary>
        public static string Localize(this ManualCreateResult value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(string.Format("ManualCreateResult_{0}", value.ToString()), GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = value.ToString();
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        /// <summary>
        /// License enums read only the license table, keyed by the bare member name, with a
        /// fallback to that name.
        /// </summary>
        public static string Localize(this FeatureType value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = licenseResource.GetString(value.ToString(), GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = value.ToString();
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        /// <summary>
        /// Shares the license table with FeatureType, so a member name found in both enums gets the
        /// same resource text. Their cache entries stay separate because the boxed types differ.
        /// </summary>
        public static string Localize(this PackageType value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = licenseResource.GetString(value.ToString(), GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = value.ToString();
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        /// <summary>
        /// The key is the bare member name in the element table, with a fallback to that name.
        /// </summary>
        public static string Localize(this ActivationReason value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(value.ToString(), GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = value.ToString();
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        /// <summary>
        /// Same shape, with a prefixed element key; a miss shows the bare member name.
        /// </summary>
        public static string Localize(this GetActivationRequestResult value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(string.Format("ActivationReason_{0}", value.ToString()), GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = value.ToString();
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        /// <summary>
        /// The key is ThresholdType_ plus the member name, with a fallback to the bare name.
        /// </summary>
        public static string Localize(this ThresholdType value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(string.Format("ThresholdType_{0}", value.ToString()), GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = value.ToString();
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }
        /// <summary>
        /// The key is TemplateType_ plus the member name, with a fallback to the bare name.
        /// </summary>
        public static string Localize(this TemplateType value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(string.Format("TemplateType_{0}", value.ToString()), GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = value.ToString();
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        /// <summary>
        /// The key is the bare member name. Struct_Activity comes here for negative IDs that carry
        /// no error type.
        /// </summary>
        public static string Localize(this SpecialActivity value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(value.ToString(), GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = value.ToString();
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        /// <summary>
        /// Current-culture form of the next overload.
        /// </summary>
        public static string Localize(this DisconnectReason value)
        {
            return Localize(value, GeneralFunctions.CurrentCulture);
        }

        /// <summary>
        /// Lookup, table read and cache store all use the given culture instead of the current one.
        /// A text stored here for one culture never answers a request for another.
        /// </summary>
        public static string Localize(this DisconnectReason value, CultureInfo currentCulture)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, currentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(string.Format("DisconnectReason_{0}", value.ToString()), currentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = value.ToString();
            AddOrUpdateTranslation(value, cacheValue, currentCulture);
            return cacheValue;
        }

        /// <summary>
        /// Current-culture form of the next overload.
        /// </summary>
        public static string Localize(this PickMode value)
        {
            return Localize(value, GeneralFunctions.CurrentCulture);
        }

        /// <summary>
        /// The key is PickMode_ plus the member name, resolved and cached for the given culture,
        /// with a fallback to the bare name.
        /// </summary>
        public static string Localize(this PickMode value, CultureInfo currentCulture)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, currentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(string.Format("PickMode_{0}", value.ToString()), currentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = value.ToString();
            AddOrUpdateTranslation(value, cacheValue, currentCulture);
            return cacheValue;
        }

        /// <summary>
        /// The key is INTRUSION_ plus the member name, with a fallback to the bare name.
        /// </summary>
        public static string Localize(this IntrusionMode value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(string.Format("INTRUSION_{0}", value.ToString()), GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = value.ToString();
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        /// <summary>
        /// The key is CTIPairing_ plus the member name, with a fallback to the bare name.
        /// </summary>
        public static string Localize(this CTIPairingState value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(string.Format("CTIPairing_{0}", value.ToString()), GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = value.ToString();
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        /// <summary>
        /// The key is CTI_ plus the member name, with a fallback to the bare name.
        /// </summary>
        public static string Localize(this CTIState value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(string.Format("CTI_{0}", value.ToString()), GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = value.ToString();
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        /// <summary>
        /// The key is PBXLoginMode_ plus the member name, with a fallback to the bare name.
        /// </summary>
        public static string Localize(this PBXLoginMode value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(string.Format("PBXLoginMode_{0}", value.ToString()), GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = value.ToString();
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        /// <summary>
        /// The key is Series_ plus the member name, with a fallback to the bare name.
        /// </summary>
        public static string Localize(this SeriesType value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(string.Format("Series_{0}", value.ToString()), GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = value.ToString();
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        /// <summary>
        /// The key is HK_ plus the member name, with a fallback to the bare name.
        /// </summary>
        public static string Localize(this AvailableHotKeys value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(string.Format("HK_{0}", value.ToString()), GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = value.ToString();
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        /// <summary>
        /// Square brackets are removed from the name before the HEADER_ prefix is added. The
        /// fallback shows the name as ToString gives it.
        /// </summary>
        public static string Localize(this HeaderId value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(string.Format("HEADER_{0}", value.ToString().Replace("[", "").Replace("]", "")), GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = value.ToString();
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        public static string Localize(this ConversationState value)
        {
            return Localize(value, GeneralFunctions.CurrentCulture);
        }

        /// <summary>
        /// The key is CallState plus the member name with no separator, resolved and cached for the
        /// given culture, with a fallback to the bare name.
        /// </summary>
        public static string Localize(this ConversationState value, CultureInfo currentCulture)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, currentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(string.Format("CallState{0}", value.ToString()), currentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = value.ToString();
            AddOrUpdateTranslation(value, cacheValue, currentCulture);
            return cacheValue;
        }

        public static string Localize(this RichPresenceState value)
        {
            return Localize(value, GeneralFunctions.CurrentCulture);
        }

        /// <summary>
        /// There is no name fallback here. When the table lacks RichPresence_ plus the name,
        /// GetString returns null, and that null is stored and returned. Callers treat null like
        /// empty as a miss, so the table is read again on the next call.
        /// </summary>
        public static string Localize(this RichPresenceState value, CultureInfo currentCulture)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, currentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(string.Format("RichPresence_{0}", value.ToString()), currentCulture);
            AddOrUpdateTranslation(value, cacheValue, currentCulture);
            return cacheValue;
        }

        /// <summary>
        /// RegexOptions is a flags enum, so a combined value prints as a comma list. IgnoreCase
        /// together with Multiline gives the single key RegOption_IgnoreCase, Multiline, and None
        /// gives RegOption_None. As with RichPresenceState there is no name fallback.
        /// </summary>
        public static string Localize(this System.Text.RegularExpressions.RegexOptions value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(string.Format("RegOption_{0}", value.ToString().Replace("[", "").Replace("]", "")), GeneralFunctions.CurrentCulture);
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        public static string Localize(this ChannelState value)
        {
            return Localize(value, GeneralFunctions.CurrentCulture);
        }

        /// <summary>
        /// The key is LS plus the member name with no separator. A missing text comes back as null
        /// and is cached like a miss.
        /// </summary>
        public static string Localize(this ChannelState value, CultureInfo currentCulture)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, currentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(string.Format("LS{0}", value.ToString()), currentCulture);
            AddOrUpdateTranslation(value, cacheValue, currentCulture);
            return cacheValue;
        }

        public static string Localize(this ConversationType value)
        {
            return Localize(value, GeneralFunctions.CurrentCulture);
        }

        /// <summary>
        /// The key is ContactType_ plus the member name. There is no name fallback, so a missing
        /// text is null.
        /// </summary>
        public static string Localize(this ConversationType value, CultureInfo currentCulture)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, currentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(string.Format("ContactType_{0}", value.ToString()), currentCulture);
            AddOrUpdateTranslation(value, cacheValue, currentCulture);
            return cacheValue;
        }

        public static string Localize(this ChannelType value)
        {
            return Localize(value, GeneralFunctions.CurrentCulture);
        }

        /// <summary>
        /// The format string {0} only inserts the member name, so the key is the bare name. There
        /// is no name fallback.
        /// </summary>
        public static string Localize(this ChannelType value, CultureInfo currentCulture)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, currentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(string.Format("{0}", value.ToString()), currentCulture);
            AddOrUpdateTranslation(value, cacheValue, currentCulture);
            return cacheValue;
        }

        /// <summary>
        /// The key is EVT_ plus the member name, with no name fallback.
        /// </summary>
        public static string Localize(this EventLogType value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(string.Format("EVT_{0}", value.ToString()), GeneralFunctions.CurrentCulture);
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        /// <summary>
        /// The key is EventLog plus the numeric value, so a member with value 12 reads EventLog12.
        /// The loop unboxes each defined value to int, which needs int as the underlying type, and
        /// builds a key only for defined values. An undefined number leaves the empty text from the
        /// cache lookup, and that empty text is stored. There is no name fallback.
        /// </summary>
        public static string Localize(this EventLogID value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue))
            {
                foreach (int enumValue in Enum.GetValues(typeof(EventLogID)))
                {
                    if (enumValue == (int)value)
                    {
                        cacheValue = elementResource.GetString("EventLog" + enumValue.ToString(), GeneralFunctions.CurrentCulture);
                        break;
                    }
                }
            }
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        /// <summary>
        /// The key is SkillQualificationType_ plus the member name, with no name fallback.
        /// </summary>
        public static string Localize(this SkillQualificationType value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(string.Format("SkillQualificationType_{0}", value.ToString()), GeneralFunctions.CurrentCulture);
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        /// <summary>
        /// Joins the ACD names with commas and no spaces, for example "A,B,C", and removes the
        /// trailing comma. An empty dictionary gives an empty string. The text is not cached, so it is
        /// built again on every call.
        /// </summary>
        public static string Localize(this Dictionary<int, Struct_ACD> value)
        {
            string cacheValue = string.Empty;
            // Names follow the dictionary's enumeration order, which is not necessarily key order.
            foreach (Struct_ACD acd in value.Values)
            {
                cacheValue += acd.Name + ",";
            }
            if (cacheValue.Length > 0) cacheValue = cacheValue.Substring(0, cacheValue.Length - 1);
            return cacheValue;
        }

        /// <summary>
        /// Negative IDs mark activities that are not regular ones. An error type other than None
        /// wins. Otherwise the ID is cast to SpecialActivity, so ID -2 without an error shows the
        /// text for SpecialActivity value -2. IDs of zero and above show Name, uncached.
        /// </summary>
        public static string Localize(this Struct_Activity value)
        {
            if (value.ID < 0)
            {
                if (value.ErrorType != AgentErrorType.None) return value.ErrorType.Localize(); else return ((SpecialActivity)value.ID).Localize();
            }
            return value.Name;
        }

        /// <summary>
        /// The key is ErrorType_ plus the member name, with no name fallback.
        /// </summary>
        public static string Localize(this AgentErrorType value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(string.Format("ErrorType_{0}", value.ToString()), GeneralFunctions.CurrentCulture);
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        /// <summary>
        /// Current-culture form of the next overload.
        /// </summary>
        public static string Localize(this TimeSpan value)
        {
            return Localize(value, GeneralFunctions.CurrentCulture);
        }

        /// <summary>
        /// Formats a duration. Below one day it is shown as hh:mm:ss. From one day on it is shown as
        /// d:hh:mm:ss, for example 1.5 days gives 1:12:00:00. Durations are not cached.
        /// </summary>
        public static string Localize(this TimeSpan value, CultureInfo currentCulture)
        {
            string cacheValue = string.Empty;
            // The culture only supplies the format provider, and these custom patterns use no
            // culture symbols, so the output is the same in every culture. Below one day hh holds
            // the whole hour count, since the hours component runs 0 to 23. A negative span has
            // TotalDays below 1, and custom TimeSpan formats show no sign, so it prints without a
            // minus.
            if (string.IsNullOrEmpty(cacheValue)) if (value.TotalDays < 1) cacheValue = value.ToString("hh\\:mm\\:ss", currentCulture.DateTimeFormat); else cacheValue = value.ToString("d\\:hh\\:mm\\:ss", currentCulture.DateTimeFormat);
            return cacheValue;
        }

        /// <summary>
        /// OCTETTSTRING shows as a fixed SNMP type declaration. Every other member shows its own
        /// name.
        /// </summary>
        public static string Localize(this SNMPObjectType value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) if (value == SNMPObjectType.OCTETTSTRING) cacheValue = "OCTET STRING (SIZE(0..1024))"; else cacheValue = value.ToString();
            // The fixed SNMP text is cached like any other result.
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        /// <summary>
        /// Reads a tooltip text from the tip table. It checks the shared cache under "TIP" plus the
        /// key, apart from Localize's texts, but never stores into it. A missing tip returns null.
        /// </summary>
        public static string Tip(this string value)
        {
            string cacheValue;
            cacheValue = LookupTranslation("TIP" + value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue))
            {
                // The tip table is keyed by the bare string, without the TIP prefix that the cache
                // lookup uses.
                cacheValue = tipResource.GetString(value, GeneralFunctions.CurrentCulture);
            }
            return cacheValue;
        }

        /// <summary>
        /// NativeName is the culture's name in its own language, for example de-DE gives Deutsch
        /// (Deutschland). Nothing is cached.
        /// </summary>
        public static string Localize(this CultureInfo value)
        {
            return value.NativeName;
        }

        /// <summary>
        /// The culture argument is not used, so the result matches the one-argument overload.
        /// </summary>
        public static string Localize(this CultureInfo value, CultureInfo currentCulture)
        {
            return value.NativeName;
        }

        public static string Localize(this ServerType value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            // The key is the bare member name, with no name fallback, so a missing text is null.
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(value.ToString(), GeneralFunctions.CurrentCulture);
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        public static string Localize(this System.Diagnostics.TraceLevel value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            // TraceLevel members such as Error or Verbose are looked up by those bare names in the
            // element table, with no name fallback.
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(value.ToString(), GeneralFunctions.CurrentCulture);
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        public static string Localize(this OEMManufacturerType value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            // The key is LICPBXType_ plus the member name, with no name fallback.
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(string.Format("LICPBXType_{0}", value.ToString()), GeneralFunctions.CurrentCulture);
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        public static string Localize(this PbxType value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            // The key is PBXType_ plus the member name, with no name fallback.
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(string.Format("PBXType_{0}", value.ToString()), GeneralFunctions.CurrentCulture);
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        public static string Localize(this DTMFMode value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(value.ToString(), GeneralFunctions.CurrentCulture);
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        public static string Localize(this ActionActivator value)
        {
            return Localize(value, GeneralFunctions.CurrentCulture);
        }

        /// <summary>
        /// The key is the bare member name, resolved and cached for the given culture, with no name
        /// fallback.
        /// </summary>
        public static string Localize(this ActionActivator value, CultureInfo currentCulture)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, currentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(value.ToString(), currentCulture);
            AddOrUpdateTranslation(value, cacheValue, currentCulture);
            return cacheValue;
        }

        public static string Localize(this PerformanceIndicatorType value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(value.ToString(), GeneralFunctions.CurrentCulture);
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        /// <summary>
        /// The permission element enums from here read the element table by bare member name. Two
        /// enums with the same member name share one resource text but keep separate cache entries.
        /// </summary>
        public static string Localize(this ACD_PermissionElement value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(value.ToString(), GeneralFunctions.CurrentCulture);
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        public static string Localize(this Campaign_PermissionElement value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(value.ToString(), GeneralFunctions.CurrentCulture);
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        public static string Localize(this General_PermissionElement value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(value.ToString(), GeneralFunctions.CurrentCulture);
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        public static string Localize(this AlarmConsumer value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(value.ToString(), GeneralFunctions.CurrentCulture);
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        public static string Localize(this AlarmState value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(value.ToString(), GeneralFunctions.CurrentCulture);
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        public static string Localize(this MediastreamMode value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(value.ToString(), GeneralFunctions.CurrentCulture);
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        public static string Localize(this OutboundContactState value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(value.ToString(), GeneralFunctions.CurrentCulture);
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        public static string Localize(this OutboundConversationSuccessState value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(value.ToString(), GeneralFunctions.CurrentCulture);
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        public static string Localize(this ServerState value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(value.ToString(), GeneralFunctions.CurrentCulture);
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        public static string Localize(this TransferState value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(value.ToString(), GeneralFunctions.CurrentCulture);
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        public static string Localize(this VirtualQueueMode value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(value.ToString(), GeneralFunctions.CurrentCulture);
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        public static string Localize(this SpecialConversationAttachedDataType value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(value.ToString(), GeneralFunctions.CurrentCulture);
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        public static string Localize(this SpecialPhoneClass value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(value.ToString(), GeneralFunctions.CurrentCulture);
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        public static string Localize(this SpecialVIPClass value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(value.ToString(), GeneralFunctions.CurrentCulture);
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        public static string Localize(this TableType value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(value.ToString(), GeneralFunctions.CurrentCulture);
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        public static string Localize(this PermissionType value)
        {
            string cacheValue;
            cacheValue = LookupTranslation(value, GeneralFunctions.CurrentCulture);
            if (string.IsNullOrEmpty(cacheValue)) cacheValue = elementResource.GetString(value.ToString(), GeneralFunctions.CurrentCulture);
            AddOrUpdateTranslation(value, cacheValue);
            return cacheValue;
        }

        /// <summary>
        /// Dispatches an enum of unknown static type to its typed overload by runtime type. The
        /// listed types are distinct, so at most one test matches, and the order only affects how
        /// many tests run. Every typed call uses the current-culture form, so a culture-specific
        /// text is not reachable from here.
        /// </summary>
        public static string Localize(this Enum value)
        {
            if (value is PermissionType) return ((PermissionType)value).Localize();
            if (value is TableType) return ((TableType)value).Localize();
            if (value is SpecialVIPClass) return ((SpecialVIPClass)value).Localize();
            if (value is SpecialPhoneClass) return ((SpecialPhoneClass)value).Localize();
            if (value is SpecialConversationAttachedDataType) return ((SpecialConversationAttachedDataType)value).Localize();
            if (value is VirtualQueueMode) return ((VirtualQueueMode)value).Localize();
            if (value is TransferState) return ((TransferState)value).Localize();
            if (value is ServerState) return ((ServerState)value).Localize();
            if (value is OutboundConversationSuccessState) return ((OutboundConversationSuccessState)value).Localize();
            if (value is OutboundContactState) return ((OutboundContactState)value).Localize();
            if (value is MediastreamMode) return ((MediastreamMode)value).Localize();
            if (value is AlarmState) return ((AlarmState)value).Localize();
            if (value is AlarmConsumer) return ((AlarmConsumer)value).Localize();
            if (value is General_PermissionElement) return ((General_PermissionElement)value).Localize();
            if (value is Campaign_PermissionElement) return ((Campaign_PermissionElement)value).Localize();
            if (value is ACD_PermissionElement) return ((ACD_PermissionElement)value).Localize();
            if (value is PerformanceIndicatorType) return ((PerformanceIndicatorType)value).Localize();
            if (value is ActionActivator) return ((ActionActivator)value).Localize();
            if (value is DTMFMode) return ((DTMFMode)value).Localize();
            if (value is PbxType) return ((PbxType)value).Localize();
            if (value is OEMManufacturerType) return ((OEMManufacturerType)value).Localize();
            if (value is ServerType) return ((ServerType)value).Localize();
            if (value is SNMPObjectType) return ((SNMPObjectType)value).Localize();
            if (value is AgentErrorType) return ((AgentErrorType)value).Localize();
            if (value is SkillQualificationType) return ((SkillQualificationType)value).Localize();
            if (value is EventLogID) return ((EventLogID)value).Localize();
            if (value is EventLogType) return ((EventLogType)value).Localize();
            if (value is ChannelType) return ((ChannelType)value).Localize();
            if (value is ConversationType) return ((ConversationType)value).Localize();
            if (value is ChannelState) return ((ChannelState)value).Localize();
            if (value is RegexOptions) return ((RegexOptions)value).Localize();
            if (value is ConversationState) return ((ConversationState)value).Localize();
            if (value is HeaderId) return ((HeaderId)value).Localize();
            if (value is AvailableHotKeys) return ((AvailableHotKeys)value).Localize();
            if (value is SeriesType) return ((SeriesType)value).Localize();
            if (value is PBXLoginMode) return ((PBXLoginMode)value).Localize();
            if (value is CTIState) return ((CTIState)value).Localize();
            if (value is CTIPairingState) return ((CTIPairingState)value).Localize();
            if (value is IntrusionMode) return ((IntrusionMode)value).Localize();
            if (value is PickMode) return ((PickMode)value).Localize();
            if (value is DisconnectReason) return ((DisconnectReason)value).Localize();
            if (value is SpecialActivity) return ((SpecialActivity)value).Localize();
            if (value is TemplateType) return ((TemplateType)value).Localize();
            if (value is ThresholdType) return ((ThresholdType)value).Localize();
            if (value is GetActivationRequestResult) return ((GetActivationRequestResult)value).Localize();
            if (value is ActivationReason) return ((ActivationReason)value).Localize();
            if (value is PackageType) return ((PackageType)value).Localize();
            if (value is FeatureType) return ((FeatureType)value).Localize();
            if (value is ManualCreateResult) return ((ManualCreateResult)value).Localize();
            if (value is ControlTypes) return ((ControlTypes)value).Localize();
            if (value is ApplyActivationKeyResult) return ((ApplyActivationKeyResult)value).Localize();
            if (value is PerformanceIndicatorState) return ((PerformanceIndicatorState)value).Localize();
            if (value is AutoRunState) return ((AutoRunState)value).Localize();
            if (value is ValueOrder) return ((ValueOrder)value).Localize();
            if (value is UnregisterReason) return ((UnregisterReason)value).Localize();
            // An enum type not listed above falls through to its member name, untranslated and
            // uncached.
            return value.ToString();
        }

        public static string Localize(object value)
        {
            // Only enums are routed onward. Any other object, a string included, comes back as its
            // ToString without a table lookup, because a string held as object binds here and not
            // to the string overload. A null value throws NullReferenceException from GetType.
            if (value.GetType().IsEnum) return Localize((Enum)value); else return value.ToString();
        }

        /// <summary>
        /// Stores a text for the current culture and creates that culture's inner dictionary on
        /// first use. An existing entry is replaced, so the last writer wins. It returns true on
        /// every path, and the callers shown ignore the result.
        /// </summary>
        private static bool AddOrUpdateTranslation(object value, string translation)
        {
            if (localizationStore.ContainsKey(GeneralFunctions.CurrentCulture))
            {
                if (localizationStore[GeneralFunctions.CurrentCulture].ContainsKey(value))
                {
                    localizationStore[GeneralFunctions.CurrentCulture][value] = translation;
                    return true;
                }
                else
                {
                    localizationStore[GeneralFunctions.CurrentCulture].Add(value, translation);
                    return true;
                }
            }
            else
            {
                var d = new Dictionary<object, string>();
                d.Add(value, translation);
                localizationStore.Add(GeneralFunctions.CurrentCulture, d);
                return true;
            }
        }

        /// <summary>
        /// Same as the two-argument form but with an explicit culture. The indexer assignment adds
        /// or replaces in one step.
        /// </summary>
        private static bool AddOrUpdateTranslation(object value, string translation, CultureInfo culture)
        {
            if (!localizationStore.ContainsKey(culture)) localizationStore.Add(culture, new Dictionary<object, string>());
            localizationStore[culture][value] = translation;
            return true;
        }

        /// <summary>
        /// Reads the cache. Returns the stored text, or an empty string when the culture or the key
        /// is absent. A null key or culture makes ContainsKey throw ArgumentNullException, which
        /// the empty catch turns into an empty string.
        /// </summary>
        private static string LookupTranslation(object Value, CultureInfo currentCulture)
        {
            try
            {
                if (Value is Control)
                {
                    // A control becomes CTRL plus its Name, so it matches the string key under
                    // which Localize(Control) stored it.
                    Value = "CTRL" + ((Control)Value).Name;
                }
                if (localizationStore.ContainsKey(currentCulture))
                {
                    if (localizationStore[currentCulture].ContainsKey(Value))
                    {
                        return localizationStore[currentCulture][Value];
                    }
                }
            }
            catch
            {
            }
            // An empty string, not null, marks a miss. Callers test IsNullOrEmpty, so a cached
            // empty or null text also counts as a miss, and the tables are read again.
            return String.Empty;
        }
    }
}
