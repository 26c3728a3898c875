/*
 * Classifies byte values by their PDF lexical role and converts single hexadecimal and octal
 * digits. A 255-entry lookup string marks each value as regular 'R', white space 'W' or delimiter
 * 'D'. GetCharacterType, IsWhiteSpace, IsRegular and IsNotRegular read from it with bounds checks.
 * Constants name the character sets and single bytes used in PDF syntax.
 */
namespace RalsaLin.Pdf.Objects.IO
{
  using System.Diagnostics;

  internal static class PdfCharInfo
  {
    public const string WhiteSpaces = "\0\t\n\f\r ";
    public const string WhiteSpacesAndComment = "\0\t\n\f\r %";
    public const string Delimiters = "()<>[]{}/%";
    public const string WhiteSpacesCommentAndStartDelimiters = "\0\t\n\f\r %(<[/";
    public const string Digits = "0123456789";
    public const string HexadecimalDigits = "0123456789ABCDEFabcdef";

    /// <summary>
    /// Line-ending byte sequences are kept as shared static arrays, so each use avoids a new
    /// allocation.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal static readonly byte[] Lf = new byte[] { (byte)'\n' };

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal static readonly byte[] Cr = new byte[] { (byte)'\r' };

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal static readonly byte[] CrLf = new byte[] { (byte)'\r', (byte)'\n' };

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private static readonly string charSet = CreateCharSet();

    /// <summary>
    /// Every entry starts as regular, then white spaces and delimiters are overwritten. The two
    /// sets share no character, so the order doesn't matter, and '%' ends up as 'D'.
    /// </summary>
    private static string CreateCharSet()
    {
      var charSet = new char[255];

      for (int i = 0; i < charSet.Length; i++)
        charSet[i] = 'R';

      foreach (var ch in WhiteSpaces)
        charSet[ch] = 'W';

      foreach (var ch in Delimiters)
        charSet[ch] = 'D';

      return new string(charSet);
    }

    internal static char GetPdfChar(int value)
    {
      // Negative values become char.MaxValue; other values are cast unchecked, keeping only the
      // low 16 bits.
      return value < 0 ? char.MaxValue : unchecked((char)value);
    }

    /// <summary>
    /// Accepts both upper- and lowercase digits, e.g. 'c' gives 12; on failure value is set to 0.
    /// </summary>
    internal static bool TryFromSingleHex(int hex, out int value)
    {
      if (hex >= '0' && hex <= '9')
      {
        value = hex - '0';
        return true;
      }

      if (hex >= 'A' && hex <= 'F')
      {
        value = hex - 'A' + 10;
        return true;
      }

      if (hex >= 'a' && hex <= 'f')
      {
        value = hex - 'a' + 10;
        return true;
      }

      value = 0;
      return false;
    }

    internal static byte ToSingleHex(int value, bool uppercase)
    {
      // Maps 0 to 15 to one hex digit byte, e.g. 11 gives 'B' or 'b' depending on uppercase; no
      // range check is made.
      return value < 0xA
        ? unchecked((byte)('0' + value))
        : unchecked((byte)((uppercase ? 'A' : 'a') + value - 0xA));
    }

    /// <summary>
    /// Appends one octal digit to the running value, e.g. value 1 and '7' gives 15. On failure
    /// value is left unchanged, so a caller can stop at the first non-octal byte with the digits
    /// read so far.
    /// </summary>
    internal static bool TryFromOctal(int octal, ref int value)
    {
      if (octal >= '0' && octal <= '7')
      {
        value = (value * 0x8) + octal - '0';
        return true;
      }

      return false;
    }

    public static char GetCharacterType(int value)
    {
      // Negative values give char.MaxValue and values of 255 or more give 'U', so neither is
      // confused with a table class.
      if (value < 0 || value >= charSet.Length)
        return value < 0 ? char.MaxValue : 'U';

      return charSet[value];
    }

    public static bool IsWhiteSpace(int value)
    {
      return value >= 0 && value < charSet.Length && charSet[value] == 'W';
    }

    public static bool IsRegular(int value)
    {
      return value >= 0 && value < charSet.Length && charSet[value] == 'R';
    }

    internal static bool IsNotRegular(int value)
    {
      // Exact complement of IsRegular: negative and out-of-table values count as not regular.
      return value < 0 || value >= charSet.Length || charSet[value] != 'R';
    }

    internal static bool IsNumberStart(int value)
    {
      // Only a sign, the decimal point or a decimal digit can begin a number.
      switch (value)
      {
        case '+':
        case '-':
        case '.':
        case '0':
        case '1':
        case '2':
        case '3':
        case '4':
        case '5':
        case '6':
        case '7':
        case '8':
        case '9':
          return true;
      }

      return false;
    }

    // The bytes of PDF syntax that the writers and readers name (ISO 32000-1, 7.2).
    public const byte Null = 0x00;
    public const byte Backspace = 0x08;
    public const byte HorizontalTab = 0x09;
    public const byte FormFeed = 0x0C;
    public const byte Space = 0x20;
    public const byte ExclamationMark = (byte)'!';
    public const byte NumberSign = (byte)'#';
    public const byte Percent = (byte)'%';
    public const byte LeftParenthesis = (byte)'(';
    public const byte RightParenthesis = (byte)')';
    public const byte Solidus = (byte)'/';
    public const byte Digit0 = (byte)'0';
    public const byte Digit7 = (byte)'7';
    public const byte LeftAngularBracket = (byte)'<';
    public const byte RightAngularBracket = (byte)'>';
    public const byte LeftSquareBracket = (byte)'[';
    public const byte Backslash = (byte)'\\';
    public const byte RightSquareBracket = (byte)']';
    public const byte LowercaseLetterB = (byte)'b';
    public const byte LowercaseLetterF = (byte)'f';
    public const byte LowercaseLetterN = (byte)'n';
    public const byte LowercaseLetterR = (byte)'r';
    public const byte LowercaseLetterT = (byte)'t';
    public const byte LeftCurlyBracket = (byte)'{';
    public const byte RightCurlyBracket = (byte)'}';
    public const byte Tilde = (byte)'~';
  }
}
