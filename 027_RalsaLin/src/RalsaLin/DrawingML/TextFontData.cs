/*
 * Holds a DrawingML font reference: a typeface name, an optional script, and charset, pitch family
 * and PANOSE values parsed from hex strings and stored as numbers. Those values are turned back
 * into fixed-width uppercase hex on read. Static helpers check font size, spacing and kerning
 * values, given in EMU, against inclusive ranges. Equality and hashing use the parsed numbers, so
 * hex strings that differ only in letter case or leading zeros compare equal.
 */
using System;
using System.Globalization;
using System.Linq;

namespace RalsaLin.DrawingML;

internal struct TextFontData : IEquatable<TextFontData>
{
    private const long MinFontSize = 12700; // 1 pt in EMU
    /// <summary>
    /// 4000 * 12700 = 50,800,000 EMU, which is also the upper bound for spacing and kerning.
    /// </summary>
    private const long MaxFontSize = 4000 * 12700; // 4000 pt in EMU

    private readonly byte? charset;
    private readonly byte? pitchFamily;
    private readonly ushort? panoseLow;
    /// <summary>
    /// A plain ulong that stays 0 when there is no high part; it only means something when
    /// panoseLow has a value.
    /// </summary>
    private readonly ulong panoseHigh;

    public string Typeface { get; }
    public string Script { get; }

    /// <summary>
    /// The bounds are inclusive: 12700 (1 pt) passes, while 6350 (half a point) throws.
    /// </summary>
    public static void VerifyFontSize(long value)
    {
        if (value < MinFontSize || value > MaxFontSize)
        {
            throw new ArgumentOutOfRangeException(nameof(value), Messages.ArgumentOutOfRange(MinFontSize, MaxFontSize));
        }
    }

    /// <summary>
    /// The range is symmetric, -50,800,000 to 50,800,000 EMU, so negative spacing is allowed.
    /// </summary>
    public static void VerifySpacing(long value)
    {
        const long MinOffset = -4000 * 12700; // -4000 pt in EMU

        if (value < MinOffset || value > MaxFontSize)
        {
            throw new ArgumentOutOfRangeException(nameof(value), Messages.ArgumentOutOfRange(MinOffset, MaxFontSize));
        }
    }

    /// <summary>
    /// Zero kerning is accepted, and negative values throw.
    /// </summary>
    public static void VerifyKerning(long value)
    {
        if (value < 0 || value > MaxFontSize)
        {
            throw new ArgumentOutOfRangeException(nameof(value), Messages.ArgumentOutOfRange(0, MaxFontSize));
        }
    }

    public TextFontData(string typeface, string panoseString, string pitchFamilyString,
                        string charsetString, string script)
    {
        Typeface = typeface;
        Script = script;
        // Hex digits are parsed without a prefix, so "FF" gives 255. A null, malformed or
        // too-large value such as "100" leaves the field null instead of throwing.
        charset = byte.TryParse(charsetString, NumberStyles.HexNumber, NumberFormatInfo.InvariantInfo,
                                out var value)
                      ? value
                      : default(byte?);
        pitchFamily = byte.TryParse(pitchFamilyString, NumberStyles.HexNumber, NumberFormatInfo.InvariantInfo,
                                    out value)
                          ? value
                          : default(byte?);
        panoseLow = null;
        panoseHigh = 0;

        // The string is split into its last four characters and the rest, e.g.
        // "020B0604020202020204" gives low "0204" and high "020B060402020202". A string such as
        // "12" becomes low "12" with an empty high part.
        if (! string.IsNullOrEmpty(panoseString))
        {
            // The rightmost 4 chars represent the 16 bit value.
            var lowString = panoseString.Length >= 4
                ? panoseString.Substring(panoseString.Length - 4, 4)
                : panoseString;

            // Everything aside from the rightmost 4 chars are the 64 bit portion of the 80 bit value.
            var highString = panoseString.Length > 4
                ? panoseString.Substring(0, panoseString.Length - 4)
                : string.Empty;

            panoseLow = ushort.TryParse(lowString, NumberStyles.HexNumber, NumberFormatInfo.InvariantInfo,
                                        out var lowValue)
                            ? lowValue
                            : default(ushort?);

            // The high part is parsed only when the low part parsed. A failed parse, such as an
            // empty string or more than 16 digits, leaves panoseHigh at 0.
            if (panoseLow.HasValue)
            {
                ulong.TryParse(highString, NumberStyles.HexNumber, NumberFormatInfo.InvariantInfo,
                               out panoseHigh);
            }
        }
    }

    /// <summary>
    /// The typeface-only form leaves every optional value null and panoseHigh at 0.
    /// </summary>
    public TextFontData(string typeface)
    {
        Typeface = typeface;
        Script = null;
        charset = null;
        pitchFamily = null;
        panoseLow = null;
        panoseHigh = 0;
    }

    /// <summary>
    /// The output is always 20 digits, 16 high and 4 low, so an input of "12" reads back as
    /// "00000000000000000012".
    /// </summary>
    public string Panose => panoseLow != null
                                ? $"{panoseHigh.ToString("X16", NumberFormatInfo.InvariantInfo)}{panoseLow.Value.ToString("X4", NumberFormatInfo.InvariantInfo)}"
                                : null;

    public string PitchFamily => pitchFamily != null
                                     ? $"{pitchFamily.Value.ToString("X2", NumberFormatInfo.InvariantInfo)}"
                                     : null;

    public string Charset => charset != null
                                 ? $"{charset.Value.ToString("X2", NumberFormatInfo.InvariantInfo)}"
                                 : null;

    public override bool Equals(object obj)
    {
        if (! (obj is TextFontData))
        {
            return false;
        }

        return this.Equals((TextFontData)obj);
    }

    /// <summary>
    /// Typeface and Script are compared with ==, which is ordinal and case-sensitive, while the
    /// hex-derived values are compared as numbers.
    /// </summary>
    public bool Equals(TextFontData other)
    {
        return Typeface == other.Typeface &&
               charset == other.charset &&
               pitchFamily == other.pitchFamily &&
               panoseLow == other.panoseLow &&
               panoseHigh == other.panoseHigh &&
               Script == other.Script;
    }

    /// <summary>
    /// The hash uses the same six values as Equals, so equal instances hash alike.
    /// </summary>
    public override int GetHashCode()
    {
        return HashCode.Combine(Typeface?.GetHashCode() ?? 0,
                                charset?.GetHashCode() ?? 0,
                                pitchFamily?.GetHashCode() ?? 0,
                                panoseLow?.GetHashCode() ?? 0,
                                panoseHigh.GetHashCode(),
                                Script?.GetHashCode() ?? 0);
    }

    /// <summary>
    /// When Script is set, only typeface and script are shown, and the PANOSE, pitch and charset
    /// values are left out.
    /// </summary>
    public override string ToString()
    {
        return Script == null
                   ? string.Format(
                                   null,
                                   "Typeface = '{0}', Panose = '{1}', PitchFamily = '{2}', Charset = '{3}'",
                                   Typeface,
                                   Panose,
                                   PitchFamily,
                                   Charset)
                   : string.Format(
                                   null,
                                   "Typeface = '{0}', Script = '{1}'",
                                   Typeface,
                                   Script);
    }

    public static bool operator ==(TextFontData first, TextFontData second)
    {
        return first.Equals(second);
    }

    public static bool operator !=(TextFontData first, TextFontData second)
    {
        return ! (first == second);
    }
}
