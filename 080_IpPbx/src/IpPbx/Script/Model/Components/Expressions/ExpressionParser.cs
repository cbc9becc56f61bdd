/*
 * Turns the text of a script expression into a tree of Expression objects and checks operand and
 * argument types against an IValidationContext as it goes. TryParse first breaks the text into
 * words with Split, which reads parenthesised and quoted runs as single words and treats operators
 * as words of their own. It then picks a shape from the word count: one word is a literal,
 * variable or bracketed subexpression, two words are a function call, and three or more are split
 * at one operator into a binary expression. Each part is parsed by calling TryParse again, so
 * every level gets its own parser and trace. Most failures come back as false with a message;
 * exceptions thrown outside Split are logged and rethrown.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using IpPbx.Script.Model.Components.Parameters;
using IpPbx.Script.Model.General;
using IpPbx.Script.Model.Validation;
using IpPbx.Script.Model.Properties;

namespace IpPbx.Script.Model.Components.Expressions
{
    /// <summary>
    /// Instances exist only inside TryParse, which builds a fresh one per call, so the instance
    /// state is only the trace used by the splitting helpers.
    /// </summary>
    public class ExpressionParser
    {
        private static TraceSwitch ClassTrace = new TraceSwitch("Expr", "Expression");

        private IValidationContext _context;
        private IClassTrace _trace;

        /// <summary>
        /// One pair of opening and closing characters that encloses a word the splitter must not
        /// break apart. When Begin equals End, nesting is not counted.
        /// </summary>
        private class ExpressionDelimter
        {
            public Char Begin { get; set; }
            public Char End { get; set; }
        };

        /// <summary>
        /// The parenthesis pair allows nesting, because its two characters differ. The quote pair
        /// closes at the next quote character, so quotes cannot nest.
        /// </summary>
        private static ExpressionDelimter[] _expressionDelimiters = new ExpressionDelimter[]
        {
            new ExpressionDelimter(){Begin = '(', End =')'},
            new ExpressionDelimter(){Begin = '"', End = '"'},
        };

        /// <summary>
        /// Candidate types for the text of a quoted literal, tried in this order until one
        /// validates. The more specific formats come first and eString last, so text that passes as
        /// an email address is typed as eEmailAddress rather than eString.
        /// </summary>
        internal static EParamType[] OrderedStringParamTypes = new EParamType[]
        {
            EParamType.eEmailAddress,
            EParamType.eDateTime,
            EParamType.eTime,
            EParamType.eDate,
            EParamType.eString
        };

        /// <summary>
        /// Candidate types for an unquoted word that is not a variable, tried in order. The first
        /// type whose Validate succeeds is used.
        /// </summary>
        private static EParamType[] _orderedNonStringParamTypes = new EParamType[]
        {
            EParamType.eInteger, 
            EParamType.eBool,
        };

        internal ExpressionParser(IValidationContext context)
        {
             _context = context;
             // Only the trace is fetched here; TryParse always passes its own context in.
             _trace = context.GetClassTrace("EXPR", typeof(ExpressionParser));
        }

        /// <summary>
        /// Parses with empty input rejected, then rejects any expression whose IsBool is false.
        /// Parse errors keep the message TryParse produced.
        /// </summary>
        public static bool TryParseBoolCondition(IValidationContext context, string code, out Expression expression, out string message)
        {
            if (TryParse(context, code, false, out expression, out message))
            {
                if (!expression.IsBool(context))
                {
                    message = Resources.ERR_OnlyConditionExpressionsAllowed;
                    return false;
                }
                return true;
            }
            return false;
        }

        /// <summary>
        /// Returns true with the parsed expression, or false with a message and a null expression.
        /// With emptyAllowed set, empty or null text yields a plain Expression instead of a
        /// failure; recursive calls always pass false.
        /// </summary>
        internal static bool TryParse(IValidationContext context, string code, bool emptyAllowed, out Expression expression, out string message)
        {
            expression = null;
            message = string.Empty;

            // Recursive calls go through this static method, so each subexpression gets its own
            // parser and trace.
            ExpressionParser parser = new ExpressionParser(context);
            try
            {
                parser._trace.TraceVerbose("TryParse", "(sourceCode: '{0}, emptyAllowed: {1})", code, emptyAllowed);

                List<string> words;
                try
                {
                    // Split throws when a parenthesis or quote has no closing partner. The
                    // exception's message becomes the result here instead of propagating.
                    words = parser.Split(code);
                }
                catch (Exception e)
                {
                    message = e.Message;
                    parser._trace.TraceVerbose("TryParse", "(sourceCode: '{0}, emptyAllowed: {1}) failed with {2})", code, emptyAllowed, message);
                    return false;
                }

                // Split returns no words for null, empty or all-space text.
                if (0 == words.Count)
                {
                    if (emptyAllowed)
                    {
                        expression = new Expression();
                        return true;
                    }
                    else
                    {
                        message = "Empty expression";
                        parser._trace.TraceVerbose("TryParse", "(sourceCode: '{0}, emptyAllowed: {1}) failed with {2}", code, emptyAllowed, message);
                        return false;
                    }
                }

                // check for Operator at start
                EBinaryOperatorType t;
                // An expression whose first word is an operator is rejected before any further
                // shape is tried, so text such as "+ 1" fails here whatever follows.
                if (EBinaryOperatorTypeExt.TryParseCodeRepresentation(words.First(), out t))
                {
                    message = Resources.ERR_ExpressionCannotStartWithOperator;
                    parser._trace.TraceVerbose("TryParse", "(sourceCode: '{0}, emptyAllowed: {1}) failed with {2}", code, emptyAllowed, message);
                    return false;
                }

                // A single word is tried in a fixed order: bracketed subexpression, quoted
                // literal, variable, then unquoted literal.
                if (1 == words.Count)
                {
                    var word = words.First();
                    // Strips one pair of outer parentheses and parses the inside as a whole
                    // expression. "()" therefore fails as an empty expression.
                    if (word.StartsWith("(") && word.EndsWith(")"))
                    {
                        word = word.Substring(1, word.Length - 2);
                        return TryParse(context, word, false, out expression, out message);
                    }
                    if (word.StartsWith("\"") && word.EndsWith("\""))
                    {
                        // Only the text between the quotes is typed and stored; the quotes are not
                        // kept.
                        word = word.Substring(1, word.Length - 2);
                        DateTime dummy;
                        EParamType detectedType;
                        // A date and time in the context culture wins before the ordered string
                        // types are tried.
                        if (DateTime.TryParse(word, context.Culture.DateTimeFormat, System.Globalization.DateTimeStyles.AssumeLocal, out dummy))
                        {
                            detectedType = EParamType.eDateTime;
                            expression = new PrimitiveExpression(detectedType, word);
                            parser._trace.TraceVerbose("TryParse", "(sourceCode: '{0}, emptyAllowed: {1}) Result: PrimitiveExpression({2})", code, emptyAllowed, detectedType);
                            return true;
                        }
                        else if (TryParseStringValueType(context, word, out detectedType))
                        {
                            expression = new PrimitiveExpression(detectedType, word);
                            parser._trace.TraceVerbose("TryParse", "(sourceCode: '{0}, emptyAllowed: {1}) Result: PrimitiveExpression({2})", code, emptyAllowed, detectedType);
                            return true;
                        }
                        else
                        {
                            // Quoted text that no string type accepts is still taken as a plain
                            // string, so a quoted literal never fails to parse.
                            expression = new PrimitiveExpression(EParamType.eString, word);
                            return true;
                        }
                    }

                    ScriptVariableDeclaration variable = null;
                    // Variables are looked up only when the context allows them. A match on Name
                    // is preferred, then a match on ParameterName, using invariant-culture
                    // comparison.
                    if (context.VariablesAllowed)
                    {
                        variable = context.Variables.FirstOrDefault(x => string.Compare(x.Name, word, StringComparison.InvariantCulture) == 0);
                        if (null == variable)
                        {
                            variable = context.Variables.FirstOrDefault(x => string.Compare(x.ParameterName, word, StringComparison.InvariantCulture) == 0);
                        }
                    }
                    if (variable != null)
                    {
                        // The reference keeps the word as written, which may be a ParameterName
                        // rather than a Name.
                        expression = new VariableReferenceExpression(word);
                        parser._trace.TraceVerbose("TryParse", "(sourceCode: '{0}, emptyAllowed: {1}) Result: VariableReferenceExpression()", code, emptyAllowed);
                        return true;
                    }

                    EParamType foundType;
                    // Reached only when the word is not a variable; unquoted words can become only
                    // eInteger or eBool literals.
                    if (TryParseNonStringValueType(context, word, out foundType))
                    {
                        expression = new PrimitiveExpression(foundType, word);
                        parser._trace.TraceVerbose("TryParse", "(sourceCode: '{0}, emptyAllowed: {1}) Result: PrimitiveExpression({2})", code, emptyAllowed, foundType);
                        return true;
                    }
                    message = string.Format("'{0}' is not a valid variable name or value", word);
                    parser._trace.TraceVerbose("TryParse", "(sourceCode: '{0}, emptyAllowed: {1}) failed with {2}", code, emptyAllowed, message);
                    return false;
                }

                // Two words can only be a function call: a name followed by one parenthesised
                // argument list, such as "f" and "(a, b)".
                if (2 == words.Count)
                {
                    // Declared function names carry a "()" suffix, so the word "f" is looked up as
                    // "f()" with exact, case-sensitive equality.
                    var functionName = string.Format("{0}()", words.First());
                    var functionDeclaration = context.Functions.FirstOrDefault(x => x.Name == functionName);
                    if (null == functionDeclaration)
                    {
                        message = "InvalidFunctionCall";
                        parser._trace.TraceVerbose("TryParse", "(sourceCode: '{0}, emptyAllowed: {1}) failed with {2}", code, emptyAllowed, message);
                        return false;
                    }

                    var parameterString = words.Skip(1).First();
                    if (parameterString.StartsWith("(") && parameterString.EndsWith(")"))
                    {
                        // The outer parentheses are removed before the argument text is split.
                        parameterString = parameterString.Substring(1, parameterString.Length - 2);
                        // Arguments are split on commas outside parentheses and quotes, and trimmed.
                        // Empty pieces are dropped, so "()" and "( )" both give zero arguments.
                        var parameterStrings = SplitParameters(parameterString);
                        var parameterStringList = parameterStrings.Select(x => x.Trim(' ')).Where(x => !String.IsNullOrEmpty(x)).ToList();
                        var paramList = functionDeclaration.ParamList.Clone();
                        var parameterCount = paramList.Count;

                        // The argument count must match the declared parameters. A function whose
                        // SetGet is "BOTH" may also be called with one argument fewer. Example:
                        // two declared parameters accept one or two arguments, and three are
                        // rejected.
                        if (parameterStringList.Count != parameterCount)
                        {
                            if ("BOTH" != functionDeclaration.SetGet)
                            {
                                message = Resources.ERR_WrongNumberParameters;
                                parser._trace.TraceVerbose("TryParse", "(sourceCode: '{0}, emptyAllowed: {1}) failed with '{2}' for function {3}", code, emptyAllowed, message, functionDeclaration);
                                return false;
                            }
                            if (parameterStringList.Count != paramList.Count - 1)
                            {
                                message = Resources.ERR_WrongNumberParameters;
                                parser._trace.TraceVerbose("TryParse", "(sourceCode: '{0}, emptyAllowed: {1}) failed with '{2}' for function {3}", code, emptyAllowed, message,functionDeclaration);
                                return false;
                            }
                            // With one argument fewer, only the leading declared parameters are
                            // matched against arguments; the last declared parameter is left
                            // unchecked.
                            parameterCount--;
                        }

                        var container = new List<Expression>();
                        // Each argument is parsed as a full expression and then checked against
                        // the declared type of the parameter at the same position. An eObject
                        // parameter accepts any argument.
                        for (int i = 0; i < parameterCount; ++i)
                        {
                            Expression param;
                            // A nested failure leaves its own message in message, and the loop
                            // stops at the first bad argument.
                            if (TryParse(context, parameterStringList[i], false, out param, out message))
                            {
                                container.Add(param);

                                var primitiveExp = param as PrimitiveExpression;
                                // Only literals are checked here. Their detected type must be
                                // equivalent to the parameter type under EquivalentMatch.
                                if ((null != primitiveExp) && 
                                    (paramList[i].Type != EParamType.eObject) &&
                                    (!EParamTypeExt.EquivalentMatch(primitiveExp.Type, paramList[i].Type)))
                                {
                                    message = String.Format(Resources.ERR_ValueTypeMismatchWithValue, param.GetGeneratedCode(context));
                                    parser._trace.TraceVerbose("TryParse", "(sourceCode: '{0}, emptyAllowed: {1}) failed with '{2}' for function {3}", code, emptyAllowed, message,functionDeclaration);
                                    return false;
                                }

                                var varExp = param as VariableReferenceExpression;
                                if (varExp != null)
                                {                                   
                                    // This lookup matches by Name first, then by ParameterName,
                                    // as the variable was accepted above.
                                    var var = context.Variables.FirstOrDefault(x => x.Name == varExp.VariableName)
                                        ?? context.Variables.FirstOrDefault(x => x.ParameterName == varExp.VariableName);
                                    // A variable argument is checked against its declared type. If
                                    // no variable is found, the value-mismatch message is used
                                    // instead of the message naming both types.
                                    if (paramList[i].Type != EParamType.eObject)
                                    {
                                        if ((null == var) || (!EParamTypeExt.EquivalentMatch(var.Type, paramList[i].Type)))
                                        {
                                            if (null == var)
                                            {
                                                message = String.Format(Resources.ERR_ValueTypeMismatchWithValue, param.GetGeneratedCode(context));
                                            }
                                            else
                                            {
                                                // The message lists the variable's type and the base
                                                // types the parameter accepts, joined with ";".
                                                message = String.Format(Resources.ERR_ValueTypeMismatchWithTypes, param.GetGeneratedCode(context), var.Type, String.Join(";",EParamTypeExt.GetBaseTypesForVariableMatch(paramList[i].Type)));
                                            }                                       
                                            parser._trace.TraceVerbose("TryParse", "(sourceCode: '{0}, emptyAllowed: {1}) failed with '{2}' for function {3}", code, emptyAllowed, message, functionDeclaration);
                                            return false;
                                        }
                                    }
                                }

                                var funcExp = param as FunctionInvokeExpression;
                                if (funcExp != null)
                                {
                                    // A nested call's return type is checked against the parameter
                                    // type, looking the function up by the "()"-suffixed name
                                    // stored in the expression.
                                    var func = context.Functions.FirstOrDefault(x => x.Name == funcExp.FunctionName);
                                    if (paramList[i].Type != EParamType.eObject)
                                    {
                                        if ((null == func) || (!EParamTypeExt.EquivalentMatch(func.RetType, paramList[i].Type)))
                                        {
                                            if (null == func)
                                            {
                                                message = String.Format(Resources.ERR_ValueTypeMismatchWithValue, param.GetGeneratedCode(context));
                                            }
                                            else
                                            {
                                                message = String.Format(Resources.ERR_ValueTypeMismatchWithTypes, param.GetGeneratedCode(context), func.RetType, String.Join(";", EParamTypeExt.GetBaseTypesForVariableMatch(paramList[i].Type)));
                                            }
                                            parser._trace.TraceVerbose("TryParse", "(sourceCode: '{0}, emptyAllowed: {1}) failed with '{2}' for function {3}", code, emptyAllowed, message, functionDeclaration);
                                            return false;
                                        }
                                    }
                                }

                            }
                            else
                            {
                                // The message from the failed nested parse is returned unchanged.
                                return false;
                            }
                        }
                        // The stored name keeps the "()" suffix, and the argument array holds only
                        // the checked arguments.
                        expression = new FunctionInvokeExpression(functionName, container.ToArray());
                        parser._trace.TraceVerbose("TryParse", "(sourceCode: '{0}, emptyAllowed: {1}) succeeded and returns function exporession", code, emptyAllowed);
                        return true;
                    }
                    // The second word was not a parenthesised list, for example a quoted string
                    // after a function name.
                    message = "InvalidFunctionCall";
                    parser._trace.TraceVerbose("TryParse", "(sourceCode: '{0}, emptyAllowed: {1}) failed with '{2}'", code, emptyAllowed, message);
                    return false;
                }

                // handle binary expression stuff
                int operatorIdx;
                EBinaryOperatorType? operatorType;
                // For three or more words, the text is split at the operator index reported by the
                // helper, and both sides are parsed again. If no operator is found, the text falls
                // through to a general parsing error.
                if (EBinaryOperatorTypeExt.TryGetIdxOfFirstOperator(words, out operatorType, out operatorIdx))
                {
                    var operatorTyp = operatorType.Value;
                    // Words are joined back with single spaces. Example: for the words w0, op, w1,
                    // op2, w2 split at index 1, the left side is "w0" and the right side is "w1
                    // op2 w2", which is parsed again as a binary expression.
                    string leftSide = string.Join(" ", words.Take(operatorIdx));
                    string rightSide = string.Join(" ", words.Skip(operatorIdx + 1));

                    Expression expLeft;
                    if (!TryParse(context, leftSide, false, out expLeft, out message))
                    {
                        parser._trace.TraceVerbose("TryParse", "(sourceCode: '{0}, emptyAllowed: {1}) failed with '{2}'", code, emptyAllowed, message);
                        return false;
                    }

                    Expression expRight;
                    if (!TryParse(context, rightSide, false, out expRight, out message))
                    {
                        parser._trace.TraceVerbose("TryParse", "(sourceCode: '{0}, emptyAllowed: {1}) failed with '{2}'", code, emptyAllowed, message);
                        return false;
                    }

                    // Boolean And and Or require IsBool on both operands. The left operand is
                    // checked first, so its message wins when both fail.
                    if (operatorTyp == EBinaryOperatorType.BooleanAnd || operatorTyp == EBinaryOperatorType.BooleanOr)
                    {
                        if (!expLeft.IsBool(context))
                        {
                            message = Resources.ERR_LeftOperandIsNotBool;
                            parser._trace.TraceVerbose("TryParse", "(sourceCode: '{0}, emptyAllowed: {1}) failed with '{2}'", code, emptyAllowed, message);
                            return false;
                        }
                        if (!expRight.IsBool(context))
                        {
                            message = Resources.ERR_RightOperandIsNotBool;
                            parser._trace.TraceVerbose("TryParse", "(sourceCode: '{0}, emptyAllowed: {1}) failed with '{2}'", code, emptyAllowed, message);
                            return false;
                        }
                    }
                    else if (operatorTyp == EBinaryOperatorType.BitwiseOr || operatorTyp == EBinaryOperatorType.BitwiseAnd)
                    {
                        // The bitwise operators need both result types to be exactly eInteger,
                        // with no base-type folding.
                        if (expLeft.GetExpressionResultParamType(context) != EParamType.eInteger)
                        {
                            message = Resources.ERR_LeftOperandIsNotInteger;
                            parser._trace.TraceVerbose("TryParse", "(sourceCode: '{0}, emptyAllowed: {1}) failed with '{2}'", code, emptyAllowed, message);
                            return false;
                        }
                        if (expRight.GetExpressionResultParamType(context) != EParamType.eInteger)
                        {
                            message = Resources.ERR_RightOperandIsNotInteger;
                            parser._trace.TraceVerbose("TryParse", "(sourceCode: '{0}, emptyAllowed: {1}) failed with '{2}'", code, emptyAllowed, message);
                            return false;
                        }
                    }
                    else
                    {
                        // Every other operator needs both operands to share a base type after
                        // CompareBaseType. The message shows each side's display name.
                        var leftType = expLeft.GetExpressionResultParamType(context).CompareBaseType();
                        var rightType = expRight.GetExpressionResultParamType(context).CompareBaseType();
                        if (leftType != rightType)
                        {
                            message = String.Format(Resources.ERR_OperandsNotMatching, expLeft.GetExpressionResultParamType(context).DisplayName(), expRight.GetExpressionResultParamType(context).DisplayName());
                            parser._trace.TraceVerbose("TryParse", "(sourceCode: '{0}', failed with '{1}'", code, message);
                            return false;
                        }
                    }

                    // Operand types are checked only against each other here, not against what the
                    // operator produces.
                    expression = new BinaryOperatorExpression(expLeft, operatorTyp, expRight);
                    parser._trace.TraceVerbose("TryParse", "(sourceCode: '{0}, emptyAllowed: {1}) succeeded", code, emptyAllowed);
                    return true;
                }

                // More than two words with no operator found, for example three bare names in a
                // row.
                message = String.Format(Resources.ERR_ExpressionParsingError, code);
                parser._trace.TraceVerbose("TryParse", "(sourceCode: '{0}, emptyAllowed: {1}) failed with '{2}'", code, emptyAllowed, message);
                return false;
            }
            catch (Exception e)
            {
                // Exceptions thrown outside Split are logged with their stack and rethrown, so
                // callers can receive exceptions as well as a false result.
                parser._trace.TraceError("TryParse", "(sourceCode: '{0}, emptyAllowed: {1}) failed with '{2}'", code, emptyAllowed, e.Message);
                parser._trace.TraceException(e, true);
                throw;
            }
        }

        /// <summary>
        /// Splits an argument list on commas that are outside any parentheses or quotes. Example:
        /// "a, f(b, c)" yields "a" and " f(b, c)". Pieces are not trimmed here.
        /// </summary>
        private static string[] SplitParameters(string source)
        {
            var parts = new List<string>();
            int depth = 0;
            bool inQuote = false;
            int start = 0;
            for (int idx = 0; idx < source.Length; idx++)
            {
                char c = source[idx];
                if (c == '"')
                {
                    // A quote toggles the state, so parentheses and commas inside quoted text are
                    // ignored.
                    inQuote = !inQuote;
                }
                else if (!inQuote && c == '(')
                {
                    depth++;
                }
                else if (!inQuote && c == ')')
                {
                    depth--;
                }
                else if (!inQuote && depth == 0 && c == ',')
                {
                    // The comma itself is left out of both neighbouring pieces.
                    parts.Add(source.Substring(start, idx - start));
                    start = idx + 1;
                }
            }
            // The text after the last comma is always added, so empty text yields one empty piece,
            // which the caller then drops.
            parts.Add(source.Substring(start));
            return parts.ToArray();
        }

        /// <summary>
        /// Walks the text once, skipping spaces, and collects enclosed runs, operators and plain
        /// words as separate words. It throws ParserException when an opening delimiter has no
        /// closing partner.
        /// </summary>
        internal List<string> Split(string source)
        {
            try
            {
                if (null == source)
                {
                    return new List<string>(0);
                }

                var result = new List<string>();

                for (int idx = 0; idx < source.Length; idx++)
                {
                    var currentChar = source[idx];
                    // Spaces only separate words; they never become words themselves.
                    if (currentChar == ' ')
                    {
                        continue;
                    }

                    if (_expressionDelimiters.Select(x => x.Begin).Contains(currentChar))
                    {
                        // Each helper leaves idx on the last character it consumed, so the loop's
                        // increment moves to the next unread character.
                        result.Add(this.GetDelimteredWord(_expressionDelimiters.FirstOrDefault(x => x.Begin == currentChar), source, ref idx));
                    }
                    else
                    {
                        result.Add(this.GetDelimteredWord(source, ref idx));
                    }

                }

                // Plain words can end with the space that stopped them, and some helper results
                // are empty, so words are trimmed and blank ones dropped.
                var swresult = result.Where(x => !string.IsNullOrWhiteSpace(x)).Select(x => x.Trim()).ToList();

                _trace.TraceVerbose("Split", "(source='{0}') Result: {1}", source, string.Join("|", swresult));
                return swresult;
            }
            catch (Exception e)
            {
                _trace.TraceError("Split of '{0}' failed", source);
                _trace.TraceError("Split Failed: with {0}: '{1}'", e.GetType().Name, e.Message);
                throw;
            }
        }


        /// <summary>
        /// Returns the run from the opening character to its matching close, including both
        /// delimiters, and leaves parentIdx on the closing character. With parentheses, "(a (b)) c"
        /// yields "(a (b))".
        /// </summary>
        private string GetDelimteredWord(ExpressionDelimter delimter, string source, ref int parentIdx)
        {
            var startIdx = parentIdx;
            // parentIdx moves in step with idx, so when the close is found it equals that closing
            // index.
            parentIdx++;

            int openCount = 1;
            Char currentChar;

            for (int idx = startIdx + 1; idx < source.Length; idx++)
            {
                currentChar = source[idx];
                // Nested openings are counted only for pairs with distinct characters, so a quote
                // always closes at the next quote.
                if ((currentChar == delimter.Begin) && (delimter.Begin != delimter.End))
                {
                    openCount++;
                }
                if (currentChar == delimter.End)
                {
                    openCount--;
                    if (openCount == 0)
                    {
                        return source.Substring(startIdx, idx + 1 - startIdx);
                    }
                }
                parentIdx++;
            }
            // Reaching the end with depth still open is an error, and TryParse turns it into the
            // result message.
            throw new ParserException(String.Format(Resources.ERR_MissingEndingDelimiter, delimter.End));
        }

        /// <summary>
        /// Returns an operator if one starts at parentIdx. Otherwise it returns a plain word that
        /// runs up to a space, an opening delimiter or an operator that needs no delimiters.
        /// </summary>
        private string GetDelimteredWord(string source, ref int parentIdx)
        {
            // Operators are matched before plain text, so an operator at the start of a word
            // becomes its own word.
            string operationWord = GetOperationWord(source, ref parentIdx);
            if (!String.IsNullOrEmpty(operationWord))
            {
                return operationWord;
            }

            var startIdx = parentIdx;
            for (int idx = startIdx; idx < source.Length; idx++)
            {
                char currentChar = source[idx];
                if (currentChar == ' ')
                {
                    // The returned text includes the stopping space, which Split later trims, and
                    // parentIdx is left on that space.
                    parentIdx = startIdx + (idx - startIdx);
                    return source.Substring(startIdx, idx + 1 - startIdx);
                }
                if (_expressionDelimiters.Select(x => x.Begin).Contains(currentChar))
                {
                    // The word stops before the delimiter, and parentIdx is set one earlier so
                    // that Split's next step starts on the delimiter itself.
                    parentIdx = idx - 1;
                    return source.Substring(startIdx, idx - startIdx);
                }

                // Only operators that need no delimiters can end a word without a space, so "a"
                // followed directly by such an operator splits into two words. Longer operators
                // are tried first.
                foreach (var tmpOperand in EBinaryOperatorTypeExt.Values().Where(x=>!x.NeedsDelimiters()).Select(x => x.GetGuiCodeRepresenation()).OrderByDescending(x => x.Length))
                {
                    // A match here needs at least one character after the operator; an operator at
                    // the very end stays part of the word.
                    if ((source.Substring(idx).Length > tmpOperand.Length)
                        && (source.Substring(idx, tmpOperand.Length).Equals(tmpOperand, StringComparison.OrdinalIgnoreCase)))
                    {
                        parentIdx = idx - 1;
                        return source.Substring(startIdx, idx - startIdx);
                    }
                }
            }

            // No stop was found, so the rest of the text is the word and the caller's loop ends.
            parentIdx = source.Length - 1;
            return source.Substring(startIdx);
        }

        /// <summary>
        /// Returns the operator text found at idx, longest first and ignoring case, and moves idx
        /// to its last character. It returns an empty string when nothing matches.
        /// </summary>
        private string GetOperationWord(string source, ref int idx)
        {
            var qlength = source.Substring(idx).Length;
            EBinaryOperatorType op;
            // Longest first, so an operator whose text begins with a shorter operator's text is
            // taken whole rather than as the shorter one.
            foreach (var tmpOperation in EBinaryOperatorTypeExt.Values().Select(x => x.GetGuiCodeRepresenation()).OrderByDescending(x => x.Length))
            {
                if ((qlength < tmpOperation.Length)
                    || (!source.Substring(idx, tmpOperation.Length).Equals(tmpOperation, StringComparison.OrdinalIgnoreCase)))
                {
                    continue;
                }

                op = EBinaryOperatorTypeExt.Values().FirstOrDefault(x => x.GetGuiCodeRepresenation().Equals(tmpOperation, StringComparison.OrdinalIgnoreCase));
                // Operators that need no delimiters match wherever their text appears.
                if (!op.NeedsDelimiters())
                {
                    idx += tmpOperation.Length - 1;
                    return tmpOperation;
                }

                // An operator that needs delimiters must be followed by a space or a parenthesis
                // or quote character. This stops it being cut from the front of a longer word that
                // only starts with its text. Such an operator at the very end of the text is not
                // matched.
                if (qlength >= tmpOperation.Length + 1)
                {
                    var nextCharAfterOperator = source[idx + tmpOperation.Length];
                    if ((nextCharAfterOperator == ' ') || _expressionDelimiters.Any(x => x.Begin == nextCharAfterOperator || x.End == nextCharAfterOperator))
                    {
                        idx += tmpOperation.Length - 1;
                        return tmpOperation;
                    }
                }
            }
            return "";
        }

        /// <summary>
        /// Returns the first type in OrderedStringParamTypes whose Validate accepts the value, or
        /// eUnknown with false. Validation messages are discarded.
        /// </summary>
        public static bool TryParseStringValueType(IValidationContext context, string value, out EParamType type)
        {
            string dummyMsg;
            foreach (var tmpType in OrderedStringParamTypes)
            {
                if (tmpType.Validate(context, value, out dummyMsg))
                {
                    type = tmpType;
                    return true;
                }
            }
            type = EParamType.eUnknown;
            return false;
        }

        /// <summary>
        /// Same search as the string version but over integer then bool, so a value accepted by
        /// both is typed as eInteger.
        /// </summary>
        public static bool TryParseNonStringValueType(IValidationContext context, string value, out EParamType type)
        {
            string dummyMsg;
            foreach (var tmpType in _orderedNonStringParamTypes)
            {
                if (tmpType.Validate(context, value, out dummyMsg))
                {
                    type = tmpType;
                    return true;
                }
            }
            type = EParamType.eUnknown;
            return false;
        }
    }
}
