/*
 * Converts between the text values found in OpenDocument attributes, such as "page-content",
 * "listtab" or "rect(...)", and the library's own enums, colors, paddings, lengths, culture names
 * and pictures. Each direction has its own method: the To* methods parse text into model values,
 * and the matching From* methods turn model values back into text. Most of these are plain
 * switches with a fallback default. Many are lossy, because several text values collapse into one
 * member and writing emits a single value for it. Lengths flow through ToLength and TryParseUnit
 * into a LengthUnit and then points. The class has no fields, so its methods share no state and
 * can be called in any order.
 */
using RalsaLin.IO;
using RalsaLin.Drawing.Imaging;
using RalsaLin.Document.OpenDocument.Models;
using RalsaLin.Document.Tables;
using RalsaLin.Html.Style;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Linq;
using BitmapEncodingFormat = RalsaLin.Drawing.Imaging.BitmapEncodingFormat;

namespace RalsaLin.Document.OpenDocument
{
    internal static class OdtConversionExtensions
    {
        /// <summary>
        /// Only "hijri" yields text, the suffix " \h" with a leading space and a backslash. Every
        /// other calendar name, including "gregorian", and any unknown or null value give null.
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
        /// Reverse of ToCalendar, but it matches the bare letter "h", not the " \h" suffix that
        /// ToCalendar emits, so the caller has to strip the space and backslash first. Anything
        /// else gives null.
        /// </summary>
        public static string FromCalendar(this string value)
        {
            switch (value)
            {
                case "h":
                    return "hijri";
            }
            return null;
        }

        /// <summary>
        /// Any value other than "long", including null or a missing attribute, selects the
        /// one-letter token. So "long" gives "dd" and everything else gives "d".
        /// </summary>
        public static string ToDay(this string value)
        {
            switch (value)
            {
                case "long":
                    return "dd";
            }
            return "d";
        }

        /// <summary>
        /// Only "dd" maps back to "long". The short "d" and any other token give null, so the short
        /// form is written as no value at all.
        /// </summary>
        public static string FromDay(this string value)
        {
            switch (value)
            {
                case "dd":
                    return "long";
            }
            return null;
        }

        /// <summary>
        /// "long" gives the four-letter weekday token "dddd". Any other value, including null,
        /// gives the three-letter "ddd".
        /// </summary>
        public static string ToDayOfWeek(this string value)
        {
            switch (value)
            {
                case "long":
                    return "dddd";
            }
            return "ddd";
        }

        /// <summary>
        /// Only "dddd" reads as "long". "ddd" and all else give null.
        /// </summary>
        public static string FromDayOfWeek(this string value)
        {
            switch (value)
            {
                case "dddd":
                    return "long";
            }
            return null;
        }

        /// <summary>
        /// "long" gives "HH"; anything else falls through to the one-letter hour token.
        /// </summary>
        public static string ToHour(this string value)
        {
            switch (value)
            {
                case "long":
                    return "HH";
            }
            // The short pattern uses "H", matching the 24-hour clock of the long "HH".
            return "H";
        }

        /// <summary>
        /// Both letter cases of the two-letter hour token count as "long", so "hh" and "HH" give
        /// the same result. One-letter forms and all other tokens give null.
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

        /// <summary>
        /// "long" gives "mm"; every other value, null included, gives "m".
        /// </summary>
        public static string ToMinute(this string value)
        {
            switch (value)
            {
                case "long":
                    return "mm";
            }
            return "m";
        }

        /// <summary>
        /// Only "mm" is long. Note that the numeric month uses "MM", so the letter case keeps these
        /// two apart.
        /// </summary>
        public static string FromMinute(this string value)
        {
            switch (value)
            {
                case "mm":
                    return "long";
            }
            return null;
        }

        /// <summary>
        /// Numeric month token: "long" gives "MM", otherwise "M". It is case-sensitive against the
        /// minute tokens "mm" and "m".
        /// </summary>
        public static string ToMonth(this string value)
        {
            switch (value)
            {
                case "long":
                    return "MM";
            }
            return "M";
        }

        /// <summary>
        /// Only "MM" maps back to "long"; "M" gives null.
        /// </summary>
        public static string FromMonth(this string value)
        {
            switch (value)
            {
                case "MM":
                    return "long";
            }
            return null;
        }

        /// <summary>
        /// Textual month: "long" gives the full-name token "MMMM", and anything else gives the
        /// three-letter "MMM".
        /// </summary>
        public static string ToMonthTextual(this string value)
        {
            switch (value)
            {
                case "long":
                    return "MMMM";
            }
            return "MMM";
        }

        /// <summary>
        /// Only "MMMM" reads as "long". "MMM" gives null, like every other short token in this
        /// group.
        /// </summary>
        public static string FromMonthTextual(this string value)
        {
            switch (value)
            {
                case "MMMM":
                    return "long";
            }
            return null;
        }

        /// <summary>
        /// "long" gives "ss"; any other value gives "s".
        /// </summary>
        public static string ToSecond(this string value)
        {
            switch (value)
            {
                case "long":
                    return "ss";
            }
            return "s";
        }

        /// <summary>
        /// Only "ss" is long; everything else gives null.
        /// </summary>
        public static string FromSecond(this string value)
        {
            switch (value)
            {
                case "ss":
                    return "long";
            }
            return null;
        }

        /// <summary>
        /// "long" gives the four-digit "yyyy". Any other value gives the two-digit "yy", so a
        /// missing style means a short year.
        /// </summary>
        public static string ToYear(this string value)
        {
            switch (value)
            {
                case "long":
                    return "yyyy";
            }
            return "yy";
        }

        /// <summary>
        /// Only "yyyy" maps back to "long"; "yy" and all else give null.
        /// </summary>
        public static string FromYear(this string value)
        {
            switch (value)
            {
                case "yyyy":
                    return "long";
            }
            return null;
        }

        /// <summary>
        /// Maps a decoder format to a picture format. Jpeg2000 has no member of its own here, so it
        /// becomes Jpeg. Decoder formats without a case give null, which TryGetPictureData treats
        /// as "format unknown".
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
        /// Matches a lowercase extension without its dot, and the match is exact. "jpg" and "jpeg"
        /// both give Jpeg, while "PNG", "tif" or null give null.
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
        /// Jpeg is always written as "jpg", so reading "jpeg" and writing it back yields "jpg".
        /// Members without a case give null.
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
        /// The match is exact and case-sensitive. A null media type reaches the default and gives
        /// null without throwing. Only "image/svg" is listed, so "image/svg+xml" gives null.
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
        /// Writes the same media-type strings that ToPictureFormatFromMediaType reads, so the
        /// listed formats round-trip. Other members give null.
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
        /// "hidden", "none" and any unknown or null value give None. "groove" and "ridge" map to
        /// the engraved and embossed 3D members, and "solid" maps to Single.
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
        /// Lossy. Every compound and multi-line style collapses to "double", Wave to "solid", and
        /// the dash variants to "dashed". So Triple is written as "double" and reads back as
        /// Double. Members without a case fall back to "solid".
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
                    return "double";
                case BorderStyle.DotDash:
                    return "double";
                case BorderStyle.DotDotDash:
                    return "double";
                case BorderStyle.Wave:
                    return "solid";
                case BorderStyle.DoubleWave:
                    return "double";
                case BorderStyle.DashSmallGap:
                    return "dashed";
                case BorderStyle.ThickThinLargeGap:
                    return "double";
                case BorderStyle.ThickThinMediumGap:
                    return "double";
                case BorderStyle.ThickThinSmallGap:
                    return "double";
                case BorderStyle.ThinThickLargeGap:
                    return "double";
                case BorderStyle.ThinThickMediumGap:
                    return "double";
                case BorderStyle.ThinThickSmallGap:
                    return "double";
                case BorderStyle.ThinThickThinLargeGap:
                    return "double";
                case BorderStyle.ThinThickThinMediumGap:
                    return "double";
                case BorderStyle.ThinThickThinSmallGap:
                    return "double";
                case BorderStyle.DashDotStroked:
                    return "dashed";
            }
            return "solid";
        }

        /// <summary>
        /// Reads the one-character format code: "1", "a", "A", "i" or "I", with case deciding
        /// letter versus roman case. Any other value, including null, gives Decimal.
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
        /// A null style gives an empty string rather than null. Otherwise it defers to the
        /// non-nullable overload.
        /// </summary>
        public static string FromNumberStyle(this NumberStyle? value)
        {
            if (value == null)
            {
                return string.Empty;
            }
            return FromNumberStyle(value.Value);
        }

        /// <summary>
        /// Only the five styles ToNumberStyle can read are written. DecimalZero, Chicago and any
        /// other member give an empty string.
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
        /// Parses "rect(top, right, bottom, left)". Values are separated by commas when any comma
        /// is present, otherwise by spaces. Each piece is trimmed and converted to points by
        /// ToPoint. Text not starting with "rect", or giving other than four values, returns null.
        /// </summary>
        public static Padding? ToPadding(this string value)
        {
            if (!value.StartsWith("rect"))
            {
                return null;
            }
            // The substring starts after "rect(" (five characters) and drops the last character,
            // which is expected to be the closing parenthesis. For "rect(1pt, 2pt, 3pt, 4pt)" this
            // leaves "1pt, 2pt, 3pt, 4pt".
            int index = "rect(".Length;
            char separator = value.Substring(index, value.Length - index - 1).Contains(',') ? ',' : ' ';
            var numbers = value.Substring(index, value.Length - index - 1)
                .Split(separator)
                .Select(x => x.Trim())
                .Select(x => x.ToPoint())
                .ToArray();
            if (numbers.Length != 4)
            {
                return null;
            }

            // The Padding constructor takes left, top, right, bottom, while rect lists top, right,
            // bottom, left. So the fourth value goes first. For rect(1pt, 2pt, 3pt, 4pt), left is
            // 4, top 1, right 2 and bottom 3.
            return new Padding(numbers[3], numbers[0], numbers[1], numbers[2]);
        }

        /// <summary>
        /// A null padding gives null, so the attribute can be left out.
        /// </summary>
        public static string FromPadding(this Padding? padding)
        {
            if (padding == null)
            {
                return null;
            }
            else
            {
                return padding.Value.FromPadding();
            }
        }

        /// <summary>
        /// Sides are stored in points but written in inches, in the same top, right, bottom, left
        /// order that ToPadding reads. ToPadding converts inch values back to points through
        /// ToPoint.
        /// </summary>
        public static string FromPadding(this Padding padding)
        {
            string topText = padding.Top.ToInchText(LengthUnit.Point);
            string rightText = padding.Right.ToInchText(LengthUnit.Point);
            string bottomText = padding.Bottom.ToInchText(LengthUnit.Point);
            string leftText = padding.Left.ToInchText(LengthUnit.Point);
            return $"rect({topText}, {rightText}, {bottomText}, {leftText})";
        }

        /// <summary>
        /// A null relative padding stays null; otherwise the non-nullable overload scales it.
        /// </summary>
        public static Padding? ToPadding(this RelativePadding? relativePadding, Size size)
        {
            if (!relativePadding.HasValue)
            {
                return null;
            }
            return relativePadding.Value.ToPadding(size);
        }

        /// <summary>
        /// Scales fractions by the size. Left and right use the width, and top and bottom use the
        /// height. A Left of 0.1 on a width of 200 gives 20.
        /// </summary>
        public static Padding ToPadding(this RelativePadding relativePadding, Size size)
        {
            return new Padding(
                relativePadding.Left * size.Width,
                relativePadding.Top * size.Height,
                relativePadding.Right * size.Width,
                relativePadding.Bottom * size.Height
                );
        }

        /// <summary>
        /// A null padding stays null; otherwise the non-nullable overload divides it by the size.
        /// </summary>
        public static RelativePadding? ToRelativePadding(this Padding? padding, Size size)
        {
            if (!padding.HasValue)
            {
                return null;
            }
            return padding.Value.ToRelativePadding(size);
        }

        /// <summary>
        /// Inverse of ToPadding(RelativePadding): horizontal sides are divided by the width and
        /// vertical sides by the height. A Left of 20 on a width of 200 gives 0.1, which ToPadding
        /// turns back into 20.
        /// </summary>
        public static RelativePadding ToRelativePadding(this Padding padding, Size size)
        {
            return new RelativePadding(
                padding.Left / size.Width,
                padding.Top / size.Height,
                padding.Right / size.Width,
                padding.Bottom / size.Height
                );
        }
        /// <summary>
        /// Only the strings "1" through "9" give heading levels. Anything else, including null, "0"
        /// or "10", gives BodyText.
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
        /// BodyText and any other member give null, so only heading levels produce a value.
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
        /// "listtab" gives Tab and "space" gives Space. Any other value, null included, gives
        /// Nothing.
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

        /// <summary>
        /// Nothing gives null; only Tab and Space are written.
        /// </summary>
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
        /// Combines two attributes: the line type ("single" or "double") and the line style. The
        /// type is checked first, so any other type, null included, gives None whatever the style
        /// is.
        /// </summary>
        public static UnderlineType ToUnderlineType(this string type, string style)
        {
            bool isDouble = type == "double";
            if (!isDouble && type != "single")
            {
                return UnderlineType.None;
            }

            // With a valid type, a style of "none" still gives None. "long-dash" folds into
            // Dashed, and "solid" and "wave" pick the double or single member according to the
            // type.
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
            }
            // An unknown or null style is treated as solid. So type "double" with style null gives
            // Double.
            return isDouble ? UnderlineType.Double : UnderlineType.Single;
        }

        /// <summary>
        /// Pairs with FromUnderlineTypeToType to write both attributes. Double and Single share
        /// "solid", and DoubleWave and Wave share "wave", and the type attribute tells them apart.
        /// Dashed is written as "dash", so "long-dash" reads back as plain "dash".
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
        /// Only Double and DoubleWave are "double". Every dashed, dotted and wave variant is
        /// "single", and None or an unlisted member gives "none". For example, DoubleWave is
        /// written as type "double" with style "wave", and ToUnderlineType reads that pair back as
        /// DoubleWave.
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
        /// Formats a list number in the given style using NumberStyleConverter. A null style gives
        /// an empty string.
        /// </summary>
        public static string ToNumberStyledText(this int number, NumberStyle? numberStyle)
        {
            if (numberStyle == null)
            {
                return string.Empty;
            }

            switch (numberStyle.Value)
            {
                case NumberStyle.Decimal:
                    return NumberStyleConverter.ToDecimal(number);
                case NumberStyle.DecimalZero:
                    return NumberStyleConverter.ToDecimalZero(number);
                case NumberStyle.LowerLetter:
                    return NumberStyleConverter.ToLetters(number);
                case NumberStyle.UpperLetter:
                    return NumberStyleConverter.ToLetters(number, true);
                case NumberStyle.LowerRoman:
                    return NumberStyleConverter.ToLowerRoman(number);
                case NumberStyle.UpperRoman:
                    // Upper roman reuses the lowercase converter and upper-cases its result with
                    // the invariant culture. Upper letters instead pass a flag to ToLetters.
                    return NumberStyleConverter.ToLowerRoman(number).ToUpperInvariant();
                case NumberStyle.Chicago:
                    return NumberStyleConverter.ToChicago(number);
            }

            // Reached for any style not listed above, so an unsupported style makes the whole call
            // throw rather than return text.
            throw new NotSupportedException($"Number style '{numberStyle}' is not supported.");
        }

        /// <summary>
        /// "start" and "end" are treated as left and right, without regard to text direction.
        /// Unknown or null values give Left.
        /// </summary>
        public static HorizontalAlignment ToHorizontalAlignment(this string value)
        {
            switch (value)
            {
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
            return HorizontalAlignment.Left;
        }

        /// <summary>
        /// Left is written as "left", not "start", so "start" reads and writes back as "left".
        /// Members without a case give "start".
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
        /// Many anchor values collapse into a few members. "frame" and "frame-content" count as
        /// Page, and the paragraph margins count as the left and right margins. Unknown or null
        /// values give Character.
        /// </summary>
        public static HorizontalPositionAnchor ToHorizontalPositionAnchor(this string value)
        {
            switch (value)
            {
                case "char":
                    return HorizontalPositionAnchor.Character;
                case "page-content":
                    return HorizontalPositionAnchor.Margin;
                case "page":
                case "frame":
                case "frame-content":
                    return HorizontalPositionAnchor.Page;
                case "page-start-margin":
                case "frame-start-margin":
                case "paragraph-start-margin":
                    return HorizontalPositionAnchor.LeftMargin;
                case "page-end-margin":
                case "frame-end-margin":
                case "paragraph-end-margin":
                    return HorizontalPositionAnchor.RightMargin;
                case "paragraph":
                case "paragraph-content":
                    return HorizontalPositionAnchor.Column;
            }
            return HorizontalPositionAnchor.Character;
        }

        /// <summary>
        /// Writes one value per member, so "frame" is written back as "page" and
        /// "paragraph-content" as "paragraph".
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
        /// The "from-" forms of left and inside map to the same members as the plain forms. Any
        /// other value, including null, gives Absolute.
        /// </summary>
        public static HorizontalPositionType ToHorizontalPositionType(this string value)
        {
            switch (value)
            {
                case "center":
                    return HorizontalPositionType.Center;
                case "inside":
                case "from-inside":
                    return HorizontalPositionType.Inside;
                case "left":
                case "from-left":
                    return HorizontalPositionType.Left;
                case "outside":
                    return HorizontalPositionType.Outside;
                case "right":
                    return HorizontalPositionType.Right;
            }
            return HorizontalPositionType.Absolute;
        }

        /// <summary>
        /// Absolute gives null, so no alignment value is written for it.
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
        /// Only the exact string "landscape" gives Landscape; null or any other text gives
        /// Portrait.
        /// </summary>
        public static Orientation ToOrientation(this string value)
        {
            if (value == "landscape")
                return Orientation.Landscape;
            return Orientation.Portrait;
        }

        /// <summary>
        /// Any member other than Landscape is written as "portrait".
        /// </summary>
        public static string FromOrientation(this Orientation value)
        {
            if (value == Orientation.Landscape)
                return "landscape";
            return "portrait";
        }

        /// <summary>
        /// A substring test on a writing mode, so both "rl-tb" and "tb-rl" return true and "lr-tb"
        /// returns false. A null value throws, because Contains is called on it.
        /// </summary>
        public static bool IsRightToLeft(this string value)
        {
            return value.Contains("rl");
        }

        /// <summary>
        /// Reads the cell text direction from two attributes.
        /// </summary>
        public static TableCellTextDirection ToTableCellTextDirection(this string writingMode, string glyphOrientationVertical)
        {
            // A vertical glyph orientation of "0" takes precedence, so it gives BottomToTop
            // whatever the writing mode is.
            if (glyphOrientationVertical == "0")
                return TableCellTextDirection.BottomToTop;

            // Horizontal modes, and any unknown or null mode, give LeftToRight. Only "tb" and
            // "tb-rl" give TopToBottom.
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
        /// Inverse of ToTableCellTextDirection, returned through two out values. BottomToTop sets
        /// only the glyph orientation "0" and leaves the writing mode null, which matches the
        /// precedence of that check when reading. Unlisted members set both to null.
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
        /// "middle" maps to Center. Any other value, such as "automatic", or null gives null rather
        /// than a default.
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
        /// Members without a case are written as "automatic", which ToVerticalAlignment reads back
        /// as null.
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
        /// "frame" and "frame-content" map to the outside and inside margin members. "baseline" and
        /// "line" both give Line. "char", the paragraph values, and any unknown or null value give
        /// Paragraph.
        /// </summary>
        public static VerticalPositionAnchor ToVerticalPositionAnchor(this string value)
        {
            switch (value)
            {
                case "frame":
                    return VerticalPositionAnchor.OutsideMargin;
                case "frame-content":
                    return VerticalPositionAnchor.InsideMargin;
                case "baseline":
                case "line":
                    return VerticalPositionAnchor.Line;
                case "page":
                    return VerticalPositionAnchor.Page;
                case "page-content":
                    return VerticalPositionAnchor.Margin;
                case "char":
                case "paragraph":
                case "paragraph-content":
                    return VerticalPositionAnchor.Paragraph;
            }
            return VerticalPositionAnchor.Paragraph;
        }

        /// <summary>
        /// Line is written as "line", so "baseline" does not survive a round trip. Unlisted members
        /// default to "paragraph".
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
        /// "below" counts as Bottom and "from-top" as Top. Anything else, including null, gives
        /// Absolute.
        /// </summary>
        public static VerticalPositionType ToVerticalPositionType(this string value)
        {
            switch (value)
            {
                case "below":
                case "bottom":
                    return VerticalPositionType.Bottom;
                case "middle":
                    return VerticalPositionType.Center;
                case "from-top":
                case "top":
                    return VerticalPositionType.Top;
            }
            return VerticalPositionType.Absolute;
        }

        /// <summary>
        /// Absolute gives null, so no position value is written for it.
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
        /// "char" maps to Bar, and Bar is written back as "char". Unknown or null values give None.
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

        /// <summary>
        /// None gives null, so only real alignments produce text.
        /// </summary>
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
        /// Reads a leader line style. All dash variants give Hyphen, and "solid" and "wave" give
        /// Underscore. Unknown or null values give None.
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
                case "dot-dash":
                case "dot-dot-dash":
                case "long-dash":
                    return TabStopLeader.Hyphen;
                case "solid":
                case "wave":
                    return TabStopLeader.Underscore;
            }
            return TabStopLeader.None;
        }

        /// <summary>
        /// Writes one style per leader, so "long-dash" reads as Hyphen and writes back as "dash".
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
        /// Maps a sample-style number format text to a keyword. The case of the keyword matters:
        /// "a" gives "alphabetic" but "A" gives "ALPHABETIC", and "i" gives "roman" but "I" gives
        /// "ROMAN". Unlisted text gives null.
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
        /// The keyword is upper-cased to pick the case, so matching ignores case. A null value
        /// throws at ToUpperInvariant.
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
                    // Only the exact lowercase keyword selects "a". "Alphabetic" upper-cases to
                    // "ALPHABETIC" but differs from "alphabetic", so it gives "A". Roman follows
                    // the same rule below.
                    return value == "alphabetic" ? "a" : "A";
                case "ORDTEXT":
                    return "First, Second, Third, ...";
                case "ROMAN":
                    return value == "roman" ? "i" : "I";
                case "CARDTEXT":
                    return "One, Two, Three, ...";
            }
            return null;
        }

        /// <summary>
        /// Removes one pair of surrounding quotes from a font family name: "'Times New Roman'"
        /// gives "Times New Roman". A null value, or one of zero or one character, is returned
        /// unchanged, as is text lacking a quote at either end.
        /// </summary>
        public static string ToFontName(this string fontName)
        {
            // The opening and closing quotes are tested independently, so mixed quotes such as a
            // single quote at the start and a double quote at the end are stripped too. A
            // two-quote string gives an empty name.
            if (fontName == null || fontName.Length <= 1 || (!(fontName[0] == '\'' || fontName[0] == '\"') || !(fontName[fontName.Length - 1] == '\'' || fontName[fontName.Length - 1] == '\"')))
            {
                return fontName;
            }
            return fontName.Substring(1, fontName.Length - 2);
        }

        /// <summary>
        /// Named colors map to library constants rather than their exact values. For example,
        /// "green" gives DarkGreen, "lime" gives Green and "silver" gives LightGray. "font-color"
        /// gives null.
        /// </summary>
        public static Color? ToColor(this string color, Color? fontColor = null)
        {
            switch (color)
            {
                case "font-color":
                    return null;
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
                    // Transparent is built with alpha 0 over black, and FromColor writes any color
                    // with alpha 0 back as "transparent".
                    return new Color(0, Color.Black);
            }
            // Any other text is treated as a one-character prefix followed by hex digits, and the
            // first character is dropped unconditionally. "#ff0000" parses "ff0000" as 16711680.
            // Non-hex text makes int.Parse throw a FormatException, and a null color throws at
            // Substring.
            return new Color(int.Parse(color.Substring(1), NumberStyles.HexNumber));
        }

        /// <summary>
        /// The Auto check comes before the alpha check, so Auto is always written as "font-color".
        /// </summary>
        public static string FromColor(this Color color)
        {
            if (color == Color.Auto)
            {
                return "font-color";
            }
            // Any color with zero alpha becomes "transparent", whatever its red, green and blue
            // values.
            if (color.A == 0)
            {
                return "transparent";
            }
            // The channels are packed into one integer and written as six lowercase hex digits,
            // without alpha. R=255, G=128, B=0 gives (255<<16)|(128<<8)|0 = 16744448, which is
            // "#ff8000".
            return "#" + ((color.R << 16) | (color.G << 8) | color.B).ToString("x6");
        }

        /// <summary>
        /// Only the six listed suffixes are known. "%", "em", null and anything else give null,
        /// which ToLengthUnit(string, out) and ToPoint turn into exceptions.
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
        /// Writes the same suffixes that ToLengthUnit reads; members without a case give null.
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
        /// Unknown and null values default to Endnote, not Footnote.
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

        /// <summary>
        /// Members without a case are written as "endnote", which matches the read default.
        /// </summary>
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

        #region OdtInline/OdtBlock

        /// <summary>
        /// A text-only OdtInline: the inline part is null.
        /// </summary>
        public static OdtInline ToOdtInline(this string text)
        {
            return new OdtInline(text, null);
        }

        /// <summary>
        /// An OdtInline that wraps a model inline, with its text part left null.
        /// </summary>
        public static OdtInline ToOdtInline(this Inline inline)
        {
            return new OdtInline(null, inline);
        }

        public static OdtBlock ToOdtBlock(this Block block)
        {
            return new OdtBlock(block);
        }

        /// <summary>
        /// Wraps a lone inline in a new Paragraph of the same document, through the Inlines
        /// collection initializer, so that it can be handled as a block.
        /// </summary>
        public static OdtBlock ToOdtBlock(this Inline inline)
        {
            return new OdtBlock(new Paragraph(inline.Document) { Inlines = { inline } });
        }

        #endregion

        #region Picture

        /// <summary>
        /// Loads a picture from a package part and works out its format. It tries the media type
        /// first, then the file extension, then the bytes themselves. It returns false for the root
        /// path "/", or when no format can be found.
        /// </summary>
        public static bool TryGetPictureData(this OdtPackageBuilderBase packageBuilder, string fullPath, string mediaType, out PictureData pictureData)
        {
            if (fullPath == "/")
            {
                pictureData = default(PictureData);
                return false;
            }
            // Paths beginning with "Ole" are resolved under the "ObjectReplacements/" folder
            // before the part is read.
            if (fullPath.StartsWith("Ole"))
            {
                fullPath = "ObjectReplacements/" + fullPath;
            }

            // The part is copied into memory before any format check, so the byte-sniffing
            // fallback below can read it. The path gets a leading "/" to form the part name.
            var ms = new MemoryStream();
            StreamExtensions.CopyTo(packageBuilder.GetPart("/" + fullPath), ms);
            // Rewinds after the copy so later readers start at the first byte.
            ms.Position = 0;

            // A null or unlisted media type gives null here without throwing, which moves on to
            // the extension check.
            var pictureFormat = mediaType.ToPictureFormatFromMediaType();

            if (pictureFormat == null)
            {
                // Only the text after the last dot is used, and the match is case-sensitive.
                // "Pictures/a.PNG" does not match, so it falls through to byte sniffing.
                int position = fullPath.LastIndexOf('.');
                if (position != -1)
                {
                    pictureFormat = fullPath.Substring(position + 1).ToPictureFormatFromExtension();
                }
            }

            if (pictureFormat == null)
            {
                string mimeType;
                // Last resort: the decoder inspects the stream contents, and its format is mapped
                // with ToPictureFormat. The mime type it reports through the out value is not
                // used.
                pictureFormat = BitmapDecoder.GetEncodingFormat(ms, out mimeType).ToPictureFormat();
            }
            if (pictureFormat == null)
            {
                pictureData = default(PictureData);
                return false;
            }

            // On success the buffered stream and the resolved format are handed to
            // PictureData.Create.
            pictureData = PictureData.Create(ms, pictureFormat.Value);
            return true;
        }

        #endregion

        #region Table

        /// <summary>
        /// Returns flags for which table edges a cell touches, taken from its row index and its
        /// column index.
        /// </summary>
        public static OdtTableCellPositions GetTableCellPositions(this TableCell tableCell)
        {
            TableRow row = tableCell.Parent;
            Table table = row.Parent;
            // Starts with no flags, meaning an inner cell. In a 3×3 table, the middle cell of the
            // top row gets only Top, and the last cell of the last row gets Bottom|Right. A
            // single-row table sets both Top and Bottom on every cell.
            OdtTableCellPositions tableCellPositions = 0;
            if (row.Index == 0)
            {
                tableCellPositions |= OdtTableCellPositions.Top;
            }
            if (row.Index == table.Rows.Count - 1)
            {
                tableCellPositions |= OdtTableCellPositions.Bottom;
            }
            if (tableCell.ColumnIndex == 0)
            {
                tableCellPositions |= OdtTableCellPositions.Left;
            }
            // Right is measured against the cell count of this row, not of the table. In a shorter
            // row, its own last cell is marked Right.
            if (tableCell.ColumnIndex == row.Cells.Count - 1)
            {
                tableCellPositions |= OdtTableCellPositions.Right;
            }
            return tableCellPositions;
        }

        #endregion

        #region Number

        /// <summary>
        /// Parses a length and requires one of the known unit suffixes. Keywords such as "thin"
        /// report "pt". A "%" value, or an unknown unit, throws an InvalidOperationException.
        /// </summary>
        public static double ToLengthUnit(this string value, out LengthUnit lengthUnit)
        {
            string lengthUnitString;
            double result = value.ToLength(out lengthUnitString);
            LengthUnit? unit = lengthUnitString.ToLengthUnit();
            if (!unit.HasValue)
                throw new InvalidOperationException();

            lengthUnit = unit.Value;
            return result;
        }

        /// <summary>
        /// Keyword widths map to fixed point values: "normal" and "none" give 0, "thin" 1, "medium"
        /// 2 and "thick" 3.
        /// </summary>
        public static double ToLength(this string value, out string lengthUnit)
        {
            // The out unit is set to "pt" before the switch so the keyword cases report points.
            // TryParseUnit overwrites it for numeric text.
            lengthUnit = "pt";
            switch (value)
            {
                case "normal":
                    return 0.0;
                case "none":
                    return 0.0;
                case "thin":
                    return 1.0;
                case "medium":
                    return 2.0;
                case "thick":
                    return 3.0;
                default:
                    double number;
                    // Text that TryParseUnit cannot split into a number and a unit throws, so
                    // callers get an exception rather than 0.
                    if (!TryParseUnit(value, out number, out lengthUnit))
                    {
                        throw new InvalidOperationException();
                    }
                    return number;
            }
        }

        /// <summary>
        /// Number then suffix with no space: 12.5 in points gives "12.5pt", and one third in inches
        /// gives "0.3333in".
        /// </summary>
        public static string ToText(this double value, LengthUnit lengthUnit)
        {
            return value.ToText() + lengthUnit.FromLengthUnit();
        }

        /// <summary>
        /// Point widths get the "pt" suffix and percentages a "%" sign, so 50 gives "50%". Auto,
        /// and any other member, gives null so no width is written.
        /// </summary>
        public static string ToText(this double value, TableWidthUnit tableWidthUnit)
        {
            switch (tableWidthUnit)
            {
                case TableWidthUnit.Point:
                    return value.ToText(LengthUnit.Point);
                case TableWidthUnit.Percentage:
                    return $"{value.ToText()}%";
                case TableWidthUnit.Auto:
                    return null;
            }
            return null;
        }

        public static double ToInch(this double value, LengthUnit lengthUnit = LengthUnit.Point)
        {
            return LengthUnitConverter.Convert(value, lengthUnit, LengthUnit.Inch);
        }

        /// <summary>
        /// Converts to inches with LengthUnitConverter, then appends "in" to the text from
        /// ToText(double).
        /// </summary>
        public static string ToInchText(this double value, LengthUnit lengthUnit = LengthUnit.Point)
        {
            return ToInch(value, lengthUnit).ToText() + "in";
        }

        /// <summary>
        /// Multiplies by 100 before converting from the given unit to points. With the default
        /// point unit, 0.25 is first scaled to 25.
        /// </summary>
        public static double ToPercentage(this double value, LengthUnit lengthUnit = LengthUnit.Point)
        {
            return LengthUnitConverter.Convert(value * 100, lengthUnit, LengthUnit.Point);
        }

        public static string ToPercentageText(this double value, LengthUnit lengthUnit = LengthUnit.Point)
        {
            return ToPercentage(value, lengthUnit).ToText() + "%";
        }

        /// <summary>
        /// Parses a length and converts it to points. A "%" unit is not converted: it returns a
        /// fraction, so "50%" gives 0.5.
        /// </summary>
        public static double ToPoint(this string value)
        {
            string unit;
            double result = value.ToLength(out unit);
            if (unit == "%")
            {
                return (result / 100);
            }

            LengthUnit lengthUnit;
            // Suffixes ToLengthUnit does not know, such as "em" if the parser accepts it, throw an
            // InvalidOperationException.
            if (!TryGetLengthUnit(unit, out lengthUnit))
            {
                throw new InvalidOperationException();
            }
            return result.ToPoint(lengthUnit);
        }

        public static double ToPoint(this double value, LengthUnit lengthUnit)
        {
            return LengthUnitConverter.Convert(value, lengthUnit, LengthUnit.Point);
        }

        /// <summary>
        /// Converts to points and appends "pt", formatted by ToText(double).
        /// </summary>
        public static string ToPointText(this double value, LengthUnit lengthUnit = LengthUnit.Point)
        {
            return ToPoint(value, lengthUnit).ToText() + "pt";
        }

        /// <summary>
        /// When the unit is unknown, result holds the enum default, and only the returned flag
        /// tells the two cases apart.
        /// </summary>
        private static bool TryGetLengthUnit(string value, out LengthUnit result)
        {
            LengthUnit? lengthUnit = value.ToLengthUnit();
            result = lengthUnit.GetValueOrDefault();
            return lengthUnit.HasValue;
        }

        /// <summary>
        /// Splits text such as "12.5pt" into a number and a unit string through
        /// StyleUtility.TryParseUnit, and passes its result straight through.
        /// </summary>
        public static bool TryParseUnit(this string value, out double number, out string unit)
        {
            return StyleUtility.TryParseUnit(value, out number, out unit);
        }

        #endregion

        #region Culture name

        /// <summary>
        /// Returns the first half of a strict "xx-YY" culture name, so "en-US" gives "en". Any
        /// other shape gives null.
        /// </summary>
        public static string ToLanguage(this string value)
        {
            string[] parts = value.ToCultureParts();
            if (parts == null)
                return null;

            return parts[0];
        }

        /// <summary>
        /// Returns the second half of a strict "xx-YY" culture name, so "en-US" gives "US". Null
        /// when the name does not have that shape.
        /// </summary>
        public static string ToCountry(this string value)
        {
            string[] parts = value.ToCultureParts();
            if (parts == null)
                return null;

            return parts[1];
        }

        /// <summary>
        /// A null language gives null even when a country is given. A null country gives the
        /// language alone, so "de" with null gives "de" and "de" with "AT" gives "de-AT".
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

            return $"{language}-{country}";
        }

        /// <summary>
        /// Null stays null; any other name is resolved through CultureInfoProvider.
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
        /// Accepts exactly two hyphen-separated parts of two characters each. "zh-Hant-TW" (three
        /// parts), "fil-PH" (three-letter language) and "en" (one part) all give null.
        /// </summary>
        private static string[] ToCultureParts(this string value)
        {
            if (value == null)
                return null;

            var parts = value.Split(new char[] { '-' });
            if (parts.Length != 2)
                return null;

            if (parts[0].Length != 2 || parts[1].Length != 2)
                return null;
            return parts;
        }

        #endregion

        #region Type conversion

        /// <summary>
        /// Null and unparseable text both give false, because a failed bool.TryParse leaves the
        /// result false. bool.TryParse ignores letter case, so "True" gives true, but "1" gives
        /// false.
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
        /// Unlike ToBool, text that is not a boolean gives null instead of false.
        /// </summary>
        public static bool? ToNullableBool(this string value)
        {
            if (value == null)
            {
                return null;
            }

            bool result;
            if (!bool.TryParse(value, out result))
                return null;
            return result;
        }

        /// <summary>
        /// NumberStyles.Any with the invariant culture accepts signs, exponents, thousands
        /// separators and currency symbols, so "1,000.5" gives 1000.5. Text that fails to parse
        /// gives null.
        /// </summary>
        public static double? ToNullableDouble(this string value)
        {
            if (value == null)
            {
                return null;
            }

            double result;
            if (!double.TryParse(value, NumberStyles.Any, CultureInfo.InvariantCulture, out result))
                return null;
            return result;
        }

        /// <summary>
        /// A null value returns defaultValue. Parsing uses the same invariant rules as
        /// ToNullableDouble.
        /// </summary>
        public static double ToDouble(this string value, double defaultValue = default(double))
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
        /// Uses int.TryParse with default integer rules, so "1.5" or a value beyond the int range
        /// gives null.
        /// </summary>
        public static int? ToNullableInt(this string value)
        {
            if (value == null)
            {
                return null;
            }

            int result;
            if (!int.TryParse(value, out result))
                return null;
            return result;
        }

        /// <summary>
        /// A null value returns defaultValue; otherwise the text goes through int.TryParse.
        /// </summary>
        public static int ToInt(this string value, int defaultValue = default(int))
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
        /// Writes lowercase "true" and "false"; bool.ToString would give "True" and "False".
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
        /// Up to four decimals with trailing zeros dropped and a dot separator under any culture.
        /// For example, 2.5 gives "2.5", 0.123456 gives "0.1235", 3.0 gives "3" and 0.00001 gives
        /// "0".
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
        /// Null stays null; otherwise the value is rounded as in the non-nullable overload.
        /// </summary>
        public static int? RoundToInt(this double? value)
        {
            if (!value.HasValue)
                return null;
            return value.Value.RoundToInt();
        }

        #endregion
    }
}
