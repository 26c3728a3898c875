/*
 * Holds the ten one-byte digits of a PANOSE 1 font classification, built from separate bytes or
 * from a hex string, and turns them into family hints and readable text. The first digit is the
 * family kind, and it selects the row of the static name and value tables used for every digit.
 * ToString passes each digit through GetDigitName and GetDigitValue and joins the pieces.
 * FamilyKind, Family and Pitch read only digits 0, 1 and 3. Equality, ordering and hashing treat
 * the ten digits as one ordered key.
 */
using System;
using System.Diagnostics;
using System.Linq;
using System.Text;
using RalsaLin.Numerics;

namespace RalsaLin.Drawing.Text
{
    /// <summary>
    /// Immutable value whose instances are equal exactly when all ten digits match; CompareTo
    /// orders by digit0 first, then digit1, and so on.
    /// </summary>
    internal readonly struct Panose1 : System.IEquatable<Panose1>, System.IComparable<Panose1>
    {
        /// <summary>
        /// Family kind digit. Its value (0 to 5 in the tables) picks the row of allDigitNames and
        /// allDigitValues that labels and decodes all ten digits; larger values fall back to
        /// generic labels.
        /// </summary>
        public readonly byte digit0;

        public readonly byte digit1;

        public readonly byte digit2;

        /// <summary>
        /// In the Latin Text row this is the Proportion digit, where 9 is Monospaced; FamilyKind,
        /// Family and Pitch test it for 9.
        /// </summary>
        public readonly byte digit3;

        public readonly byte digit4;

        public readonly byte digit5;

        public readonly byte digit6;

        public readonly byte digit7;

        public readonly byte digit8;

        public readonly byte digit9;

        public Panose1(byte digit0, byte digit1, byte digit2, byte digit3, byte digit4, byte digit5, byte digit6, byte digit7, byte digit8, byte digit9)
        {
            this.digit0 = digit0;
            this.digit1 = digit1;
            this.digit2 = digit2;
            this.digit3 = digit3;
            this.digit4 = digit4;
            this.digit5 = digit5;
            this.digit6 = digit6;
            this.digit7 = digit7;
            this.digit8 = digit8;
            this.digit9 = digit9;
        }

        /// <summary>
        /// Reads two hex characters per digit at offsets 0, 2, up to 18, high nibble first, so
        /// "020B..." gives digit0 = 2 and digit1 = 11. A string shorter than 20 characters throws
        /// from the string indexer, characters past the 20th are ignored, and non-hex characters
        /// throw from GetHexDigit.
        /// </summary>
        public Panose1(string hex)
        {
            this.digit0 = GetDigit(hex, 0);
            this.digit1 = GetDigit(hex, 2);
            this.digit2 = GetDigit(hex, 4);
            this.digit3 = GetDigit(hex, 6);
            this.digit4 = GetDigit(hex, 8);
            this.digit5 = GetDigit(hex, 10);
            this.digit6 = GetDigit(hex, 12);
            this.digit7 = GetDigit(hex, 14);
            this.digit8 = GetDigit(hex, 16);
            this.digit9 = GetDigit(hex, 18);
        }

        /// <summary>
        /// Digit labels indexed [digit0][digitIndex]. Rows 0 and 1 name only the first digit, so
        /// their other digits get the "(Digit n)" fallback from GetDigitName.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly string[][] allDigitNames =
        {
            new[] { "Family Kind" },
            new[] { "Family Kind" },
            new[] { "Family Kind", "Serif Style", "Weight", "Proportion", "Contrast", "Stroke Variation", "Arm Style", "Letterform", "Midline", "X-height" },
            new[] { "Family Kind", "Tool Kind", "Weight", "Spacing", "Aspect Ratio", "Contrast", "Topology", "Form", "Finials", "X-ascent" },
            new[] { "Family Kind", "Class", "Weight", "Aspect", "Contrast", "Serif Variant", "Treatment", "Lining", "Topology", "Range of Characters" },
            new[] { "Family Kind", "Kind", "Weight", "Spacing", "Aspect Ration & Contrast", "Aspect Ratio of Character 94", "Aspect Ratio of Character 119", "Aspect Ratio of Character 157", "Aspect Ratio of Character 163", "Aspect Ratio of Character 211" }
        };

        /// <summary>
        /// Every row of allDigitValues uses this list at index 0, so digit0 always decodes against
        /// it whatever its own value.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly string[] familyKindDigitValues =
        {
            "Any",
            "No Fit",
            "Latin Text",
            "Latin Hand Written",
            "Latin Decoratives",
            "Latin Symbol"
        };

        /// <summary>
        /// Names only values 0 and 1, which GetDigitValue already short-circuits, so any other
        /// value at such a digit prints as "(n)".
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly string[] notMeaningfulDigitValues =
        {
            "Any",
            "No Fit"
        };

        /// <summary>
        /// Shared at digit index 2 by the Latin Text, Hand Written and Decoratives rows; a name's
        /// position is its digit value, so 8 decodes to Bold.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly string[] weightDigitValues =
        {
            "Any",
            "No Fit",
            "Very Light",
            "Light",
            "Thin",
            "Book",
            "Medium",
            "Demi",
            "Bold",
            "Heavy",
            "Black",
            "Extra Black"
        };

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly string[] contrastDigitValues =
        {
            "Any",
            "No Fit",
            "None",
            "Very Low",
            "Low",
            "Medium Low",
            "Medium",
            "Medium High",
            "High",
            "Very High"
        };

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly string[] spacingDigitValues =
        {
            "Any",
            "No Fit",
            "Proportional Spaced",
            "Monospaced"
        };

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly string[] aspectRatioDigitValues =
        {
            "Any",
            "No Fit",
            "No Width",
            "Exceptionally Wide",
            "Super Wide",
            "Very Wide",
            "Wide",
            "Normal",
            "Narrow",
            "Very Narrow"
        };

        /// <summary>
        /// Value names indexed [digit0][digitIndex][digitValue]. Every row has exactly ten entries,
        /// which digitValuesMaxLengths relies on when it reads indexes 0 to 9 of each row during
        /// type initialization.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly string[][][] allDigitValues =
        {
            new[] { familyKindDigitValues, notMeaningfulDigitValues, notMeaningfulDigitValues, notMeaningfulDigitValues, notMeaningfulDigitValues, notMeaningfulDigitValues, notMeaningfulDigitValues, notMeaningfulDigitValues, notMeaningfulDigitValues, notMeaningfulDigitValues },
            new[] { familyKindDigitValues, notMeaningfulDigitValues, notMeaningfulDigitValues, notMeaningfulDigitValues, notMeaningfulDigitValues, notMeaningfulDigitValues, notMeaningfulDigitValues, notMeaningfulDigitValues, notMeaningfulDigitValues, notMeaningfulDigitValues },
            new[] { familyKindDigitValues, new [] { "Any", "No Fit", "Cove", "Obtuse Cove", "Square Cove", "Obtuse Square Cove", "Square", "Thin", "Oval", "Exaggerated", "Triangle", "Normal Sans", "Obtuse Sans", "Perpendicular Sans", "Flared", "Rounded" }, weightDigitValues, new [] { "Any", "No Fit", "Old Style", "Modern", "Even Width", "Extended", "Condensed", "Very Extended", "Very Condensed", "Monospaced" }, contrastDigitValues, new [] { "Any", "No Fit", "No Variation", "Gradual/Diagonal", "Gradual/Transitional", "Gradual/Vertical", "Gradual/Horizontal", "Rapid/Vertical", "Rapid/Horizontal", "Instant/Vertical", "Instant/Horizontal" }, new [] { "Any", "No Fit", "Straight Arms/Horizontal", "Straight Arms/Wedge", "Straight Arms/Vertical", "Straight Arms/Single Serif", "Straight Arms/Double Serif", "Non-Straight/Horizontal", "Non-Straight/Wedge", "Non-Straight/Vertical", "Non-Straight/Single Serif", "Non-Straight/Double Serif" }, new [] { "Any", "No Fit", "Normal/Contact", "Normal/Weighted", "Normal/Boxed", "Normal/Flattened", "Normal/Rounded", "Normal/Off Center", "Normal/Square", "Oblique/Contact", "Oblique/Weighted", "Oblique/Boxed", "Oblique/Flattened", "Oblique/Rounded", "Oblique/Off Center", "Oblique/Square" }, new [] { "Any", "No Fit", "Standard/Trimmed", "Standard/Pointed", "Standard/Serifed", "High/Trimmed", "High/Pointed", "High/Serifed", "Constant/Trimmed", "Constant/Pointed", "Constant/Serifed", "Low/Trimmed", "Low/Pointed", "Low/Serifed" }, new [] { "Any", "No Fit", "Constant/Small", "Constant/Standard", "Constant/Large", "Ducking/Small", "Ducking/Standard", "Ducking/Large" } },
            new[] { familyKindDigitValues, new [] { "Any", "No Fit", "Flat Nib", "Pressure Point", "Engraved", "Ball (Round Cap)", "Brush", "Rough", "Felt Pen/Brush Tip", "Wild Brush - Drips a lot" }, weightDigitValues, spacingDigitValues, new [] { "Any", "No Fit", "Very Condensed", "Condensed", "Normal", "Expanded", "Very Expanded" }, contrastDigitValues, new [] { "Any", "No Fit", "Roman Disconnected", "Roman Trailing", "Roman Connected", "Cursive Disconnected", "Cursive Trailing", "Cursive Connected", "Blackletter Disconnected", "Blackletter Trailing", "Blackletter Connected" }, new [] { "Any", "No Fit", "Upright / No Wrapping", "Upright / Some Wrapping", "Upright / More Wrapping", "Upright / Extreme Wrapping", "Oblique / No Wrapping", "Oblique / Some Wrapping", "Oblique / More Wrapping", "Oblique / Extreme Wrapping", "Exaggerated / No Wrapping", "Exaggerated / Some Wrapping", "Exaggerated / More Wrapping", "Exaggerated / Extreme Wrapping" }, new [] { "Any", "No Fit", "None / No loops", "None / Closed loops", "None / Open loops", "Sharp / No loops", "Sharp / Closed loops", "Sharp / Open loops", "Tapered / No loops", "Tapered / Closed loop", "Tapered / Open loops", "Round / No loops", "Round / Closed loops", "Round / Open loops" }, new [] { "Any", "No Fit", "Very Low", "Low", "Medium", "High", "Very High" } },
            new[] { familyKindDigitValues, new [] { "Any", "No Fit", "Derivative", "Non-standard Topology", "Non-standard Elements", "Non-standard Aspect", "Initials", "Cartoon", "Picture Stems", "Ornamented", "Text and Background", "Collage", "Montage" }, weightDigitValues, new [] { "Any", "No Fit", "Super Condensed", "Very Condensed", "Condensed", "Normal", "Extended", "Very Extended", "Super Extended", "Monospaced" }, new [] { "Any", "No Fit", "None", "Very Low", "Low", "Medium Low", "Medium", "Medium High", "High", "Very High", "Horizontal Low", "Horizontal Medium", "Horizontal High", "Broken" }, new [] { "Any", "No Fit", "Cove", "Obtuse Cove", "Square Cove", "Obtuse Square Cove", "Square", "Thin", "Oval", "Exaggerated", "Triangle", "Normal Sans", "Obtuse Sans", "Perpendicular Sans", "Flared", "Rounded", "Script" }, new [] { "Any", "No Fit", "None - Standard Solid Fill", "White / No Fill", "Patterned Fill", "Complex Fill", "Shaped Fill", "Drawn / Distressed" }, new [] { "Any", "No Fit", "None", "Inline", "Outline", "Engraved (Multiple Lines)", "Shadow", "Relief", "Backdrop" }, new [] { "Any", "No Fit", "Standard", "Square", "Multiple Segment", "Deco (E,M,S) Waco midlines", "Uneven Weighting", "Diverse Arms", "Diverse Forms", "Lombardic Forms", "Upper Case in Lower Case", "Implied Topology", "Horseshoe E and A", "Cursive", "Blackletter", "Swash Variance" }, new [] { "Any", "No Fit", "Extended Collection", "Litterals", "No Lower Case", "Small Caps" } },
            new[] { familyKindDigitValues, new [] { "Any", "No Fit", "Montages", "Pictures", "Shapes", "Scientific", "Music", "Expert", "Patterns", "Boarders", "Icons", "Logos", "Industry specific" }, notMeaningfulDigitValues, spacingDigitValues, notMeaningfulDigitValues, aspectRatioDigitValues, aspectRatioDigitValues, aspectRatioDigitValues, aspectRatioDigitValues, aspectRatioDigitValues },
        };

        /// <summary>
        /// Widest digit label per digit index across family kinds 0 to 5, used for padding when
        /// ToString aligns; for kinds 0 and 1 the "(Digit n)" fallback counts. Static initializers
        /// run in textual order, so this field and digitValuesMaxLengths must stay below the tables
        /// they read, or they would meet null arrays and type initialization would fail.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly int[] digitNamesMaxLengths =
            Enumerable.Range(0, 10)
                .Select(digitIndex =>
                    Enumerable.Range(0, 6)
                        .Select(family0 =>
                            GetDigitName((byte)family0, digitIndex).Length)
                        .Max()
                ).ToArray();

        /// <summary>
        /// For each digit index, takes the longest value name at that index in each of the six
        /// rows, then the longest of those.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly int[] digitValuesMaxLengths =
            Enumerable.Range(0, 10)
                .Select(digitIndex =>
                    Enumerable.Range(0, 6)
                        .Select(family0 =>
                            allDigitValues[family0][digitIndex]
                                .Select(digitValue =>
                                    digitValue.Length)
                                .Max())
                        .Max()
                ).ToArray();

        /// <summary>
        /// Only family kinds 2, 3 and 4 are recognised; within Latin Text a Monospaced proportion
        /// takes precedence over the serif style.
        /// </summary>
        public FontFamilyKind FamilyKind
        {
            get
            {
                switch (this.digit0)
                {
                    // Serif style values 11 and up are the sans entries of the Latin Text serif
                    // list (Normal Sans onward). So digit1 = 11 gives SansSerif, while 2 (Cove), 0
                    // (Any) and 1 (No Fit) give Serif.
                    case 2:
                        if (this.digit3 == 9)
                            return FontFamilyKind.Monospace;
                        else if (this.digit1 < 11)
                            return FontFamilyKind.Serif;
                        else
                            return FontFamilyKind.SansSerif;

                    case 3:
                        return FontFamilyKind.Cursive;

                    case 4:
                        return FontFamilyKind.Fantasy;

                    default:
                        return FontFamilyKind.Unknown;
                }
            }
        }

        /// <summary>
        /// Checks run in order and the first match wins. digit3 = 9 is tested before the family
        /// kind, so it gives "modern" for any digit0. A digit1 of 0 or 1 gives "auto" unless an
        /// earlier check matched. Example: digits 2, 11, x, 3 give "swiss"; 5, 2, x, 3 give
        /// "roman".
        /// </summary>
        public string Family
        {
            get
            {
                if (this.digit3 == 9)
                    return "modern";
                else if (this.digit0 == 3)
                    return "script";
                else if (this.digit0 == 4)
                    return "decorative";
                else if (this.digit0 == 2 && this.digit1 >= 11)
                    return "swiss";
                else if (this.digit1 <= 1)
                    return "auto";
                else
                    return "roman";
            }
        }

        /// <summary>
        /// Fixed only when digit3 is 9, whatever the family kind; every other value, including 0,
        /// reports variable.
        /// </summary>
        public string Pitch
        {
            get
            {
                if (this.digit3 == 9) return "fixed";
                return "variable";
            }
        }

        /// <summary>
        /// Appends the digits through AppendHex in the order the hex constructor reads them. The
        /// builder is released by ReleaseAndToString and must not be touched after that call.
        /// </summary>
        public string ToHex()
        {
            StringBuilder result = StringBuilderCache.Acquire(16);
            result.AppendHex(this.digit0);
            result.AppendHex(this.digit1);
            result.AppendHex(this.digit2);
            result.AppendHex(this.digit3);
            result.AppendHex(this.digit4);
            result.AppendHex(this.digit5);
            result.AppendHex(this.digit6);
            result.AppendHex(this.digit7);
            result.AppendHex(this.digit8);
            result.AppendHex(this.digit9);
            return StringBuilderCache.ReleaseAndToString(result);
        }

        /// <summary>
        /// Stops at the first differing digit; byte differences stay within -255 to 255, so the
        /// subtraction cannot overflow. Example: digit0 of 2 against 3 returns -1 without reading
        /// the rest.
        /// </summary>
        public int CompareTo(Panose1 other)
        {
            int x;
            if ((x = this.digit0 - other.digit0) != 0) return x;
            if ((x = this.digit1 - other.digit1) != 0) return x;
            if ((x = this.digit2 - other.digit2) != 0) return x;
            if ((x = this.digit3 - other.digit3) != 0) return x;
            if ((x = this.digit4 - other.digit4) != 0) return x;
            if ((x = this.digit5 - other.digit5) != 0) return x;
            if ((x = this.digit6 - other.digit6) != 0) return x;
            if ((x = this.digit7 - other.digit7) != 0) return x;
            if ((x = this.digit8 - other.digit8) != 0) return x;
            return this.digit9 - other.digit9;
        }

        /// <summary>
        /// Null or any non-Panose1 object returns false before the unboxing cast.
        /// </summary>
        public override bool Equals(object obj)
        {
            if (!(obj is Panose1))
                return false;
            return this.Equals((Panose1)obj);
        }
        public bool Equals(Panose1 other)
            => this.digit0 == other.digit0 &&
               this.digit1 == other.digit1 &&
               this.digit2 == other.digit2 &&
               this.digit3 == other.digit3 &&
               this.digit4 == other.digit4 &&
               this.digit5 == other.digit5 &&
               this.digit6 == other.digit6 &&
               this.digit7 == other.digit7 &&
               this.digit8 == other.digit8 &&
               this.digit9 == other.digit9;
        /// <summary>
        /// Packs digit0 and digit1 into 16 bits and each following group of four digits into a
        /// 32-bit word, folding them in with Hash.Multiply and addition before Hash.Scramble. The
        /// hash depends only on the digits, so equal values hash alike.
        /// </summary>
        public override int GetHashCode()
            => Hash.Scramble(
                        Hash.Multiply(
                            Hash.Multiply(
                                this.digit0 << 8 | this.digit1) +
                                    (this.digit2 << 24 | this.digit3 << 16 | this.digit4 << 8 | this.digit5)) +
                                        (this.digit6 << 24 | this.digit7 << 16 | this.digit8 << 8 | this.digit9));

        public override string ToString()
            => this.ToString(displayDigitName: true, align: false);

        /// <summary>
        /// Every digit is decoded with this.digit0 as the family kind, giving text such as "Family
        /// Kind=Latin Text (2)|Serif Style=Cove (2)|...". With align, widths come from the widest
        /// entries over all family kinds, so output for different fonts lines up in columns.
        /// </summary>
        public string ToString(bool displayDigitName, bool align)
            => string.Join("|",
                    this.ToString(this.digit0, 0, this.digit0, displayDigitName, align),
                    this.ToString(this.digit0, 1, this.digit1, displayDigitName, align),
                    this.ToString(this.digit0, 2, this.digit2, displayDigitName, align),
                    this.ToString(this.digit0, 3, this.digit3, displayDigitName, align),
                    this.ToString(this.digit0, 4, this.digit4, displayDigitName, align),
                    this.ToString(this.digit0, 5, this.digit5, displayDigitName, align),
                    this.ToString(this.digit0, 6, this.digit6, displayDigitName, align),
                    this.ToString(this.digit0, 7, this.digit7, displayDigitName, align),
                    this.ToString(this.digit0, 8, this.digit8, displayDigitName, align),
                    this.ToString(this.digit0, 9, this.digit9, displayDigitName, align));

        /// <summary>
        /// Out-of-range indexes give a one-based placeholder; for example, digit0 = 1 and
        /// digitIndex = 4 give "(Digit 5)".
        /// </summary>
        private static string GetDigitName(byte digit0, int digitIndex)
        {
            if (digit0 >= 0 && digit0 < Panose1.allDigitNames.Length)
            {
                var digitNames = Panose1.allDigitNames[digit0];
                if (digitIndex >= 0 && digitIndex < digitNames.Length)
                    return digitNames[digitIndex];
            }
            return "(Digit " + (digitIndex + 1) + ")";
        }

        /// <summary>
        /// Values 0 and 1 decode to "Any" and "No Fit" before any table lookup. Otherwise an
        /// out-of-range family kind, index or value falls back to the number in parentheses.
        /// Example: digit0 = 2, index 2, value 8 gives "Bold"; digit0 = 9, value 8 gives "(8)".
        /// </summary>
        private static string GetDigitValue(byte digit0, int digitIndex, byte digitValue)
        {
            if (digitValue == 0)
                return "Any";
            if (digitValue == 1)
                return "No Fit";
            if (digit0 >= 0 && digit0 < Panose1.allDigitValues.Length)
            {
                var digitValues = Panose1.allDigitValues[digit0];
                if (digitIndex >= 0 && digitIndex < digitValues.Length)
                {
                    var digitValueNames = digitValues[digitIndex];
                    if (digitValue >= 0 && digitValue < digitValueNames.Length)
                        return digitValueNames[digitValue];
                }
            }
            return "(" + digitValue + ")";
        }

        /// <summary>
        /// With align, the value name is padded on the right, the digit name on the left, and "(n)"
        /// on the left to four characters, so "(8)" becomes " (8)". A three-digit value such as
        /// "(200)" is already wider and stays as is.
        /// </summary>
        private string ToString(byte digit0, int digitIndex, byte digitValue, bool displayDigitName, bool align)
        {
            string digitValueName = Panose1.GetDigitValue(digit0, digitIndex, digitValue);
            if (align)
                digitValueName = digitValueName.PadRight(Panose1.digitValuesMaxLengths[digitIndex]);

            var result = "(" + digitValue + ")";
            if (align)
                result = result.PadLeft(4);

            if (displayDigitName)
            {
                string digitName = Panose1.GetDigitName(digit0, digitIndex);
                if (align)
                    digitName = digitName.PadLeft(Panose1.digitNamesMaxLengths[digitIndex]);

                return digitName + "=" + digitValueName + " " + result;
            }
            else
            {
                return digitValueName + " " + result;
            }
        }

        /// <summary>
        /// The first character is the high nibble; for example, "1A" gives 1 * 16 + 10 = 26.
        /// </summary>
        private static byte GetDigit(string hex, int index)
        {
            return (byte)(Panose1.GetHexDigit(hex[index + 0]) * 16 + Panose1.GetHexDigit(hex[index + 1]));
        }

        /// <summary>
        /// Accepts both upper- and lowercase hex digits.
        /// </summary>
        private static int GetHexDigit(char c)
        {
            if (c >= '0' && c <= '9') return c - '0';
            if (c >= 'a' && c <= 'f') return c - 'a' + 10;
            if (c >= 'A' && c <= 'F') return c - 'A' + 10;

            throw new ArgumentOutOfRangeException();
        }
    }
}
