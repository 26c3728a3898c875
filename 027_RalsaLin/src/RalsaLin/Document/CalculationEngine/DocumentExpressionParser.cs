/*
 * Turns the text of a table formula into an expression tree for the document calculation engine.
 * Parse sorts the input into empty, quoted text, formula or plain value. A formula goes through a
 * recursive-descent chain: comparison, then add/subtract, multiply/divide, power/modulo, unary and
 * primary, each level calling the next tighter one. The tokenizer field is state shared by all
 * these methods, and each of them expects the current token to be the first one not yet consumed.
 * Identifiers resolve, in this order, to function calls, functions that need no parentheses, table
 * cell references, qualified cell references, and finally bookmarks.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using RalsaLin.CalculationEngine;
using RalsaLin.CalculationEngine.Expressions;
using RalsaLin.Document.CalculationEngine.Expressions;
using RalsaLin.Document.CalculationEngine.Functions;

namespace RalsaLin.Document.CalculationEngine
{
    internal sealed class DocumentExpressionParser : ExpressionParser
    {
        /// <summary>
        /// Parse creates this and clears it afterwards, so one instance can run only one parse at a
        /// time. It is null outside Parse.
        /// </summary>
        private DocumentExpressionTokenizer? tokenizer;

        /// <summary>
        /// These three function sets fill the inherited functions lookup that
        /// ParseIdentifierExpression checks by name.
        /// </summary>
        public DocumentExpressionParser()
        {
            LogicalFunctions.RegisterAll(this);
            MathFunctions.RegisterAll(this);
            StatisticalFunctions.RegisterAll(this);
        }

        public override Expression? Parse(string expression, ExpressionContext context)
        {
            // TrimStart removes every leading '=', so null, "", "=" and "==" all give null rather
            // than an expression.
            if (string.IsNullOrEmpty(expression?.TrimStart(new char[] { '=' })))
            {
                return null;
            }

            int offset = 0;
            // A leading apostrophe forces text. For example "'12" becomes the string literal "12",
            // not a number.
            if (expression![offset] == '\'')
            {
                // Treat as text
                offset++;
                return new LiteralExpression(expression.Substring(offset));
            }
            else if (expression[offset] == '=')
            {
                try
                {
                    // Tokenizing starts at offset 1 so that the leading '=' is skipped.
                    tokenizer = new DocumentExpressionTokenizer(expression, 1, this);
                    // The cast means Parse needs a DocumentExpressionContext. Any other context
                    // fails with InvalidCastException, and that exception is then wrapped below.
                    return ParseExpression((DocumentExpressionContext)context);
                }
                catch (Exception exc)
                {
                    // Every failure inside formula parsing, including the syntax errors thrown
                    // further down, reaches the caller as one ApplicationException with the cause
                    // kept as the inner exception.
                    throw new System.ApplicationException("Expression parser error. Check inner exception for more details.", exc);
                }
                finally
                {
                    // Clearing the tokenizer in finally means a failed parse leaves no tokenizer
                    // behind for the next call.
                    tokenizer = null;
                }
            }

            // Input without '=' or an apostrophe is a plain value. It is parsed as a number in the
            // context's culture and kept as text if that fails, so "12.5" under a culture with '.'
            // as the decimal separator gives 12.5, while "abc" stays "abc".
            string value = expression.Substring(offset);
            return double.TryParse(value, NumberStyles.Float, context.EvaluationCultureInfo, out double doubleValue) ? (Expression)new LiteralExpression(doubleValue) : new LiteralExpression(value);
        }

        /// <summary>
        /// When moveTokenizer is false, the caller has already made the first token of the
        /// expression current. ParseFunctionParmeters relies on this.
        /// </summary>
        private Expression? ParseExpression(DocumentExpressionContext context, bool moveTokenizer = true)
        {
            if (moveTokenizer)
            {
                tokenizer!.ReadNext();
            }

            return ParseCompareExpression(context);
        }

        /// <summary>
        /// Comparison is the lowest precedence level. Each loop in this chain folds to the left, so
        /// "1&lt;2&lt;3" builds ((1&lt;2)&lt;3).
        /// </summary>
        private Expression ParseCompareExpression(DocumentExpressionContext context)
        {
            Expression left = ParseAddSubExpression(context);
            while (tokenizer!.Token.TokenType == ExpressionTokenType.OperatorCompare)
            {
                BinaryOperation op = (BinaryOperation)tokenizer.Token.Value!;
                tokenizer.ReadNext();
                Expression right = ParseAddSubExpression(context);
                left = new BinaryExpression(op, left, right);
            }
            return left;
        }

        private Expression ParseAddSubExpression(DocumentExpressionContext context)
        {
            Expression left = ParseMulDivExpression(context);
            while (tokenizer!.Token.TokenType == ExpressionTokenType.OperatorAddSub)
            {
                BinaryOperation op = (BinaryOperation)tokenizer.Token.Value!;
                tokenizer.ReadNext();
                Expression right = ParseMulDivExpression(context);
                left = new BinaryExpression(op, left, right);
            }
            return left;
        }

        /// <summary>
        /// Like the other binary levels, this folds to the left, so "8/4/2" builds ((8/4)/2), which
        /// is 1.
        /// </summary>
        private Expression ParseMulDivExpression(DocumentExpressionContext context)
        {
            Expression left = ParsePowModExpression(context);
            while (tokenizer!.Token.TokenType == ExpressionTokenType.OperatorMulDiv)
            {
                BinaryOperation op = (BinaryOperation)tokenizer.Token.Value!;
                tokenizer.ReadNext();
                Expression right = ParsePowModExpression(context);
                left = new BinaryExpression(op, left, right);
            }

            return left;
        }

        /// <summary>
        /// Power and modulo fold to the left too, so "2^3^2" becomes (2^3)^2 = 64. Because unary
        /// sits below this level, "-2^2" parses as (-2)^2.
        /// </summary>
        private Expression ParsePowModExpression(DocumentExpressionContext context)
        {
            Expression left = ParseUnaryExpression(context);
            while (tokenizer!.Token.TokenType == ExpressionTokenType.OperatorPowMod)
            {
                BinaryOperation op = (BinaryOperation)tokenizer.Token.Value!;
                tokenizer.ReadNext();
                Expression right = ParseUnaryExpression(context);
                left = new BinaryExpression(op, left, right);
            }

            return left;
        }

        /// <summary>
        /// A prefix sign calls this method again, so "--1" nests as Negative(Negative(1)). The
        /// tokenizer reports the sign as an add/subtract operator token, and this method maps it to
        /// a unary operation.
        /// </summary>
        private Expression ParseUnaryExpression(DocumentExpressionContext context)
        {
            if (tokenizer!.Token.TokenType == ExpressionTokenType.OperatorAddSub)
            {
                UnaryOperation op;
                switch ((BinaryOperation)tokenizer.Token.Value!)
                {
                    case BinaryOperation.Add:
                        op = UnaryOperation.Positive;
                        break;
                    case BinaryOperation.Subtract:
                        op = UnaryOperation.Negative;
                        break;
                    // Any other value carried by an add/subtract token cannot be a prefix sign, so
                    // it is rejected with its position.
                    default:
                        throw new ApplicationException($"Unknown unary operator '{tokenizer.Token.Value}' at position {tokenizer.Token.Position.ToString(System.Globalization.CultureInfo.InvariantCulture)}.");
                }
                tokenizer.ReadNext();
                return new UnaryExpression(op, ParseUnaryExpression(context));
            }

            // Each Modulo operator token that directly follows a primary becomes a postfix
            // Percentage. The loop wraps once per token, so two such tokens give
            // Percentage(Percentage(x)).
            Expression expr = ParsePrimaryExpression(context);
            while (tokenizer.Token.TokenType == ExpressionTokenType.OperatorPowMod && (BinaryOperation)tokenizer.Token.Value! == BinaryOperation.Modulo)
            {
                expr = new UnaryExpression(UnaryOperation.Percentage, expr);
                tokenizer.ReadNext();
            }

            return expr;
        }

        /// <summary>
        /// On return the token after the primary is current. Bookmark parsing has already advanced
        /// the tokenizer, so it turns off the final read through readNextToken.
        /// </summary>
        private Expression? ParsePrimaryExpression(DocumentExpressionContext context)
        {
            Expression? expression = null;
            bool readNextToken = true;

            switch (tokenizer!.Token.TokenType)
            {
                case ExpressionTokenType.Literal:
                    expression = new LiteralExpression(tokenizer.Token.Value);
                    break;
                case ExpressionTokenType.Identifier:
                    expression = ParseIdentifierExpression(context, out readNextToken);
                    break;
                case ExpressionTokenType.GroupOpen:
                    expression = ParseGroupExpression(context);
                    break;
                // Reaching a close parenthesis here means "()" or a missing operand before ")".
                case ExpressionTokenType.GroupClose:
                    throw new ApplicationException($"Syntax error at position {tokenizer.Token.Position.ToString(System.Globalization.CultureInfo.InvariantCulture)}. Group cannot be empty.");
            }

            // Token types with no case above, such as a stray separator, leave expression null and
            // end up here.
            if (expression == null)
            {
                throw new ApplicationException($"Syntax error at position {tokenizer.Token.Position.ToString(System.Globalization.CultureInfo.InvariantCulture)}. Invalid or unknown token.");
            }

            if (readNextToken)
            {
                tokenizer.ReadNext();
            }

            return expression;
        }

        /// <summary>
        /// ParseExpression first moves past the open parenthesis. The close parenthesis is left
        /// current so that ParsePrimaryExpression's final read consumes it.
        /// </summary>
        private Expression ParseGroupExpression(DocumentExpressionContext context)
        {
            Expression? expression = ParseExpression(context);
            if (tokenizer!.Token.TokenType != ExpressionTokenType.GroupClose)
            {
                throw new ApplicationException($"Unexpected token at position {tokenizer.Token.Position.ToString(System.Globalization.CultureInfo.InvariantCulture)}. Missing a closing parenthesis.");
            }

            return new GroupExpression(expression);
        }

        /// <summary>
        /// The resolution order matters. A name followed by "(" is always a call, even if it would
        /// also parse as a cell reference. A bare name is a cell reference only if no function with
        /// that name allows leaving out the parentheses.
        /// </summary>
        private Expression ParseIdentifierExpression(DocumentExpressionContext context, out bool readNextToken)
        {
            readNextToken = true;
            string functionOrTableCellReferenceId = (string)tokenizer!.Token.Value!;
            IList<Expression>? parameters = ParseFunctionParmeters(context);
            if (parameters != null)
            {
                if (functions.TryGetValue(functionOrTableCellReferenceId, out FunctionInfo functionInfo))
                {
                    return new FunctionExpression(functionInfo, parameters);
                }

                // An unknown name with parentheses still parses, as an unregistered function that
                // keeps its parameters.
                return context.CreateUnregisteredFunction(id: functionOrTableCellReferenceId, parameters: parameters);
            }

            // A registered function written without parentheses is accepted only when its
            // OptionalParenthesis flag is set, and it gets null parameters rather than an empty
            // list.
            if (functions.TryGetValue(functionOrTableCellReferenceId, out FunctionInfo parenLessFunctionInfo) && parenLessFunctionInfo.OptionalParenthesis)
            {
                return new FunctionExpression(parenLessFunctionInfo, (IList<Expression>?)null);
            }

            TableCellReference? tableCellReference = ParseTableCellReference();
            if (tableCellReference != null)
            {
                return new TableCellReferenceExpression(tableCellReference);
            }

            // If the first identifier is not a cell reference, the next token is read. An
            // identifier that parses as a cell reference there is qualified by the first name;
            // anything else makes the first name a bookmark.
            string firstIdentifier = functionOrTableCellReferenceId;
            tokenizer.ReadNext();
            if (tokenizer.Token.TokenType == ExpressionTokenType.Identifier)
            {
                tableCellReference = ParseTableCellReference();
                if (tableCellReference != null)
                {
                    return new TableCellReferenceExpression(firstIdentifier, tableCellReference);
                }
            }

            // The tokenizer already stands on the token after the bookmark name, so the caller
            // must not read again.
            readNextToken = false;
            return new BookmarkExpression(firstIdentifier);
        }

        /// <summary>
        /// Returns null when no "(" follows, which means the name was not a call, and an empty list
        /// for "()". This lets callers tell NAME from NAME().
        /// </summary>
        private IList<Expression>? ParseFunctionParmeters(DocumentExpressionContext context)
        {
            object? state = tokenizer!.GetState();
            tokenizer.ReadNext();
            if (tokenizer.Token.TokenType != ExpressionTokenType.GroupOpen)
            {
                // The look-ahead is undone so the identifier is current again for the
                // cell-reference checks.
                tokenizer.SetState(state);
                return null;
            }
            List<Expression> list = new List<Expression>();
            tokenizer.ReadNext();
            if (tokenizer.Token.TokenType == ExpressionTokenType.GroupClose)
            {
                return list;
            }

            // Each parameter starts at the current token, so moveTokenizer is false. The list
            // closes when a token that is not a separator follows a parameter.
            list.Add(ParseExpression(context, moveTokenizer: false));
            while (tokenizer.Token.TokenType == ExpressionTokenType.ParameterSeparator)
            {
                tokenizer.ReadNext();
                list.Add(ParseExpression(context, moveTokenizer: false));
            }
            if (tokenizer.Token.TokenType != ExpressionTokenType.GroupClose)
            {
                throw new ApplicationException($"Unexpected token at position {tokenizer.Token.Position.ToString(System.Globalization.CultureInfo.InvariantCulture)}. Missing a closing parenthesis.");
            }

            // The close parenthesis is still current here, and ParsePrimaryExpression's read
            // consumes it.
            return list;
        }

        /// <summary>
        /// Returns null when the identifier is not a cell reference, so the caller can go on to the
        /// next possibility. A range such as "A1:B2" is a single token split on ':'. A list of
        /// cells is gathered across tokens by looking ahead.
        /// </summary>
        private TableCellReference? ParseTableCellReference()
        {
            string? reference = ((string?)tokenizer!.Token.Value)?.ToUpperInvariant();
            if (string.IsNullOrEmpty(reference))
            {
                return null;
            }

            // ABOVE, BELOW, LEFT and RIGHT are keywords for whole ranges next to the formula cell,
            // and they are matched before any cell syntax.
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

            // A part without a row or column gives -1 for it. For example "A:C" gives rows -1/-1,
            // and "1:3" gives columns -1/-1.
            string[] columns = reference.Split(new char[1] { ':' });
            if (!TryParseTableCell(columns[0], out int rowIndex, out int columnIndex))
            {
                return null;
            }

            if (columns.Length == 2)
            {
                if (!TryParseTableCell(columns[1], out int endRowIndex, out int endColumnIndex))
                {
                    return null;
                }

                // In a range, both ends must agree on whether a row is given, and the same holds
                // for columns. "A:B2" mixes them and throws.
                if ((rowIndex < 0 && endRowIndex >= 0) || (rowIndex >= 0 && endRowIndex < 0))
                {
                    throw new ApplicationException("Specifying a row's name only as the first and last cell in a range.");
                }

                if ((columnIndex < 0 && endColumnIndex >= 0) || (columnIndex >= 0 && endColumnIndex < 0))
                {
                    throw new ApplicationException("Specifying a column's name only as the first and last cell in a range.");
                }

                // Both rows missing makes a column range, both columns missing makes a row range,
                // and otherwise it is a rectangle. "A1:C3" yields CreateCellRangeReference with
                // both corners.
                if (rowIndex < 0 && endRowIndex < 0)
                {
                    return TableCellReference.CreateColumnRangeReference(columnIndex, endColumnIndex);
                }

                if (columnIndex < 0 && endColumnIndex < 0)
                {
                    return TableCellReference.CreateRowRangeReference(rowIndex, endRowIndex);
                }

                return TableCellReference.CreateCellRangeReference(rowIndex, columnIndex, endRowIndex, endColumnIndex);
            }

            // Multiple range
            List<int> cells = new List<int>();
            // Otherwise the reference starts a cell list. Row and column indexes are stored flat
            // in pairs, so two cells give four entries.
            object? state;
            string currentReference;
            do
            {
                cells.Add(rowIndex);
                cells.Add(columnIndex);
                // The state is saved before each look-ahead, so it always marks the last cell that
                // was consumed.
                state = tokenizer.GetState();
                tokenizer.ReadNext();
                // Only a separator equal to CellListSeparator carries the list on; any other
                // separator belongs to an enclosing function's parameters.
                if (tokenizer.Token.TokenType != ExpressionTokenType.ParameterSeparator || !string.Equals((string)tokenizer.Token.Value!, DocumentExpressionTokenizer.CellListSeparator, StringComparison.OrdinalIgnoreCase))
                {
                    break;
                }

                tokenizer.ReadNext();
                currentReference = ((string)tokenizer.Token.Value!)?.ToUpperInvariant();
            }
            while (TryParseTableCell(currentReference, out rowIndex, out columnIndex));
            // Rewinding leaves the last parsed cell current, and ParsePrimaryExpression's read
            // then moves past it.
            tokenizer.SetState(state);

            // One pair means there was a single cell, for example "B3", which gets its own
            // reference kind. Two or more pairs make a list.
            if (cells.Count != 2)
            {
                return TableCellReference.CreateCellListReference(cells);
            }

            return TableCellReference.CreateSingleCellReference(cells[0], cells[1]);
        }

        /// <summary>
        /// Accepts uppercase letters followed by digits. "D4" gives a column from "D" and a row
        /// from "4". "D" alone leaves rowIndex at -1, "4" alone leaves columnIndex at -1, and "4D"
        /// or lowercase fails. An empty string returns true with both at -1.
        /// </summary>
        internal static bool TryParseTableCell(string reference, out int rowIndex, out int columnIndex)
        {
            // (A-Z)*([0-9])*  (e.g. D4)
            columnIndex = rowIndex = -1;
            bool error = false;
            bool haveColumn = false;
            bool haveRow = false;
            int rowStart = -1;
            for (int i = 0; i < reference.Length; i++)
            {
                // While rowStart is negative the scan is still in the letter part, and the first
                // digit switches it to the digit part.
                if (rowStart < 0)
                {
                    if (reference[i] >= 'A' && reference[i] <= 'Z')
                    {
                        // name exists
                        haveColumn = true;
                        continue;
                    }

                    if (reference[i] >= '0' && reference[i] <= '9')
                    {
                        rowStart = i;
                        haveRow = true;
                        continue;
                    }

                    error = true;
                    break;
                }

                // Once digits have started, a letter makes the reference invalid.
                if (reference[i] < '0' || reference[i] > '9')
                {
                    error = true;
                    break;
                }
            }

            if (!error && haveRow)
            {
                // The row text is everything from the first digit on. Conversion is left to
                // TableCellReference, and it can still fail.
                if (!TableCellReference.TryRowNameToIndex(haveColumn ? reference.Substring(rowStart) : reference, out rowIndex))
                {
                    error = true;
                }
            }

            if (!error && haveColumn)
            {
                // The column text is the letters before the first digit, or the whole reference
                // when there are no digits.
                if (!TableCellReference.TryColumnNameToIndex(haveRow ? reference.Substring(0, rowStart) : reference, out columnIndex))
                {
                    error = true;
                }
            }

            return !error;
        }
    }
}
