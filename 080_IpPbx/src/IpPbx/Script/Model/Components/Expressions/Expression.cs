/*
 * Base node of an expression tree that emits source text. Subclasses override GenerateCode,
 * GetExpressionResultParamType, Clone and ContainsVariableReference, and the XmlInclude attributes
 * let XmlSerializer handle the four listed subtypes through this base type. GetGeneratedCode runs
 * GenerateCode into a StringBuilder, trims the result and strips one enclosing pair of
 * parentheses.
 */
using System;
using System.Text;
using System.Xml.Serialization;
using IpPbx.Script.Model.Components.Parameters;
using IpPbx.Script.Model.Validation;

namespace IpPbx.Script.Model.Components.Expressions
{
    [XmlInclude(typeof(FunctionInvokeExpression))]
    [XmlInclude(typeof(BinaryOperatorExpression))]
    [XmlInclude(typeof(PrimitiveExpression))]
    [XmlInclude(typeof(VariableReferenceExpression))]
    public class Expression
    {
        public string GetGeneratedCode(IValidationContext context )
        {
            StringBuilder sb = new StringBuilder();
            GenerateCode(context, sb);
            string result = sb.ToString().Trim();
            
            // Check whether result string is surrounded by parentheses. If so, ...
            // we remove them. We do this, because it is redundant and ugly.
            if (result.StartsWith("(") && result.EndsWith(")"))
            {
                result = result.Substring(1, result.Length - 2);
            }
            
            return result.Trim();
        }

        internal virtual void GenerateCode(IValidationContext context, StringBuilder sourceCode)
        {
            // Do Nothing!
        }

        /// <summary>
        /// The base result type is eUnknown, so a plain Expression never counts as bool.
        /// </summary>
        internal bool IsBool(IValidationContext context)
        {
            return (GetExpressionResultParamType(context) == EParamType.eBool);
        }

        internal virtual EParamType GetExpressionResultParamType(IValidationContext context)
        {
            return EParamType.eUnknown;
        }

        public virtual Expression Clone()
        {
            // MemberwiseClone is shallow, so reference fields stay shared with the original.
            return this.MemberwiseClone() as Expression;
        }
        
        public virtual bool ContainsVariableReference(string varname)
        {
            return false;
        }
    }
}
