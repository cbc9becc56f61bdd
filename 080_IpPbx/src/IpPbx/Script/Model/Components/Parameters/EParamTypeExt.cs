/*
 * Extension helpers on EParamType: localized display names, which types users see, per-type checks
 * of string values, fixed value lists, and a compatibility relation between types. Validate picks
 * a check by type and falls through to true for any type it has no case for. EquivalentMatch
 * defines which types can stand in for one another; GetBaseTypesForVariableMatch collects those,
 * and GetUserVisibleBaseType picks the first visible one. CompareBaseType collapses every type
 * into four comparison classes, which the Lua generator uses to decide whether a literal is
 * quoted.
 */
using IpPbx.Script.Model.Components.Expressions;
using IpPbx.Script.Model.Validation;
using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.Globalization;
using System.IO;
using System.Linq;
using ValidationContext = IpPbx.Script.Model.Validation.ValidationContext;

namespace IpPbx.Script.Model.Components.Parameters
{
	public static class EParamTypeExt
	{
		/// <summary>
		/// These patterns are parsed with the invariant culture in Validate: two-digit day and
		/// month, four-digit year, 24-hour clock; a value without leading zeros fails the exact
		/// match.
		/// </summary>
		internal static string DateTimeFormat = "dd.MM.yyyy HH:mm:ss";
		internal static string DateFormat = "dd.MM.yyyy";
		internal static string TimeFormat = "HH:mm:ss";

		/// <summary>
		/// An optional leading plus, then 1 to 40 digits: "+4930123" passes, while "030 123" fails
		/// because of the space.
		/// </summary>
		internal static RegularExpressionAttribute PhoneNumberValidation = new RegularExpressionAttribute(@"^\+?[0-9]{1,40}$");

		/// <summary>
		/// Only digits, star and hash, 1 to 40 characters; used for DTMF strings and values.
		/// </summary>
		internal static RegularExpressionAttribute DtmfStringValidation = new RegularExpressionAttribute(@"^[0-9\*#]{1,40}$");

		/// <summary>
		/// Enum.GetValues orders the members by their underlying value, and that order decides
		/// which type wins in FromDisplayName and in the base-type lookups.
		/// </summary>
		public static List<EParamType> Values()
		{
            return Enum.GetValues(typeof(EParamType)).Cast<EParamType>().ToList();
		}

		/// <summary>
		/// The eight cases here are the same eight types IsUserVisible accepts; any other type
		/// falls back to its enum identifier, so keep both switches in step.
		/// </summary>
		public static string DisplayName(this EParamType type)
		{
			switch (type)
			{
				case EParamType.eInteger: return Script.Model.Properties.Resources.IDS_TYPE_eInteger;
				case EParamType.eString: return Script.Model.Properties.Resources.IDS_TYPE_eString;
				case EParamType.eDialString: return Script.Model.Properties.Resources.IDS_TYPE_eDialString;
				case EParamType.ePhoneNumber: return Script.Model.Properties.Resources.IDS_TYPE_ePhoneNumber;
				case EParamType.eBool: return Script.Model.Properties.Resources.IDS_TYPE_eBool;
				case EParamType.eAnnouncementSoundFileName: return Script.Model.Properties.Resources.IDS_TYPE_eAnnouncementSoundFileName;
				case EParamType.eHoldMusicSoundFileName: return Script.Model.Properties.Resources.IDS_TYPE_eHoldMusicSoundFileName;
				case EParamType.eTempFileName: return Script.Model.Properties.Resources.IDS_TYPE_eTempFileName;
				default: return type.ToString();
			}
		}

		public static bool IsUserVisible(this EParamType type)
		{
			switch (type)
			{
				case EParamType.eBool:
				case EParamType.eInteger:
				case EParamType.eString:
				case EParamType.ePhoneNumber:
				case EParamType.eDialString:
				case EParamType.eAnnouncementSoundFileName:
				case EParamType.eHoldMusicSoundFileName:
				case EParamType.eTempFileName:
					return true;
				default:
					return false;
			}
		}

		/// <summary>
		/// A linear search over Values(); if no display name matches, it returns the enum's default
		/// value, and if two types share a name, the lower value wins.
		/// </summary>
		public static EParamType FromDisplayName(string displayName)
		{
			return Values().FirstOrDefault(x => DisplayName(x) == displayName);
		}

		/// <summary>
		/// Only eInteger is range-checked; every other type passes. An unparsable value returns
		/// allowNullValue, and an unparsable bound is ignored: value "5" with min "10" fails, while
		/// with min "" and max "9" it passes.
		/// </summary>
		public static bool ValidateRange(this EParamType type, IValidationContext context, bool allowNullValue, string value, string minValue, string maxValue)
		{
			if (context == null)
				context = ValidationContext.StaticDefaultValidationContext;

			switch (type)
			{
				case EParamType.eInteger:
					{
						int val;
						int min;
						int max;
						if (!int.TryParse(value, out val))
						{
							return allowNullValue;
						}

						if ((int.TryParse(minValue, out min) && min > val) || (int.TryParse(maxValue, out max) && val > max))
						{
							return false;
						}
					}
					break;
			}
			return true;
		}

		/// <summary>
		/// The message is set only on some failing paths; the sound-file cases fill it in before
		/// looking the value up, so it is non-empty even when the result is true.
		/// </summary>
		public static bool Validate(this EParamType type, IValidationContext context, string value, out string message)
		{
			message = string.Empty;
			if (context == null)
				context = ValidationContext.StaticDefaultValidationContext;

			switch (type)
			{
				case EParamType.ePhoneNumber:
					{
						// Null or empty counts as not set and is accepted.
						if (string.IsNullOrEmpty(value))
							return true;

						return PhoneNumberValidation.IsValid(value);
					}
				case EParamType.ePhoneNumbers:
					{
						if (string.IsNullOrEmpty(value))
							return true;

						// Each ';'-separated entry is trimmed and must match the phone pattern:
						// "+491; 0301" passes, while "+491;abc" fails on the second entry.
						bool eins = false;
						foreach (var x in value.Split(';'))
						{
							if (!PhoneNumberValidation.IsValid(x.Trim()))
							{
								return false;
							}
							eins = true;
						}

						return eins;
					}
				case EParamType.eBool:
					{
						bool val;
						// Value must not be null here, because Trim is called on it; bool.TryParse
						// accepts "True" or "false" in any letter case.
						return bool.TryParse(value.Trim(), out val);
					}

				case EParamType.eInteger:
					{
						// Unlike eBool, a null integer is accepted as not set.
						if (value != null)
						{
							int val;
							return int.TryParse(value.Trim(), out val);
						}
						else return true;
					}

				case EParamType.eDate:
					{

						DateTime d;
						return DateTime.TryParseExact(value, DateFormat, CultureInfo.InvariantCulture, DateTimeStyles.None, out d);
					}

				case EParamType.eDateTime:
					{
						DateTime d;
						return DateTime.TryParseExact(value, DateTimeFormat, CultureInfo.InvariantCulture, DateTimeStyles.None, out d);
					}

				case EParamType.eTime:
					{
						DateTime d;
						return DateTime.TryParseExact(value, TimeFormat, CultureInfo.InvariantCulture, DateTimeStyles.None, out d);
					}

				case EParamType.eEmailAddress:
				case EParamType.eEmailAddresses:
					{
						// Every ';'-separated entry must be an e-mail address, and the value must
						// not be null, because it is split directly.
						var emailValidator = new EmailAddressAttribute();
						bool eins = false;
						foreach (var x in value.Split(';'))
						{
							if (!emailValidator.IsValid(x.Trim()))
							{
								return false;
							}
							eins = true;
						}

						return eins;
					}

				case EParamType.eEnumType:
					{
						// An enum value is stored as its integer form, so any parsable integer
						// passes.
						int temp0;
						return int.TryParse(value.Trim(), out temp0);
					}

				case EParamType.eAnnouncementSoundFileName:
				case EParamType.eAlertSoundFileName:
					// The lookup is an exact match against the context's display names; a null
					// context was already replaced by the static default, so the lookup always has
					// a list to search.
					message = string.Format(Properties.Resources.IDS_ERR_MEDIA_FILE_MISSING, value);
					return context.SoundFileDisplayNames.Contains(value);

				case EParamType.eHoldMusicSoundFileName:
					message = string.Format(Properties.Resources.IDS_ERR_MEDIA_FILE_MISSING, value);
					return context.HoldMusicFileDisplayNames.Contains(value);

				case EParamType.eDialString:
					{
						// Entries are compared after trimming, and every occurrence of a repeated
						// entry is reported: "100; 100;200" fails with the message listing
						// "100;100".
						var splittedValues = value.Split(';');
						var trimmedStringArray = splittedValues.Select(x => x.Trim()).ToList();
						var duplicateItems = trimmedStringArray.GroupBy(x => x).Where(g => g.Skip(1).Any()).SelectMany(g => g).ToList();

						if (duplicateItems.Any())
						{
							message = string.Format(Properties.Resources.ERR_StringDuplicates, string.Join(";", duplicateItems));
							return false;
						}

						return true;
					}

				case EParamType.eDtmfChar:
					{
						// GetAllPossibleValues has no case for eDtmfChar and so returns an empty
						// array, which makes this branch accept any value.
						var poss = GetAllPossibleValues(type);
						if (poss.Count <= 0)
							return true;

						return GetAllPossibleValues(type).Contains(value);
					}

				case EParamType.eDtmfString:
				case EParamType.eDTMFValue:
					{
						return DtmfStringValidation.IsValid(value);
					}

				case EParamType.eString:
				case EParamType.eText:
					{
						// A double quote is rejected: ExpressionCodeGenerator writes string
						// literals inside double quotes without escaping, so one inside would end
						// the Lua string.
						if (value.Contains(@""""))
						{
							message = string.Format(Properties.Resources.ERR_InvalidChar, @"""");
							return false;
						}
					}
					break;

				case EParamType.eTempFileName:
					{
						if (string.IsNullOrEmpty(value))
							return true;

						// Characters the platform forbids in file names, path separators included,
						// make the value fail; null or empty passes.
						if (value.IndexOfAny(Path.GetInvalidFileNameChars()) >= 0)
						{
							return false;
						}
					}
					break;
			}

			return true;
		}

		/// <summary>
		/// eBool yields "True" and "False" from bool.ToString; eDTMFValue yields the whole key set
		/// as one string followed by each single key; every other type yields an empty array.
		/// </summary>
		public static System.Collections.Generic.ICollection<string> GetAllPossibleValues(this EParamType type)
		{
			switch (type)
			{
				case EParamType.eBool:
					return new string[] { true.ToString(), false.ToString() };
				case EParamType.eDTMFValue:
					return new string[] { "0123456789*#", "0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "*", "#" };

			}
			return new string[0];
		}

		/// <summary>
		/// The result always contains thisType itself, because EquivalentMatch returns true for
		/// identical types.
		/// </summary>
		public static IEnumerable<EParamType> GetBaseTypesForVariableMatch(this EParamType thisType)
		{
			return Enum.GetValues(typeof(EParamType)).Cast<EParamType>().Where(type => EquivalentMatch(thisType, type)).ToList();
		}

		/// <summary>
		/// A type that is not visible maps to its first visible equivalent in enum order: eDtmfChar
		/// has the equivalents eDtmfChar and eString, so it maps to eString.
		/// </summary>
		public static EParamType GetUserVisibleBaseType(this EParamType thisType, EParamType defaultType = EParamType.eUnknown)
		{
			if (thisType.IsUserVisible())
				return thisType;

			var bases = thisType.GetBaseTypesForVariableMatch();

			var res = bases.FirstOrDefault(x => x.IsUserVisible());
			if (res == EParamType.eUnknown)
				return defaultType;

			return res;
		}

		/// <summary>
		/// The relation is not symmetric: eDtmfChar accepts an eString value, but eString does not
		/// accept eDtmfChar, and eEmailAddresses accepts eEmailAddress but not the other way round.
		/// eString, eDialString and ePhoneNumber all accept one another.
		/// </summary>
		public static bool EquivalentMatch(this EParamType thisType, EParamType valueType)
		{
			if (thisType == valueType)
				return true;

			switch (thisType)
			{
				case EParamType.eDialString:
					if (valueType == EParamType.eString || valueType == EParamType.ePhoneNumber)
						return true;
					break;

				case EParamType.ePhoneNumber:
					if (valueType == EParamType.eDialString || valueType == EParamType.eString)
						return true;
					break;

				case EParamType.eString:
					if (valueType == EParamType.eDialString || valueType == EParamType.ePhoneNumber)
						return true;
					break;

				case EParamType.eDtmfChar:
					if (valueType == EParamType.eString)
						return true;
					break;

				case EParamType.eEmailAddresses:
					if (valueType == EParamType.eEmailAddress)
						return true;
					break;

				case EParamType.eAnnouncementSoundFileName:
					if (valueType == EParamType.eAlertSoundFileName)
						return true;
					break;

				case EParamType.eAlertSoundFileName:
					if (valueType == EParamType.eAnnouncementSoundFileName)
						return true;
					break;
			}

			return false;
		}

		/// <summary>
		/// Everything other than bool, integer, unknown and object counts as a string, so phone
		/// numbers, dates and file names are compared, and emitted, as quoted text.
		/// </summary>
		public static EParamType CompareBaseType(this EParamType thisType)
		{
			switch (thisType)
			{
				case EParamType.eBool: return EParamType.eBool;
				case EParamType.eInteger: return EParamType.eInteger;
				case EParamType.eUnknown:
				case EParamType.eObject: return EParamType.eObject;
				default: return EParamType.eString;
			}
		}
	}
}
