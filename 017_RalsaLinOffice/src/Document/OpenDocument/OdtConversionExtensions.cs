/*
 * Converts between OpenDocument attribute strings and the document model's enums, lengths, colors,
 * picture formats and cultures, in both directions. Reading code calls the To methods on raw
 * attribute text, and writing code calls the From methods on model values. Unknown input often
 * falls back to a default or to null instead of failing, though some length and color parsers
 * throw. Length parsing runs from ToPoint or ToLengthUnit through ToLength and TryParseUnit into
 * StyleUtility, and then into LengthUnitConverter; the writers format numbers through ToText. The
 * class holds no state, so no call order is needed, and TryGetPictureData is the one method that
 * reads package content.
 */
using RalsaLin.Office.Drawing.Imaging;
using RalsaLin.Office.Document.OpenDocument.Models;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.Rendering;
using RalsaLin.Office.Html.Style;
using RalsaLin.Office.Globalization;
using RalsaLin.Office.IO;
using System;
using System.IO;
using System.Linq;
using System.Globalization;
using System.Collections.Generic;

namespace RalsaLin.Office.Document.OpenDocument
{
    /// <summary>
    /// Several inputs often collapse into one model value, and each From method writes a single
    /// string per value. Reading an attribute and writing it back can therefore change its text;
    /// for example, "from-left" comes back as "left" and "frame" as "page".
    /// </summary>
    internal static class OdtConversionExtensions
    {
        /// <summary>
        /// Only "hijri" yields text, the fragment " \h" with a leading space. Every other calendar
        /// name, whether listed or not, gives null, and so does null itself.
        /// </summary>
        public static string ToCalendar(this string value)
        {            
            switch (value)
            {
                case "hijri":
                    return " \\h";
                case "gregorian":
                    return null;
                case "hanja":
                    return null;
                case "hanja_yoil":
                    return null;
                case "jewish":
                    return null;
                case "ROC":
                    return null;
            }

            return null;
        }
        /// <summary>
        /// Only the exact string "h" maps back to "hijri". Every other input, null included, gives
        /// null.
        /// </summary>
        public static string FromCalendar(this string value)
        {
            if (value == "h")
            {
                return "hijri";
            }

            return null;
        }

        /// <summary>
        /// The date and time pairs below share one rule: the style value "long" selects the
        /// two-digit or full pattern, and any other value, null included, selects the short one.
        /// For example, "long" gives "dd" and "short" gives "d".
        /// </summary>
        public static string ToDay(this string value)
        {
            return (value == "long") ? "dd" : "d";
        }
        /// <summary>
        /// The From methods of these pairs report only the long pattern. They return "long" for an
        /// exact match such as "dd" and null otherwise, so a short pattern yields no style value.
        /// </summary>
        public static string FromDay(this string value)
        {
            return (value == "dd") ? "long" : null;
        }

        /// <summary>
        /// For weekday names, "long" gives the full-name pattern "dddd" and anything else gives the
        /// abbreviated "ddd".
        /// </summary>
        public static string ToDayOfWeek(this string value)
        {
            return (value == "long") ? "dddd" : "ddd";
        }
        public static string FromDayOfWeek(this string value)
        {
            return (value == "dddd") ? "long" : null;
        }

        /// <summary>
        /// The long form maps to "HH", the 24-hour two-digit pattern, while the short form is "h",
        /// the 12-hour pattern, so the two branches also differ in clock type.
        /// </summary>
        public static string ToHour(this string value)
        {
            return (value == "long") ? "HH" : "h";
        }
        /// <summary>
        /// Both "hh" and "HH" count as long, whatever the clock. The single letters "h" and "H" and
        /// all other input give null.
        /// </summary>
        public static string FromHour(this string value)
        {
            switch (value)
            {
                case "hh":
                    return "long";
                case "HH":
                    return "long";
            }

            return null;
        }

        public static string ToMinute(this string value)
        {
            return (value == "long") ? "mm" : "m";
        }
        public static string FromMinute(this string value)
        {
            return (value == "mm") ? "long" : null;
        }

        /// <summary>
        /// Handles the numeric month: "MM" is zero-padded and "M" is not; month names are handled
        /// by the textual pair below.
        /// </summary>
        public static string ToMonth(this string value)
        {
            return (value == "long") ? "MM" : "M";
        }
        public static string FromMonth(this string value)
        {
            return (value == "MM") ? "long" : null;
        }

        /// <summary>
        /// For textual months, "long" gives the full month-name pattern "MMMM" and anything else
        /// gives the abbreviation "MMM".
        /// </summary>
        public static string ToMonthTextual(this string value)
        {
            return (value == "long") ? "MMMM" : "MMM";
        }
        public static string FromMonthTextual(this string value)
        {
            return (value == "MMMM") ? "long" : null;
        }

        public static string ToSecond(this string value)
        {
            return (value == "long") ? "ss" : "s";
        }
        public static string FromSecond(this string value)
        {
            return (value == "ss") ? "long" : null;
        }

        /// <summary>
        /// "long" keeps four digits with "yyyy". Any other value gives "yy", so a four-digit year
        /// shows only its last two digits.
        /// </summary>
        public static string ToYear(this string value)
        {
            return (value == "long") ? "yyyy" : "yy";
        }
        public static string FromYear(this string value)
        {
            return (value == "yyyy") ? "long" : null;
        }

        /// <summary>
        /// Maps a decoder-detected encoding to the model's picture format. Jpeg2000 has no format
        /// of its own and is reported as Jpeg. Any encoding not listed gives null, which
        /// TryGetPictureData treats as unrecognized.
        /// </summary>
        public static PictureFormat? ToPictureFormat(this BitmapEncodingFormat bitmapEncodingFormat)
        {
            switch (bitmapEncodingFormat)
            {
                case BitmapEncodingFormat.Gif:
                    return PictureFormat.Gif;
                case BitmapEncodingFormat.Jpeg:
                    return PictureFormat.Jpeg;
                case BitmapEncodingFormat.Png:
                    return PictureFormat.Png;
                case BitmapEncodingFormat.Tiff:
                    return PictureFormat.Tiff;
                case BitmapEncodingFormat.Jpeg2000:
                    return PictureFormat.Jpeg;
                case BitmapEncodingFormat.Wmf:
                    return PictureFormat.Wmf;
                case BitmapEncodingFormat.Emf:
                    return PictureFormat.Emf;
                case BitmapEncodingFormat.Svg:
                    return PictureFormat.Svg;
            }

            return null;
        }
        /// <summary>
        /// Matches a file extension without the dot; "jpg" and "jpeg" both give Jpeg. The
        /// comparison is case-sensitive, so "PNG" and "tif" give null.
        /// </summary>
        public static PictureFormat? ToPictureFormatFromExtension(this string value)
        {
            switch (value)
            {
                case "jpg":
                case "jpeg":
                    return PictureFormat.Jpeg;
                case "gif":
                    return PictureFormat.Gif;
                case "png":
                    return PictureFormat.Png;
                case "tiff":
                    return PictureFormat.Tiff;
                case "emf":
                    return PictureFormat.Emf;
                case "wmf":
                    return PictureFormat.Wmf;
                case "svg":
                    return PictureFormat.Svg;
            }            

            return null;
        }
        /// <summary>
        /// Inverse of the extension lookup. Jpeg is always written as "jpg", and formats outside
        /// the seven listed give null.
        /// </summary>
        public static string FromPictureFormatToExtension(this PictureFormat value)
        {
            switch (value)
            {
                case PictureFormat.Jpeg:
                    return "jpg";
                case PictureFormat.Gif:
                    return "gif";
                case PictureFormat.Png:
                    return "png";
                case PictureFormat.Tiff:
                    return "tiff";
                case PictureFormat.Emf:
                    return "emf";
                case PictureFormat.Wmf:
                    return "wmf";
                case PictureFormat.Svg:
                    return "svg";
            }

            return null;
        }
        /// <summary>
        /// Compares the whole media type exactly, so other spellings such as "image/svg+xml" or
        /// "image/jpg" give null and leave detection to the fallbacks in TryGetPictureData.
        /// </summary>
        public static PictureFormat? ToPictureFormatFromMediaType(this string value)
        {
            switch (value)
            {
                case "image/jpeg":
                    return PictureFormat.Jpeg;
                case "image/gif":
                    return PictureFormat.Gif;
                case "image/png":
                    return PictureFormat.Png;
                case "image/tiff":
                    return PictureFormat.Tiff;
                case "image/emf":
                    return PictureFormat.Emf;
                case "image/wmf":
                    return PictureFormat.Wmf;
                case "image/svg":
                    return PictureFormat.Svg;
            }

            return null;
        }
        /// <summary>
        /// Writes the same seven media types the reader accepts, so each of these formats reads
        /// back unchanged through ToPictureFormatFromMediaType.
        /// </summary>
        public static string FromPictureFormatToMediaType(this PictureFormat value)
        {
            switch (value)
            {
                case PictureFormat.Jpeg:
                    return "image/jpeg";
                case PictureFormat.Gif:
                    return "image/gif";
                case PictureFormat.Png:
                    return "image/png";
                case PictureFormat.Tiff:
                    return "image/tiff";
                case PictureFormat.Emf:
                    return "image/emf";
                case PictureFormat.Wmf:
                    return "image/wmf";
                case PictureFormat.Svg:
                    return "image/svg";
            }

            return null;
        }

        /// <summary>
        /// Reads a CSS-style border keyword. "hidden" and "none" both give None, and "groove" and
        /// "ridge" become the engraved and embossed 3D styles. An unknown keyword or null also
        /// gives None, so a bad value removes the border instead of failing.
        /// </summary>
        public static BorderStyle ToBorderStyle(this string value)
        {
            switch (value)
            {
                case "none":
                    return BorderStyle.None;
                case "hidden":
                    return BorderStyle.None;
                case "dotted":
                    return BorderStyle.Dotted;
                case "dashed":
                    return BorderStyle.Dashed;
                case "solid":
                    return BorderStyle.Single;
                case "double":
                    return BorderStyle.Double;
                case "groove":
                    return BorderStyle.Engrave3D;
                case "ridge":
                    return BorderStyle.Emboss3D;
                case "inset":
                    return BorderStyle.Inset;
                case "outset":
                    return BorderStyle.Outset;
            }

            return BorderStyle.None;
        }
        /// <summary>
        /// Every model style gets some keyword, since the fallback is "solid". The compound
        /// multi-line styles degrade to "double", Wave to "solid" and the dash variants to
        /// "dashed", so reading the result back gives Double, Single or Dashed instead of the
        /// original style.
        /// </summary>
        public static string FromBorderStyle(this BorderStyle value)
        {
            switch (value)
            {
                case BorderStyle.None:
                    return "none";
                case BorderStyle.Dotted:
                    return "dotted";
                case BorderStyle.Dashed:
                    return "dashed";
                case BorderStyle.Single:
                    return "solid";
                case BorderStyle.Double:
                    return "double";
                case BorderStyle.Engrave3D:
                    return "groove";
                case BorderStyle.Emboss3D:
                    return "ridge";
                case BorderStyle.Inset:
                    return "inset";
                case BorderStyle.Outset:
                    return "outset";

                case BorderStyle.Triple:
                case BorderStyle.DotDash:
                case BorderStyle.DotDotDash:
                case BorderStyle.DoubleWave:
                case BorderStyle.ThickThinLargeGap:
                case BorderStyle.ThickThinMediumGap:
                case BorderStyle.ThickThinSmallGap:
                case BorderStyle.ThinThickLargeGap:
                case BorderStyle.ThinThickMediumGap:
                case BorderStyle.ThinThickSmallGap:
                case BorderStyle.ThinThickThinLargeGap:
                case BorderStyle.ThinThickThinMediumGap:
                case BorderStyle.ThinThickThinSmallGap:
                    return "double";

                case BorderStyle.Wave:
                    return "solid";

                case BorderStyle.DashSmallGap:
                case BorderStyle.DashDotStroked:
                    return "dashed";
            }

            return "solid";
        }

        /// <summary>
        /// Only the five exact strings match; anything else, empty or null included, falls back to
        /// Decimal.
        /// </summary>
        public static NumberStyle ToNumberStyle(this string value)
        {
            switch (value)
            {
                case "1":
                    return NumberStyle.Decimal;
                case "a":
                    return NumberStyle.LowerLetter;
                case "A":
                    return NumberStyle.UpperLetter;
                case "i":
                    return NumberStyle.LowerRoman;
                case "I":
                    return NumberStyle.UpperRoman;
            }

            return NumberStyle.Decimal;
        }
        /// <summary>
        /// A missing style writes as an empty string, the same text the non-nullable overload gives
        /// for styles it cannot name.
        /// </summary>
        public static string FromNumberStyle(this NumberStyle? value)
        {
            if (!value.HasValue)
            {
                return string.Empty;
            }

            return FromNumberStyle(value.Value);
        }
        /// <summary>
        /// Styles without a single-character form, such as DecimalZero or Chicago, give an empty
        /// string, which ToNumberStyle reads back as Decimal.
        /// </summary>
        public static string FromNumberStyle(this NumberStyle value)
        {
            switch (value)
            {
                case NumberStyle.Decimal:
                    return "1";
                case NumberStyle.LowerLetter:
                    return "a";
                case NumberStyle.UpperLetter:
                    return "A";
                case NumberStyle.LowerRoman:
                    return "i";
                case NumberStyle.UpperRoman:
                    return "I";
            }

            return string.Empty;
        }

        /// <summary>
        /// Parses a clip rectangle of the form rect(top, right, bottom, left). The prefix "rect("
        /// is skipped and the last character, taken as the closing parenthesis, is dropped.
        /// </summary>
        public static Padding? ToPadding(this string value)
        {
            if (!value.StartsWith("rect")) return null;

            var parantheseIndex = "rect(".Length;

            // Values may be separated by commas or by spaces, and the presence of any comma
            // decides which. Each part is trimmed, so "rect(1pt, 2pt, 3pt, 4pt)" and "rect(1pt 2pt
            // 3pt 4pt)" give the same four parts.
            char separator = value.Substring(parantheseIndex, value.Length - parantheseIndex - 1).Contains(',') ? ',' : ' ';
            // Each part goes through ToPoint, so a length becomes points and a percentage becomes
            // a fraction. A part that does not parse throws InvalidOperationException instead of
            // producing null.
            var items = value.Substring(parantheseIndex, value.Length - parantheseIndex - 1)
                .Split(separator)
                .Select(x => x.Trim())
                .Select(x => x.ToPoint())
                .ToArray();

            // Fewer or more than four parts give null rather than a partial padding.
            if (items.Length != 4) return null;

            // The Padding constructor takes left, top, right and bottom, as the RelativePadding
            // overload below shows, while rect lists top, right, bottom and left. For rect(1pt,
            // 2pt, 3pt, 4pt) this passes left 4, top 1, right 2 and bottom 3.
            return new Padding(items[3], items[0], items[1], items[2]);
        }
        public static string FromPadding(this Padding? padding)
        {
            if (!padding.HasValue)
            {
                return null;
            }

            return FromPadding(padding.GetValueOrDefault());
        }
        /// <summary>
        /// Writes the sides in the rect order top, right, bottom, left, each converted from points
        /// to inches with at most four decimals, so ToPadding(string) reads the same layout back
        /// and converts it to points again.
        /// </summary>
        public static string FromPadding(this Padding padding)
        {
            string top = padding.Top.ToInchText();
            string right = padding.Right.ToInchText();
            string bottom = padding.Bottom.ToInchText();
            string left = padding.Left.ToInchText();

            return string.Format("rect({0}, {1}, {2}, {3})", top, right, bottom, left);
        }

        public static Padding? ToPadding(this RelativePadding? relativePadding, Size size)
        {
            if (!relativePadding.HasValue)
            {
                return null;
            }

            return ToPadding(relativePadding.GetValueOrDefault(), size);
        }
        /// <summary>
        /// Scales fractions into absolute values, with left and right using the width and top and
        /// bottom the height. For example, a left of 0.1 with a width of 200 gives 20.
        /// </summary>
        public static Padding ToPadding(this RelativePadding relativePadding, Size size)
        {
            return new Padding(
                relativePadding.Left * size.Width,
                relativePadding.Top * size.Height,
                relativePadding.Right * size.Width,
                relativePadding.Bottom * size.Height);
        }
        public static RelativePadding? ToRelativePadding(this Padding? padding, Size size)
        {
            if (!padding.HasValue)
            {
                return null;
            }

            return ToRelativePadding(padding.GetValueOrDefault(), size);
        }
        /// <summary>
        /// Inverse of the scaling above, dividing each side by the matching dimension; a left of 20
        /// with a width of 200 gives 0.1.
        /// </summary>
        public static RelativePadding ToRelativePadding(this Padding padding, Size size)
        {
            return new RelativePadding(
                padding.Left / size.Width,
                padding.Top / size.Height,
                padding.Right / size.Width,
                padding.Bottom / size.Height);
        }

        /// <summary>
        /// Only the single digits 1 to 9 name a heading level. Any other string, including "0",
        /// "10" or null, means body text.
        /// </summary>
        public static OutlineLevel ToOutlineLevel(this string value)
        {
            switch (value)
            {
                case "1":
                    return OutlineLevel.Level1;
                case "2":
                    return OutlineLevel.Level2;
                case "3":
                    return OutlineLevel.Level3;
                case "4":
                    return OutlineLevel.Level4;
                case "5":
                    return OutlineLevel.Level5;
                case "6":
                    return OutlineLevel.Level6;
                case "7":
                    return OutlineLevel.Level7;
                case "8":
                    return OutlineLevel.Level8;
                case "9":
                    return OutlineLevel.Level9;
            }

            return OutlineLevel.BodyText;
        }
        /// <summary>
        /// BodyText, and any level outside the nine listed, gives null.
        /// </summary>
        public static string FromOutlineLevel(this OutlineLevel value)
        {
            switch (value)
            {
                case OutlineLevel.Level1:
                    return "1";
                case OutlineLevel.Level2:
                    return "2";
                case OutlineLevel.Level3:
                    return "3";
                case OutlineLevel.Level4:
                    return "4";
                case OutlineLevel.Level5:
                    return "5";
                case OutlineLevel.Level6:
                    return "6";
                case OutlineLevel.Level7:
                    return "7";
                case OutlineLevel.Level8:
                    return "8";
                case OutlineLevel.Level9:
                    return "9";
            }

            return null;
        }

        /// <summary>
        /// "listtab" and "space" map directly and anything else means no trailing character; the
        /// reverse gives null for Nothing.
        /// </summary>
        public static ListTrailingCharacter ToTrailingCharacter(this string value)
        {
            switch (value)
            {
                case "listtab":
                    return ListTrailingCharacter.Tab;
                case "space":
                    return ListTrailingCharacter.Space;
            }

            return ListTrailingCharacter.Nothing;
        }
        public static string FromTrailingCharacter(this ListTrailingCharacter value)
        {
            switch (value)
            {
                case ListTrailingCharacter.Tab:
                    return "listtab";
                case ListTrailingCharacter.Space:
                    return "space";
            }

            return null;
        }

        /// <summary>
        /// Combines two attributes: the line type decides whether the line is single or double, and
        /// the style decides its pattern. A type other than "single" or "double", null included,
        /// means no underline whatever the style.
        /// </summary>
        public static UnderlineType ToUnderlineType(this string type, string style)
        {
            bool isDouble = (type == "double");
            if (!isDouble && (type != "single"))
            {
                return UnderlineType.None;
            }
            // Only solid and wave keep the doubled form, while dashed and dotted patterns always
            // come out single. An unknown or null style falls back to a plain single or double
            // line. For example, type "double" with style "dash" gives Dashed, and with "wave"
            // gives DoubleWave.
            switch (style)
            {
                case "none":
                    return UnderlineType.None;
                case "dash":
                    return UnderlineType.Dashed;
                case "dot-dash":
                    return UnderlineType.DotDash;
                case "dot-dot-dash":
                    return UnderlineType.DotDotDash;
                case "dotted":
                    return UnderlineType.Dotted;
                case "long-dash":
                    return UnderlineType.Dashed;
                case "solid":
                    return isDouble ? UnderlineType.Double : UnderlineType.Single;
                case "wave":
                    return isDouble ? UnderlineType.DoubleWave : UnderlineType.Wave;
                default:
                    return isDouble ? UnderlineType.Double : UnderlineType.Single;
            }
        }
        /// <summary>
        /// This is the style half of the reverse mapping and is paired with
        /// FromUnderlineTypeToType. Double and Single both write "solid", leaving the difference to
        /// the type attribute, and unlisted values write "none".
        /// </summary>
        public static string FromUnderlineTypeToStyle(this UnderlineType value)
        {
            switch (value)
            {
                case UnderlineType.None:
                    return "none";
                case UnderlineType.Dashed:
                    return "dash";
                case UnderlineType.DotDash:
                    return "dot-dash";
                case UnderlineType.DotDotDash:
                    return "dot-dot-dash";
                case UnderlineType.Dotted:
                    return "dotted";
                case UnderlineType.Double:
                    return "solid";
                case UnderlineType.DoubleWave:
                    return "wave";
                case UnderlineType.Single:
                    return "solid";
                case UnderlineType.Wave:
                    return "wave";
            }

            return "none";
        }
        /// <summary>
        /// This is the type half: only Double and DoubleWave write "double", and every listed
        /// pattern other than None writes "single". Writing both halves and reading them back with
        /// ToUnderlineType therefore restores each of the nine listed values.
        /// </summary>
        public static string FromUnderlineTypeToType(this UnderlineType value)
        {
            switch (value)
            {
                case UnderlineType.None:
                    return "none";
                case UnderlineType.Dashed:
                    return "single";
                case UnderlineType.DotDash:
                    return "single";
                case UnderlineType.DotDotDash:
                    return "single";
                case UnderlineType.Dotted:
                    return "single";
                case UnderlineType.Double:
                    return "double";
                case UnderlineType.DoubleWave:
                    return "double";
                case UnderlineType.Single:
                    return "single";
                case UnderlineType.Wave:
                    return "single";
            }

            return "none";
        }

        /// <summary>
        /// Renders a number as label text through NumberStyleConverter. A null style gives an empty
        /// string, while a non-null style with no case here, such as Decimal's neighbours not
        /// listed, throws NotSupportedException.
        /// </summary>
        public static string ToNumberStyledText(this int number, NumberStyle? numberStyle)
        {
            if (numberStyle.HasValue)
            {
                switch (numberStyle.GetValueOrDefault())
                {
                    case NumberStyle.Decimal:
                        return NumberStyleConverter.ToDecimal(number, null);
                    case NumberStyle.DecimalZero:
                        return NumberStyleConverter.ToDecimalZero(number, null);
                    case NumberStyle.LowerLetter:
                        return NumberStyleConverter.ToLetters(number, false);
                    case NumberStyle.UpperLetter:
                        return NumberStyleConverter.ToLetters(number, true);
                    case NumberStyle.LowerRoman:
                        return NumberStyleConverter.ToLowerRoman(number);
                    case NumberStyle.UpperRoman:
                        // Upper-case Roman numerals are built by upper-casing the lower-case
                        // result with invariant rules, so an "xiv" result becomes "XIV".
                        return NumberStyleConverter.ToLowerRoman(number).ToUpperInvariant();
                    case NumberStyle.Chicago:
                        return NumberStyleConverter.ToChicago(number);
                }

                throw new NotSupportedException("Number style '" + numberStyle + "' is not supported.");
            }

            return string.Empty;
        }

        public static HorizontalAlignment ToHorizontalAlignment(this string value)
        {
            switch (value)
            {
                // Start and End are not currently supported, so translate to Left and Right
                // as a workaround.
                case "start":
                case "left":
                    return HorizontalAlignment.Left;
                case "end":
                case "right":
                    return HorizontalAlignment.Right;
                case "center":
                    return HorizontalAlignment.Center;
                case "justify":
                    return HorizontalAlignment.Justify;
            }

            // Unknown or null values also fall back to Left.
            return HorizontalAlignment.Left;
        }
        /// <summary>
        /// Any alignment outside the four listed writes "start".
        /// </summary>
        public static string FromHorizontalAlignment(this HorizontalAlignment value)
        {
            switch (value)
            {
                case HorizontalAlignment.Left:
                    return "left";
                case HorizontalAlignment.Right:
                    return "right";
                case HorizontalAlignment.Center:
                    return "center";
                case HorizontalAlignment.Justify:
                    return "justify";
            }

            return "start";
        }

        /// <summary>
        /// Collapses the relation values onto the model's smaller set. Frame relations reuse page
        /// anchors, and the start and end margins of page, frame and paragraph all become
        /// LeftMargin or RightMargin. Unknown or null input gives Character.
        /// </summary>
        public static HorizontalPositionAnchor ToHorizontalPositionAnchor(this string value)
        {
            switch (value)
            {
                case "char":
                    return HorizontalPositionAnchor.Character;
                case "frame":
                    return HorizontalPositionAnchor.Page;
                case "frame-content":
                    return HorizontalPositionAnchor.Page;
                case "page":
                    return HorizontalPositionAnchor.Page;
                case "page-content":
                    return HorizontalPositionAnchor.Margin;
                case "page-start-margin":
                    return HorizontalPositionAnchor.LeftMargin;
                case "page-end-margin":
                    return HorizontalPositionAnchor.RightMargin;
                case "frame-start-margin":
                    return HorizontalPositionAnchor.LeftMargin;
                case "frame-end-margin":
                    return HorizontalPositionAnchor.RightMargin;
                case "paragraph":
                    return HorizontalPositionAnchor.Column;
                case "paragraph-start-margin":
                    return HorizontalPositionAnchor.LeftMargin;
                case "paragraph-end-margin":
                    return HorizontalPositionAnchor.RightMargin;
                case "paragraph-content":
                    return HorizontalPositionAnchor.Column;
            }

            return HorizontalPositionAnchor.Character;
        }
        /// <summary>
        /// Writes one relation per anchor, so frame relations come back as page ones; for example,
        /// "frame-start-margin" reads as LeftMargin and writes as "page-start-margin".
        /// </summary>
        public static string FromHorizontalPositionAnchor(this HorizontalPositionAnchor value)
        {
            switch (value)
            {
                case HorizontalPositionAnchor.Character:
                    return "char";
                case HorizontalPositionAnchor.Page:
                    return "page";
                case HorizontalPositionAnchor.Margin:
                    return "page-content";
                case HorizontalPositionAnchor.LeftMargin:
                    return "page-start-margin";
                case HorizontalPositionAnchor.RightMargin:
                    return "page-end-margin";
                case HorizontalPositionAnchor.Column:
                    return "paragraph";
            }

            return "char";
        }

        /// <summary>
        /// "from-left" and "from-inside" read as Left and Inside, losing the "from-" prefix. Any
        /// other value, null included, means an absolute offset.
        /// </summary>
        public static HorizontalPositionType ToHorizontalPositionType(this string value)
        {
            switch (value)
            {
                case "center":
                    return HorizontalPositionType.Center;
                case "from-inside":
                    return HorizontalPositionType.Inside;
                case "inside":
                    return HorizontalPositionType.Inside;
                case "from-left":
                    return HorizontalPositionType.Left;
                case "left":
                    return HorizontalPositionType.Left;
                case "outside":
                    return HorizontalPositionType.Outside;
                case "right":
                    return HorizontalPositionType.Right;
            }

            return HorizontalPositionType.Absolute;
        }
        /// <summary>
        /// Absolute has no keyword and gives null, as does any value outside the five listed.
        /// </summary>
        public static string FromHorizontalPositionType(this HorizontalPositionType value)
        {
            switch (value)
            {
                case HorizontalPositionType.Center:
                    return "center";
                case HorizontalPositionType.Inside:
                    return "inside";
                case HorizontalPositionType.Left:
                    return "left";
                case HorizontalPositionType.Outside:
                    return "outside";
                case HorizontalPositionType.Right:
                    return "right";
            }

            return null;
        }

        /// <summary>
        /// Anything other than exactly "landscape", null included, reads as portrait.
        /// </summary>
        public static Orientation ToOrientation(this string value)
        {
            return (value == "landscape") ? Orientation.Landscape : Orientation.Portrait;
        }
        public static string FromOrientation(this Orientation value)
        {
            return (value == Orientation.Landscape) ? "landscape" : "portrait";
        }

        /// <summary>
        /// Tests for the substring "rl" anywhere in a writing mode, so "rl-tb", "rl" and "tb-rl"
        /// are true while "lr-tb" is false. A null value throws NullReferenceException.
        /// </summary>
        public static bool IsRightToLeft(this string value)
        {
            return value.Contains("rl");
        }

        /// <summary>
        /// A vertical glyph orientation of "0" takes precedence over any writing mode and gives
        /// BottomToTop. Otherwise, horizontal modes in either direction give LeftToRight, the two
        /// vertical modes give TopToBottom, and unknown modes default to LeftToRight.
        /// </summary>
        public static TableCellTextDirection ToTableCellTextDirection(this string writingMode, string glyphOrientationVertical)
        {
            if (glyphOrientationVertical == "0")
            {
                return TableCellTextDirection.BottomToTop;
            }

            switch (writingMode)
            {
                case "lr-tb":
                case "rl-tb":
                case "lr":
                case "rl":
                    return TableCellTextDirection.LeftToRight;
                case "tb":
                case "tb-rl":
                    return TableCellTextDirection.TopToBottom;
            }

            return TableCellTextDirection.LeftToRight;
        }
        /// <summary>
        /// Sets exactly one of the two outputs for each known direction and leaves the other null;
        /// an unlisted direction leaves both null.
        /// </summary>
        public static void FromTableCellTextDirection(this TableCellTextDirection value, out string writingMode, out string glyphOrientationVertical)
        {
            switch (value)
            {
                case TableCellTextDirection.LeftToRight:
                    writingMode = "lr-tb";
                    glyphOrientationVertical = null;
                    return;
                case TableCellTextDirection.TopToBottom:
                    writingMode = "tb-rl";
                    glyphOrientationVertical = null;
                    return;
                case TableCellTextDirection.BottomToTop:
                    writingMode = null;
                    glyphOrientationVertical = "0";
                    return;
            }

            writingMode = null;
            glyphOrientationVertical = null;
        }
        
        /// <summary>
        /// Unknown or null input gives null instead of a default.
        /// </summary>
        public static VerticalAlignment? ToVerticalAlignment(this string value)
        {
            switch (value)
            {
                case "bottom":
                    return VerticalAlignment.Bottom;
                case "middle":
                    return VerticalAlignment.Center;
                case "top":
                    return VerticalAlignment.Top;
            }

            return null;
        }
        /// <summary>
        /// Values outside the three listed write "automatic".
        /// </summary>
        public static string FromVerticalAlignment(this VerticalAlignment value)
        {
            switch (value)
            {
                case VerticalAlignment.Bottom:
                    return "bottom";
                case VerticalAlignment.Center:
                    return "middle";
                case VerticalAlignment.Top:
                    return "top";
            }

            return "automatic";
        }

        /// <summary>
        /// "baseline" and "line" both give Line, while "char" and the paragraph relations give
        /// Paragraph. Unknown or null input also gives Paragraph.
        /// </summary>
        public static VerticalPositionAnchor ToVerticalPositionAnchor(this string value)
        {
            switch (value)
            {
                case "frame":
                    return VerticalPositionAnchor.OutsideMargin;
                case "frame-content":
                    return VerticalPositionAnchor.InsideMargin;
                case "page":
                    return VerticalPositionAnchor.Page;
                case "page-content":
                    return VerticalPositionAnchor.Margin;
                case "baseline":
                    return VerticalPositionAnchor.Line;
                case "char":
                    return VerticalPositionAnchor.Paragraph;
                case "line":
                    return VerticalPositionAnchor.Line;
                case "paragraph":
                    return VerticalPositionAnchor.Paragraph;
                case "paragraph-content":
                    return VerticalPositionAnchor.Paragraph;
            }

            return VerticalPositionAnchor.Paragraph;
        }
        /// <summary>
        /// Each anchor writes a single relation, so "baseline", "char" and "paragraph-content" come
        /// back as "line" or "paragraph".
        /// </summary>
        public static string FromVerticalPositionAnchor(this VerticalPositionAnchor value)
        {
            switch (value)
            {
                case VerticalPositionAnchor.OutsideMargin:
                    return "frame";
                case VerticalPositionAnchor.InsideMargin:
                    return "frame-content";
                case VerticalPositionAnchor.Line:
                    return "line";
                case VerticalPositionAnchor.Page:
                    return "page";
                case VerticalPositionAnchor.Margin:
                    return "page-content";
                case VerticalPositionAnchor.Paragraph:
                    return "paragraph";
            }

            return "paragraph";
        }

        /// <summary>
        /// "below" and "from-top" fold into Bottom and Top, and unknown or null input gives
        /// Absolute.
        /// </summary>
        public static VerticalPositionType ToVerticalPositionType(this string value)
        {
            switch (value)
            {
                case "below":
                    return VerticalPositionType.Bottom;
                case "bottom":
                    return VerticalPositionType.Bottom;
                case "middle":
                    return VerticalPositionType.Center;
                case "from-top":
                    return VerticalPositionType.Top;
                case "top":
                    return VerticalPositionType.Top;
            }

            return VerticalPositionType.Absolute;
        }
        /// <summary>
        /// Absolute gives null, as in the horizontal counterpart.
        /// </summary>
        public static string FromVerticalPositionType(this VerticalPositionType value)
        {
            switch (value)
            {
                case VerticalPositionType.Bottom:
                    return "bottom";
                case VerticalPositionType.Center:
                    return "middle";
                case VerticalPositionType.Top:
                    return "top";
            }

            return null;
        }

        /// <summary>
        /// The "char" alignment is carried in the model as Bar and written back as "char". Unknown
        /// values give None, which the reverse writes as null.
        /// </summary>
        public static TabStopAlignment ToTabStopAlignment(this string value)
        {
            switch (value)
            {
                case "left":
                    return TabStopAlignment.Left;
                case "right":
                    return TabStopAlignment.Right;
                case "center":
                    return TabStopAlignment.Center;
                case "char":
                    return TabStopAlignment.Bar;
            }

            return TabStopAlignment.None;
        }
        public static string FromTabStopAlignment(this TabStopAlignment value)
        {
            switch (value)
            {
                case TabStopAlignment.Left:
                    return "left";
                case TabStopAlignment.Right:
                    return "right";
                case TabStopAlignment.Center:
                    return "center";
                case TabStopAlignment.Bar:
                    return "char";
            }

            return null;
        }

        /// <summary>
        /// Leader styles collapse to three kinds: dotted becomes Dot, every dash pattern becomes
        /// Hyphen, and solid or wave become Underscore. Unknown or null input means no leader.
        /// </summary>
        public static TabStopLeader ToTabStopLeader(this string value)
        {
            switch (value)
            {
                case "none":
                    return TabStopLeader.None;
                case "dotted":
                    return TabStopLeader.Dot;
                case "dash":
                    return TabStopLeader.Hyphen;
                case "dot-dash":
                    return TabStopLeader.Hyphen;
                case "dot-dot-dash":
                    return TabStopLeader.Hyphen;
                case "long-dash":
                    return TabStopLeader.Hyphen;
                case "solid":
                    return TabStopLeader.Underscore;
                case "wave":
                    return TabStopLeader.Underscore;
            }

            return TabStopLeader.None;
        }
        /// <summary>
        /// Writes one style per leader, so dot-dash or wave leaders come back as "dash" or "solid".
        /// </summary>
        public static string FromTabStopLeader(this TabStopLeader value)
        {
            switch (value)
            {
                case TabStopLeader.None:
                    return "none";
                case TabStopLeader.Hyphen:
                    return "dash";
                case TabStopLeader.Dot:
                    return "dotted";
                case TabStopLeader.Underscore:
                    return "solid";
            }

            return "none";
        }
        
        /// <summary>
        /// Translates a page-number format string into a format keyword, where case carries
        /// meaning. "a" and "i" give the lower-case keywords, while "A" and "I" give the upper-case
        /// ones; an unknown string gives null.
        /// </summary>
        public static string ToNumFormat(this string value)
        {            
            switch (value)
            {
                case "- 1 -, - 2 -, - 3 -, ...":
                    return "ARABICDASH";
                case "1":
                    return "ARABIC";
                case "1, A, B, ...":
                    return "HEX";
                case "1st, 2nd, 3rd, ...":
                    return "ORDINAL";
                case "a":
                    return "alphabetic";
                case "A":
                    return "ALPHABETIC";
                case "First, Second, Third, ...":
                    return "ORDTEXT";
                case "i":
                    return "roman";
                case "I":
                    return "ROMAN";
                case "One, Two, Three, ...":
                    return "CARDTEXT";
            }

            return null;
        }

        /// <summary>
        /// Matches the keyword case-insensitively, then checks the exact spelling for the letter
        /// formats. Only "alphabetic" and "roman" in lower case give "a" and "i"; any other casing,
        /// such as "Roman", gives "I". A null value throws NullReferenceException.
        /// </summary>
        public static string FromNumFormat(this string value)
        {
            switch (value.ToUpperInvariant())
            {
                case "ARABICDASH":
                    return "- 1 -, - 2 -, - 3 -, ...";
                case "ARABIC":
                    return "1";
                case "HEX":
                    return "1, A, B, ...";
                case "ORDINAL":
                    return "1st, 2nd, 3rd, ...";
                case "ALPHABETIC":
                    return (value == "alphabetic") ? "a" : "A";
                case "ORDTEXT":
                    return "First, Second, Third, ...";
                case "ROMAN":
                    return (value == "roman") ? "i" : "I";
                case "CARDTEXT":
                    return "One, Two, Three, ...";
            }

            return null;
        }

        /// <summary>
        /// Removes one outer pair of quotes from a font name, so 'Times New Roman' loses its
        /// apostrophes. Either quote character is accepted at each end independently, so the two
        /// need not match. Null, a single character, or a name lacking a quote at either end is
        /// returned unchanged.
        /// </summary>
        public static string ToFontName(this string fontName)
        {                                               
            if (fontName == null || fontName.Length <= 1 || (((fontName[0] != '\'') && (fontName[0] != '"')) || ((fontName[fontName.Length - 1] != '\'') && (fontName[fontName.Length - 1] != '"'))))
            {
                return fontName;
            }

            return fontName.Substring(1, fontName.Length - 2);
        }

        /// <summary>
        /// Reads a color keyword or a hex value. Named colors follow their CSS meanings, so "green"
        /// is the darker DarkGreen and "lime" the bright Green; "font-color" gives null.
        /// </summary>
        public static Color? ToColor(this string color, Color? fontColor = null)
        {
            switch (color)
            {
                case "aqua":
                    return Color.Cyan;
                case "black":
                    return Color.Black;
                case "blue":
                    return Color.Blue;
                case "fuchsia":
                    return Color.Magenta;
                case "gray":
                    return Color.Gray;
                case "green":
                    return Color.DarkGreen;
                case "lime":
                    return Color.Green;
                case "maroon":
                    return Color.DarkRed;
                case "navy":
                    return Color.DarkBlue;
                case "olive":
                    return Color.DarkYellow;
                case "orange":
                    return Color.Orange;
                case "purple":
                    return Color.Purple;
                case "red":
                    return Color.Red;
                case "silver":
                    return Color.LightGray;
                case "teal":
                    return Color.DarkCyan;
                case "white":
                    return Color.White;
                case "yellow":
                    return Color.Yellow;
                case "transparent":
                    return new Color(0, Color.Black);
                case "font-color":
                    return null;
            }

            // Any other string is parsed as hex after skipping its first character, which
            // FromColor writes as '#'; for example, "#ff8000" parses to 0xFF8000. Non-hex text
            // throws FormatException, and null throws NullReferenceException.
            return new Color(int.Parse(color.Substring(1), NumberStyles.HexNumber));
        }
        /// <summary>
        /// Color.Auto writes the keyword that ToColor reads as null, and a zero alpha writes
        /// "transparent"; the two are checked in that order. Otherwise the channels pack into six
        /// lower-case hex digits with alpha dropped. For example, R 255, G 128, B 0 gives (255
        /// &lt;&lt; 16) | (128 &lt;&lt; 8) | 0 = 16744448, written "#ff8000".
        /// </summary>
        public static string FromColor(this Color color)
        {
            if (color == Color.Auto)
            {
                return "font-color";
            }

            if (color.A == 0)
            {
                return "transparent";
            }

            return "#" + (((color.R << 16) | (color.G << 8) | color.B)).ToString("x6");
        }

        /// <summary>
        /// Only the six listed suffixes are known, and any other suffix, "%" included, gives null.
        /// ToLengthUnit(string, out) and ToPoint turn that null into InvalidOperationException,
        /// ToPoint only after handling "%" itself.
        /// </summary>
        public static LengthUnit? ToLengthUnit(this string value)
        {
            switch (value)
            {
                case "pt":
                    return LengthUnit.Point;
                case "px":
                    return LengthUnit.Pixel;
                case "in":
                    return LengthUnit.Inch;
                case "cm":
                    return LengthUnit.Centimeter;
                case "mm":
                    return LengthUnit.Millimeter;
                case "pc":
                    return LengthUnit.Pica;
            }

            return null;
        }
        /// <summary>
        /// An unlisted unit gives null, which ToText(double, LengthUnit) appends as nothing,
        /// leaving a bare number.
        /// </summary>
        public static string FromLengthUnit(this LengthUnit value)
        {
            switch (value)
            {
                case LengthUnit.Point:
                    return "pt";
                case LengthUnit.Pixel:
                    return "px";
                case LengthUnit.Inch:
                    return "in";
                case LengthUnit.Centimeter:
                    return "cm";
                case LengthUnit.Millimeter:
                    return "mm";
                case LengthUnit.Pica:
                    return "pc";
            }

            return null;
        }

        /// <summary>
        /// Unknown or null input reads as an endnote.
        /// </summary>
        public static NoteType ToNoteType(this string value)
        {
            switch (value)
            {
                case "endnote":
                    return NoteType.Endnote;
                case "footnote":
                    return NoteType.Footnote;
            }

            return NoteType.Endnote;
        }
        public static string FromNoteType(this NoteType value)
        {
            switch (value)
            {
                case NoteType.Footnote:
                    return "footnote";
                case NoteType.Endnote:
                    return "endnote";
            }

            return "endnote";
        }

        /// <summary>
        /// These overloads pass either the text or the model inline to OdtInline, leaving the other
        /// argument null.
        /// </summary>
        public static OdtInline ToOdtInline(this string text)
        {
            return new OdtInline(text, null);
        }
        public static OdtInline ToOdtInline(this Inline inline)
        {
            return new OdtInline(null, inline);
        }

        public static OdtBlock ToOdtBlock(this Block block)
        {
            return new OdtBlock(block);
        }
        /// <summary>
        /// Wraps the inline in a new paragraph created for the inline's own document, then wraps
        /// that paragraph as a block.
        /// </summary>
        public static OdtBlock ToOdtBlock(this Inline inline)
        {
            return new OdtBlock(new Paragraph(inline.Document) { Inlines = { inline } });
        }

        /// <summary>
        /// Loads a picture part into memory and works out its format by trying the declared media
        /// type first, then the file extension, then the bytes themselves. Returns false when the
        /// path is just "/" or when no step recognizes the format.
        /// </summary>
        public static bool TryGetPictureData(this OdtPackageBuilderBase packageBuilder, string fullPath, string mediaType, out PictureData pictureData)
        {
            // A path of just "/" fails at once without reading any part.
            if (fullPath == "/")
            {
                pictureData = default(PictureData);
                return false;
            }

            // Paths starting with "Ole" are looked up under ObjectReplacements/, so "Ole1" becomes
            // "ObjectReplacements/Ole1"; the check is case-sensitive.
            if (fullPath.StartsWith("Ole"))
            {
                fullPath = "ObjectReplacements/" + fullPath;
            }

            // The whole part is copied into memory and rewound before it is probed or handed to
            // PictureData.Create.
            MemoryStream memoryStream = new MemoryStream();
            StreamExtensions.CopyTo(packageBuilder.GetPart("/" + fullPath), memoryStream);
            memoryStream.Position = 0;

            PictureFormat? pictureFormat = mediaType.ToPictureFormatFromMediaType();
            if (!pictureFormat.HasValue)
            {
                // The extension is the text after the last dot in the path, so "Pictures/a.PNG"
                // yields "PNG". The case-sensitive extension lookup does not match that, which
                // leaves detection to the byte probe.
                int startIndex = fullPath.LastIndexOf('.');
                if (startIndex != -1)
                {
                    pictureFormat = fullPath.Substring(startIndex + 1).ToPictureFormatFromExtension();
                }
            }
            if (!pictureFormat.HasValue)
            {
                string mimeType;
                // As a last resort, the decoder inspects the stream content; an encoding that
                // ToPictureFormat does not list gives null, and the method returns false.
                pictureFormat = BitmapDecoder.GetEncodingFormat(memoryStream, out mimeType).ToPictureFormat();
            }
            if (!pictureFormat.HasValue)
            {
                pictureData = default(PictureData);
                return false;
            }

            pictureData = PictureData.Create(memoryStream, pictureFormat.Value);
            return true;
        }

        /// <summary>
        /// Builds flags for the table edges a cell touches. The first and last rows set Top and
        /// Bottom, and the first and last cells of the row set Left and Right, so a one-row table
        /// sets both Top and Bottom.
        /// </summary>
        public static OdtTableCellPositions GetTableCellPositions(this TableCell tableCell)
        {
            TableRow tableRow = tableCell.Parent;
            Table table = tableRow.Parent;
            
            OdtTableCellPositions result = 0;
            if (tableRow.Index == 0)
            {
                result |= OdtTableCellPositions.Top;
            }
            if (tableRow.Index == table.Rows.Count - 1)
            {
                result |= OdtTableCellPositions.Bottom;
            }
            if (tableCell.ColumnIndex == 0)
            {
                result |= OdtTableCellPositions.Left;
            }
            // Right compares against this row's own cell count, so in a row shorter than the
            // others, its last cell is still marked Right.
            if (tableCell.ColumnIndex == tableRow.Cells.Count - 1)
            {
                result |= OdtTableCellPositions.Right;
            }
            return result;
        }

        /// <summary>
        /// Returns the number and the parsed unit. Keywords such as "thin" come back in points,
        /// while a percentage or an unknown suffix throws InvalidOperationException.
        /// </summary>
        public static double ToLengthUnit(this string value, out LengthUnit lengthUnit)
        {
            string unit;
            double result = value.ToLength(out unit);

            LengthUnit? lengthUnitValue = unit.ToLengthUnit();
            if (!lengthUnitValue.HasValue)
            {
                throw new InvalidOperationException();
            }
            lengthUnit = lengthUnitValue.Value;

            return result;
        }
        /// <summary>
        /// Keywords map to fixed point values: thin is 1, medium 2 and thick 3, with "normal" and
        /// "none" as 0, each reported with the unit "pt".
        /// </summary>
        public static double ToLength(this string value, out string lengthUnit)
        {
            lengthUnit = "pt";

            double result;
            switch (value)
            {
                case "normal":
                    return 0;
                case "none":
                    return 0;
                case "thin":
                    return 1;
                case "medium":
                    return 2;
                case "thick":
                    return 3;
                default:
                    // Any other text must split into a number and a unit through StyleUtility,
                    // which replaces the "pt" preset with the parsed unit; otherwise
                    // InvalidOperationException is thrown.
                    if (!TryParseUnit(value, out result, out lengthUnit))
                    {
                        throw new InvalidOperationException();
                    }
                    break;
            }

            return result;
        }
        public static string ToText(this double value, LengthUnit lengthUnit)
        {
            return value.ToText() + lengthUnit.FromLengthUnit();
        }
        /// <summary>
        /// Point widths get a "pt" suffix and percentages a "%", so 12.5 gives "12.5pt" or "12.5%".
        /// Auto and unlisted units give null, meaning no width text.
        /// </summary>
        public static string ToText(this double value, TableWidthUnit tableWidthUnit)
        {
            switch (tableWidthUnit)
            {
                case TableWidthUnit.Point:
                    return value.ToText(LengthUnit.Point);
                case TableWidthUnit.Percentage:
                    return value.ToText() + "%";
                case TableWidthUnit.Auto:
                    return null;
            }

            return null;
        }

        /// <summary>
        /// Converts from the given unit, points by default, to inches through LengthUnitConverter.
        /// </summary>
        public static double ToInch(this double value, LengthUnit lengthUnit = LengthUnit.Point)
        {
            return LengthUnitConverter.Convert(value, lengthUnit, LengthUnit.Inch);
        }
        /// <summary>
        /// Formats the inch value with at most four decimals and an "in" suffix; FromPadding uses
        /// it for each rect side.
        /// </summary>
        public static string ToInchText(this double value, LengthUnit lengthUnit = LengthUnit.Point)
        {
            return value.ToInch(lengthUnit).ToText() + "in";
        }

        /// <summary>
        /// Multiplies by 100 before converting from the given unit to points; with 0.25 the number
        /// becomes 25 before conversion, and ToPercentageText appends "%" to the result.
        /// </summary>
        public static double ToPercentage(this double value, LengthUnit lengthUnit = LengthUnit.Point)
        {
            return LengthUnitConverter.Convert(value * 100, lengthUnit, LengthUnit.Point);
        }
        public static string ToPercentageText(this double value, LengthUnit lengthUnit = LengthUnit.Point)
        {
            return value.ToPercentage(lengthUnit).ToText() + "%";
        }

        /// <summary>
        /// Parses a length string into points, but a percentage is not treated as a length here:
        /// "50%" returns the fraction 0.5, which ToPadding passes on as it is. Other strings
        /// convert from their unit to points, and an unknown unit throws InvalidOperationException.
        /// </summary>
        public static double ToPoint(this string value)
        {
            string unit;
            double result = value.ToLength(out unit);
            if (unit == "%")
            {
                return result / 100;
            }
            LengthUnit lengthUnit;
            if (!TryGetLengthUnit(unit, out lengthUnit))
            {
                throw new InvalidOperationException();
            }
            return result.ToPoint(lengthUnit);
        }
        /// <summary>
        /// The conversion itself is left to LengthUnitConverter; ToPointText formats the result
        /// with a "pt" suffix.
        /// </summary>
        public static double ToPoint(this double value, LengthUnit lengthUnit)
        {
            return LengthUnitConverter.Convert(value, lengthUnit, LengthUnit.Point);
        }
        public static string ToPointText(this double value, LengthUnit lengthUnit = LengthUnit.Point)
        {
            return value.ToPoint(lengthUnit).ToText() + "pt";
        }

        /// <summary>
        /// Returns false for an unknown unit, in which case the out value is the enum default and
        /// must not be used.
        /// </summary>
        private static bool TryGetLengthUnit(string value, out LengthUnit result)
        {
            LengthUnit? lengthUnit = value.ToLengthUnit();
            result = lengthUnit.GetValueOrDefault();
            return lengthUnit.HasValue;
        }

        /// <summary>
        /// Splitting a string into a number and a unit is done entirely by
        /// StyleUtility.TryParseUnit.
        /// </summary>
        public static bool TryParseUnit(this string value, out double number, out string unit)
        {
            return StyleUtility.TryParseUnit(value, out number, out unit);
        }

        /// <summary>
        /// Language and country come from a culture name only when it has exactly two parts of two
        /// characters each. For example, "en-US" gives "en" and "US", while "en", "zh-Hans" or null
        /// give null for both.
        /// </summary>
        public static string ToLanguage(this string value)
        {
            string[] terms = ToCultureParts(value);
            if (terms == null)
            {
                return null;
            }

            return terms[0];
        }
        public static string ToCountry(this string value)
        {
            string[] terms = ToCultureParts(value);
            if (terms == null)
            {
                return null;
            }

            return terms[1];
        }
        /// <summary>
        /// Joins the parts with a hyphen. A missing country leaves just the language, such as "de",
        /// and a missing language gives null even when a country is present.
        /// </summary>
        public static string ToCultureName(this string language, string country)
        {
            if (language == null)
            {
                return null;
            }

            if (country == null)
            {
                return language;
            }

            return language + "-" + country;
        }
        /// <summary>
        /// Null gives null; otherwise the lookup is left to CultureInfoProvider.
        /// </summary>
        public static CultureInfo ToCultureInfo(this string value)
        {
            if (value == null)
            {
                return null;
            }

            return CultureInfoProvider.GetCultureInfo(value);
        }

        /// <summary>
        /// This is the shared check for ToLanguage and ToCountry. The length test counts characters
        /// only, so letters are not otherwise validated.
        /// </summary>
        private static string[] ToCultureParts(this string value)
        {
            if (value == null)
            {
                return null;
            }

            string[] terms = value.Split('-');
            if (terms.Length != 2)
            {
                return null;
            }
            if (terms[0].Length != 2 || terms[1].Length != 2)
            {
                return null;
            }

            return terms;
        }

        /// <summary>
        /// bool.TryParse accepts "true" or "false" in any letter case and ignores surrounding
        /// whitespace. Anything else, "1" included, leaves the result false.
        /// </summary>
        public static bool ToBool(this string value)
        {
            if (value == null)
            {
                return false;
            }

            bool result;
            bool.TryParse(value, out result);
            return result;
        }
        /// <summary>
        /// Uses the same parsing, but unparsable text gives null instead of false, so a malformed
        /// value stays distinguishable from an explicit false.
        /// </summary>
        public static bool? ToNullableBool(this string value)
        {
            if (value == null)
            {
                return null;
            }

            bool result;
            if (!bool.TryParse(value, out result))
            {
                return null;
            }
            return result;
        }

        /// <summary>
        /// Parses with NumberStyles.Any under the invariant culture, so '.' is the decimal point
        /// and thousands separators, exponents and signs are accepted. For example, "1,234.5" gives
        /// 1234.5; a failed parse gives null.
        /// </summary>
        public static double? ToNullableDouble(this string value)
        {
            if (value == null)
            {
                return null;
            }

            double result;
            if (!double.TryParse(value, NumberStyles.Any, CultureInfo.InvariantCulture, out result))
            {
                return null;
            }
            return result;
        }

        /// <summary>
        /// The default applies only to null input. A non-null string that fails to parse gives 0,
        /// because TryParse sets its out value to zero on failure.
        /// </summary>
        public static double ToDouble(this string value, double defaultValue = 0)
        {
            if (value == null)
            {
                return defaultValue;
            }

            double result;
            double.TryParse(value, NumberStyles.Any, CultureInfo.InvariantCulture, out result);
            return result;
        }

        /// <summary>
        /// Uses the current culture's integer rules, unlike the double parsers. Surrounding
        /// whitespace and a leading sign are allowed but decimals are not, so "2.0" gives null.
        /// </summary>
        public static int? ToNullableInt(this string value)
        {
            if (value == null)
            {
                return null;
            }

            int result;
            if (!int.TryParse(value, out result))
            {
                return null;
            }
            return result;
        }

        public static int ToInt(this string value, int defaultValue = 0)
        {
            if (value == null)
            {
                return defaultValue;
            }

            int result;
            int.TryParse(value, out result);
            return result;
        }

        /// <summary>
        /// Writes the lower-case literals, whereas bool.ToString gives "True" and "False".
        /// </summary>
        public static string ToText(this bool value)
        {
            return value ? "true" : "false";
        }
        public static string ToText(this int value)
        {
            return value.ToString();
        }
        /// <summary>
        /// Formats with the invariant culture and at most four decimals, rounded and without
        /// trailing zeros. For example, 1.23456 gives "1.2346", 2.0 gives "2" and 0.5 gives "0.5";
        /// the length and percentage writers above all go through it.
        /// </summary>
        public static string ToText(this double value)
        {
            return value.ToString("0.####", CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// Math.Round with no mode rounds halves to the even neighbour, so 2.5 gives 2 and 3.5
        /// gives 4.
        /// </summary>
        public static int RoundToInt(this double value)
        {
            return (int)Math.Round(value);
        }
        /// <summary>
        /// A null value stays null, and any other value is rounded as in the overload above.
        /// </summary>
        public static int? RoundToInt(this double? value)
        {
            if (!value.HasValue)
            {
                return null;
            }

            return value.GetValueOrDefault().RoundToInt();
        }
    }
}
