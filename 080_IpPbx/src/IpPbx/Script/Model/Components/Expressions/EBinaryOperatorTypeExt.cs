/*
 * Helpers for the binary operator enum. They map each operator to its text token, parse tokens
 * back case-insensitively, rank operators by how loosely they bind, and pick the operator in a
 * word list at which an expression should be split. TryGetIdxOfFirstOperator parses each word
 * through TryParseCodeRepresentation. That method scans Values() and compares each word with
 * GetGuiCodeRepresenation, so the one token table drives both rendering and parsing.
 * GetEvalutationOrder supplies the ranking that decides which operator wins.
 */
using System;
using System.Collections.Generic;
using System.Linq;

namespace IpPbx.Script.Model.Components.Expressions
{
    public static class EBinaryOperatorTypeExt
    {
        /// <summary>
        /// Members come back in declaration order, which is also the order in which
        /// TryParseCodeRepresentation tries them.
        /// </summary>
        public static List<EBinaryOperatorType> Values()
        {
            return Enum.GetValues(typeof (EBinaryOperatorType)).Cast<EBinaryOperatorType>().ToList();
        }

        /// <summary>
        /// The comparison is ordinal and ignores case, so "AND" and "And" both yield BooleanAnd.
        /// Surrounding spaces are not trimmed, so " and" does not match. On failure the out value
        /// is ValueEquality, so only the return value tells success from a parsed "=".
        /// </summary>
        public static bool TryParseCodeRepresentation(string codeRepresentation, out EBinaryOperatorType type)
        {
            foreach (var op in Values())
            {
                if (op.GetGuiCodeRepresenation().Equals(codeRepresentation, StringComparison.OrdinalIgnoreCase))
                {
                    type = op;
                    return true;
                }
            }
            type = EBinaryOperatorType.ValueEquality;
            return false;
        }

        /// <summary>
        /// Returns the loosest-binding operator among the words and its position. Example: for the
        /// words a, =, 1, and, b, or, c, the "=" at 1 (rank 3) is replaced by "and" at 3 (rank 1),
        /// which is replaced by "or" at 5 (rank 0), giving BooleanOr and 5. With no operator word
        /// it returns false with null and -1.
        /// </summary>
        public static bool TryGetIdxOfFirstOperator(ICollection<string> words, out EBinaryOperatorType? type,
                                                    out int wordIdx)
        {
            wordIdx = -1;
            type = null;

            // i follows the enumeration order of words, so wordIdx is a position in that order.
            var i = 0;
            foreach (var word in words)
            {
                EBinaryOperatorType op;
                if (TryParseCodeRepresentation(word, out op))
                {
                    // The strict less-than keeps the earliest of operators with equal rank. For
                    // example, in a, <, b, =, c the "<" at 1 wins.
                    if (!type.HasValue || GetEvalutationOrder(op) < GetEvalutationOrder((EBinaryOperatorType) type))
                    {
                        type = op;
                        wordIdx = i;
                    }
                }
                i++;
            }

            return type.HasValue;
        }

        /// <summary>
        /// Lower numbers are split first, so they bind most loosely. "or" ranks below "and", so it
        /// is split ahead of "and". Values not listed return int.MaxValue and are never chosen over
        /// a listed operator.
        /// </summary>
        public static int GetEvalutationOrder(this EBinaryOperatorType type)
        {
            switch (type)
            {
                case EBinaryOperatorType.BooleanAnd:
                    return 1;
                case EBinaryOperatorType.BooleanOr:
                    return 0;
                case EBinaryOperatorType.GreaterThan:
                case EBinaryOperatorType.GreaterThanOrEqual:
                case EBinaryOperatorType.LessThan:
                case EBinaryOperatorType.LessThanOrEqual:
                case EBinaryOperatorType.ValueEquality:
                case EBinaryOperatorType.ValueInequality:
                    // All six comparisons share one rank, so among them only the position decides.
                    return 3;
                case EBinaryOperatorType.BitwiseAnd:
                case EBinaryOperatorType.BitwiseOr:
                    return 4;
            }
            return int.MaxValue;
        }

        /// <summary>
        /// True only for the two word operators, "and" and "or"; every symbol operator returns
        /// false.
        /// </summary>
        public static bool NeedsDelimiters(this EBinaryOperatorType type)
        {
            switch (type)
            {
                case EBinaryOperatorType.BooleanOr:
                case EBinaryOperatorType.BooleanAnd:
                    return true;
                default:
                    return false;
            }
        }

        /// <summary>
        /// BinaryOperatorExpression.GenerateCode and TryParseCodeRepresentation both use these
        /// tokens, so changing one changes both the rendered and the parsed text.
        /// </summary>
        public static string GetGuiCodeRepresenation(this EBinaryOperatorType type)
        {
            switch (type)
            {
                case EBinaryOperatorType.BooleanAnd:
                    return "and";
                case EBinaryOperatorType.BooleanOr:
                    return "or";
                case EBinaryOperatorType.GreaterThan:
                    return ">";
                case EBinaryOperatorType.GreaterThanOrEqual:
                    return ">=";
                case EBinaryOperatorType.LessThan:
                    return "<";
                case EBinaryOperatorType.LessThanOrEqual:
                    return "<=";
                case EBinaryOperatorType.ValueEquality:
                    return "=";
                case EBinaryOperatorType.ValueInequality:
                    return "!=";
                case EBinaryOperatorType.BitwiseAnd:
                    return "&";
                case EBinaryOperatorType.BitwiseOr:
                    return "|";
            }
            return string.Empty;
        }
    }
}
