/*
 * Literal node that holds a type and its value as text. GenerateCode wraps the value in double
 * quotes when the type counts as a string type, and otherwise writes it as is. The result type is
 * simply the stored type. Clone is a memberwise copy of the string value and the enum type.
 */
using System;
using System.Linq;
using System.Text;
using IpPbx.Script.Model.Components.Parameters;
using IpPbx.Script.Model.Validation;

namespace IpPbx.Script.Model.Components.Expressions
{
    [Serializable]
    public class PrimitiveExpression : Expression
    {
        public PrimitiveExpression()
        {
        }

        internal override void GenerateCode(IValidationContext context, StringBuilder sourceCode)
        {
            // A type counts here only if it appears exactly once in
            // ExpressionParser.OrderedStringParamTypes.
            var isString = ExpressionParser.OrderedStringParamTypes.Count(x => x == Type) == 1;
            if (EParamTypeExt.EquivalentMatch(EParamType.eString, Type) || isString)
            {
                // Example: the value abc is written as "abc", with the quotes included.
                sourceCode.Append(string.Format("\"{0}\"", Value));
            }
            else
            {
                // A null Value is formatted as empty text.
                sourceCode.Append(string.Format("{0}", Value));
            }
        }

        public PrimitiveExpression(EParamType type, string value)
        {
            Type = type;
            Value = value;
        }

        public string Value { get; set; }

        public EParamType Type { get; set; }

        internal override EParamType GetExpressionResultParamType(IValidationContext context)
        {
            return Type;
        }

        public override Expression Clone()
        {
            return MemberwiseClone() as PrimitiveExpression;
        }
    }
}
