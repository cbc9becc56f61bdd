/*
 * A validation attribute that rejects any value equal to a Lua reserved word or to one of several
 * further fixed identifiers.
 */
using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.Linq;

namespace IpPbx.Script.Model.DataAnnotations
{
    public class NoLuaKeyWordAttribute : ValidationAttribute
    {
        public NoLuaKeyWordAttribute()
        {
        }

        public override bool IsValid(object value)
        {
            // Viewing the set as IEnumerable<object> lets any object be checked. The match is
            // exact and case-sensitive, so "End", non-string values and null all pass.
            return !((IEnumerable<object>)_keyWords).Contains(value);
        }

        static HashSet<string> _keyWords = new HashSet<string>(new string[] {
		"and",
		"break",
		"do",
		"else",
		"elseif",
		"end",
		"false",
		"for",
		"function",
		"if",
		"in",
		"local",
		"nil",
		"not",
		"or",
		"repeat",
		"return",
		"then",
		"true",
		"until",
		"while",
        "szState",
        "retVal",
        "rcDummy",
        "bWasDisconnect",
        "bRuleResult",
        "tInputParams",
        "UseExit",
        });
    }
}
