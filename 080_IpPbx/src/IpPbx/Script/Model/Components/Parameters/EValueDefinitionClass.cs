/*
 * Tells how a value is defined: as a literal, a function call, a variable reference or an
 * expression.
 */
namespace IpPbx.Script.Model.Components.Parameters
{
    public enum EValueDefinitionClass
    {
        Literal,
        FunctionCall,
        VariableReference,
        Expression
    }
}
