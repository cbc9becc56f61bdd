/*
 * Holds a parameter's type, raw and default text values and an optional expression, and turns them
 * into display text. EScriptEnumsExt maps an EScriptEnum tag to the CLR enum it names.
 * GetDescriptionTextRepresentation uses that mapping to show an enum-typed value by member name;
 * otherwise it falls back to the expression's generated code or the raw text. Clone gives the copy
 * its own expression.
 */
#region Using Directives

using System.Xml.Serialization;
using IpPbx.Script.Model.Validation;

#endregion

namespace IpPbx.Script.Model.Components.Parameters
{
    static class EScriptEnumsExt
    {
        #region EScriptEnum Constant Extensions
        /// <summary>
        /// Only EPBXCallTermination has a mapping; every other tag, including none, yields null.
        /// </summary>
        public static System.Type GetEnumType(this EScriptEnum value)
        {
            switch (value)
            {
                case Parameters.EScriptEnum.EPBXCallTermination:
                    return typeof(Parameters.EPBXCallTermination);
            }
            return null;
        }

        #endregion EScriptEnum Constant Extensions
    }
    public class ParamValue
    {
        #region Ctors and Initializers

        /// <summary>
        /// XmlSerializer uses this parameterless constructor; it leaves the type unknown and sets
        /// no enum or expression.
        /// </summary>
        public ParamValue()
        {
            EnumType = EScriptEnum.none;
            Type = EParamType.eUnknown;
            Expression = null;
        }

        public ParamValue(EParamType type)
        {
            EnumType = EScriptEnum.none;
            Type = type;
            Expression = null;
        }

        #endregion Ctors and Initializers

        #region Deklarationen

        [XmlAttribute]
        public EParamType Type { get; set; }

        [XmlAttribute]
        public EScriptEnum EnumType { get; set; }

        public string GetDescriptionTextRepresentation()
        {
            if (Type == EParamType.eEnumType)
            {
                var stype = EnumType.GetEnumType();
                var values = System.Enum.GetValues(stype);
                for (int i = 0; i < values.Length; i++)
                {
                    // Value, or DefaultValue when Value is null, is parsed as an integer and
                    // compared with each member's numeric value; for example, "2" returns the name
                    // of the member whose value is 2. If no member matches, control falls through
                    // to the code below.
                    if (((int)values.GetValue(i)) == int.Parse(Value ?? DefaultValue))
                    {
                        return values.GetValue(i).ToString();
                    }
                }
            }

            // An Expression, when present, takes precedence. Otherwise only a null Value falls
            // back to DefaultValue, so an empty Value is returned as empty.
            return (Expression != null ? Expression.GetGeneratedCode(IpPbx.Script.Model.Validation.ValidationContext.StaticDefaultValidationContext) : (Value ?? DefaultValue));
        }

        [XmlAttribute]
        public string DefaultValue { get; set; }

        [XmlAttribute]
        public string Value { get; set; }

        [XmlElement]
        public IpPbx.Script.Model.Components.Expressions.Expression Expression { get; set; }

        [XmlAttribute]
        public EValueDefinitionClass ValueDefinitionClass { get; set; }

        #endregion Deklarationen

        #region Member Functions

        public ParamValue Clone()
        {
            // MemberwiseClone copies the strings and enums; the expression is cloned separately,
            // so the two values do not share one expression object.
            var clone = MemberwiseClone( ) as ParamValue;

            if (Expression != null)
                clone.Expression = Expression.Clone();

            return clone;
        }

        #endregion Member Functions
    }

}
