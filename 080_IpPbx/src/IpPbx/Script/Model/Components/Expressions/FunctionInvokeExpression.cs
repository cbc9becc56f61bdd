/*
 * Function call node made of a name and argument expressions. GenerateCode renders each argument
 * into its own builder and joins them with commas. The result type is looked up by name in the
 * validation context's function list, and the variable-reference check covers the arguments only.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text;
using IpPbx.Script.Model.Components.Parameters;
using IpPbx.Script.Model.Validation;

namespace IpPbx.Script.Model.Components.Expressions
{
    [Serializable]
    public class FunctionInvokeExpression : Expression
    {
        public FunctionInvokeExpression()
        {
            // An empty list lets a default instance render "name()" and report no variable
            // references.
            Parameters = new List<Expression>(0);
        }

        public FunctionInvokeExpression(string functionName, Expression[] parameters)
        {
            FunctionName = functionName;
            // ToList copies the array into a new list, so later changes to the caller's array do
            // not reach this node.
            Parameters = parameters.ToList();
        }

        public string FunctionName { get; set; }

        public List<Expression> Parameters { get; set; }

        internal override void GenerateCode(IValidationContext context, StringBuilder sourceCode)
        {
            var generatedParams = new List<string>();
            foreach (var p in Parameters)
            {
                var paramSb = new StringBuilder();
                p.GenerateCode(context, paramSb);
                generatedParams.Add(paramSb.ToString());
            }
            // Every "()" is removed from the name, and a leading space is added. Example: name
            // "Len()" with one variable argument s renders " Len( s )".
            sourceCode.Append(string.Format(" {0}({1})", FunctionName.Replace("()", ""), string.Join(", ", generatedParams)));
        }

        internal override EParamType GetExpressionResultParamType(IValidationContext context)
        {
            // Names match exactly and case-sensitively, and the first match wins. An unknown name
            // yields eUnknown.
            var func = context.Functions.FirstOrDefault(x => x.Name == FunctionName);
            return func == null ? EParamType.eUnknown : func.RetType;
        }

        public override bool ContainsVariableReference(string varname)
        {
            return Parameters.Any(x => x.ContainsVariableReference(varname));
        }
    }
}
