/*
 * Splits formula text into tokens on demand. Each ReadNext skips whitespace and replaces Token
 * with the next operator, separator, parenthesis, number, identifier or end marker, moving
 * Position past it. Numbers and argument separators follow the owning parser's Culture and
 * ListSeparator, and a cell-list separator comes from the current culture. GetState and SetState
 * save and restore Token and Position so the parser can look ahead and back up.
 */
using RalsaLin.Office.CalculationEngine;
using RalsaLin.Office.CalculationEngine.Expressions;
using RalsaLin.Office.Document.CalculationEngine.Expressions;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;

namespace RalsaLin.Office.Document.CalculationEngine
{
	/// <summary>
	/// This class implements the tokenizer for Microsoft Office Word's formulas.
	/// </summary>
	/// <remarks>
	/// Microsoft's Word have the following predefined bookmaks (magic words):
	/// * NEXT → the cell following the cell containing the formula
	/// * PREVIOUS → the cell preceding the cell containing the formula
	/// * ABOVE → the cell above the cell containing the formula
	/// * LEFT → the cell to the left of the cell containing the formula
	/// * BELOW → the cell below the cell containing the formula
	/// * RIGHT → the cell to the right of the cell containing the formula
	/// All ranges are inclusive, and 'A3' for example refers to a cell in column A and row 3.
	/// </remarks>
	internal sealed class DocumentExpressionTokenizer
	{
		/// <summary>
		/// Opaque snapshot returned by GetState; only SetState reads it.
		/// </summary>
		private sealed class State
		{
			internal readonly ExpressionToken token;
			internal readonly int position;

			internal State(ExpressionToken token, int position)
			{
				this.token = token;
				this.position = position;
			}
		}

		/// <summary>
		/// Besides letters and digits, these may start or continue an identifier, so "$A$1" and
		/// "A1:B3" are single tokens.
		/// </summary>
		private readonly static IList<char> identifierChars = "_:!$[].#".ToCharArray();
		private readonly DocumentExpressionParser parser;
		/// <summary>
		/// Computed once at type initialization from the current culture, with "," when the culture
		/// gives none; later culture changes have no effect.
		/// </summary>
		internal readonly static string CellListSeparator
			= string.IsNullOrEmpty(CultureInfo.CurrentCulture.TextInfo.ListSeparator) ? "," : CultureInfo.CurrentCulture.TextInfo.ListSeparator;

		public string Expression { get; }
		public ExpressionToken Token { get; private set; }
		public int Position { get; private set; }

		/// <summary>
		/// No token exists until the first ReadNext.
		/// </summary>
		public DocumentExpressionTokenizer(string expression, int offset, DocumentExpressionParser parser)
		{
			this.Expression = expression;
			this.Position = offset;
			this.parser = parser;
		}

		public void ReadNext()
		{
			while (this.Position < this.Expression.Length && char.IsWhiteSpace(this.Expression, this.Position))
			{
				this.Position++;
			}

			// Every call past the end yields ExpressionEnd at the text length, so the parser can
			// keep inspecting Token.
			if (this.Position >= this.Expression.Length)
			{
				this.Token = new ExpressionToken(ExpressionTokenType.ExpressionEnd, null, Expression.Length);
				return;
			}
			var code = this.Expression[this.Position];
			var isNumber = char.IsDigit(code);
			var isIdentifier = isNumber ? false : char.IsLetter(code);

			// When no symbol matches, TokenizeSymbol leaves Token null and Position unchanged; the
			// first character of the decimal separator then starts a number, as in ".5".
			if (!isNumber && !isIdentifier)
			{
				this.TokenizeSymbol();
				if (this.Token != null)
				{
					return;
				}
				code = Expression[Position];
				isNumber = code == parser.Culture.NumberFormat.NumberDecimalSeparator[0];
			}

			if (isNumber)
			{
				this.TokenizeNumber();
			}
			else if (isIdentifier || identifierChars.Contains(code))
			{
				this.TokenizeIdentifier();
			}
			else
			{
				throw new ApplicationException("Unknown token at position " + this.Position.ToString(CultureInfo.InvariantCulture) + ".");
			}
		}

		internal object GetState()
		{
			return new State(this.Token, this.Position);
		}

		internal void SetState(object state)
		{
			var savedState = (State)state;
			this.Token = savedState.token;
			this.Position = savedState.position;
		}

		private void TokenizeSymbol()
		{
			// The two-character comparisons read one more character and step back if it does not
			// complete them: "<5" gives Less and "<=" gives LessOrEqual, both positioned at the
			// '<'.
			var code = this.Expression[this.Position++];
			switch (code)
			{
				case '+':
					this.Token = new ExpressionToken(ExpressionTokenType.OperatorAddSub, BinaryOperation.Add, Position - 1);
					break;
				case '-':
					this.Token = new ExpressionToken(ExpressionTokenType.OperatorAddSub, BinaryOperation.Subtract, Position - 1);
					break;
				case '*':
					this.Token = new ExpressionToken(ExpressionTokenType.OperatorMulDiv, BinaryOperation.Multiply, Position - 1);
					break;
				case '/':
					this.Token = new ExpressionToken(ExpressionTokenType.OperatorMulDiv, BinaryOperation.Divide, Position - 1);
					break;
				case '^':
					this.Token = new ExpressionToken(ExpressionTokenType.OperatorPowMod, BinaryOperation.Power, Position - 1);
					break;
				case '%':
					this.Token = new ExpressionToken(ExpressionTokenType.OperatorPowMod, BinaryOperation.Modulo, Position - 1);
					break;
				case '=':
					this.Token = new ExpressionToken(ExpressionTokenType.OperatorCompare, BinaryOperation.Equal, Position - 1);
					break;
				case '<':
					switch (Expression[Position++])
					{
						case '=':
							this.Token = new ExpressionToken(ExpressionTokenType.OperatorCompare, BinaryOperation.LessOrEqual, Position - 2);
							break;
						case '>':
							this.Token = new ExpressionToken(ExpressionTokenType.OperatorCompare, BinaryOperation.NotEqual, Position - 2);
							break;
						default:
							--this.Position;
							this.Token = new ExpressionToken(ExpressionTokenType.OperatorCompare, BinaryOperation.Less, Position - 1);
							break;
					}
					break;
				case '>':
					if (Expression[Position++] == '=')
					{
						this.Token = new ExpressionToken(ExpressionTokenType.OperatorCompare, BinaryOperation.GreaterOrEqual, Position - 2);
					}
					else
					{
						--this.Position;
						this.Token = new ExpressionToken(ExpressionTokenType.OperatorCompare, BinaryOperation.Greater, Position - 1);
					}
					break;
				case '(':
					this.Token = new ExpressionToken(ExpressionTokenType.GroupOpen, "(", Position - 1);
					break;
				case ')':
					this.Token = new ExpressionToken(ExpressionTokenType.GroupClose, ")", Position - 1);
					break;
				// Separators may be longer than one character, so Position returns to the symbol
				// and each candidate is matched as a string, the parser's ListSeparator first. A
				// null Token tells ReadNext nothing matched.
				default:
					--this.Position;
					if (CurrentInputValue(parser.ListSeparator))
					{
						Position += parser.ListSeparator.Length;
						this.Token = new ExpressionToken(ExpressionTokenType.ParameterSeparator, parser.ListSeparator, Position - parser.ListSeparator.Length);
					}
					else if (CurrentInputValue(CellListSeparator))
					{
						Position += CellListSeparator.Length;
						this.Token = new ExpressionToken(ExpressionTokenType.ParameterSeparator, CellListSeparator, Position - CellListSeparator.Length);
					}
					else
					{
						this.Token = null;
					}
					break;
			}
		}

		/// <summary>
		/// Accepts digits, one decimal separator and one exponent with an optional sign. A second
		/// separator or exponent ends the number, so with '.' as separator "1.2.3" reads 1.2 first,
		/// and "1.5e-3" gives 0.0015.
		/// </summary>
		private void TokenizeNumber()
		{
			var saveStart = this.Position;
			var hasDecimal = false;
			var hasExponent = false;
			char c;
			while (this.Position < Expression.Length)
			{
				if (char.IsDigit(this.Expression, this.Position))
				{
					this.Position++;
				}
				else if (CurrentInputValue(parser.Culture.NumberFormat.NumberDecimalSeparator))
				{
					if (hasDecimal)
					{
						break;
					}
					hasDecimal = true;
					Position += parser.Culture.NumberFormat.NumberDecimalSeparator.Length;
				}
				else if ((c = Expression[Position]) == 'e' || c == 'E')
				{
					if (hasExponent)
					{
						break;
					}
					hasExponent = true;
					++Position;
					c = Expression[Position];
					if (c == '-' || c == '+')
					{
						++Position;
					}
				}
				else if (Expression[Position] == ':') //it is likely a cell reference 12:32?
				{ //If the user typed : in the middle of something else it'll be a syntax error later.
					// The row range "2:5" becomes one identifier token for
					// ParseTableCellReference.
					Position = saveStart;
					TokenizeIdentifier();
					return;
				}
				else
				{
					break;
				}
			}
			var value = double.Parse(this.Expression.Substring(saveStart, this.Position - saveStart), NumberStyles.Float, this.parser.Culture);
			this.Token = new ExpressionToken(ExpressionTokenType.Literal, value, saveStart);
		}

		/// <summary>
		/// Both calls here pass no start, so the token begins at Position.
		/// </summary>
		private void TokenizeIdentifier(int start = -1)
		{
			if (start < 0)
			{
				start = this.Position;
			}
			while (Position < Expression.Length)
			{
				var code = Expression[Position];
				if (char.IsLetterOrDigit(code) || identifierChars.Contains(code))
				{
					++Position;
				}
				else
				{
					break;
				}
			}
			this.Token = new ExpressionToken(ExpressionTokenType.Identifier, this.Expression.Substring(start, this.Position - start), start);
		}

		/// <summary>
		/// True only when value occurs exactly at Position, compared ordinally; the search window
		/// is value's length, so later matches do not count.
		/// </summary>
		private bool CurrentInputValue(string value)
		{
			return Expression.IndexOf(value, Position, value.Length, StringComparison.Ordinal) == Position;
		}
	}
}
