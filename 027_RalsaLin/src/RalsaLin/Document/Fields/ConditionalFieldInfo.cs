/*
 * Parses the flattened text of an IF or COMPARE field instruction into its first expression,
 * comparison operator, second expression and, for IF, a true and a false argument. For each part
 * it records whether it was written in double quotes, and it keeps the whitespace between parts as
 * written so a caller can rebuild the instruction text piece by piece. ParseIf and ParseCompare
 * share the same leading subpatterns and differ only in where the pattern stops. Only the operator
 * is required, so both return null exactly when the text holds none of the characters = < >.
 */
using System.Text.RegularExpressions;

namespace RalsaLin.Document.Fields
{
	internal sealed class ConditionalFieldInfo
	{

		/// <summary>
		/// Both patterns are unanchored, so Match returns the leftmost span that reaches an
		/// operator, and text outside that span is not captured.
		/// </summary>
		private static readonly Regex ifInstructionRegex = new Regex(ConditionalFieldInfo.FieldInstructionPattern,
			RegexOptions.CultureInvariant | RegexOptions.Compiled);

		/// <summary>
		/// This pattern stops after the spaces that follow the second expression, so any arguments
		/// written after a COMPARE instruction are not matched.
		/// </summary>
		private static readonly Regex compareInstructionRegex = new Regex(ConditionalFieldInfo.CompareInstructionPattern,
			RegexOptions.CultureInvariant | RegexOptions.Compiled);

		private const string PreExp1SpacesPattern = @"(?<PreExp1Spaces>(\s)*)";
		/// <summary>
		/// An unquoted first expression is a run of characters that are not whitespace, a quote or
		/// one of = &lt; &gt;. The lookahead also keeps it from starting with an operator, so in
		/// a=5 the text a ends at the operator.
		/// </summary>
		private const string UnquotedExpr1Pattern = @"(?<Expr1>(?!(=|<>|<=|<|>=|>))[^(\s|""|=|<|>)]+)";
		/// <summary>
		/// Quoted forms capture the text between the quotes without them. A backslash followed by a
		/// quote or another backslash counts as text, so \" does not close the string, and the
		/// backslash stays in the captured value.
		/// </summary>
		private const string QuotedExpr1Pattern = @"(""(?<QuotedExpr1>((\\(""|\\))|[^""])*)"")";
		/// <summary>
		/// Each part is optional and the quoted form is tried first, so an instruction such as = 5
		/// still matches with an empty first expression.
		/// </summary>
		private const string Expr1Pattern = "(" + QuotedExpr1Pattern + "|" + UnquotedExpr1Pattern + ")?";
		private const string PreOprSpacesPattern = @"(?<PreOprSpaces>(\s)*)";
		private const string FieldOpPattern = @"(?<FieldOp>(=|<>|<=|<|>=|>))";
		private const string PreExp2SpacesPattern = @"(?<PreExp2Spaces>(\s)*)";
		/// <summary>
		/// Unlike the first expression, later unquoted parts may contain = &lt; &gt; after their
		/// first character, so for a = b&lt;c the second expression is b&lt;c.
		/// </summary>
		private const string UnquotedExpr2Pattern = @"(?<Expr2>(?!(=|<>|<=|<|>=|>))[^(\s|"")]+)";
		private const string QuotedExpr2Pattern = @"(""(?<QuotedExpr2>((\\(""|\\))|[^""])*)"")";
		private const string Expr2Pattern = "(" + QuotedExpr2Pattern + "|" + UnquotedExpr2Pattern + ")?";
		private const string PreArg1SpacesPattern = @"(?<PreArg1Spaces>(\s)*)";
		private const string UnquotedFieldArg1Pattern = @"(?<FieldArg1>(?!(=|<>|<=|<|>=|>))[^(\s|"")]+)";
		private const string QuotedFieldArg1Pattern = @"(""(?<QuotedFieldArg1>((\\(""|\\))|[^""])*)"")";
		private const string FieldArg1Pattern = "(" + QuotedFieldArg1Pattern + "|" + UnquotedFieldArg1Pattern + ")?";
		private const string PreArg2SpacesPattern = @"(?<PreArg2Spaces>(\s)*)";
		private const string UnquotedFieldArg2Pattern = @"(?<FieldArg2>(?!(=|<>|<=|<|>=|>))[^(\s|"")]+)";
		private const string QuotedFieldArg2Pattern = @"(""(?<QuotedFieldArg2>((\\(""|\\))|[^""])*)"")";
		private const string FieldArg2Pattern = "(" + QuotedFieldArg2Pattern + "|" + UnquotedFieldArg2Pattern + ")?";
		private const string PosArg2SpacesPattern = @"(?<PosArg2Spaces>(\s)*)";
		/// <summary>
		/// For the text ␣"a b" = 5 yes no␣ the match gives QuotedExpr1 a b, FieldOp =, Expr2 5,
		/// FieldArg1 yes and FieldArg2 no, with a single space in each space group.
		/// </summary>
		private const string FieldInstructionPattern = PreExp1SpacesPattern + Expr1Pattern + PreOprSpacesPattern + FieldOpPattern +
			PreExp2SpacesPattern + Expr2Pattern + PreArg1SpacesPattern + FieldArg1Pattern + PreArg2SpacesPattern + FieldArg2Pattern + PosArg2SpacesPattern;

		private const string CompareInstructionPattern = PreExp1SpacesPattern + Expr1Pattern + PreOprSpacesPattern + FieldOpPattern +
			PreExp2SpacesPattern + Expr2Pattern + PreArg1SpacesPattern;
		/// <summary>
		/// After ParseCompare, FieldArgument1, FieldArgument2, PreArg2Spaces and PosArg2Spaces stay
		/// null and Arg1Quoted and Arg2Quoted stay false.
		/// </summary>
		public string Expression1 { get; private set; }
		public string Expression2 { get; private set; }
		public string FieldArgument1 { get; private set; }
		public string FieldArgument2 { get; private set; }
		public string FieldOperator { get; private set; }
		public string PreExp1Spaces { get; private set; }
		public string PreOprSpaces { get; private set; }
		public string PreExp2Spaces { get; private set; }
		public string PreArg1Spaces { get; private set; }
		public string PreArg2Spaces { get; private set; }
		public string PosArg2Spaces { get; private set; }
		public bool Exp1Quoted { get; private set; }
		public bool Exp2Quoted { get; private set; }
		public bool Arg1Quoted { get; private set; }
		public bool Arg2Quoted { get; private set; }

		private ConditionalFieldInfo()
		{

		}

		public static ConditionalFieldInfo ParseIf(string instructionText)
		{
			var regMatch = ifInstructionRegex.Match(instructionText);
			if (regMatch.Success)
			{
				bool exp1Quoted, exp2Quoted, arg1Quoted, arg2Quoted;

				// A group that took no part in the match has an empty Value, so a missing part
				// becomes an empty string rather than null.
				var expression1 = ResolveFieldArgument(regMatch.Groups["Expr1"], regMatch.Groups["QuotedExpr1"], out exp1Quoted);
				var fieldOperator = regMatch.Groups["FieldOp"].Value;
				var expression2 = ResolveFieldArgument(regMatch.Groups["Expr2"], regMatch.Groups["QuotedExpr2"], out exp2Quoted);
				var fieldArgument1 = ResolveFieldArgument(regMatch.Groups["FieldArg1"], regMatch.Groups["QuotedFieldArg1"], out arg1Quoted);
				var fieldArgument2 = ResolveFieldArgument(regMatch.Groups["FieldArg2"], regMatch.Groups["QuotedFieldArg2"], out arg2Quoted);

				return new ConditionalFieldInfo
				{
					PreExp1Spaces = regMatch.Groups["PreExp1Spaces"].Value,
					Expression1 = expression1,
					PreOprSpaces = regMatch.Groups["PreOprSpaces"].Value,
					FieldOperator = fieldOperator,
					PreExp2Spaces = regMatch.Groups["PreExp2Spaces"].Value,
					Expression2 = expression2,
					PreArg1Spaces = regMatch.Groups["PreArg1Spaces"].Value,
					FieldArgument1 = fieldArgument1,
					PreArg2Spaces = regMatch.Groups["PreArg2Spaces"].Value,
					FieldArgument2 = fieldArgument2,
					PosArg2Spaces = regMatch.Groups["PosArg2Spaces"].Value,
					Exp1Quoted = exp1Quoted,
					Exp2Quoted = exp2Quoted,
					Arg1Quoted = arg1Quoted,
					Arg2Quoted = arg2Quoted
				};
			}

			return null;
		}

		public static ConditionalFieldInfo ParseCompare(string instructionText)
		{
			var regMatch = compareInstructionRegex.Match(instructionText);
			if (regMatch.Success)
			{
				bool exp1Quoted, exp2Quoted;

				var expression1 = ResolveFieldArgument(regMatch.Groups["Expr1"], regMatch.Groups["QuotedExpr1"], out exp1Quoted);
				var fieldOperator = regMatch.Groups["FieldOp"].Value;
				var expression2 = ResolveFieldArgument(regMatch.Groups["Expr2"], regMatch.Groups["QuotedExpr2"], out exp2Quoted);

				return new ConditionalFieldInfo
				{
					PreExp1Spaces = regMatch.Groups["PreExp1Spaces"].Value,
					Expression1 = expression1,
					PreOprSpaces = regMatch.Groups["PreOprSpaces"].Value,
					FieldOperator = fieldOperator,
					PreExp2Spaces = regMatch.Groups["PreExp2Spaces"].Value,
					Expression2 = expression2,
					PreArg1Spaces = regMatch.Groups["PreArg1Spaces"].Value,
					Exp1Quoted = exp1Quoted,
					Exp2Quoted = exp2Quoted
				};
			}

			return null;
		}

		/// <summary>
		/// The quoted text is returned only when the unquoted alternative failed and the quoted one
		/// succeeded, and isQuoted then tells callers to put the quotes back when they rebuild the
		/// instruction. When neither alternative matched, the result is an empty string and
		/// isQuoted is false.
		/// </summary>
		private static string ResolveFieldArgument(Group fieldGroup, Group quotedFieldGroup, out bool isQuoted)
		{
			isQuoted = !fieldGroup.Success && string.IsNullOrEmpty(fieldGroup.Value) && quotedFieldGroup.Success;
			return isQuoted ? quotedFieldGroup.Value : fieldGroup.Value;
		}
	}
}
