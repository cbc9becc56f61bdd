/*
 * A parameter whose value names a declared script variable instead of holding a literal. Its value
 * is validated against the IValidationContext's variable list through a chain of checks, and the
 * first failing check decides the result. The value must be empty in a permitted way, or be
 * declared (case-insensitively), have a matching type, be no Lua keyword, match the identifier
 * pattern and be declared with exact casing. ValidateAndSetValue stores the value only on success.
 * VariableNameComparer lets sets of references be compared by variable name regardless of case.
 */
using IpPbx.Script.Model.DataAnnotations;
using IpPbx.Script.Model.Properties;
using IpPbx.Script.Model.Validation;
using System;
using System.Collections.Generic;
using System.ComponentModel.DataAnnotations;
using System.Linq;
using System.Xml.Serialization;
using ValidationResult = IpPbx.Script.Model.Validation.ValidationResult;

namespace IpPbx.Script.Model.Components.Parameters
{
    public class ParamVariableReference : Param
    {
        public ParamVariableReference()
        {
            Name = string.Empty;
            Value = string.Empty;
            Type = EParamType.eUnknown;
        }

        /// <summary>
        /// The value argument goes to DefaultValue, whose setter discards it, so Value starts empty
        /// and DefaultValue always reads as an empty string.
        /// </summary>
        public ParamVariableReference(EParamType type, string name, string value)
        {
            Type = type;
            Name = name;
            Value = string.Empty;
            DefaultValue = value;
        }

        [XmlAttribute]
        public override string DefaultValue
        {
            get
            {
                return string.Empty;
            }
            set
            {
                //nothing to do, type is only a reference
            }
        }

        /// <summary>
        /// Marked XmlIgnore, so the type is not written to XML and has to be set in code.
        /// </summary>
        [XmlIgnore]
        public override EParamType Type
        {
            get;
            set;
        }

        public override Param Clone()
        {
            // The copy shares all fields with this one except DlgItemId, which is reset to null.
            var clone = this.MemberwiseClone() as ParamVariableReference;
            clone.DlgItemId = null;
            return clone;
        }

        /// <summary>
        ///     Validates and sets this parameter
        /// </summary>
        /// <param name="context"></param>
        /// <param name="value"></param>
        /// <returns>result of the validation</returns>
        public override ValidationResult ValidateAndSetValue(IValidationContext context, string value)
        {
            ValidationResult validity = ValidateValue(context, value);
            if (validity.Succeeded)
            {
                Value = value;
            }

            return validity;
        }

        public override ValidationResult  Validate(IValidationContext validationContext)
        {
            return ValidateValue(validationContext, this.Value);
        }

        private ValidationResult ValidateValue(IValidationContext validationContext, string value)
        {
            // An empty or null value fails if EmptyAllowed is NeverAllowed, if the parent is not a
            // ParamCategory, or if the parent is an enabled category and EmptyAllowed is
            // IfParentCategoryUnchecked. For example, a disabled parent category with
            // IfParentCategoryUnchecked passes.
            if (String.IsNullOrEmpty(value))
            {
                var parentCategory = this.Parent as ParamCategory;
                if (this.EmptyAllowed == EParamEmptyAllowed.NeverAllowed || (parentCategory != null && parentCategory.Enabled && this.EmptyAllowed == EParamEmptyAllowed.IfParentCategoryUnchecked))
                {
                    return ValidationResult.CreateFailed(this, String.Format(Resources.ERR_ValueEmptyNotAllowed, this.Name));
                }
                else
                {
                    if (parentCategory == null)
                    {
                        return ValidationResult.CreateFailed(this, String.Format(Resources.ERR_ValueEmptyNotAllowed, this.Name));
                    }
                    return ValidationResult.CreateSucceded(this);
                }
            }

            // The first lookup ignores case, so "Counter" finds a variable declared as "counter".
            // The declared type must then be an equivalent match for this parameter's Type.
            ScriptVariableDeclaration variable = validationContext.Variables.FirstOrDefault<ScriptVariableDeclaration>(x => String.Compare(x.Name, value, StringComparison.InvariantCultureIgnoreCase) == 0);
            if (variable == null)
            {
                return ValidationResult.CreateFailed(this, Resources.ERR_VariabeNotDeclared);
            }
            else if (!Type.EquivalentMatch(variable.Type))
            {
                return ValidationResult.CreateFailed(this, Resources.ERR_VariabeTypeMismatch);
            }

            NoLuaKeyWordAttribute luaKeyWordChecker = new NoLuaKeyWordAttribute();
            if (!luaKeyWordChecker.IsValid(value))
            {
                return ValidationResult.CreateFailed(this, Resources.ERR_NoLuaKeyWordAllowed);
            }

            // A letter or underscore followed by up to 30 letters, digits or underscores, so 1 to
            // 31 characters. "_a1" passes, "1a" fails.
            RegularExpressionAttribute regExNameValidator = new RegularExpressionAttribute(@"^[a-zA-Z_]{1,1}[a-zA-Z0-9_]{0,30}$");
            if (!regExNameValidator.IsValid(value))
            {
                return ValidationResult.CreateFailed(this, regExNameValidator.FormatErrorMessage("Name"));
            }

            // This count compares names with ==, which is case-sensitive, so "Counter" against a
            // declaration "counter" passes the first lookup and fails here.
            if (validationContext.Variables.Count<ScriptVariableDeclaration>(x => x.Name == value) == 0)
            {
                return ValidationResult.CreateFailed(this, Resources.ERR_VariabeNotDeclared);
            }
            return ValidationResult.CreateSucceded(this);
        }

        [XmlIgnore]
        public string ReferenceName
        {
            get
            {
                // Name "x" gives "=x".
                return String.Format("={0}", this.Name);
            }
        }
    }

    /// <summary>
    /// Two references are equal when their Values match ignoring case. Upper-casing before hashing
    /// gives "abc" and "ABC" the same hash.
    /// </summary>
    class VariableNameComparer : IEqualityComparer<ParamVariableReference>
    {
        public bool Equals(ParamVariableReference x, ParamVariableReference y)
        {
            return x.Value.Equals(y.Value, StringComparison.OrdinalIgnoreCase);
        }

        public int GetHashCode(ParamVariableReference obj)
        {
            return obj.Value.ToUpper().GetHashCode();
        }
    }
}
