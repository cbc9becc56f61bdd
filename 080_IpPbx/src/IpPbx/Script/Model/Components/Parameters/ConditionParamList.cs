/*
 * Condition attached to a parameter: an expression tree plus a list of nested parameters. Validate
 * renders the tree to text, reparses that text with ExpressionParser and requires the parsed
 * result to be bool. It then validates the nested parameters and reports failures against Parent.
 * CreateParentContextRelations must run before Validate for those results to carry the owning
 * Param. Parent is left out of the XML and is cleared by Clone.
 */
using System.Linq;
using System.Text;
using System.Xml.Serialization;
using IpPbx.Script.Model.Components.Expressions;
using IpPbx.Script.Model.Validation;

namespace IpPbx.Script.Model.Components.Parameters
{
    public class ConditionParamList
    {
        public ConditionParamList()
        {
            Expression = new Expression();
            Params = new Params();
        }

        [XmlIgnore]
        internal Param Parent { get; set; }

        /// <summary>
        /// AST tree root node
        /// </summary>
        [XmlElement("Expression")]
        public Expression Expression { get; set; }

        [XmlElement("Param")]
        public Params Params { get; set; }

        internal void CreateParentContextRelations(Param parent)
        {
            // Validate passes this Parent to every ValidationResult it creates itself.
            Parent = parent;
            foreach (var param in Params)
            {
                Params.CreateParentContextRelations(parent);
            }
        }

        public ConditionParamList Clone()
        {
            var clon = MemberwiseClone() as ConditionParamList;
            if (clon != null)
            {
                // The copy starts without an owner, so CreateParentContextRelations has to be
                // called on it as well.
                clon.Parent = null;
                clon.Expression = Expression.Clone();
                clon.Params = Params.Clone();
            }
            return clon;
        }

        public ValidationResult Validate(IValidationContext validationContext)
        {
            var sb = new StringBuilder();
            // The stored tree is checked by its rendered text, so the check sees the same text
            // that code generation produces.
            Expression.GenerateCode(validationContext, sb);
            
            Expression expr;
            string errMsg;
            var parsed = ExpressionParser.TryParse(validationContext, sb.ToString(), false, out expr, out errMsg);
            if (!parsed)
            {
                return ValidationResult.CreateFailed(Parent, errMsg);
            }
            // Example: a parsed BinaryOperatorExpression using BitwiseAnd reports eInteger and
            // fails here, even though it parsed.
            if (expr.GetExpressionResultParamType(validationContext) != EParamType.eBool)
            {
                return ValidationResult.CreateFailed(Parent, Properties.Resources.ERR_OnlyConditionExpressionsAllowed);
            }
            // The first failing nested result is returned unchanged; it is not rewrapped with this
            // Parent.
            var errorRes = Params.ValidateAll(validationContext).FirstOrDefault(x => !x.Succeeded);
            if (errorRes != null)
            {
                return errorRes;
            }
            return ValidationResult.CreateSucceded(Parent);
        }
    }
}
