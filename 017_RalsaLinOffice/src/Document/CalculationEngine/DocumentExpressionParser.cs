/*
 * Turns a formula's text into an expression tree by recursive descent over tokens pulled one at a
 * time from a DocumentExpressionTokenizer. Text starting with '=' is tokenized and parsed. Other
 * text, with any leading apostrophe dropped, becomes a number or string literal. Each precedence
 * level calls the next tighter one and folds same-level operators left to right, in this order:
 * comparison, addition and subtraction, multiplication and division, power, then unary signs with
 * postfix percent, then operands. Identifiers are resolved as function calls, table cell
 * references or bookmarks, using the tokenizer's saved states to look ahead and back up.
 */
using RalsaLin.Office.CalculationEngine;
using RalsaLin.Office.CalculationEngine.Expressions;
using RalsaLin.Office.Document.CalculationEngine.Expressions;
using RalsaLin.Office.Document.CalculationEngine.Functions;
using System;
using System.Collections.Generic;
using System.Globalization;

namespace RalsaLin.Office.Document.CalculationEngine
{
	/// <summary>
	/// This class implements the parser for Microsoft Office Word's formulas.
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
	internal sealed class DocumentExpressionParser : ExpressionParser
	{
		/// <summary>
		/// Set only for one '=' formula parse and cleared afterwards; every private Parse method
		/// reads and advances this shared instance, whose current Token acts as the parser's
		/// cursor.
		/// </summary>
		private DocumentExpressionTokenizer tokenizer;

		public DocumentExpressionParser()
		{
			LogicalFunctions.RegisterAll(this);
			MathFunctions.RegisterAll(this);
			StatisticalFunctions.RegisterAll(this);
		}

		public override Expression Parse(string expression, ExpressionContext context)
		{
			// Null, empty and a bare run of '=' such as "==" all return null rather than an
			// expression.
			if (string.IsNullOrEmpty(expression?.TrimStart('=')))
			{
				return null;
			}
			var offset = 0;
			Expression parsed;
			// A leading apostrophe forces a literal: "'12" yields the number 12 if it parses in
			// the evaluation culture, and "'=1" yields the string "=1"; the apostrophe is never
			// part of the value.
			if (expression[offset] == '\'')
			{
				offset++;
				var text = expression.Substring(offset);
				double value;
				parsed = double.TryParse(text, System.Globalization.NumberStyles.Float, context.EvaluationCultureInfo, out value)
					? new LiteralExpression(value)
					: new LiteralExpression(text);
			}
			else if (expression[offset] == '=')
			{
				try
				{
					// The tokenizer starts just past the '=' so that sign is never read as the
					// equality operator; ParseExpression reads the first token itself.
					tokenizer = new DocumentExpressionTokenizer(expression, offset + 1, this);
					parsed = this.ParseExpression((DocumentExpressionContext)context);
				}
				catch (Exception ex)
				{
					// Syntax errors raised below and tokenizer exceptions all surface as one
					// ApplicationException wrapping the cause.
					throw new ApplicationException("Expression parser error. Check inner exception for more details.", ex);
				}
				finally
				{
					tokenizer = null;
				}
			}
			else
			{
				// These literals use context.EvaluationCultureInfo, while numbers inside formulas
				// use the parser's Culture through the tokenizer.
				var text = expression.Substring(offset);
				double value;
				parsed = double.TryParse(text, System.Globalization.NumberStyles.Float, context.EvaluationCultureInfo, out value)
					? new LiteralExpression(value)
					: new LiteralExpression(text);
			}
			return parsed;
		}

		/// <summary>
		/// moveTokenizer is false when the caller already sits on the subexpression's first token,
		/// as function arguments do after '(' or a separator.
		/// </summary>
		private Expression ParseExpression(DocumentExpressionContext context, bool moveTokenizer = true)
		{
			if (moveTokenizer)
			{
				tokenizer.ReadNext();
			}
			return this.ParseCompareExpression(context);
		}

		/// <summary>
		/// Comparisons combine whole sums, so "=1+2&gt;2" compares 3 with 2, and chains fold left:
		/// a&lt;b&lt;c becomes (a&lt;b)&lt;c.
		/// </summary>
		private Expression ParseCompareExpression(DocumentExpressionContext context)
		{
			var left = this.ParseAddSubExpression(context);
			while (tokenizer.Token.TokenType == ExpressionTokenType.OperatorCompare)
			{
				var operation = (BinaryOperation)tokenizer.Token.Value;
				tokenizer.ReadNext();
				var right = this.ParseAddSubExpression(context);
				left = new BinaryExpression(operation, left, right);
			}
			return left;
		}

		/// <summary>
		/// Left fold: "=8-3-2" builds (8-3)-2, giving 3, not 7.
		/// </summary>
		private Expression ParseAddSubExpression(DocumentExpressionContext context)
		{
			var left = this.ParseMulDivExpression(context);
			while (tokenizer.Token.TokenType == ExpressionTokenType.OperatorAddSub)
			{
				var operation = (BinaryOperation)tokenizer.Token.Value;
				tokenizer.ReadNext();
				var right = this.ParseMulDivExpression(context);
				left = new BinaryExpression(operation, left, right);
			}
			return left;
		}

		private Expression ParseMulDivExpression(DocumentExpressionContext context)
		{
			var left = this.ParsePowModExpression(context);
			while (tokenizer.Token.TokenType == ExpressionTokenType.OperatorMulDiv)
			{
				var operation = (BinaryOperation)tokenizer.Token.Value;
				tokenizer.ReadNext();
				var right = this.ParsePowModExpression(context);
				left = new BinaryExpression(operation, left, right);
			}
			return left;
		}

		/// <summary>
		/// Power also folds left, so "=2^3^2" is (2^3)^2 = 64. ParseUnaryExpression has already
		/// consumed every '%', so only '^' continues this loop.
		/// </summary>
		private Expression ParsePowModExpression(DocumentExpressionContext context)
		{
			var left = this.ParseUnaryExpression(context);
			while (tokenizer.Token.TokenType == ExpressionTokenType.OperatorPowMod)
			{
				var operation = (BinaryOperation)tokenizer.Token.Value;
				tokenizer.ReadNext();
				var right = ParseUnaryExpression(context);
				left = new BinaryExpression(operation, left, right);
			}
			return left;
		}

		/// <summary>
		/// Signs bind tighter than '^': "=-2^2" parses as (-2)^2. Repeated signs nest through
		/// recursion, so "--3" is Negative(Negative(3)).
		/// </summary>
		private Expression ParseUnaryExpression(DocumentExpressionContext context)
		{
			Expression result;
			if (tokenizer.Token.TokenType == ExpressionTokenType.OperatorAddSub)
			{
				UnaryOperation unaryOperator;
				switch ((BinaryOperation)tokenizer.Token.Value)
				{
					case BinaryOperation.Add:
						unaryOperator = UnaryOperation.Positive;
						break;
					case BinaryOperation.Subtract:
						unaryOperator = UnaryOperation.Negative;
						break;
					default:
						throw new ApplicationException("Unknown unary operator '" + tokenizer.Token.Value
							+ "' at position " + tokenizer.Token.Position.ToString(CultureInfo.InvariantCulture) + ".");
				}
				tokenizer.ReadNext();
				result = new UnaryExpression(unaryOperator, this.ParseUnaryExpression(context));
			}
			else
			{
				result = this.ParsePrimaryExpression(context);
			}

			// Each trailing '%' wraps the operand in a percentage. "-50%" is
			// Negative(Percentage(50)) because the inner recursive call consumes the '%' first.
			while (tokenizer.Token.TokenType == ExpressionTokenType.OperatorPowMod
				&& (BinaryOperation)tokenizer.Token.Value == BinaryOperation.Modulo)
			{
				result = new UnaryExpression(UnaryOperation.Percentage, result);
				tokenizer.ReadNext();
			}
			return result;
		}

		/// <summary>
		/// Yields one operand and then steps past its last token, unless the identifier path
		/// already advanced, so callers see the following operator.
		/// </summary>
		private Expression ParsePrimaryExpression(DocumentExpressionContext context)
		{
			Expression result = null;
			bool readNextToken = true;
			switch (tokenizer.Token.TokenType)
			{
				case ExpressionTokenType.Literal:
					result = new LiteralExpression(tokenizer.Token.Value);
					break;
				case ExpressionTokenType.Identifier:
					result = this.ParseIdentifierExpression(context, out readNextToken);
					break;
				case ExpressionTokenType.GroupOpen:
					result = this.ParseGroupExpression(context);
					break;
				case ExpressionTokenType.GroupClose:
					throw new ApplicationException("Syntax error at position " + tokenizer.Token.Position.ToString(CultureInfo.InvariantCulture)
						+ ". Group cannot be empty.");
			}
			// Any other token type leaves result null, e.g. ExpressionEnd after the trailing
			// operator in "=1+".
			if (result == null)
			{
				throw new ApplicationException("Syntax error at position " + tokenizer.Token.Position.ToString(CultureInfo.InvariantCulture)
					+ ". Invalid or unknown token.");
			}
			if (readNextToken)
			{
				tokenizer.ReadNext();
			}
			return result;
		}

		private Expression ParseGroupExpression(DocumentExpressionContext context)
		{
			// ParseExpression moves off the '(' itself; the ')' stays current and
			// ParsePrimaryExpression consumes it.
			var inner = this.ParseExpression(context);
			if (tokenizer.Token.TokenType != ExpressionTokenType.GroupClose)
			{
				throw new ApplicationException("Unexpected token at position " + tokenizer.Token.Position.ToString(CultureInfo.InvariantCulture)
					+ ". Missing a closing parenthesis.");
			}
			return new GroupExpression(inner);
		}

		/// <summary>
		/// A name followed by '(' is always a call. Without parentheses, a registered function
		/// marked OptionalParenthesis wins, then a cell reference is tried. Anything else is a
		/// bookmark, optionally followed by a cell reference into that bookmark's table.
		/// </summary>
		private Expression ParseIdentifierExpression(DocumentExpressionContext context, out bool readNextToken)
		{
			readNextToken = true;
			var identifier = (string)tokenizer.Token.Value;
			var parameters = this.ParseFunctionParmeters(context);
			FunctionInfo info;
			if (parameters != null)
			{
				return functions.TryGetValue(identifier, out info) == false
					? context.CreateUnregisteredFunction(identifier, parameters)
					: new FunctionExpression(info, parameters);
			}
			else
			{
				if (functions.TryGetValue(identifier, out info) && info.OptionalParenthesis)
				{
					return new FunctionExpression(info);
				}
			}
			// ParseFunctionParmeters restored the tokenizer, so the identifier is still the
			// current token.
			var tableCellReference = this.ParseTableCellReference();
			if (tableCellReference != null)
			{
				return new TableCellReferenceExpression(tableCellReference);
			}

			var bookmark = identifier;
			// One-token lookahead: "tbl A1" addresses cell A1 in the table of bookmark "tbl".
			tokenizer.ReadNext();
			if (tokenizer.Token.TokenType == ExpressionTokenType.Identifier)
			{
				tableCellReference = this.ParseTableCellReference();
				if (tableCellReference != null)
				{
					return new TableCellReferenceExpression(bookmark, tableCellReference);
				}
			}
			// The lookahead token is not part of the bookmark, so ParsePrimaryExpression must not
			// advance again.
			readNextToken = false;
			return new BookmarkExpression(bookmark);
		}

		/// <summary>
		/// Returns null with the tokenizer restored when no '(' follows, and an empty list for
		/// "()"; the caller uses that difference to tell "F" from "F()". On success the ')' is left
		/// current.
		/// </summary>
		private IList<Expression> ParseFunctionParmeters(DocumentExpressionContext context)
		{
			var savedTokenizerState = tokenizer.GetState();
			tokenizer.ReadNext();
			if (tokenizer.Token.TokenType != ExpressionTokenType.GroupOpen)
			{
				tokenizer.SetState(savedTokenizerState);
				return null;
			}
			var parameters = new List<Expression>();
			tokenizer.ReadNext();
			if (tokenizer.Token.TokenType == ExpressionTokenType.GroupClose)
			{
				//no parameters for this function...
				return parameters;
			}
			parameters.Add(this.ParseExpression(context, moveTokenizer: false));
			while (tokenizer.Token.TokenType == ExpressionTokenType.ParameterSeparator)
			{
				tokenizer.ReadNext();
				parameters.Add(this.ParseExpression(context, moveTokenizer: false));
			}
			if (tokenizer.Token.TokenType != ExpressionTokenType.GroupClose)
			{
				throw new ApplicationException("Unexpected token at position " + tokenizer.Token.Position.ToString(CultureInfo.InvariantCulture)
					+ ". Missing a closing parenthesis.");
			}

			return parameters;
		}

		/// <summary>
		/// Returns null when the token is not text or not a cell reference, so the caller can fall
		/// back to a bookmark. ':' is an identifier character, so "A1:B3" arrives here as one
		/// token.
		/// </summary>
		private TableCellReference ParseTableCellReference()
		{
			var reference = (tokenizer.Token.Value as string)?.ToUpperInvariant();
			if (string.IsNullOrEmpty(reference))
			{
				return null;
			}
			if (string.Equals(reference, "ABOVE", StringComparison.OrdinalIgnoreCase))
			{
				return TableCellReference.CreateAboveRangeReference();
			}
			if (string.Equals(reference, "BELOW", StringComparison.OrdinalIgnoreCase))
			{
				return TableCellReference.CreateBelowRangeReference();
			}
			if (string.Equals(reference, "LEFT", StringComparison.OrdinalIgnoreCase))
			{
				return TableCellReference.CreateLeftRangeReference();
			}
			if (string.Equals(reference, "RIGHT", StringComparison.OrdinalIgnoreCase))
			{
				return TableCellReference.CreateRightRangeReference();
			}

			// Two parts form a range: "A:C" is a column range, "2:5" a row range and "A1:B3" a
			// cell range; "A:B3" throws because only one end names a row.
			var rangeReferences = reference.Split(':');
			if (!TryParseTableCell(rangeReferences[0], out int firstRowIndex, out int firstColumnIndex))
			{
				return null;
			}
			if (rangeReferences.Length == 2)
			{
				if (!TryParseTableCell(rangeReferences[1], out int lastRowIndex, out int lastColumnIndex))
				{
					return null;
				}
				if ((firstRowIndex < 0 && lastRowIndex >= 0) || (firstRowIndex >= 0 && lastRowIndex < 0))
				{
					throw new ApplicationException($"Specifying a row's name only as the first and last cell in a range.");
				}
				if ((firstColumnIndex < 0 && lastColumnIndex >= 0) || (firstColumnIndex >= 0 && lastColumnIndex < 0))
				{
					throw new ApplicationException($"Specifying a column's name only as the first and last cell in a range.");
				}
				if (firstRowIndex < 0 && lastRowIndex < 0)
				{
					return TableCellReference.CreateColumnRangeReference(firstColumnIndex, lastColumnIndex);
				}
				else if (firstColumnIndex < 0 && lastColumnIndex < 0)
				{
					return TableCellReference.CreateRowRangeReference(firstRowIndex, lastRowIndex);
				}
				return TableCellReference.CreateCellRangeReference(firstRowIndex, firstColumnIndex, lastRowIndex, lastColumnIndex);
			}

			// A single part starts a cell list, storing row then column per cell. The loop
			// continues only while a separator equal to CellListSeparator is followed by another
			// valid cell, so "A1,B2" gives four entries. When the parser's list separator matches,
			// the cells in "F(A1,B2)" form one list argument.
			var cellList = new List<int>();
			var listSavedTokenizerState = default(object);
			do
			{
				cellList.Add(firstRowIndex);
				cellList.Add(firstColumnIndex);

				listSavedTokenizerState = tokenizer.GetState();
				tokenizer.ReadNext();
				if (tokenizer.Token.TokenType != ExpressionTokenType.ParameterSeparator
					|| !string.Equals((string)tokenizer.Token.Value, DocumentExpressionTokenizer.CellListSeparator, StringComparison.OrdinalIgnoreCase))
				{
					break;
				}

				tokenizer.ReadNext();
				reference = (tokenizer.Token.Value as string)?.ToUpperInvariant();
			} while (TryParseTableCell(reference, out firstRowIndex, out firstColumnIndex));
			// Rewinds to just after the last accepted cell, undoing the lookahead; in "A1,5" the
			// separator and 5 are left for the enclosing argument list.
			tokenizer.SetState(listSavedTokenizerState);

			return cellList.Count == 2
				? TableCellReference.CreateSingleCellReference(cellList[0], cellList[1])
				: TableCellReference.CreateCellListReference(cellList);
		}

		/// <summary>
		/// Splits "AB12" into column letters "AB" and row digits "12". A missing part keeps index
		/// -1, which ParseTableCellReference reads as omitted. Lowercase letters, letters after
		/// digits or any other character fail, and an empty string passes with both indices -1.
		/// </summary>
		internal static bool TryParseTableCell(string reference, out int rowIndex, out int columnIndex)
		{
			columnIndex = rowIndex = -1;
			if (reference == null)
			{
				return false;
			}
			var error = false;
			var hasLetters = false;
			var hasNumbers = false;
			var numberStartPosition = -1;

			for (var position = 0; position < reference.Length; position++)
			{
				if (numberStartPosition < 0)
				{
					if (reference[position] >= 'A' && reference[position] <= 'Z')
					{
						hasLetters = true;
						continue;
					}
					if (reference[position] >= '0' && reference[position] <= '9')
					{
						numberStartPosition = position;
						hasNumbers = true;
						continue;
					}
					error = true;
					break;
				}
				if (reference[position] < '0' || reference[position] > '9')
				{
					error = true;
					break;
				}
			}
			if (!error && hasNumbers)
			{
				// A failed name-to-index conversion in either part rejects the whole reference.
				if (!TableCellReference.TryRowNameToIndex(hasLetters ? reference.Substring(numberStartPosition) : reference, out rowIndex))
				{
					error = true;
				}
			}
			if (!error && hasLetters)
			{
				if (!TableCellReference.TryColumnNameToIndex(hasNumbers ? reference.Substring(0, numberStartPosition) : reference, out columnIndex))
				{
					error = true;
				}
			}
			return !error;
		}
	}
}
