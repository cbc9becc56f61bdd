using System.Xml.Serialization;
using IpPbx.Script.Model.Components.Descriptions;
using IpPbx.Script.Model.Components.Parameters;
using IpPbx.Script.Model.Validation;

namespace IpPbx.Script.Model.Components.Expressions
{
    /// <summary>
    /// Values start at 0 and the rest follow in declaration order, so inserting a member shifts the
    /// numbers of all later ones.
    /// </summary>
    public enum EBinaryOperatorType
    {
     /// <summary>
     /// 1 != 2 (will be replaced with logical negation if possible)
     /// </summary>
     ValueInequality = 0,
     /// <summary>
     /// 1 == 2
     /// </summary>
     ValueEquality,
     /// <summary>
     /// 1 | 2
     /// </summary>
     BitwiseOr,
     /// <summary>
     /// 1 & 2
     /// </summary>
     BitwiseAnd,
     /// <summary>
     /// 1 OR 2
     /// </summary>
     BooleanOr,
     /// <summary>
     /// 1 AND 2
     /// </summary>
     BooleanAnd,
     /// <summary>
     /// 1 &lt; 2
     /// </summary>
     LessThan,
     /// <summary>
     /// 1 &lt;= 2
     /// </summary>
     LessThanOrEqual,
     /// <summary>
     /// 1 > 2
     /// </summary>
     GreaterThan,
     /// <summary>
     /// 1 >= 2
     /// </summary>
     GreaterThanOrEqual,
    }
}
