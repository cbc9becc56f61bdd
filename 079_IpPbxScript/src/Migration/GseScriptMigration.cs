/*
 * Maps a few fixed variable names to parameter types, falling back to eString for any other name.
 * It also strips a leading "=" from a value, and the surrounding quotes of a ="..." value, but
 * only when the stripped text passes type.Validate; otherwise the value comes back unchanged.
 */
using System.Collections.Generic;
using System.Linq;
using IpPbx.Script.Model;
using IpPbx.Script.Model.Components.Parameters;
using IpPbx.Script.Model.Validation;

namespace IpPbx.Script.Migration
{
	public class TypeMapping
	{
		public string    VarName   { get; set; }
		public EParamType ParamType { get; set; }
	}

    public class GseScriptMigration
    {
		/// <summary>
		/// ToDictionary keys on VarName, so a repeated name in this list would throw while the type
		/// initializes.
		/// </summary>
		private static readonly Dictionary<string, TypeMapping> _typeMappings =
			new List<TypeMapping>
			{
				new TypeMapping {VarName = "DTMF_INPUT", ParamType = EParamType.eDTMFValue},
				new TypeMapping {VarName = "szPIN", ParamType = EParamType.eString},
				new TypeMapping {VarName = "bUsePINPrompt", ParamType = EParamType.eBool},
                new TypeMapping {VarName = "bEnabled", ParamType = EParamType.eBool},
			}.ToDictionary(x => x.VarName);

    	public static EParamType GeType(string varname)
    	{
    		TypeMapping typeMapping;
    		if (_typeMappings.TryGetValue(varname, out typeMapping))
    			return typeMapping.ParamType;
    		return EParamType.eString;
    	}

    	public static string NormalizeValue(string value, EParamType type, IValidationContext context)
    	{
			if (value == null) return null;

			// Example: ="abc" becomes "abc" after Substring(1), then abc after Trim('"'). If abc
			// fails validation, the next check tries "abc" with its quotes kept.
			if (value.StartsWith("=\"") && value.EndsWith("\""))
			{
				var tmp = value.Substring(1);
				tmp = tmp.Trim('"');
				string sResult;
				if (type.Validate(context, tmp, out sResult))
					return tmp;
			}

			if (value.StartsWith("="))
			{
				var tmp = value.Substring(1);
				string sResult;
				if (type.Validate(context, tmp, out sResult))
					return tmp;
			}
			// Null stays null, and a value whose stripped forms fail validation is returned as
			// given.
			return value;
    	}
    }
}
