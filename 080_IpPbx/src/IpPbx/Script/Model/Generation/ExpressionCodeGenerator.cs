/*
 * Turns an Expression tree into Lua source text by recursive descent over four node kinds: binary
 * operator, function call, variable reference and primitive literal. Each call appends to the
 * builder it is given and returns true, or returns false for a null argument or an unknown node
 * kind. Operands and arguments are generated into their own builders first, so a failure deep in
 * the tree leaves the caller's builder unchanged at that level.
 */
using System;
using System.Collections.Generic;
using System.Collections.Concurrent;
using IpPbx.Script.Model.Components.Parameters;
using IpPbx.Script.Model.Components.Expressions;
using IpPbx.Script.Model.Validation;
using System.Text;
using static System.Globalization.CultureInfo;

namespace IpPbx.Script.Model.Generation
{
    public class ExpressionCodeGenerator
    {
        public ExpressionCodeGenerator()
        {
        }

        public bool GenerateLuaExpression(Expression expression, StringBuilder luaCode)
        {
            if (expression == null || luaCode == null)
            {
                return false;
            }
            //Binary-Operator-Expression
            if (expression.GetType() == typeof(BinaryOperatorExpression))
            {
                BinaryOperatorExpression biEx = expression as BinaryOperatorExpression;
                StringBuilder left = new StringBuilder();
                StringBuilder right = new StringBuilder();
                // An operand that cannot be generated makes the whole expression fail.
                if (!this.GenerateLuaExpression(biEx.Left, left) || !this.GenerateLuaExpression(biEx.Right, right))
                {
                    return false;
                }

                // Every binary node is wrapped in parentheses, so the tree's grouping survives in
                // Lua: a and (b > 1) becomes "(a and (b > 1))".
                luaCode.Append(string.Format("({0} {1} {2})", left, GetBinaryOperator(biEx.Operator), right));
            }
            //Function-Invoke-Expression
            else if (expression.GetType() == typeof(FunctionInvokeExpression))
            {
                FunctionInvokeExpression funcInv = expression as FunctionInvokeExpression;
                List<string> par = new List<string>();

                // Arguments are generated in order; the first one that fails stops the call before
                // anything is appended.
                foreach(Expression ex in funcInv.Parameters)
                {
                    StringBuilder bw = new StringBuilder();
                    if (!this.GenerateLuaExpression(ex, bw))
                    {
                        return false;
                    }
                    par.Add(bw.ToString());
                }
                // Every "()" in the stored name is removed before the argument list is added:
                // "GetTime()" with arguments x and 5 becomes "GetTime(x, 5)".
                luaCode.Append(string.Format("{0}({1})", funcInv.FunctionName.Replace("()", ""), string.Join(", ", par)));
            }
            //Variable-Reference-Expression
            else if (expression.GetType() == typeof(VariableReferenceExpression))
            {
                VariableReferenceExpression varRef = expression as VariableReferenceExpression;
                // The variable name is written as it is, so it must already be a valid Lua
                // identifier.
                luaCode.Append(string.Format("{0}", varRef.VariableName));
            }
            //Primitive-Expression
            else if (expression.GetType() == typeof(PrimitiveExpression))
            {
                PrimitiveExpression primEx = expression as PrimitiveExpression;
                // CompareBaseType sends every type other than bool, integer, unknown and object
                // here, and the value is inserted unescaped between double quotes.
                if (primEx.Type.CompareBaseType() == EParamType.eString)
                {
                    
                    luaCode.Append(string.Format("\"{0}\"", primEx.Value));
                    
                }
                else if (primEx.Type == EParamType.eBool)
                {
                    string value = primEx.Value;
                    if (value.ToLower() == "true")
                    {
                        value = value.ToLower();
                    }
                    else if (value.ToLower() == "false")
                    {
                        value = value.ToLower();
                    }
                    luaCode.Append(string.Format("{0}", value));
                }
                else
                {
                    // Integer, object and unknown values are written raw.
                    luaCode.Append(string.Format("{0}", primEx.Value));
                }
            }
            else
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// The Lua spellings include "~=" for inequality, and "&amp;" and "|" as integer bitwise
        /// operators; any other operator value maps to an empty string.
        /// </summary>
        private static string GetBinaryOperator(EBinaryOperatorType type)
        {
            switch (type)
            {
                case EBinaryOperatorType.BooleanAnd:
                    return @"and";
                case EBinaryOperatorType.BooleanOr:
                    return @"or";
                case EBinaryOperatorType.GreaterThan:
                    return @">";
                case EBinaryOperatorType.GreaterThanOrEqual:
                    return @">=";
                case EBinaryOperatorType.LessThan:
                    return @"<";
                case EBinaryOperatorType.LessThanOrEqual:
                    return @"<=";
                case EBinaryOperatorType.ValueEquality:
                    return @"==";
                case EBinaryOperatorType.ValueInequality:
                    return @"~=";
                case EBinaryOperatorType.BitwiseAnd:
                    return @"&";
                case EBinaryOperatorType.BitwiseOr:
                    return @"|";
                default:
                    return String.Empty;
            }
        }
    }
}
