/*
 * Node that names a variable. It renders the name padded by one space on each side and takes its
 * type from the context's variable declarations. Clone makes a shallow copy, and the reference
 * check is an exact name comparison.
 */
using System.Linq;
using System.Text;
using IpPbx.Script.Model.Components.Parameters;
using IpPbx.Script.Model.Validation;

namespace IpPbx.Script.Model.Components.Expressions
{
    public class VariableReferenceExpression : Expression
    {
        public VariableReferenceExpression()
        {
        }

        public VariableReferenceExpression(string variableName)
        {
            VariableName = variableName;
        }

        public string VariableName { get; set; }

        internal override void GenerateCode(IValidationContext context, StringBuilder sourceCode)
        {
            // The padding keeps the name apart from the text around it. Example: as the left
            // operand of "and" it produces "( a  and ...".
            sourceCode.Append(string.Format(" {0} ", VariableName));
        }

        internal override EParamType GetExpressionResultParamType(IValidationContext context)
        {
            // The first declaration with the same name supplies the type; an undeclared name gives
            // eUnknown.
            var declaration = context.Variables.FirstOrDefault(x => x.Name == VariableName);
            return declaration == null ? EParamType.eUnknown : declaration.Type;
        }

        public override Expression Clone()
        {
            return MemberwiseClone() as VariableReferenceExpression;
        }

        public override bool ContainsVariableReference(string varname)
        {
            // The comparison is ordinal and case-sensitive. A null VariableName throws here.
            return VariableName.Equals(varname);
        }
    }
}
