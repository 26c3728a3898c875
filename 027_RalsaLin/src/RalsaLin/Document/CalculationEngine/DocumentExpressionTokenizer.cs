/*
 * Splits an expression string into tokens one at a time for a DocumentExpressionParser, which
 * calls ReadNext and then reads Token and Position. Each call skips whitespace, then tries symbols
 * (operators, parentheses, list separators), then numbers in the parser's culture, then
 * identifiers built from letters, digits and a fixed set of extra characters. The decimal
 * separator and list separator are read from the parser on every call. GetState and SetState
 * capture and restore the token and position, which lets a caller rewind the tokenizer.
 */
namespace RalsaLin.Document.CalculationEngine {
   using System;
   using System.Collections.Generic;
   using System.Linq;
   using System.Windows;

   using RalsaLin.CalculationEngine;
   using RalsaLin.CalculationEngine.Expressions;

   internal sealed class DocumentExpressionTokenizer {
      private readonly DocumentExpressionParser parser;

      /// <summary>
      /// These characters are allowed inside identifiers alongside letters and digits, and one of
      /// them can also start an identifier, as in "$A$1".
      /// </summary>
      private static readonly IList<Char> identifierChars = "_:!$[].#".ToCharArray();
      /// <summary>
      /// This is captured once from the current culture when the type is initialized, and falls
      /// back to "," when the culture has none. It is accepted as a parameter separator in addition
      /// to the parser's own ListSeparator.
      /// </summary>
      internal static readonly string CellListSeparator =
         String.IsNullOrEmpty(System.Globalization.CultureInfo.CurrentCulture.TextInfo.ListSeparator)
         ? ","
         : System.Globalization.CultureInfo.CurrentCulture.TextInfo.ListSeparator;

      public String Expression { get; }
      public ExpressionToken Token { get; private set; }
      public Int32 Position { get; private set; }

      /// <summary>
      /// Position starts at offset, and Token stays unset until the first ReadNext.
      /// </summary>
      public DocumentExpressionTokenizer(String expression, Int32 offset, DocumentExpressionParser parser) {
         this.Expression = expression;
         this.Position = offset;
         this.parser = parser;
      }

      // Token reading methods
      public void ReadNext() {
         while(Position < Expression.Length && Char.IsWhiteSpace(Expression, Position)) {
            Position++;
         }

         // Once input is exhausted, every further call yields an ExpressionEnd token positioned at
         // Expression.Length.
         if(Position >= Expression.Length) { // End marker
            Token = new ExpressionToken(ExpressionTokenType.ExpressionEnd, null, Expression.Length);
            return;
         }

         Char currentChar = Expression[Position];
         Boolean startingNumeric = Char.IsDigit(currentChar);
         Boolean startingIdentifier = !startingNumeric && Char.IsLetter(currentChar);

         // Symbols are tried first. A null Token means TokenizeSymbol restored Position, so the
         // character is re-read here to check whether it is the decimal separator's first
         // character. With a "." separator, ".5" falls through to TokenizeNumber.
         if(!startingNumeric && !startingIdentifier) {
            TokenizeSymbol();
            if(Token != null) {
               return;
            }
            currentChar = Expression[Position];
            startingNumeric = currentChar == parser.Culture.NumberFormat.NumberDecimalSeparator[0];
         }

         if(startingNumeric) {
            TokenizeNumber();
            return;
         }

         // A start such as '$' or '[' begins an identifier even though it is not a letter.
         if(startingIdentifier || identifierChars.Contains(currentChar)) {
            TokenizeIdentifier(-1);
            return;
         }

         // Position still points at the unrecognised character, so the message reports where it
         // sits.
         throw new ApplicationException("Unknown token at position " + Position.ToString(System.Globalization.CultureInfo.InvariantCulture) + ".");
      }

      internal Object GetState() {
         return new State(Token, Position);
      }
      /// <summary>
      /// The state must be an object returned by GetState, or the cast throws.
      /// </summary>
      internal void SetState(Object state) {
         State st = (State)state;
         Token = st.token;
         Position = st.position;
      }

      private void TokenizeSymbol() {
         // The index is advanced before the cases run, so each token records Position - 1 as its
         // start.
         switch(Expression[Position++]) {
            // Operators
            case '+':
               Token = new ExpressionToken(ExpressionTokenType.OperatorAddSub, BinaryOperation.Add, Position - 1);
               break;
            case '-':
               Token = new ExpressionToken(ExpressionTokenType.OperatorAddSub, BinaryOperation.Subtract, Position - 1);
               break;
            case '*':
               Token = new ExpressionToken(ExpressionTokenType.OperatorMulDiv, BinaryOperation.Multiply, Position - 1);
               break;
            case '/':
               Token = new ExpressionToken(ExpressionTokenType.OperatorMulDiv, BinaryOperation.Divide, Position - 1);
               break;
            case '^':
               Token = new ExpressionToken(ExpressionTokenType.OperatorPowMod, BinaryOperation.Power, Position - 1);
               break;
            case '%':
               Token = new ExpressionToken(ExpressionTokenType.OperatorPowMod, BinaryOperation.Modulo, Position - 1);
               break;
            case '=':
               Token = new ExpressionToken(ExpressionTokenType.OperatorCompare, BinaryOperation.Equal, Position - 1);
               break;
            case '<':
               // This looks one character ahead, substituting '\0' past the end. For "<=" or "<>"
               // both characters are consumed and the token starts at Position - 2. Otherwise
               // Position is stepped back so only '<' is consumed.
               switch(Position++ < Expression.Length ? Expression[Position - 1] : '\0') {
                  case '=':
                     Token = new ExpressionToken(ExpressionTokenType.OperatorCompare, BinaryOperation.LessOrEqual, Position - 2);
                     break;
                  case '>':
                     Token = new ExpressionToken(ExpressionTokenType.OperatorCompare, BinaryOperation.NotEqual, Position - 2);
                     break;
                  default:
                     Position--;
                     Token = new ExpressionToken(ExpressionTokenType.OperatorCompare, BinaryOperation.Less, Position - 1);
                     break;
               }
               break;
            case '>':
               // Looks one character past '>' to detect ">="; otherwise Position is stepped back
               // so only '>' is consumed.
               if(Position++ < Expression.Length && Expression[Position - 1] == '=') {
                  Token = new ExpressionToken(ExpressionTokenType.OperatorCompare, BinaryOperation.GreaterOrEqual, Position - 2);
               } else {
                  Position--;
                  Token = new ExpressionToken(ExpressionTokenType.OperatorCompare, BinaryOperation.Greater, Position - 1);
               }
               break;
            // Other
            case '(':
               Token = new ExpressionToken(ExpressionTokenType.GroupOpen, "(", Position - 1);
               break;
            case ')':
               Token = new ExpressionToken(ExpressionTokenType.GroupClose, ")", Position - 1);
               break;
            default:
               // This undoes the increment from the switch. The parser's separator is checked
               // before the culture's cell separator, and both yield a ParameterSeparator token.
               // When neither matches, Token is null and Position is unchanged, which ReadNext
               // relies on.
               Position--;
               if(CurrentInputValue(parser.ListSeparator)) {
                  Position += parser.ListSeparator.Length;
                  Token = new ExpressionToken(ExpressionTokenType.ParameterSeparator, parser.ListSeparator, Position - parser.ListSeparator.Length);
               } else if(CurrentInputValue(CellListSeparator)) {
                  Position += CellListSeparator.Length;
                  Token = new ExpressionToken(ExpressionTokenType.ParameterSeparator, CellListSeparator, Position - CellListSeparator.Length);
               } else {
                  Token = null;
               }
               break;
         }
      }

      /// <summary>
      /// The scan accepts digits, at most one decimal separator and one exponent with an optional
      /// sign. A second separator or exponent ends the literal, so "1.2.3" yields 1.2 and the next
      /// token starts at ".3". The accepted text is then parsed with NumberStyles.Float in the
      /// parser's culture.
      /// </summary>
      private void TokenizeNumber() {
         Int32 start = Position;
         Boolean hasDecimalSeparator = false;
         Boolean hasExponent = false;
         while(Position < Expression.Length) {
            if(Char.IsDigit(Expression, Position)) {
               Position++;
            } else if(CurrentInputValue(parser.Culture.NumberFormat.NumberDecimalSeparator)) {
               if(hasDecimalSeparator) {
                  break;
               }
               hasDecimalSeparator = true;
               Position += parser.Culture.NumberFormat.NumberDecimalSeparator.Length;
            } else {
               Char currentChar = Expression[Position];
               if(currentChar == 'e' || currentChar == 'E') {
                  if(hasExponent) {
                     break;
                  }
                  hasExponent = true;
                  Position++;
                  // After 'e' an optional sign is consumed when a character follows; an expression
                  // ending in "2e" leaves the sign check with no character to match.
                  currentChar = Position < Expression.Length ? Expression[Position] : '\0';
                  if(currentChar == '-' || currentChar == '+') {
                     Position++;
                  }
               } else if(Expression[Position] == ':') {
                  Position = start;
                  TokenizeIdentifier(-1);
                  return;
               } else {
                  break;
               }
            }
         }
         Double val = Double.Parse(Expression.Substring(start, Position - start), System.Globalization.NumberStyles.Float, parser.Culture);
         Token = new ExpressionToken(ExpressionTokenType.Literal, val, start);
      }

      /// <summary>
      /// A negative start means the identifier begins at the current Position. Every caller here
      /// passes -1.
      /// </summary>
      private void TokenizeIdentifier(Int32 start) {
         if(start < 0) {
            start = Position;
         }
         while(Position < Expression.Length) {
            Char currentChar = Expression[Position];
            if(!Char.IsLetterOrDigit(currentChar) && !identifierChars.Contains(currentChar))
               break;
            Position++;
         }
         // The scan stops at the first character that is neither a letter, a digit nor one of
         // identifierChars.
         Token = new ExpressionToken(ExpressionTokenType.Identifier, Expression.Substring(start, Position - start), start);
      }

      private Boolean CurrentInputValue(String value) {
         // The ordinal search is limited to value.Length characters starting at Position. It
         // therefore reports a match only when value sits exactly at Position.
         return Expression.IndexOf(value, Position, value.Length, StringComparison.Ordinal) == Position;
      }

      /// <summary>
      /// This is an immutable snapshot of the token and position, handed out as an opaque object by
      /// GetState.
      /// </summary>
      private sealed class State {
         internal readonly ExpressionToken token;
         internal readonly Int32 position;

         internal State(ExpressionToken token, Int32 position) {
            this.token = token;
            this.position = position;
         }
      }
   }
}
