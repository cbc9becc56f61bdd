/*
 * Binary operator node of an expression tree: it holds two operand expressions and an operator. It
 * renders itself as fully parenthesized source text and reports its result type from the operator
 * alone. Clone copies deeply, and the variable check searches both subtrees. GenerateCode renders
 * each operand into its own builder before combining them, so nested nodes produce nested
 * parentheses.
 */
using System.Linq;
using System.Text;
using IpPbx.Script.Model.Components.Parameters;
using IpPbx.Script.Model.Validation;

namespace IpPbx.Script.Model.Components.Expressions
{
    public class BinaryOperatorExpression : Expression
    {
        /// <summary>
        /// Leaves both operands null and the operator ValueEquality. Left and Right must be
        /// assigned before GenerateCode, Clone or ContainsVariableReference is called, because each
        /// of them dereferences both operands.
        /// </summary>
        public BinaryOperatorExpression()
        {
            Left = null;
            Right = null;
            Operator = EBinaryOperatorType.ValueEquality;
        }

        public BinaryOperatorExpression(Expression left, EBinaryOperatorType op, Expression right)
        {
            Left = left;
            Right = right;
            Operator = op;
        }

        /// <summary>
        ///     Right operator
        /// </summary>
        public Expression Right { get; set; }

        /// <summary>
        ///     Left operator
        /// </summary>
        public Expression Left { get; set; }

        public EBinaryOperatorType Operator { get; set; }

        internal override void GenerateCode(IValidationContext context, StringBuilder sourceCode)
        {
            var leftSb = new StringBuilder();
            var rightSb = new StringBuilder();

            Left.GenerateCode(context, leftSb);
            Right.GenerateCode(context, rightSb);

            // Example: two variable operands a and b with BooleanAnd give "( a  and  b )". The
            // doubled spaces come from the padding that each variable node adds to its own name.
            sourceCode.Append(string.Format("({0} {1} {2})", leftSb, Operator.GetGuiCodeRepresenation(), rightSb));
        }

        /// <summary>
        /// The operand types are not consulted: BitwiseAnd and BitwiseOr give eInteger, and every
        /// comparison and boolean operator gives eBool.
        /// </summary>
        internal override EParamType GetExpressionResultParamType(IValidationContext context)
        {
            if (Operator == EBinaryOperatorType.BitwiseAnd || Operator == EBinaryOperatorType.BitwiseOr)
            {
                return EParamType.eInteger;
            }
            return EParamType.eBool;
        }

        public override Expression Clone()
        {
            // Both subtrees are cloned as well, so the copy shares no operand nodes with the
            // original.
            return new BinaryOperatorExpression(Left.Clone(), Operator, Right.Clone());
        }

        public override bool ContainsVariableReference(string varname)
        {
            // The left subtree is checked first, and the right one is skipped once the left
            // matches.
            return Left.ContainsVariableReference(varname) || Right.ContainsVariableReference(varname);
        }
    }
}
