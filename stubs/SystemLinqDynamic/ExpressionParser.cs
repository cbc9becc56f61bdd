// Stands in for System.Linq.Dynamic's ExpressionParser: the Dynamic LINQ expression language, public and overridable as wellevexMCCParser derives from it.
using System.Collections.Generic;
using System.Globalization;
using System.Linq.Expressions;
using System.Reflection;

namespace System.Linq.Dynamic
{
    public class ExpressionParser
    {
        struct Token
        {
            public TokenId id;
            public string text;
            public int pos;
        }

        enum TokenId
        {
            Unknown, End, Identifier, StringLiteral, IntegerLiteral, RealLiteral,
            Exclamation, Percent, Amphersand, OpenParen, CloseParen, Asterisk, Plus, Comma, Minus, Dot, Slash,
            Colon, LessThan, Equal, GreaterThan, Question, OpenBracket, CloseBracket, Bar,
            ExclamationEqual, DoubleAmphersand, LessThanEqual, LessGreater, DoubleEqual, GreaterThanEqual, DoubleBar
        }

        interface ILogicalSignatures { void F(bool x, bool y); void F(bool? x, bool? y); }

        interface IArithmeticSignatures
        {
            void F(int x, int y); void F(uint x, uint y); void F(long x, long y); void F(ulong x, ulong y);
            void F(float x, float y); void F(double x, double y); void F(decimal x, decimal y);
            void F(int? x, int? y); void F(uint? x, uint? y); void F(long? x, long? y); void F(ulong? x, ulong? y);
            void F(float? x, float? y); void F(double? x, double? y); void F(decimal? x, decimal? y);
        }

        interface IRelationalSignatures : IArithmeticSignatures
        {
            void F(string x, string y); void F(char x, char y); void F(DateTime x, DateTime y); void F(TimeSpan x, TimeSpan y);
            void F(char? x, char? y); void F(DateTime? x, DateTime? y); void F(TimeSpan? x, TimeSpan? y);
        }

        interface IEqualitySignatures : IRelationalSignatures { void F(bool x, bool y); void F(bool? x, bool? y); }

        interface IAddSignatures : IArithmeticSignatures
        {
            void F(DateTime x, TimeSpan y); void F(TimeSpan x, TimeSpan y);
            void F(DateTime? x, TimeSpan? y); void F(TimeSpan? x, TimeSpan? y);
        }

        interface ISubtractSignatures : IAddSignatures { void F(DateTime x, DateTime y); void F(DateTime? x, DateTime? y); }

        interface INegationSignatures
        {
            void F(int x); void F(long x); void F(float x); void F(double x); void F(decimal x);
            void F(int? x); void F(long? x); void F(float? x); void F(double? x); void F(decimal? x);
        }

        interface INotSignatures { void F(bool x); void F(bool? x); }

        /// <summary>The aggregates a formula may call on a sequence; the argument is parsed with it bound to the element.</summary>
        protected interface IEnumerableSignatures
        {
            void Where(bool predicate);
            void Any(); void Any(bool predicate);
            void All(bool predicate);
            void First(); void First(bool predicate);
            void Count(); void Count(bool predicate);
            void Min(object selector); void Max(object selector);
            void Sum(int selector); void Sum(int? selector); void Sum(long selector); void Sum(long? selector);
            void Sum(float selector); void Sum(float? selector); void Sum(double selector); void Sum(double? selector);
            void Sum(decimal selector); void Sum(decimal? selector);
            void Average(int selector); void Average(int? selector); void Average(long selector); void Average(long? selector);
            void Average(float selector); void Average(float? selector); void Average(double selector); void Average(double? selector);
            void Average(decimal selector); void Average(decimal? selector);
        }

        static readonly Type[] predefinedTypes = {
            typeof(object), typeof(bool), typeof(char), typeof(string), typeof(sbyte), typeof(byte), typeof(short), typeof(ushort),
            typeof(int), typeof(uint), typeof(long), typeof(ulong), typeof(float), typeof(double), typeof(decimal),
            typeof(DateTime), typeof(TimeSpan), typeof(Guid), typeof(Math), typeof(Convert)
        };

        static readonly Expression trueLiteral = Expression.Constant(true);
        static readonly Expression falseLiteral = Expression.Constant(false);
        static readonly Expression nullLiteral = Expression.Constant(null);

        const string keywordIt = "it";
        const string keywordIif = "iif";
        const string keywordNow = "now";

        readonly Dictionary<string, object> keywords = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        readonly HashSet<Type> accessibleTypes = new HashSet<Type>(predefinedTypes);
        readonly Dictionary<string, object> symbols = new Dictionary<string, object>(StringComparer.OrdinalIgnoreCase);
        IDictionary<string, object> externals;
        readonly Dictionary<Expression, string> literals = new Dictionary<Expression, string>();

        /// <summary>The element the formula is evaluated for; identifiers that are no symbol are its members.</summary>
        protected ParameterExpression it;

        readonly string text;
        int textPos;
        readonly int textLen;
        char ch;
        Token token;

        public ExpressionParser(ParameterExpression[] parameters, string expression, object[] values)
            : this(parameters, expression, values, null)
        {
        }

        public ExpressionParser(ParameterExpression[] parameters, string expression, object[] values, Type[] additionalTypes)
        {
            if (expression == null) throw new ArgumentNullException(nameof(expression));
            keywords.Add("true", trueLiteral);
            keywords.Add("false", falseLiteral);
            keywords.Add("null", nullLiteral);
            keywords.Add(keywordIt, keywordIt);
            keywords.Add(keywordIif, keywordIif);
            keywords.Add(keywordNow, keywordNow);
            foreach (Type type in predefinedTypes) keywords[type.Name] = type;
            if (additionalTypes != null)
                foreach (Type type in additionalTypes)
                {
                    keywords[type.Name] = type;
                    accessibleTypes.Add(type);
                }
            if (parameters != null) ProcessParameters(parameters);
            if (values != null) ProcessValues(values);
            text = expression;
            textLen = text.Length;
            SetTextPos(0);
            NextToken();
        }

        void ProcessParameters(ParameterExpression[] parameters)
        {
            foreach (ParameterExpression pe in parameters)
                if (!string.IsNullOrEmpty(pe.Name)) AddSymbol(pe.Name, pe);
            // A single parameter, named or not, is also the implicit it: a bare member name is the parameter's member.
            if (parameters.Length == 1) it = parameters[0];
        }

        void ProcessValues(object[] values)
        {
            for (int i = 0; i < values.Length; i++)
            {
                object value = values[i];
                if (i == values.Length - 1 && value is IDictionary<string, object> dictionary) externals = dictionary;
                else AddSymbol("@" + i.ToString(CultureInfo.InvariantCulture), value);
            }
        }

        void AddSymbol(string name, object value)
        {
            if (symbols.ContainsKey(name)) throw ParseError(Res.DuplicateIdentifier, name);
            symbols.Add(name, value);
        }

        public Expression Parse(Type resultType)
        {
            int exprPos = token.pos;
            Expression expr = ParseExpression();
            if (resultType != null && (expr = PromoteExpression(expr, resultType, true)) == null)
                throw ParseError(exprPos, Res.ExpressionTypeMismatch, GetTypeName(resultType));
            ValidateToken(TokenId.End, Res.SyntaxError);
            return expr;
        }

        /// <summary>
        /// Parses the whole text. A result whose type is not listed is promoted to the first listed
        /// type it converts to; one that converts to none is returned as parsed.
        /// </summary>
        public Expression Parse(IEnumerable<Type> resultTypes)
        {
            Expression expr = ParseExpression();
            ValidateToken(TokenId.End, Res.SyntaxError);
            if (resultTypes != null && !resultTypes.Contains(expr.Type))
                foreach (Type type in resultTypes)
                {
                    Expression promoted = PromoteExpression(expr, type, true);
                    if (promoted != null) return promoted;
                }
            return expr;
        }

        // ?: operator
        Expression ParseExpression()
        {
            int errorPos = token.pos;
            Expression expr = ParseLogicalOr();
            if (token.id == TokenId.Question)
            {
                NextToken();
                Expression expr1 = ParseExpression();
                ValidateToken(TokenId.Colon, Res.ColonExpected);
                NextToken();
                Expression expr2 = ParseExpression();
                expr = GenerateConditional(expr, expr1, expr2, errorPos);
            }
            return expr;
        }

        // ||, or operator
        Expression ParseLogicalOr()
        {
            Expression left = ParseLogicalAnd();
            while (token.id == TokenId.DoubleBar || TokenIdentifierIs("or"))
            {
                Token op = token;
                NextToken();
                Expression right = ParseLogicalAnd();
                CheckAndPromoteOperands(typeof(ILogicalSignatures), op.text, ref left, ref right, op.pos);
                left = Expression.OrElse(left, right);
            }
            return left;
        }

        // &&, and operator
        Expression ParseLogicalAnd()
        {
            Expression left = ParseComparison();
            while (token.id == TokenId.DoubleAmphersand || TokenIdentifierIs("and"))
            {
                Token op = token;
                NextToken();
                Expression right = ParseComparison();
                CheckAndPromoteOperands(typeof(ILogicalSignatures), op.text, ref left, ref right, op.pos);
                left = Expression.AndAlso(left, right);
            }
            return left;
        }

        // =, ==, !=, <>, >, >=, <, <= operators
        Expression ParseComparison()
        {
            Expression left = ParseAdditive();
            while (token.id == TokenId.Equal || token.id == TokenId.DoubleEqual || token.id == TokenId.ExclamationEqual ||
                   token.id == TokenId.LessGreater || token.id == TokenId.GreaterThan || token.id == TokenId.GreaterThanEqual ||
                   token.id == TokenId.LessThan || token.id == TokenId.LessThanEqual)
            {
                Token op = token;
                NextToken();
                Expression right = ParseAdditive();
                bool isEquality = op.id == TokenId.Equal || op.id == TokenId.DoubleEqual ||
                                  op.id == TokenId.ExclamationEqual || op.id == TokenId.LessGreater;
                if (isEquality && !left.Type.IsValueType && !right.Type.IsValueType)
                {
                    if (left.Type != right.Type)
                    {
                        if (left.Type.IsAssignableFrom(right.Type)) right = Expression.Convert(right, left.Type);
                        else if (right.Type.IsAssignableFrom(left.Type)) left = Expression.Convert(left, right.Type);
                        else throw IncompatibleOperandsError(op.text, left, right, op.pos);
                    }
                }
                else if (IsEnumType(left.Type) || IsEnumType(right.Type))
                {
                    if (left.Type != right.Type)
                    {
                        Expression e;
                        if ((e = PromoteExpression(right, left.Type, true)) != null) right = e;
                        else if ((e = PromoteExpression(left, right.Type, true)) != null) left = e;
                        else throw IncompatibleOperandsError(op.text, left, right, op.pos);
                    }
                    if (!isEquality)
                    {
                        // Enums order by their underlying values.
                        Type underlying = Enum.GetUnderlyingType(GetNonNullableType(left.Type));
                        if (IsNullableType(left.Type)) underlying = typeof(Nullable<>).MakeGenericType(underlying);
                        left = Expression.Convert(left, underlying);
                        right = Expression.Convert(right, underlying);
                    }
                }
                else
                {
                    CheckAndPromoteOperands(isEquality ? typeof(IEqualitySignatures) : typeof(IRelationalSignatures), op.text, ref left, ref right, op.pos);
                }
                switch (op.id)
                {
                    case TokenId.Equal:
                    case TokenId.DoubleEqual:
                        left = Expression.Equal(left, right);
                        break;
                    case TokenId.ExclamationEqual:
                    case TokenId.LessGreater:
                        left = Expression.NotEqual(left, right);
                        break;
                    case TokenId.GreaterThan:
                        left = left.Type == typeof(string) ? Expression.GreaterThan(GenerateStringCompare(left, right), Expression.Constant(0)) : Expression.GreaterThan(left, right);
                        break;
                    case TokenId.GreaterThanEqual:
                        left = left.Type == typeof(string) ? Expression.GreaterThanOrEqual(GenerateStringCompare(left, right), Expression.Constant(0)) : Expression.GreaterThanOrEqual(left, right);
                        break;
                    case TokenId.LessThan:
                        left = left.Type == typeof(string) ? Expression.LessThan(GenerateStringCompare(left, right), Expression.Constant(0)) : Expression.LessThan(left, right);
                        break;
                    case TokenId.LessThanEqual:
                        left = left.Type == typeof(string) ? Expression.LessThanOrEqual(GenerateStringCompare(left, right), Expression.Constant(0)) : Expression.LessThanOrEqual(left, right);
                        break;
                }
            }
            return left;
        }

        // +, -, & operators
        Expression ParseAdditive()
        {
            Expression left = ParseMultiplicative();
            while (token.id == TokenId.Plus || token.id == TokenId.Minus || token.id == TokenId.Amphersand)
            {
                Token op = token;
                NextToken();
                Expression right = ParseMultiplicative();
                if (op.id == TokenId.Amphersand || (op.id == TokenId.Plus && (left.Type == typeof(string) || right.Type == typeof(string))))
                {
                    left = GenerateStringConcat(left, right);
                }
                else if (op.id == TokenId.Plus)
                {
                    CheckAndPromoteOperands(typeof(IAddSignatures), op.text, ref left, ref right, op.pos);
                    left = Expression.Add(left, right);
                }
                else
                {
                    CheckAndPromoteOperands(typeof(ISubtractSignatures), op.text, ref left, ref right, op.pos);
                    left = Expression.Subtract(left, right);
                }
            }
            return left;
        }

        // *, /, %, mod operators
        Expression ParseMultiplicative()
        {
            Expression left = ParseUnary();
            while (token.id == TokenId.Asterisk || token.id == TokenId.Slash || token.id == TokenId.Percent || TokenIdentifierIs("mod"))
            {
                Token op = token;
                NextToken();
                Expression right = ParseUnary();
                CheckAndPromoteOperands(typeof(IArithmeticSignatures), op.text, ref left, ref right, op.pos);
                switch (op.id)
                {
                    case TokenId.Asterisk: left = Expression.Multiply(left, right); break;
                    case TokenId.Slash: left = Expression.Divide(left, right); break;
                    default: left = Expression.Modulo(left, right); break;
                }
            }
            return left;
        }

        // -, !, not unary operators
        Expression ParseUnary()
        {
            if (token.id == TokenId.Minus || token.id == TokenId.Exclamation || TokenIdentifierIs("not"))
            {
                Token op = token;
                NextToken();
                if (op.id == TokenId.Minus && (token.id == TokenId.IntegerLiteral || token.id == TokenId.RealLiteral))
                {
                    token.text = "-" + token.text;
                    token.pos = op.pos;
                    return ParsePrimary();
                }
                Expression expr = ParseUnary();
                if (op.id == TokenId.Minus)
                {
                    CheckAndPromoteOperand(typeof(INegationSignatures), op.text, ref expr, op.pos);
                    expr = Expression.Negate(expr);
                }
                else
                {
                    CheckAndPromoteOperand(typeof(INotSignatures), op.text, ref expr, op.pos);
                    expr = Expression.Not(expr);
                }
                return expr;
            }
            return ParsePrimary();
        }

        Expression ParsePrimary()
        {
            Expression expr = ParsePrimaryStart();
            while (true)
            {
                if (token.id == TokenId.Dot)
                {
                    NextToken();
                    expr = ParseMemberAccess(null, expr);
                }
                else if (token.id == TokenId.OpenBracket)
                {
                    expr = ParseElementAccess(expr);
                }
                else break;
            }
            return expr;
        }

        Expression ParsePrimaryStart()
        {
            switch (token.id)
            {
                case TokenId.Identifier: return ParseIdentifier();
                case TokenId.StringLiteral: return ParseStringLiteral();
                case TokenId.IntegerLiteral: return ParseIntegerLiteral();
                case TokenId.RealLiteral: return ParseRealLiteral();
                case TokenId.OpenParen: return ParseParenExpression();
                default: throw ParseError(Res.ExpressionExpected);
            }
        }

        Expression ParseStringLiteral()
        {
            char quote = token.text[0];
            string s = token.text.Substring(1, token.text.Length - 2).Replace(new string(quote, 2), new string(quote, 1));
            if (quote == '\'')
            {
                if (s.Length != 1) throw ParseError(Res.InvalidCharacterLiteral);
                NextToken();
                return CreateLiteral(s[0], s);
            }
            NextToken();
            return CreateLiteral(s, s);
        }

        Expression ParseIntegerLiteral()
        {
            string t = token.text;
            if (t[0] != '-')
            {
                if (!ulong.TryParse(t, NumberStyles.None, CultureInfo.InvariantCulture, out ulong value))
                    throw ParseError(Res.InvalidIntegerLiteral, t);
                NextToken();
                if (value <= int.MaxValue) return CreateLiteral((int)value, t);
                if (value <= uint.MaxValue) return CreateLiteral((uint)value, t);
                if (value <= long.MaxValue) return CreateLiteral((long)value, t);
                return CreateLiteral(value, t);
            }
            else
            {
                if (!long.TryParse(t, NumberStyles.AllowLeadingSign, CultureInfo.InvariantCulture, out long value))
                    throw ParseError(Res.InvalidIntegerLiteral, t);
                NextToken();
                if (value >= int.MinValue && value <= int.MaxValue) return CreateLiteral((int)value, t);
                return CreateLiteral(value, t);
            }
        }

        Expression ParseRealLiteral()
        {
            string t = token.text;
            object value = null;
            char last = t[t.Length - 1];
            if (last == 'F' || last == 'f')
            {
                if (float.TryParse(t.Substring(0, t.Length - 1), NumberStyles.Float, CultureInfo.InvariantCulture, out float f)) value = f;
            }
            else if (double.TryParse(t, NumberStyles.Float, CultureInfo.InvariantCulture, out double d)) value = d;
            if (value == null) throw ParseError(Res.InvalidRealLiteral, t);
            NextToken();
            return CreateLiteral(value, t);
        }

        Expression CreateLiteral(object value, string valueText)
        {
            ConstantExpression expr = Expression.Constant(value);
            literals.Add(expr, valueText);
            return expr;
        }

        Expression ParseParenExpression()
        {
            ValidateToken(TokenId.OpenParen, Res.OpenParenExpected);
            NextToken();
            Expression e = ParseExpression();
            ValidateToken(TokenId.CloseParen, Res.CloseParenOrOperatorExpected);
            NextToken();
            return e;
        }

        Expression ParseIdentifier()
        {
            ValidateToken(TokenId.Identifier, Res.IdentifierExpected);
            if (keywords.TryGetValue(token.text, out object value))
            {
                if (value is Type type) return ParseTypeAccess(type);
                if (ReferenceEquals(value, keywordIt)) return ParseIt();
                if (ReferenceEquals(value, keywordIif)) return ParseIif();
                if (ReferenceEquals(value, keywordNow)) return ParseNow();
                NextToken();
                return (Expression)value;
            }
            if (symbols.TryGetValue(token.text, out value) || (externals != null && externals.TryGetValue(token.text, out value)))
            {
                Expression expr = value as Expression ?? Expression.Constant(value);
                NextToken();
                return expr;
            }
            if (it != null) return ParseMemberAccess(null, it);
            throw ParseError(Res.UnknownIdentifier, token.text);
        }

        Expression ParseIt()
        {
            if (it == null) throw ParseError(Res.NoItInScope);
            NextToken();
            return it;
        }

        Expression ParseIif()
        {
            int errorPos = token.pos;
            NextToken();
            Expression[] args = ParseArgumentList();
            if (args.Length != 3) throw ParseError(errorPos, Res.IifRequiresThreeArgs);
            return GenerateConditional(args[0], args[1], args[2], errorPos);
        }

        /// <summary>The keyword now: the current local time.</summary>
        protected virtual Expression ParseNow()
        {
            NextToken();
            return Expression.Property(null, typeof(DateTime).GetProperty(nameof(DateTime.Now)));
        }

        Expression GenerateConditional(Expression test, Expression expr1, Expression expr2, int errorPos)
        {
            if (test.Type != typeof(bool)) throw ParseError(errorPos, Res.FirstExprMustBeBool);
            if (expr1.Type != expr2.Type)
            {
                Expression expr1as2 = expr2 != nullLiteral ? PromoteExpression(expr1, expr2.Type, true) : null;
                Expression expr2as1 = expr1 != nullLiteral ? PromoteExpression(expr2, expr1.Type, true) : null;
                if (expr1as2 != null && expr2as1 == null) expr1 = expr1as2;
                else if (expr2as1 != null && expr1as2 == null) expr2 = expr2as1;
                else
                {
                    string type1 = expr1 != nullLiteral ? expr1.Type.Name : "null";
                    string type2 = expr2 != nullLiteral ? expr2.Type.Name : "null";
                    if (expr1as2 != null) throw ParseError(errorPos, Res.BothTypesConvertToOther, type1, type2);
                    throw ParseError(errorPos, Res.NeitherTypeConvertsToOther, type1, type2);
                }
            }
            return Expression.Condition(test, expr1, expr2);
        }

        Expression ParseTypeAccess(Type type)
        {
            int errorPos = token.pos;
            NextToken();
            if (token.id == TokenId.Question)
            {
                if (!type.IsValueType || IsNullableType(type)) throw ParseError(errorPos, Res.TypeHasNoNullableForm, GetTypeName(type));
                type = typeof(Nullable<>).MakeGenericType(type);
                NextToken();
            }
            if (token.id == TokenId.OpenParen)
            {
                // Type(expr) converts the value.
                Expression[] args = ParseArgumentList();
                if (args.Length != 1) throw ParseError(errorPos, Res.CannotConvertValue, "?", GetTypeName(type));
                return GenerateConversion(args[0], type, errorPos);
            }
            ValidateToken(TokenId.Dot, Res.CloseParenOrOperatorExpected);
            NextToken();
            return ParseMemberAccess(type, null);
        }

        Expression GenerateConversion(Expression expr, Type type, int errorPos)
        {
            Type exprType = expr.Type;
            if (exprType == type) return expr;
            if (exprType.IsValueType && type.IsValueType)
            {
                if ((IsNullableType(exprType) || IsNullableType(type)) && GetNonNullableType(exprType) == GetNonNullableType(type))
                    return Expression.Convert(expr, type);
                if ((IsNumericType(exprType) || IsEnumType(exprType)) && (IsNumericType(type) || IsEnumType(type)))
                    return Expression.ConvertChecked(expr, type);
            }
            if (exprType.IsAssignableFrom(type) || type.IsAssignableFrom(exprType) || exprType.IsInterface || type.IsInterface)
                return Expression.Convert(expr, type);
            throw ParseError(errorPos, Res.CannotConvertValue, GetTypeName(exprType), GetTypeName(type));
        }

        Expression ParseMemberAccess(Type type, Expression instance)
        {
            if (instance != null) type = instance.Type;
            int errorPos = token.pos;
            string id = GetIdentifier();
            NextToken();
            if (token.id == TokenId.OpenParen)
            {
                if (instance != null && type != typeof(string))
                {
                    Type enumerableType = FindGenericType(typeof(IEnumerable<>), type);
                    if (enumerableType != null)
                        return ParseAggregate(instance, enumerableType.GetGenericArguments()[0], id, errorPos);
                }
                Expression[] args = ParseArgumentList();
                switch (FindMethod(type, id, instance == null, args, out MethodBase mb))
                {
                    case 0:
                        throw ParseError(errorPos, Res.NoApplicableMethod, id, GetTypeName(type));
                    case 1:
                        MethodInfo method = (MethodInfo)mb;
                        if (!IsAccessibleType(method.DeclaringType)) throw ParseError(errorPos, Res.MethodsAreInaccessible, GetTypeName(method.DeclaringType));
                        if (method.ReturnType == typeof(void)) throw ParseError(errorPos, Res.MethodIsVoid, id, GetTypeName(method.DeclaringType));
                        return Expression.Call(instance, method, args);
                    default:
                        throw ParseError(errorPos, Res.AmbiguousMethodInvocation, id, GetTypeName(type));
                }
            }
            MemberInfo member = FindPropertyOrField(type, id, instance == null);
            if (member == null) throw ParseError(errorPos, Res.UnknownPropertyOrField, id, GetTypeName(type));
            return member is PropertyInfo property ? Expression.Property(instance, property) : Expression.Field(instance, (FieldInfo)member);
        }

        /// <summary>
        /// A call on a sequence: Where, Any, All, First, Count, Min, Max, Sum or Average, answered by
        /// System.Linq.Enumerable with the argument as a lambda over the element.
        /// </summary>
        protected virtual Expression ParseAggregate(Expression instance, Type elementType, string methodName, int errorPos)
        {
            ParameterExpression outerIt = it;
            ParameterExpression innerIt = Expression.Parameter(elementType, "");
            it = innerIt;
            Expression[] args = ParseArgumentList();
            it = outerIt;
            if (FindMethod(typeof(IEnumerableSignatures), methodName, false, args, out MethodBase signature) != 1)
                throw ParseError(errorPos, Res.NoApplicableAggregate, methodName);
            Type[] typeArgs = signature.Name == "Min" || signature.Name == "Max"
                ? new[] { elementType, args[0].Type }
                : new[] { elementType };
            args = args.Length == 0
                ? new[] { instance }
                : new[] { instance, Expression.Lambda(args[0], innerIt) };
            return Expression.Call(typeof(Enumerable), signature.Name, typeArgs, args);
        }

        protected Expression[] ParseArgumentList()
        {
            ValidateToken(TokenId.OpenParen, Res.OpenParenExpected);
            NextToken();
            Expression[] args = token.id != TokenId.CloseParen ? ParseArguments() : new Expression[0];
            ValidateToken(TokenId.CloseParen, Res.CloseParenOrCommaExpected);
            NextToken();
            return args;
        }

        Expression[] ParseArguments()
        {
            List<Expression> argList = new List<Expression>();
            while (true)
            {
                argList.Add(ParseExpression());
                if (token.id != TokenId.Comma) break;
                NextToken();
            }
            return argList.ToArray();
        }

        Expression ParseElementAccess(Expression expr)
        {
            int errorPos = token.pos;
            NextToken();
            Expression[] args = ParseArguments();
            ValidateToken(TokenId.CloseBracket, Res.CloseBracketOrCommaExpected);
            NextToken();
            if (expr.Type.IsArray)
            {
                if (expr.Type.GetArrayRank() != 1 || args.Length != 1) throw ParseError(errorPos, Res.CannotIndexMultiDimArray);
                Expression index = PromoteExpression(args[0], typeof(int), true);
                if (index == null) throw ParseError(errorPos, Res.InvalidIndex);
                return Expression.ArrayIndex(expr, index);
            }
            switch (FindIndexer(expr.Type, args, out MethodBase mb))
            {
                case 0: throw ParseError(errorPos, Res.NoApplicableIndexer, GetTypeName(expr.Type));
                case 1: return Expression.Call(expr, (MethodInfo)mb, args);
                default: throw ParseError(errorPos, Res.AmbiguousIndexerInvocation, GetTypeName(expr.Type));
            }
        }

        /// <summary>Joins two values as text.</summary>
        protected virtual Expression GenerateStringConcat(Expression left, Expression right)
        {
            if (left.Type.IsValueType) left = Expression.Convert(left, typeof(object));
            if (right.Type.IsValueType) right = Expression.Convert(right, typeof(object));
            return Expression.Call(null, typeof(string).GetMethod("Concat", new[] { typeof(object), typeof(object) }), left, right);
        }

        static Expression GenerateStringCompare(Expression left, Expression right)
        {
            return Expression.Call(null, typeof(string).GetMethod("Compare", new[] { typeof(string), typeof(string) }), left, right);
        }

        bool IsAccessibleType(Type type) => accessibleTypes.Contains(GetNonNullableType(type));

        static bool IsNullableType(Type type) => type.IsGenericType && type.GetGenericTypeDefinition() == typeof(Nullable<>);

        static Type GetNonNullableType(Type type) => IsNullableType(type) ? type.GetGenericArguments()[0] : type;

        static string GetTypeName(Type type)
        {
            Type baseType = GetNonNullableType(type);
            return baseType != type ? baseType.Name + "?" : baseType.Name;
        }

        static bool IsNumericType(Type type) => GetNumericTypeKind(type) != 0;

        static bool IsSignedIntegralType(Type type) => GetNumericTypeKind(type) == 2;

        static bool IsUnsignedIntegralType(Type type) => GetNumericTypeKind(type) == 3;

        static int GetNumericTypeKind(Type type)
        {
            type = GetNonNullableType(type);
            if (type.IsEnum) return 0;
            switch (Type.GetTypeCode(type))
            {
                case TypeCode.Char:
                case TypeCode.Single:
                case TypeCode.Double:
                case TypeCode.Decimal:
                    return 1;
                case TypeCode.SByte:
                case TypeCode.Int16:
                case TypeCode.Int32:
                case TypeCode.Int64:
                    return 2;
                case TypeCode.Byte:
                case TypeCode.UInt16:
                case TypeCode.UInt32:
                case TypeCode.UInt64:
                    return 3;
                default:
                    return 0;
            }
        }

        static bool IsEnumType(Type type) => GetNonNullableType(type).IsEnum;

        void CheckAndPromoteOperand(Type signatures, string opName, ref Expression expr, int errorPos)
        {
            Expression[] args = { expr };
            if (FindMethod(signatures, "F", false, args, out _) != 1)
                throw ParseError(errorPos, Res.IncompatibleOperand, opName, GetTypeName(args[0].Type));
            expr = args[0];
        }

        void CheckAndPromoteOperands(Type signatures, string opName, ref Expression left, ref Expression right, int errorPos)
        {
            Expression[] args = { left, right };
            if (FindMethod(signatures, "F", false, args, out _) != 1)
                throw IncompatibleOperandsError(opName, left, right, errorPos);
            left = args[0];
            right = args[1];
        }

        Exception IncompatibleOperandsError(string opName, Expression left, Expression right, int pos)
        {
            return ParseError(pos, Res.IncompatibleOperands, opName, GetTypeName(left.Type), GetTypeName(right.Type));
        }

        protected MemberInfo FindPropertyOrField(Type type, string memberName, bool staticAccess)
        {
            BindingFlags flags = BindingFlags.Public | BindingFlags.DeclaredOnly | (staticAccess ? BindingFlags.Static : BindingFlags.Instance);
            foreach (Type t in SelfAndBaseTypes(type))
            {
                MemberInfo[] members = t.FindMembers(MemberTypes.Property | MemberTypes.Field, flags, Type.FilterNameIgnoreCase, memberName);
                if (members.Length != 0) return members[0];
            }
            return null;
        }

        /// <summary>Finds the one method of that name that fits the arguments best; the arguments are promoted to its parameters. Returns the number of best fits.</summary>
        protected int FindMethod(Type type, string methodName, bool staticAccess, Expression[] args, out MethodBase method)
        {
            BindingFlags flags = BindingFlags.Public | BindingFlags.DeclaredOnly | (staticAccess ? BindingFlags.Static : BindingFlags.Instance);
            foreach (Type t in SelfAndBaseTypes(type))
            {
                MemberInfo[] members = t.FindMembers(MemberTypes.Method, flags, Type.FilterNameIgnoreCase, methodName);
                int count = FindBestMethod(members.Cast<MethodBase>(), args, out method);
                if (count != 0) return count;
            }
            method = null;
            return 0;
        }

        int FindIndexer(Type type, Expression[] args, out MethodBase method)
        {
            foreach (Type t in SelfAndBaseTypes(type))
            {
                MemberInfo[] members = t.GetDefaultMembers();
                if (members.Length != 0)
                {
                    IEnumerable<MethodBase> methods = members.OfType<PropertyInfo>().Select(p => (MethodBase)p.GetGetMethod()).Where(m => m != null);
                    int count = FindBestMethod(methods, args, out method);
                    if (count != 0) return count;
                }
            }
            method = null;
            return 0;
        }

        static IEnumerable<Type> SelfAndBaseTypes(Type type)
        {
            if (type.IsInterface)
            {
                List<Type> types = new List<Type>();
                AddInterface(types, type);
                return types;
            }
            return SelfAndBaseClasses(type);
        }

        static IEnumerable<Type> SelfAndBaseClasses(Type type)
        {
            while (type != null)
            {
                yield return type;
                type = type.BaseType;
            }
        }

        static void AddInterface(List<Type> types, Type type)
        {
            if (types.Contains(type)) return;
            types.Add(type);
            foreach (Type t in type.GetInterfaces()) AddInterface(types, t);
        }

        class MethodData
        {
            public MethodBase MethodBase;
            public ParameterInfo[] Parameters;
            public Expression[] Args;
        }

        int FindBestMethod(IEnumerable<MethodBase> methods, Expression[] args, out MethodBase method)
        {
            MethodData[] applicable = methods
                .Select(m => new MethodData { MethodBase = m, Parameters = m.GetParameters() })
                .Where(m => IsApplicable(m, args))
                .ToArray();
            if (applicable.Length > 1)
                applicable = applicable.Where(m => applicable.All(n => m == n || IsBetterThan(args, m, n))).ToArray();
            if (applicable.Length == 1)
            {
                MethodData md = applicable[0];
                for (int i = 0; i < args.Length; i++) args[i] = md.Args[i];
                method = md.MethodBase;
            }
            else method = null;
            return applicable.Length;
        }

        bool IsApplicable(MethodData method, Expression[] args)
        {
            if (method.Parameters.Length != args.Length) return false;
            Expression[] promotedArgs = new Expression[args.Length];
            for (int i = 0; i < args.Length; i++)
            {
                ParameterInfo pi = method.Parameters[i];
                if (pi.IsOut) return false;
                Expression promoted = PromoteExpression(args[i], pi.ParameterType, false);
                if (promoted == null) return false;
                promotedArgs[i] = promoted;
            }
            method.Args = promotedArgs;
            return true;
        }

        Expression PromoteExpression(Expression expr, Type type, bool exact)
        {
            if (expr.Type == type) return expr;
            if (expr is ConstantExpression ce)
            {
                if (ce == nullLiteral)
                {
                    if (!type.IsValueType || IsNullableType(type)) return Expression.Constant(null, type);
                }
                else if (literals.TryGetValue(ce, out string literalText))
                {
                    // A literal takes the type it is compared or combined with, e.g. 5 as Long, "Talking" as an enum.
                    Type target = GetNonNullableType(type);
                    object value = null;
                    switch (Type.GetTypeCode(ce.Type))
                    {
                        case TypeCode.Int32:
                        case TypeCode.UInt32:
                        case TypeCode.Int64:
                        case TypeCode.UInt64:
                            value = ParseNumber(literalText, target);
                            break;
                        case TypeCode.Double:
                            if (target == typeof(decimal)) value = ParseNumber(literalText, target);
                            break;
                        case TypeCode.String:
                            value = ParseEnum(literalText, target);
                            break;
                    }
                    if (value != null) return Expression.Constant(value, type);
                }
            }
            if (IsCompatibleWith(expr.Type, type))
            {
                if (type.IsValueType || exact) return Expression.Convert(expr, type);
                return expr;
            }
            return null;
        }

        static object ParseNumber(string text, Type type)
        {
            NumberStyles styles = NumberStyles.AllowLeadingSign | NumberStyles.AllowDecimalPoint | NumberStyles.AllowExponent;
            CultureInfo ci = CultureInfo.InvariantCulture;
            switch (Type.GetTypeCode(GetNonNullableType(type)))
            {
                case TypeCode.SByte: if (sbyte.TryParse(text, styles, ci, out sbyte sb)) return sb; break;
                case TypeCode.Byte: if (byte.TryParse(text, styles, ci, out byte b)) return b; break;
                case TypeCode.Int16: if (short.TryParse(text, styles, ci, out short s)) return s; break;
                case TypeCode.UInt16: if (ushort.TryParse(text, styles, ci, out ushort us)) return us; break;
                case TypeCode.Int32: if (int.TryParse(text, styles, ci, out int i)) return i; break;
                case TypeCode.UInt32: if (uint.TryParse(text, styles, ci, out uint ui)) return ui; break;
                case TypeCode.Int64: if (long.TryParse(text, styles, ci, out long l)) return l; break;
                case TypeCode.UInt64: if (ulong.TryParse(text, styles, ci, out ulong ul)) return ul; break;
                case TypeCode.Single: if (float.TryParse(text, styles, ci, out float f)) return f; break;
                case TypeCode.Double: if (double.TryParse(text, styles, ci, out double d)) return d; break;
                case TypeCode.Decimal: if (decimal.TryParse(text, styles, ci, out decimal e)) return e; break;
            }
            return null;
        }

        static object ParseEnum(string name, Type type)
        {
            if (!type.IsEnum) return null;
            MemberInfo[] memberInfos = type.FindMembers(MemberTypes.Field, BindingFlags.Public | BindingFlags.DeclaredOnly | BindingFlags.Static, Type.FilterNameIgnoreCase, name);
            return memberInfos.Length != 0 ? ((FieldInfo)memberInfos[0]).GetValue(null) : null;
        }

        static bool IsCompatibleWith(Type source, Type target)
        {
            if (source == target) return true;
            if (!target.IsValueType) return target.IsAssignableFrom(source);
            Type st = GetNonNullableType(source);
            Type tt = GetNonNullableType(target);
            if (st != source && tt == target) return false;
            TypeCode sc = st.IsEnum ? TypeCode.Object : Type.GetTypeCode(st);
            TypeCode tc = tt.IsEnum ? TypeCode.Object : Type.GetTypeCode(tt);
            switch (sc)
            {
                case TypeCode.SByte:
                    return tc == TypeCode.SByte || tc == TypeCode.Int16 || tc == TypeCode.Int32 || tc == TypeCode.Int64 || tc == TypeCode.Single || tc == TypeCode.Double || tc == TypeCode.Decimal;
                case TypeCode.Byte:
                    return tc == TypeCode.Byte || tc == TypeCode.Int16 || tc == TypeCode.UInt16 || tc == TypeCode.Int32 || tc == TypeCode.UInt32 || tc == TypeCode.Int64 || tc == TypeCode.UInt64 || tc == TypeCode.Single || tc == TypeCode.Double || tc == TypeCode.Decimal;
                case TypeCode.Int16:
                    return tc == TypeCode.Int16 || tc == TypeCode.Int32 || tc == TypeCode.Int64 || tc == TypeCode.Single || tc == TypeCode.Double || tc == TypeCode.Decimal;
                case TypeCode.UInt16:
                    return tc == TypeCode.UInt16 || tc == TypeCode.Int32 || tc == TypeCode.UInt32 || tc == TypeCode.Int64 || tc == TypeCode.UInt64 || tc == TypeCode.Single || tc == TypeCode.Double || tc == TypeCode.Decimal;
                case TypeCode.Int32:
                    return tc == TypeCode.Int32 || tc == TypeCode.Int64 || tc == TypeCode.Single || tc == TypeCode.Double || tc == TypeCode.Decimal;
                case TypeCode.UInt32:
                    return tc == TypeCode.UInt32 || tc == TypeCode.Int64 || tc == TypeCode.UInt64 || tc == TypeCode.Single || tc == TypeCode.Double || tc == TypeCode.Decimal;
                case TypeCode.Int64:
                    return tc == TypeCode.Int64 || tc == TypeCode.Single || tc == TypeCode.Double || tc == TypeCode.Decimal;
                case TypeCode.UInt64:
                    return tc == TypeCode.UInt64 || tc == TypeCode.Single || tc == TypeCode.Double || tc == TypeCode.Decimal;
                case TypeCode.Single:
                    return tc == TypeCode.Single || tc == TypeCode.Double;
                default:
                    return st == tt;
            }
        }

        static bool IsBetterThan(Expression[] args, MethodData m1, MethodData m2)
        {
            bool better = false;
            for (int i = 0; i < args.Length; i++)
            {
                int c = CompareConversions(args[i].Type, m1.Parameters[i].ParameterType, m2.Parameters[i].ParameterType);
                if (c < 0) return false;
                if (c > 0) better = true;
            }
            return better;
        }

        // 1 if s -> t1 is a better conversion than s -> t2.
        static int CompareConversions(Type s, Type t1, Type t2)
        {
            if (t1 == t2) return 0;
            if (s == t1) return 1;
            if (s == t2) return -1;
            bool t1t2 = IsCompatibleWith(t1, t2);
            bool t2t1 = IsCompatibleWith(t2, t1);
            if (t1t2 && !t2t1) return 1;
            if (t2t1 && !t1t2) return -1;
            if (IsSignedIntegralType(t1) && IsUnsignedIntegralType(t2)) return 1;
            if (IsSignedIntegralType(t2) && IsUnsignedIntegralType(t1)) return -1;
            return 0;
        }

        static Type FindGenericType(Type generic, Type type)
        {
            while (type != null && type != typeof(object))
            {
                if (type.IsGenericType && type.GetGenericTypeDefinition() == generic) return type;
                if (generic.IsInterface)
                    foreach (Type intfType in type.GetInterfaces())
                    {
                        Type found = FindGenericType(generic, intfType);
                        if (found != null) return found;
                    }
                type = type.BaseType;
            }
            return null;
        }

        void SetTextPos(int pos)
        {
            textPos = pos;
            ch = textPos < textLen ? text[textPos] : '\0';
        }

        void NextChar()
        {
            if (textPos < textLen) textPos++;
            ch = textPos < textLen ? text[textPos] : '\0';
        }

        /// <summary>Reads the next token of the formula.</summary>
        protected void NextToken()
        {
            while (char.IsWhiteSpace(ch)) NextChar();
            TokenId t;
            int tokenPos = textPos;
            switch (ch)
            {
                case '!':
                    NextChar();
                    if (ch == '=') { NextChar(); t = TokenId.ExclamationEqual; } else t = TokenId.Exclamation;
                    break;
                case '%': NextChar(); t = TokenId.Percent; break;
                case '&':
                    NextChar();
                    if (ch == '&') { NextChar(); t = TokenId.DoubleAmphersand; } else t = TokenId.Amphersand;
                    break;
                case '(': NextChar(); t = TokenId.OpenParen; break;
                case ')': NextChar(); t = TokenId.CloseParen; break;
                case '*': NextChar(); t = TokenId.Asterisk; break;
                case '+': NextChar(); t = TokenId.Plus; break;
                case ',': NextChar(); t = TokenId.Comma; break;
                case '-': NextChar(); t = TokenId.Minus; break;
                case '.': NextChar(); t = TokenId.Dot; break;
                case '/': NextChar(); t = TokenId.Slash; break;
                case ':': NextChar(); t = TokenId.Colon; break;
                case '<':
                    NextChar();
                    if (ch == '=') { NextChar(); t = TokenId.LessThanEqual; }
                    else if (ch == '>') { NextChar(); t = TokenId.LessGreater; }
                    else t = TokenId.LessThan;
                    break;
                case '=':
                    NextChar();
                    if (ch == '=') { NextChar(); t = TokenId.DoubleEqual; } else t = TokenId.Equal;
                    break;
                case '>':
                    NextChar();
                    if (ch == '=') { NextChar(); t = TokenId.GreaterThanEqual; } else t = TokenId.GreaterThan;
                    break;
                case '?': NextChar(); t = TokenId.Question; break;
                case '[': NextChar(); t = TokenId.OpenBracket; break;
                case ']': NextChar(); t = TokenId.CloseBracket; break;
                case '|':
                    NextChar();
                    if (ch == '|') { NextChar(); t = TokenId.DoubleBar; } else t = TokenId.Bar;
                    break;
                case '"':
                case '\'':
                    char quote = ch;
                    do
                    {
                        NextChar();
                        while (textPos < textLen && ch != quote) NextChar();
                        if (textPos == textLen) throw ParseError(textPos, Res.UnterminatedStringLiteral);
                        NextChar();
                    } while (ch == quote);
                    t = TokenId.StringLiteral;
                    break;
                default:
                    if (char.IsLetter(ch) || ch == '@' || ch == '_')
                    {
                        do { NextChar(); } while (char.IsLetterOrDigit(ch) || ch == '_');
                        t = TokenId.Identifier;
                        break;
                    }
                    if (char.IsDigit(ch))
                    {
                        t = TokenId.IntegerLiteral;
                        do { NextChar(); } while (char.IsDigit(ch));
                        if (ch == '.')
                        {
                            t = TokenId.RealLiteral;
                            NextChar();
                            ValidateDigit();
                            do { NextChar(); } while (char.IsDigit(ch));
                        }
                        if (ch == 'E' || ch == 'e')
                        {
                            t = TokenId.RealLiteral;
                            NextChar();
                            if (ch == '+' || ch == '-') NextChar();
                            ValidateDigit();
                            do { NextChar(); } while (char.IsDigit(ch));
                        }
                        if (ch == 'F' || ch == 'f') { t = TokenId.RealLiteral; NextChar(); }
                        break;
                    }
                    if (textPos == textLen)
                    {
                        t = TokenId.End;
                        break;
                    }
                    throw ParseError(textPos, Res.InvalidCharacter, ch);
            }
            token.id = t;
            token.text = text.Substring(tokenPos, textPos - tokenPos);
            token.pos = tokenPos;
        }

        bool TokenIdentifierIs(string id) => token.id == TokenId.Identifier && string.Equals(id, token.text, StringComparison.OrdinalIgnoreCase);

        string GetIdentifier()
        {
            ValidateToken(TokenId.Identifier, Res.IdentifierExpected);
            string id = token.text;
            if (id.Length > 1 && id[0] == '@') id = id.Substring(1);
            return id;
        }

        void ValidateDigit()
        {
            if (!char.IsDigit(ch)) throw ParseError(textPos, Res.DigitExpected);
        }

        void ValidateToken(TokenId t, string errorMessage)
        {
            if (token.id != t) throw ParseError(errorMessage);
        }

        Exception ParseError(string format, params object[] args) => ParseError(token.pos, format, args);

        protected Exception ParseError(int pos, string format, params object[] args)
        {
            return new ParseException(string.Format(CultureInfo.CurrentCulture, format, args), pos);
        }
    }
}
