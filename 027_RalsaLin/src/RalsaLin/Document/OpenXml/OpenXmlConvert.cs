/*
 * Converts between the attribute and element strings of WordprocessingML markup and the library's
 * document model, in both directions: enums, colours, lengths in several units, percentages,
 * symbol characters and typed custom property values. Methods that read a markup string mostly
 * fall back to a default member or return null when the string is unknown or null. Many methods
 * that write a model value throw NotSupportedException, built by NotSupported, or
 * NotImplementedException when the value has no string. Several readers fold many markup names
 * onto one model value, so writing that value back gives one canonical name. The highlight colour,
 * field code and custom property tables are static readonly dictionaries, and the lookup tables
 * derived from them are built during type initialization. Nothing here modifies them, so the
 * methods are independent and can be called in any order.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using RalsaLin.Document.Tables;
using RalsaLin.Html;
using RalsaLin.OpenXmlPackaging;
using External.Fixed.Structure;

namespace RalsaLin.Document.OpenXml
{
	/// <summary>
	/// Being a static class lets ToColor, ToInlineCharacterType, ToTabStopAlignment,
	/// ToTabStopLeader and ToTabPositioningBase serve as extension methods on string; the other
	/// members are called through the class name.
	/// </summary>
	internal static class OpenXmlConvert
	{
		/// <summary>
		/// Six markup values all map to Justify, so reading "distribute" and writing it back yields
		/// "both". "right" and "end" give Right, while "start", "left", null and any unknown value
		/// fall to Left.
		/// </summary>
		public static HorizontalAlignment ToHorizontalAlignment(string value)
		{
			switch (value)
			{
				case "both":
				case "distribute":
				case "highKashida":
				case "lowKashida":
				case "mediumKashida":
				case "thaiDistribute":
					return HorizontalAlignment.Justify;
				case "center":
					return HorizontalAlignment.Center;
				case "right":
				case "end":
					return HorizontalAlignment.Right;
				default:
					return HorizontalAlignment.Left;
			}
		}

		/// <summary>
		/// Writes one string per alignment; Left, and any value other than Justify, Center and
		/// Right, becomes "left".
		/// </summary>
		public static string FromHorizontalAlignment(HorizontalAlignment horizontalAlignment)
		{
			switch (horizontalAlignment)
			{
				case RalsaLin.Document.HorizontalAlignment.Justify:
					return "both";
				case RalsaLin.Document.HorizontalAlignment.Center:
					return "center";
				case RalsaLin.Document.HorizontalAlignment.Right:
					return "right";
				default:
					return "left";
			}
		}

		/// <summary>
		/// The value 9 becomes BodyText; any other number n is cast to the member whose numeric
		/// value is n + 1, so 0 gives the member valued 1. Input is cast without a range check.
		/// </summary>
		public static OutlineLevel ToOutlineLevel(int value)
		{
			return value == 9 ? OutlineLevel.BodyText : (OutlineLevel)(value + 1);
		}

		/// <summary>
		/// Inverse of ToOutlineLevel: BodyText gives 9 and every other member gives its numeric
		/// value minus 1, so the member valued 1 is written back as 0.
		/// </summary>
		public static int FromOutlineLevel(OutlineLevel outlineLevel)
		{
			return outlineLevel == OutlineLevel.BodyText ? 9 : (int)outlineLevel - 1;
		}

		/// <summary>
		/// "atLeast" and "exact" map to their own rules; "auto", null and anything unrecognized all
		/// give Multiple.
		/// </summary>
		public static LineSpacingRule ToLineSpacingRule(string value)
		{
			switch (value)
			{
				case "atLeast":
					return LineSpacingRule.AtLeast;
				case "exact":
					return LineSpacingRule.Exactly;
				case "auto":
				default:
					return LineSpacingRule.Multiple;
			}
		}

		/// <summary>
		/// Multiple, and any member without its own case, is written as "auto", matching the
		/// reader's fallback.
		/// </summary>
		public static string FromLineSpacingRule(LineSpacingRule lineSpacingRule)
		{
			switch (lineSpacingRule)
			{
				case RalsaLin.Document.LineSpacingRule.AtLeast:
					return "atLeast";
				case RalsaLin.Document.LineSpacingRule.Exactly:
					return "exact";
				default:
					return "auto";
			}
		}

		/// <summary>
		/// Unlike ToSingleBorderType, an unknown name gives MultipleBorderTypes.None rather than
		/// null, and the names "between" and "bar" are not recognized here, so they also give None.
		/// "start" and "end" are read as Left and Right.
		/// </summary>
		public static MultipleBorderTypes ToMultipleBorderTypes(string value)
		{
			switch (value)
			{
				case "top":
					return MultipleBorderTypes.Top;
				case "left":
				case "start":
					return MultipleBorderTypes.Left;
				case "bottom":
					return MultipleBorderTypes.Bottom;
				case "right":
				case "end":
					return MultipleBorderTypes.Right;
				case "insideH":
					return MultipleBorderTypes.InsideHorizontal;
				case "insideV":
					return MultipleBorderTypes.InsideVertical;
				case "tl2br":
					return MultipleBorderTypes.DiagonalDown;
				case "tr2bl":
					return MultipleBorderTypes.DiagonalUp;
				default:
					return MultipleBorderTypes.None;
			}
		}

		/// <summary>
		/// Returns null for any name it does not know, so the caller can tell an unknown element
		/// from a known one. "between" reads as InsideHorizontal and "bar" as InsideVertical, which
		/// FromSingleBorderType reverses when its isParagraph flag is set.
		/// </summary>
		public static SingleBorderType? ToSingleBorderType(string value)
		{
			switch (value)
			{
				case "top":
					return SingleBorderType.Top;
				case "left":
				case "start":
					return SingleBorderType.Left;
				case "bottom":
					return SingleBorderType.Bottom;
				case "right":
				case "end":
					return SingleBorderType.Right;
				case "between":
				case "insideH":
					return SingleBorderType.InsideHorizontal;
				case "bar":
				case "insideV":
					return SingleBorderType.InsideVertical;
				case "tl2br":
					return SingleBorderType.DiagonalDown;
				case "tr2bl":
					return SingleBorderType.DiagonalUp;
				default:
					return null;
			}
		}

		/// <summary>
		/// Returns the qualified element name with the "w:" prefix, not the bare value. isParagraph
		/// matters only for the inside borders: InsideHorizontal gives "w:between" for a paragraph
		/// and "w:insideH" otherwise. A member outside the eight cases throws
		/// NotSupportedException.
		/// </summary>
		public static string FromSingleBorderType(SingleBorderType borderType, bool isParagraph)
		{
			switch (borderType)
			{
				case SingleBorderType.Top:
					return "w:top";
				case SingleBorderType.Left:
					return "w:left";
				case SingleBorderType.Bottom:
					return "w:bottom";
				case SingleBorderType.Right:
					return "w:right";
				case SingleBorderType.InsideHorizontal:
					return isParagraph ? "w:between" : "w:insideH";
				case SingleBorderType.InsideVertical:
					return isParagraph ? "w:bar" : "w:insideV";
				case SingleBorderType.DiagonalDown:
					return "w:tl2br";
				case SingleBorderType.DiagonalUp:
					return "w:tr2bl";
				default:
					throw NotSupported("SingleBorderType", borderType.ToString());
			}
		}

		/// <summary>
		/// isSupported is set to true first and cleared only in the default branch, which still
		/// returns Single, so an unknown style name yields Single with isSupported false. Several
		/// decorative styles collapse to Dotted or Dashed, so writing them back produces "dotted"
		/// or "dashed".
		/// </summary>
		public static BorderStyle ToBorderStyle(string value, bool isCell, out bool isSupported)
		{
			isSupported = true;
			switch (value)
			{
				case "nil":
					return BorderStyle.None;
				// For a cell, "none" becomes (BorderStyle)(-1), a value outside the named members,
				// so it stays distinct from "nil", which always gives None. FromBorderStyle maps
				// that same value back to "none". For other borders both strings give None.
				case "none":
					if (isCell)
						return (BorderStyle)(-1);
					else
						return BorderStyle.None;
				case "double":
					return BorderStyle.Double;
				case "thickThinLargeGap":
					return BorderStyle.ThickThinLargeGap;
				case "thickThinMediumGap":
					return BorderStyle.ThickThinMediumGap;
				case "thickThinSmallGap":
					return BorderStyle.ThickThinSmallGap;
				case "thinThickLargeGap":
					return BorderStyle.ThinThickLargeGap;
				case "thinThickMediumGap":
					return BorderStyle.ThinThickMediumGap;
				case "thinThickSmallGap":
					return BorderStyle.ThinThickSmallGap;
				case "thinThickThinLargeGap":
					return BorderStyle.ThinThickThinLargeGap;
				case "thinThickThinMediumGap":
					return BorderStyle.ThinThickThinMediumGap;
				case "thinThickThinSmallGap":
					return BorderStyle.ThinThickThinSmallGap;
				case "triple":
					return BorderStyle.Triple;
				case "basicBlackDots":
				case "basicBlackSquares":
				case "basicWhiteDots":
				case "basicWhiteSquares":
				case "couponCutoutDots":
				case "dotted":
					return BorderStyle.Dotted;
				case "basicBlackDashes":
				case "basicWhiteDashes":
				case "couponCutoutDashes":
				case "dashed":
					return BorderStyle.Dashed;
				case "dashSmallGap":
					return BorderStyle.DashSmallGap;
				case "dashDotStroked":
					return BorderStyle.DashDotStroked;
				case "dotDash":
					return BorderStyle.DotDash;
				case "dotDotDash":
					return BorderStyle.DotDotDash;
				case "wave":
					return BorderStyle.Wave;
				case "doubleWave":
					return BorderStyle.DoubleWave;
				case "outset":
					return BorderStyle.Outset;
				case "inset":
					return BorderStyle.Inset;
				case "threeDEmboss":
					return BorderStyle.Emboss3D;
				case "threeDEngrave":
					return BorderStyle.Engrave3D;
				case "single":
					return BorderStyle.Single;
				default:
					isSupported = false;
					return BorderStyle.Single;
			}
		}

		/// <summary>
		/// Inverse of ToBorderStyle for the named styles. Single is written as "single", and so is
		/// any value without a case, including a style read with isSupported false.
		/// </summary>
		public static string FromBorderStyle(BorderStyle value)
		{
			switch (value)
			{
				case BorderStyle.Dashed:
					return "dashed";
				case BorderStyle.DashSmallGap:
					return "dashSmallGap";
				case BorderStyle.DashDotStroked:
					return "dashDotStroked";
				case BorderStyle.DotDash:
					return "dotDash";
				case BorderStyle.DotDotDash:
					return "dotDotDash";
				case BorderStyle.Dotted:
					return "dotted";
				case BorderStyle.Double:
					return "double";
				case BorderStyle.DoubleWave:
					return "doubleWave";
				// None is written as "nil" and the cast -1 as "none", so a cell border read as
				// "none" round-trips unchanged.
				case BorderStyle.None:
					return "nil";
				case (BorderStyle)(-1):
					return "none";
				case BorderStyle.Triple:
					return "triple";
				case BorderStyle.Wave:
					return "wave";
				case BorderStyle.Outset:
					return "outset";
				case BorderStyle.Inset:
					return "inset";
				case BorderStyle.ThickThinLargeGap:
					return "thickThinLargeGap";
				case BorderStyle.ThickThinMediumGap:
					return "thickThinMediumGap";
				case BorderStyle.ThickThinSmallGap:
					return "thickThinSmallGap";
				case BorderStyle.ThinThickLargeGap:
					return "thinThickLargeGap";
				case BorderStyle.ThinThickMediumGap:
					return "thinThickMediumGap";
				case BorderStyle.ThinThickSmallGap:
					return "thinThickSmallGap";
				case BorderStyle.ThinThickThinLargeGap:
					return "thinThickThinLargeGap";
				case BorderStyle.ThinThickThinMediumGap:
					return "thinThickThinMediumGap";
				case BorderStyle.ThinThickThinSmallGap:
					return "thinThickThinSmallGap";
				case BorderStyle.Emboss3D:
					return "threeDEmboss";
				case BorderStyle.Engrave3D:
					return "threeDEngrave";
				default:
					return "single";
			}
		}

		/// <summary>
		/// The input is normalized before matching. Null passes through the conditional access and
		/// gives Color.Empty. Otherwise the string is uppercased and its leading '#' characters
		/// removed, so "#ff8000" becomes "FF8000" and parses as red 255, green 128, blue 0. "auto",
		/// in any case, gives Color.Auto only when supportAuto is true, and Color.Empty otherwise.
		/// </summary>
		public static Color ToColor(this string value, bool supportAuto = false)
		{
			value = value?.ToUpperInvariant().TrimStart('#');
			if (value == null)
				return Color.Empty;

			if (value.Equals("AUTO"))
			{
				return supportAuto ? Color.Auto : Color.Empty;
			}

			// Any length other than six goes to the lenient parser. A six-character string is
			// parsed as three hex pairs, and byte.Parse throws FormatException if any pair is not
			// hex.
			if (value.Length != 6)
			{
				return ParseInvalidColorValue(value);
			}

			byte r = GetColorComponent(value, 0);
			byte g = GetColorComponent(value, 2);
			byte b = GetColorComponent(value, 4);

			return new Color(r, g, b);
		}

		/// <summary>
		/// Receives the value already uppercased and stripped of '#'. It tries, in order, a
		/// six-digit value followed by whitespace, a three-digit short form, and a named colour
		/// from HtmlUtility.Colors; anything else gives Color.Empty.
		/// </summary>
		private static Color ParseInvalidColorValue(string value)
		{
			// Some generators append extra text after the colour value, separated by whitespace.
			// We can safely use first 6 symbols, because color value has fixed length.
			if (value.Length > 6 && char.IsWhiteSpace(value[6]))
			{
				// Only the first six characters are parsed, so "00FF00 extra" gives green 255; a
				// non-hex character among those six still makes byte.Parse throw.
				value = value.Substring(0, 6);
				byte r = GetColorComponent(value, 0);
				byte g = GetColorComponent(value, 2);
				byte b = GetColorComponent(value, 4);
				return new Color(r, g, b);
			}

			// The three-character form is accepted on its own or followed by whitespace and
			// further text.
			const byte MIN_COLOR_LENGTH = 3;
			if (value.Length == MIN_COLOR_LENGTH || value.Length > MIN_COLOR_LENGTH && char.IsWhiteSpace(value[MIN_COLOR_LENGTH]))
			{
				// Each digit is doubled to form its byte, so "F0A" gives red 0xFF, green 0x00 and
				// blue 0xAA. If any of the three is not a hex digit, the code falls through to the
				// named-colour lookup.
				if (System.Uri.IsHexDigit(value[0]) && System.Uri.IsHexDigit(value[1]) && System.Uri.IsHexDigit(value[2]))
				{
					return new Color(byte.Parse(new string(new char[] { value[0], value[0] }), NumberStyles.HexNumber, CultureInfo.InvariantCulture),
					byte.Parse(new string(new char[] { value[1], value[1] }), NumberStyles.HexNumber, CultureInfo.InvariantCulture),
					byte.Parse(new string(new char[] { value[2], value[2] }), NumberStyles.HexNumber, CultureInfo.InvariantCulture));
				}
			}

			// The lookup key is the whole uppercased string, including any trailing text after
			// whitespace.
			if (HtmlUtility.Colors.TryGetValue(value, out int color))
			{
				return new Color(color);
			}

			return Color.Empty;
		}

		/// <summary>
		/// Passes supportAuto as true, so both Auto and Empty become "auto".
		/// </summary>
		public static string FromColor(Color color)
		{
			return FromColor(color, true);
		}

		/// <summary>
		/// When supportAuto is false, Auto and Empty get no special case and are written from their
		/// R, G and B bytes like any other colour. Each component is formatted as two uppercase hex
		/// digits with no '#', so red 255, green 128, blue 0 gives "FF8000".
		/// </summary>
		public static string FromColor(Color color, bool supportAuto)
		{
			return supportAuto && (color.IsAuto || color.IsEmpty)
				? "auto"
				: $"{color.R:X2}{color.G:X2}{color.B:X2}";
		}

		/// <summary>
		/// Reads the two characters starting at position as one hex byte under the invariant
		/// culture; both callers pass a string of at least six characters, with positions 0, 2 and
		/// 4.
		/// </summary>
		private static byte GetColorComponent(string hexColor, int position)
		{
			return byte.Parse(hexColor.Substring(position, 2), NumberStyles.HexNumber, CultureInfo.InvariantCulture);
		}

		/// <summary>
		/// Returns null for unrecognized names, including null input, so the caller can tell them
		/// apart from an explicit "none". Heavy and long variants fold into their base pattern:
		/// "dashLongHeavy" reads as Dashed and is written back as "dash", and "thick" reads as
		/// Single.
		/// </summary>
		public static UnderlineType? ToUnderlineType(string value)
		{
			switch (value)
			{
				case "single":
				case "thick":
					return UnderlineType.Single;
				case "words":
					return UnderlineType.UnderlineNonSpaceCharactersOnly;
				case "double":
					return UnderlineType.Double;
				case "dotted":
				case "dottedHeavy":
					return UnderlineType.Dotted;
				case "dash":
				case "dashedHeavy":
				case "dashLong":
				case "dashLongHeavy":
					return UnderlineType.Dashed;
				case "dotDash":
				case "dashDotHeavy":
					return UnderlineType.DotDash;
				case "dotDotDash":
				case "dashDotDotHeavy":
					return UnderlineType.DotDotDash;
				case "wave":
				case "wavyHeavy":
					return UnderlineType.Wave;
				case "wavyDouble":
					return UnderlineType.DoubleWave;
				case "none":
					return UnderlineType.None;
				default:
					return null;
			}
		}

		/// <summary>
		/// Writes one name per type; a member without a case throws the exception built by
		/// NotSupported.
		/// </summary>
		public static string FromUnderlineType(UnderlineType underlineType)
		{
			switch (underlineType)
			{
				case UnderlineType.Single:
					return "single";
				case UnderlineType.UnderlineNonSpaceCharactersOnly:
					return "words";
				case UnderlineType.Double:
					return "double";
				case UnderlineType.Dotted:
					return "dotted";
				case UnderlineType.Dashed:
					return "dash";
				case UnderlineType.DotDash:
					return "dotDash";
				case UnderlineType.DotDotDash:
					return "dotDotDash";
				case UnderlineType.Wave:
					return "wave";
				case UnderlineType.DoubleWave:
					return "wavyDouble";
				case UnderlineType.None:
					return "none";
				default:
					throw NotSupported("UnderlineType", underlineType.ToString());
			}
		}

		/// <summary>
		/// Maps the type attribute of a break to a special character. Only "column" and "page" are
		/// recognized; everything else, null included, is a line break.
		/// </summary>
		public static SpecialCharacterType ToInlineCharacterType(this string value)
		{
			switch (value)
			{
				case "column":
					return SpecialCharacterType.ColumnBreak;
				case "page":
					return SpecialCharacterType.PageBreak;
				default:
					return SpecialCharacterType.LineBreak;
			}
		}

		/// <summary>
		/// LineBreak is written as "textWrapping", which ToInlineCharacterType maps back to
		/// LineBreak through its default branch.
		/// </summary>
		public static string FromInlineCharacterTypeToBreakType(SpecialCharacterType breakType)
		{
			switch (breakType)
			{
				case SpecialCharacterType.PageBreak:
					return "page";
				case SpecialCharacterType.ColumnBreak:
					return "column";
				case SpecialCharacterType.LineBreak:
					return "textWrapping";
				default:
					throw NotSupported("BreakType", breakType.ToString());
			}
		}

		/// <summary>
		/// Only the exact string "landscape" gives Landscape; anything else, null included, is
		/// Portrait.
		/// </summary>
		public static Orientation ToOrientation(string value)
		{
			return value == "landscape" ? Orientation.Landscape : Orientation.Portrait;
		}

		public static string FromOrientation(Orientation value)
		{
			return value == Orientation.Landscape ? "landscape" : "portrait";
		}

		/// <summary>
		/// "newPage", null and unknown values all give NewPage.
		/// </summary>
		public static LineNumberRestartSetting ToLineNumberRestartSetting(string value)
		{
			switch (value)
			{
				case "continuous":
					return LineNumberRestartSetting.Continuous;
				case "newSection":
					return LineNumberRestartSetting.NewSection;
				case "newPage":
				default:
					return LineNumberRestartSetting.NewPage;
			}
		}

		/// <summary>
		/// Only Continuous and NewSection have a string here. NewPage and any other value throw
		/// NotImplementedException, so callers may pass only those two.
		/// </summary>
		public static string FromLineNumberRestartSetting(LineNumberRestartSetting value)
		{
			switch (value)
			{
				case LineNumberRestartSetting.Continuous:
					return "continuous";
				case LineNumberRestartSetting.NewSection:
					return "newSection";
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Unknown values and null give Hyphen.
		/// </summary>
		public static ChapterSeparatorType ToChapterSeparatorType(string value)
		{
			switch (value)
			{
				case "period":
					return ChapterSeparatorType.Period;
				case "colon":
					return ChapterSeparatorType.Colon;
				case "emDash":
					return ChapterSeparatorType.EmDash;
				case "enDash":
					return ChapterSeparatorType.EnDash;
				default:
					return ChapterSeparatorType.Hyphen;
			}
		}

		/// <summary>
		/// Hyphen has no case here and, like any other unlisted value, throws
		/// NotImplementedException.
		/// </summary>
		public static string FromChapterSeparatorType(ChapterSeparatorType value)
		{
			switch (value)
			{
				case ChapterSeparatorType.Period:
					return "period";
				case ChapterSeparatorType.Colon:
					return "colon";
				case ChapterSeparatorType.EmDash:
					return "emDash";
				case ChapterSeparatorType.EnDash:
					return "enDash";
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Pairs each named highlight colour with its markup name, with Color.Empty standing for
		/// "none" and Color.Auto for "auto". Both the colours and the names must stay distinct: a
		/// repeated colour makes the initializer's Add throw, and a repeated name makes the
		/// ToDictionary call below throw during type initialization.
		/// </summary>
		private static readonly IDictionary<Color, string> fromHighlightColorMap = new Dictionary<Color, string>()
		{
			{ Color.Auto, "auto" },
			{ Color.Black, "black" },
			{ Color.Blue, "blue" },
			{ Color.Cyan, "cyan" },
			{ Color.DarkBlue, "darkBlue" },
			{ Color.DarkCyan, "darkCyan" },
			{ Color.DarkGray, "darkGray" },
			{ Color.DarkGreen, "darkGreen" },
			{ Color.DarkMagenta, "darkMagenta" },
			{ Color.DarkRed, "darkRed" },
			{ Color.DarkYellow, "darkYellow" },
			{ Color.Green, "green" },
			{ Color.LightGray, "lightGray" },
			{ Color.Magenta, "magenta" },
			{ Color.Empty, "none" },
			{ Color.Red, "red" },
			{ Color.White, "white" },
			{ Color.Yellow, "yellow" },
		};

		/// <summary>
		/// Built once from fromHighlightColorMap by swapping keys and values. It uses the default
		/// case-sensitive string comparer, so "red" is found and "Red" is not.
		/// </summary>
		private static readonly IDictionary<string, Color> toHighlightColorMap = fromHighlightColorMap
			.ToDictionary(pair => pair.Value, pair => pair.Key);

		/// <summary>
		/// A name absent from the table throws NotSupportedException rather than returning a
		/// default.
		/// </summary>
		public static Color ToHighlightColor(string value)
		{
			if (toHighlightColorMap.TryGetValue(value, out Color color))
				return color;
			throw NotSupported("highlight color", value);
		}

		/// <summary>
		/// Only colours equal to a key of the table are found; any other RGB colour throws
		/// NotSupportedException.
		/// </summary>
		public static string FromHighlightColor(Color highlightColor)
		{
			if (fromHighlightColorMap.TryGetValue(highlightColor, out string result))
				return result;

			throw NotSupported("HighlightColor", highlightColor.ToString());
		}

		/// <summary>
		/// "text" and every unknown value both give Column, so the default branch repeats the
		/// "text" case.
		/// </summary>
		public static HorizontalPositionAnchor ToHorizontalPositionAnchor(string value)
		{
			switch (value)
			{
				case "margin":
					return HorizontalPositionAnchor.Margin;
				case "text":
					return HorizontalPositionAnchor.Column;
				case "page":
					return HorizontalPositionAnchor.Page;
				default:
					return HorizontalPositionAnchor.Column;
			}
		}

		/// <summary>
		/// Column is written as "text", matching the reader; any other unlisted value throws
		/// NotImplementedException.
		/// </summary>
		public static string FromHorizontalPositionAnchor(HorizontalPositionAnchor anchor)
		{
			switch (anchor)
			{
				case HorizontalPositionAnchor.Margin:
					return "margin";
				case HorizontalPositionAnchor.Column:
					return "text";
				case HorizontalPositionAnchor.Page:
					return "page";
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Named positions return their type, and "start" and "end" are read as Left and Right.
		/// Anything else, including null or a numeric offset, gives Absolute.
		/// </summary>
		public static HorizontalPositionType ToHorizontalPositionType(string value)
		{
			switch (value)
			{
				case "center":
					return HorizontalPositionType.Center;
				case "inside":
					return HorizontalPositionType.Inside;
				case "left":
				case "start":
					return HorizontalPositionType.Left;
				case "outside":
					return HorizontalPositionType.Outside;
				case "right":
				case "end":
					return HorizontalPositionType.Right;
				default:
					return HorizontalPositionType.Absolute;
			}
		}

		/// <summary>
		/// Absolute has no name here and throws NotImplementedException, so callers may pass only
		/// the five named types.
		/// </summary>
		public static string FromHorizontalPositionType(HorizontalPositionType positionType)
		{
			switch (positionType)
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
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Unlike the horizontal reader, an unknown value falls back to Margin rather than to
		/// Paragraph, the member that "text" gives.
		/// </summary>
		public static VerticalPositionAnchor ToVerticalPositionAnchor(string value)
		{
			switch (value)
			{
				case "margin":
					return VerticalPositionAnchor.Margin;
				case "text":
					return VerticalPositionAnchor.Paragraph;
				case "page":
					return VerticalPositionAnchor.Page;
				default:
					return VerticalPositionAnchor.Margin;
			}
		}

		/// <summary>
		/// Paragraph is written as "text"; other unlisted values throw NotImplementedException.
		/// </summary>
		public static string FromVerticalPositionAnchor(VerticalPositionAnchor anchor)
		{
			switch (anchor)
			{
				case VerticalPositionAnchor.Margin:
					return "margin";
				case VerticalPositionAnchor.Paragraph:
					return "text";
				case VerticalPositionAnchor.Page:
					return "page";
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Unknown values and null give Absolute.
		/// </summary>
		public static VerticalPositionType ToVerticalPositionType(string value)
		{
			switch (value)
			{
				case "bottom":
					return VerticalPositionType.Bottom;
				case "center":
					return VerticalPositionType.Center;
				case "inside":
					return VerticalPositionType.Inside;
				case "outside":
					return VerticalPositionType.Outside;
				case "top":
					return VerticalPositionType.Top;
				default:
					return VerticalPositionType.Absolute;
			}
		}

		/// <summary>
		/// Absolute and any other unlisted value throw NotImplementedException.
		/// </summary>
		public static string FromVerticalPositionType(VerticalPositionType positionType)
		{
			switch (positionType)
			{
				case VerticalPositionType.Bottom:
					return "bottom";
				case VerticalPositionType.Center:
					return "center";
				case VerticalPositionType.Inside:
					return "inside";
				case VerticalPositionType.Outside:
					return "outside";
				case VerticalPositionType.Top:
					return "top";
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// "dxa" maps to the member named Point and "pct" to Percentage; every other string,
		/// including "nil" and null, gives Auto.
		/// </summary>
		public static RalsaLin.Document.Tables.TableWidthUnit ToTableWidthUnit(string value)
		{
			switch (value)
			{
				case "dxa":
					return Document.Tables.TableWidthUnit.Point;
				case "pct":
					return Document.Tables.TableWidthUnit.Percentage;
				default:
					return Document.Tables.TableWidthUnit.Auto;
			}
		}

		/// <summary>
		/// Writes "auto", "pct" or "dxa"; other values throw NotSupportedException.
		/// </summary>
		public static string FromTableWidthUnit(RalsaLin.Document.Tables.TableWidthUnit unit)
		{
			switch (unit)
			{
				case Document.Tables.TableWidthUnit.Auto:
					return "auto";
				case Document.Tables.TableWidthUnit.Percentage:
					return "pct";
				case Document.Tables.TableWidthUnit.Point:
					return "dxa";
				default:
					throw NotSupported("TableWidthUnit", unit.ToString());
			}
		}

		/// <summary>
		/// Unknown values and null give AtLeast, the same as "atLeast".
		/// </summary>
		public static RalsaLin.Document.Tables.TableRowHeightRule ToTableRowHeightRule(string value)
		{
			switch (value)
			{
				case "atLeast":
					return Document.Tables.TableRowHeightRule.AtLeast;
				case "exact":
					return Document.Tables.TableRowHeightRule.Exact;
				case "auto":
					return Document.Tables.TableRowHeightRule.Auto;
				default:
					return Document.Tables.TableRowHeightRule.AtLeast;
			}
		}

		public static string FromTableRowHeightRule(RalsaLin.Document.Tables.TableRowHeightRule heightRule)
		{
			switch (heightRule)
			{
				case Document.Tables.TableRowHeightRule.AtLeast:
					return "atLeast";
				case Document.Tables.TableRowHeightRule.Exact:
					return "exact";
				case Document.Tables.TableRowHeightRule.Auto:
					return "auto";
				default:
					throw NotSupported("TableRowHeightRule", heightRule.ToString());
			}
		}

		/// <summary>
		/// Several direction names collapse onto one member, so writing back loses detail: "lrV"
		/// reads as TopToBottom and is written as "tbRl". Anything unlisted, "lrTb" included, gives
		/// LeftToRight.
		/// </summary>
		public static RalsaLin.Document.Tables.TableCellTextDirection ToTableCellTextDirection(string value)
		{
			switch (value)
			{
				case "lrV":
				case "rl":
				case "rlV":
				case "tbRl":
					return Document.Tables.TableCellTextDirection.TopToBottom;
				case "lr":
				case "btLr":
					return Document.Tables.TableCellTextDirection.BottomToTop;
				case "tbRlV":
					return Document.Tables.TableCellTextDirection.TopToBottomEastAsian;
				case "tbLrV":
					return Document.Tables.TableCellTextDirection.TopToBottomEastAsianLeft;
				default:
					return Document.Tables.TableCellTextDirection.LeftToRight;
			}
		}

		/// <summary>
		/// LeftToRight is written as "lrTb", which ToTableCellTextDirection reads back through its
		/// default branch.
		/// </summary>
		public static string FromTableCellTextDirection(RalsaLin.Document.Tables.TableCellTextDirection textDirection)
		{
			switch (textDirection)
			{
				case Document.Tables.TableCellTextDirection.TopToBottom:
					return "tbRl";
				case Document.Tables.TableCellTextDirection.BottomToTop:
					return "btLr";
				case Document.Tables.TableCellTextDirection.LeftToRight:
					return "lrTb";
				case Document.Tables.TableCellTextDirection.TopToBottomEastAsian:
					return "tbRlV";
				case Document.Tables.TableCellTextDirection.TopToBottomEastAsianLeft:
					return "tbLrV";
				default:
					throw NotSupported("TableCellTextDirection", textDirection.ToString());
			}
		}

		/// <summary>
		/// Unknown values and null give Top.
		/// </summary>
		public static VerticalAlignment ToVerticalAlignment(string value)
		{
			switch (value)
			{
				case "bottom":
					return VerticalAlignment.Bottom;
				case "center":
					return VerticalAlignment.Center;
				default:
					return VerticalAlignment.Top;
			}
		}

		/// <summary>
		/// Top is written explicitly; any value beyond the three throws NotImplementedException.
		/// </summary>
		public static string FromVerticalAlignment(VerticalAlignment verticalAlignment)
		{
			switch (verticalAlignment)
			{
				case VerticalAlignment.Bottom:
					return "bottom";
				case VerticalAlignment.Center:
					return "center";
				case VerticalAlignment.Top:
					return "top";
				default:
					throw new NotImplementedException();
			}
		}

		/// <summary>
		/// Keys are matched with OrdinalIgnoreCase, so "page", "Page" and "PAGE" all give
		/// FieldType.Page. The formula field is keyed by "=". Each FieldType appears once, which
		/// the reverse map below needs because ToDictionary throws on a repeated key.
		/// </summary>
		private static readonly IDictionary<string, FieldType> toFieldTypeMap = new Dictionary<string, FieldType>(StringComparer.OrdinalIgnoreCase)
		{
			{ "CREATEDATE", FieldType.CreateDate },
			{ "DATE", FieldType.Date },
			{ "EDITTIME", FieldType.EditTime },
			{ "PRINTDATE", FieldType.PrintDate },
			{ "SAVEDATE", FieldType.SaveDate },
			{ "TIME", FieldType.Time },
			{ "COMPARE", FieldType.Compare },
			{ "DOCVARIABLE", FieldType.DocVariable },
			{ "GOTOBUTTON", FieldType.GoToButton },
			{ "IF", FieldType.If },
			{ "MACROBUTTON", FieldType.MacroButton },
			{ "PRINT", FieldType.Print },
			{ "AUTHOR", FieldType.Author },
			{ "COMMENTS", FieldType.Comments },
			{ "DOCPROPERTY", FieldType.DocProperty },
			{ "FILENAME", FieldType.FileName },
			{ "FILESIZE", FieldType.FileSize },
			{ "INFO", FieldType.Info },
			{ "KEYWORDS", FieldType.Keywords },
			{ "LASTSAVEDBY", FieldType.LastSavedBy },
			{ "NUMCHARS", FieldType.NumChars },
			{ "NUMPAGES", FieldType.NumPages },
			{ "NUMWORDS", FieldType.NumWords },
			{ "SUBJECT", FieldType.Subject },
			{ "TEMPLATE", FieldType.Template },
			{ "TITLE", FieldType.Title },
			{ "=", FieldType.Formula },
			{ "ADVANCE", FieldType.Advance },
			{ "EQ", FieldType.Eq },
			{ "SYMBOL", FieldType.Symbol },
			{ "INDEX", FieldType.Index },
			{ "RD", FieldType.RD },
			{ "TA", FieldType.TA },
			{ "TC", FieldType.TC },
			{ "TOA", FieldType.TOA },
			{ "TOC", FieldType.TOC },
			{ "XE", FieldType.XE },
			{ "AUTOTEXT", FieldType.AutoText },
			{ "AUTOTEXTLIST", FieldType.AutoTextList },
			{ "BIBLIOGRAPHY", FieldType.Bibliography },
			{ "CITATION", FieldType.Citation },
			{ "HYPERLINK", FieldType.Hyperlink },
			{ "INCLUDEPICTURE", FieldType.IncludePicture },
			{ "INCLUDETEXT", FieldType.IncludeText },
			{ "LINK", FieldType.Link },
			{ "NOTEREF", FieldType.NoteRef },
			{ "PAGEREF", FieldType.PageRef },
			{ "QUOTE", FieldType.Quote },
			{ "REF", FieldType.Ref },
			{ "STYLEREF", FieldType.StyleRef },
			{ "ADDRESSBLOCK", FieldType.AddressBlock },
			{ "ASK", FieldType.Ask },
			{ "DATABASE", FieldType.Database },
			{ "FILLIN", FieldType.FillIn },
			{ "GREETINGLINE", FieldType.GreetingLine },
			{ "MERGEFIELD", FieldType.MergeField },
			{ "MERGEREC", FieldType.MergeRec },
			{ "MERGESEQ", FieldType.MergeSeq },
			{ "NEXT", FieldType.Next },
			{ "NEXTIF", FieldType.NextIf },
			{ "SET", FieldType.Set },
			{ "SKIPIF", FieldType.SkipIf },
			{ "AUTONUM", FieldType.AutoNum },
			{ "AUTONUMLGL", FieldType.AutoNumLgl },
			{ "AUTONUMOUT", FieldType.AutoNumOut },
			{ "BARCODE", FieldType.BarCode },
			{ "LISTNUM", FieldType.ListNum },
			{ "PAGE", FieldType.Page },
			{ "REVNUM", FieldType.RevNum },
			{ "SECTION", FieldType.Section },
			{ "SECTIONPAGES", FieldType.SectionPages },
			{ "SEQ", FieldType.Seq },
			{ "USERADDRESS", FieldType.UserAddress },
			{ "USERINITIALS", FieldType.UserInitials },
			{ "USERNAME", FieldType.UserName },
			{ "FORMCHECKBOX", FieldType.FormCheckBox },
			{ "FORMDROPDOWN", FieldType.FormDropDown },
			{ "FORMTEXT", FieldType.FormText },
			{ "DISPLAYBARCODE", FieldType.DisplayBarcode },
			{ "MERGEBARCODE", FieldType.MergeBarcode },
		};

		/// <summary>
		/// Swaps keys and values, so written field codes always come out in the uppercase spelling
		/// listed above; FieldType.MergeField gives "MERGEFIELD".
		/// </summary>
		private static readonly IDictionary<FieldType, string> fromFieldTypeMap = toFieldTypeMap.ToDictionary(pair => pair.Value, pair => pair.Key);

		/// <summary>
		/// A code missing from the table gives FieldType.Unknown instead of throwing, but a null
		/// argument still makes the dictionary lookup throw ArgumentNullException.
		/// </summary>
		public static FieldType ToFieldType(string value)
		{
			if (!toFieldTypeMap.TryGetValue(value, out var fieldType))
				fieldType = FieldType.Unknown;
			return fieldType;
		}

		/// <summary>
		/// FieldType.Unknown and any member without a code throw NotSupportedException.
		/// </summary>
		public static string FromFieldType(FieldType fieldType)
		{
			if (fromFieldTypeMap.TryGetValue(fieldType, out string result))
				return result;

			throw NotSupported("FieldType", fieldType.ToString());
		}

		/// <summary>
		/// Reads a header or footer type attribute. isHeader chooses the header or footer family,
		/// so (false, "even") gives FooterEven, and an unknown value gives the Default member of
		/// the chosen family.
		/// </summary>
		public static HeaderFooterType FromHeaderFooterType(bool isHeader, string value)
		{
			switch (value)
			{
				case "first":
					return isHeader ? HeaderFooterType.HeaderFirst : HeaderFooterType.FooterFirst;
				case "even":
					return isHeader ? HeaderFooterType.HeaderEven : HeaderFooterType.FooterEven;
				default:
					return isHeader ? HeaderFooterType.HeaderDefault : HeaderFooterType.FooterDefault;
			}
		}

		/// <summary>
		/// Writes the type attribute and drops the header or footer distinction, so HeaderEven and
		/// FooterEven both give "even", and every member other than the first and even ones gives
		/// "default".
		/// </summary>
		public static string ToHeaderFooterType(HeaderFooterType value)
		{
			switch (value)
			{
				case HeaderFooterType.HeaderFirst:
				case HeaderFooterType.FooterFirst:
					return "first";
				case HeaderFooterType.HeaderEven:
				case HeaderFooterType.FooterEven:
					return "even";
				default:
					return "default";
			}
		}

		/// <summary>
		/// Unlike most readers here, an unknown value throws NotSupportedException instead of
		/// falling back. "clear" reads as None and "num" as List.
		/// </summary>
		public static TabStopAlignment ToTabStopAlignment(this string value)
		{
			switch (value)
			{
				case "bar":
					return TabStopAlignment.Bar;
				case "center":
					return TabStopAlignment.Center;
				case "clear":
					return TabStopAlignment.None;
				case "decimal":
					return TabStopAlignment.Decimal;
				case "left":
				case "start":
					return TabStopAlignment.Left;
				case "num":
					return TabStopAlignment.List;
				case "right":
				case "end":
					return TabStopAlignment.Right;
				default:
					throw NotSupported("Custom Tab Stop Type", value);
			}
		}

		/// <summary>
		/// Writes the inverse names; Left and Right come out as "left" and "right" even when they
		/// were read from "start" or "end".
		/// </summary>
		public static string FromTabStopAlignment(TabStopAlignment alignment)
		{
			switch (alignment)
			{
				case TabStopAlignment.Bar:
					return "bar";
				case TabStopAlignment.Center:
					return "center";
				case TabStopAlignment.None:
					return "clear";
				case TabStopAlignment.Decimal:
					return "decimal";
				case TabStopAlignment.Left:
					return "left";
				case TabStopAlignment.List:
					return "num";
				case TabStopAlignment.Right:
					return "right";
				default:
					throw NotSupported("TabStopAlignment", alignment.ToString());
			}
		}

		/// <summary>
		/// "heavy" folds into Underscore and "middleDot" into Dot, so they are written back as
		/// "underscore" and "dot". An unknown leader throws NotSupportedException.
		/// </summary>
		public static TabStopLeader ToTabStopLeader(this string value)
		{
			switch (value)
			{
				case "dot":
					return TabStopLeader.Dot;
				case "heavy":
					return TabStopLeader.Underscore;
				case "hyphen":
					return TabStopLeader.Hyphen;
				case "middleDot":
					return TabStopLeader.Dot;
				case "none":
					return TabStopLeader.None;
				case "underscore":
					return TabStopLeader.Underscore;
				default:
					throw NotSupported("Custom Tab Stop Leader Character", value);
			}
		}

		/// <summary>
		/// Only four leaders have names; any other member throws NotSupportedException.
		/// </summary>
		public static string FromTabStopLeader(TabStopLeader leader)
		{
			switch (leader)
			{
				case TabStopLeader.Dot:
					return "dot";
				case TabStopLeader.Hyphen:
					return "hyphen";
				case TabStopLeader.None:
					return "none";
				case TabStopLeader.Underscore:
					return "underscore";
				default:
					throw NotSupported("TabStopLeader", leader.ToString());
			}
		}

		/// <summary>
		/// Accepts only "margin" and "indent"; anything else, null included, throws
		/// NotSupportedException.
		/// </summary>
		public static TabPositioningBase ToTabPositioningBase(this string value)
		{
			switch (value)
			{
				case "margin":
					return TabPositioningBase.Margin;
				case "indent":
					return TabPositioningBase.Indent;
				default:
					throw NotSupported("TabPositioningBase", value);
			}
		}

		/// <summary>
		/// The inverse of ToTabPositioningBase; a value outside the two members throws.
		/// </summary>
		public static string FromTabPositioningBase(TabPositioningBase value)
		{
			switch (value)
			{
				case TabPositioningBase.Margin:
					return "margin";
				case TabPositioningBase.Indent:
					return "indent";
				default:
					throw NotSupported("TabPositioningBase", value.ToString());
			}
		}

		/// <summary>
		/// Takes the local element name from the core properties without its prefix, so "creator"
		/// gives Author and "description" gives Comments. Names it does not know give null.
		/// </summary>
		public static BuiltInDocumentProperty? FromCoreBuiltInDocumentProperty(string value)
		{
			switch (value)
			{
				case "title":
					return BuiltInDocumentProperty.Title;
				case "subject":
					return BuiltInDocumentProperty.Subject;
				case "creator":
					return BuiltInDocumentProperty.Author;
				case "keywords":
					return BuiltInDocumentProperty.Keywords;
				case "description":
					return BuiltInDocumentProperty.Comments;
				case "lastModifiedBy":
					return BuiltInDocumentProperty.LastSavedBy;
				case "category":
					return BuiltInDocumentProperty.Category;
				case "contentStatus":
					return BuiltInDocumentProperty.Status;
				case "created":
					return BuiltInDocumentProperty.DateContentCreated;
				case "modified":
					return BuiltInDocumentProperty.DateLastSaved;
				case "lastPrinted":
					return BuiltInDocumentProperty.DateLastPrinted;
				default:
					return null;
			}
		}

		/// <summary>
		/// Returns the prefixed element name, so Author becomes "dc:creator" and DateLastSaved
		/// "dcterms:modified"; the reader above matches only the part after the colon. Properties
		/// with no case here, such as the four application ones, give null.
		/// </summary>
		public static string ToCoreBuiltInDocumentProperty(BuiltInDocumentProperty value)
		{
			switch (value)
			{
				case BuiltInDocumentProperty.Title:
					return "dc:title";
				case BuiltInDocumentProperty.Subject:
					return "dc:subject";
				case BuiltInDocumentProperty.Author:
					return "dc:creator";
				case BuiltInDocumentProperty.Keywords:
					return "cp:keywords";
				case BuiltInDocumentProperty.Comments:
					return "dc:description";
				case BuiltInDocumentProperty.LastSavedBy:
					return "cp:lastModifiedBy";
				case BuiltInDocumentProperty.Category:
					return "cp:category";
				case BuiltInDocumentProperty.Status:
					return "cp:contentStatus";
				case BuiltInDocumentProperty.DateContentCreated:
					return "dcterms:created";
				case BuiltInDocumentProperty.DateLastSaved:
					return "dcterms:modified";
				case BuiltInDocumentProperty.DateLastPrinted:
					return "cp:lastPrinted";
				default:
					return null;
			}
		}

		/// <summary>
		/// Matches element names case-sensitively; other names give null.
		/// </summary>
		public static BuiltInDocumentProperty? FromAppBuiltInDocumentProperty(string value)
		{
			switch (value)
			{
				case "Manager":
					return BuiltInDocumentProperty.Manager;
				case "Company":
					return BuiltInDocumentProperty.Company;
				case "HyperlinkBase":
					return BuiltInDocumentProperty.HyperlinkBase;
				case "Application":
					return BuiltInDocumentProperty.Application;
				default:
					return null;
			}
		}

		/// <summary>
		/// Writes the same four names back; every other property gives null, which lets the caller
		/// tell which properties belong to this group.
		/// </summary>
		public static string ToAppBuiltInDocumentProperty(BuiltInDocumentProperty value)
		{
			switch (value)
			{
				case BuiltInDocumentProperty.Manager:
					return "Manager";
				case BuiltInDocumentProperty.Company:
					return "Company";
				case BuiltInDocumentProperty.HyperlinkBase:
					return "HyperlinkBase";
				case BuiltInDocumentProperty.Application:
					return "Application";
				default:
					return null;
			}
		}

		/// <summary>
		/// Unknown values and null give ViewType.None.
		/// </summary>
		public static ViewType FromViewType(string value)
		{
			switch (value)
			{
				case "print":
					return ViewType.Print;
				case "outline":
					return ViewType.Outline;
				case "masterPages":
					return ViewType.MasterPages;
				case "web":
					return ViewType.Web;
				case "normal":
					return ViewType.Normal;
				default:
					return ViewType.None;
			}
		}

		/// <summary>
		/// Shares its name with the reader above and is told apart by its parameter type. None and
		/// unlisted values give null.
		/// </summary>
		public static string FromViewType(ViewType value)
		{
			switch (value)
			{
				case ViewType.Print:
					return "print";
				case ViewType.Outline:
					return "outline";
				case ViewType.MasterPages:
					return "masterPages";
				case ViewType.Web:
					return "web";
				case ViewType.Normal:
					return "normal";
				default:
					return null;
			}
		}

		/// <summary>
		/// Describes one custom property value type: the bare type name used as a lookup key, the
		/// CLR type it maps to, and delegates that choose the element name, parse text and format a
		/// value.
		/// </summary>
		private sealed class CustomPropertyMetadata
		{
			public string Name { get; private set; }
			public Type ClrType { get; private set; }
			public Func<object, string> ToName { get; private set; }
			public Func<string, object> Parse { get; private set; }
			/// <summary>
			/// This property hides object.ToString, so a call such as metadata.ToString(value)
			/// invokes the stored delegate, not the inherited method.
			/// </summary>
			public Func<object, string> ToString { get; private set; }

			public CustomPropertyMetadata(string name, Type clrType, Func<object, string> toName, Func<string, object> parse,
				Func<object, string> toString)
			{
				Name = name;
				ClrType = clrType;
				ToName = toName;
				Parse = parse;
				ToString = toString;
			}
		}

		/// <summary>
		/// Lists the five supported custom property types. Two lookup tables are built from it, one
		/// keyed by Name and one by ClrType, so both must stay unique here or ToDictionary throws
		/// during type initialization.
		/// </summary>
		private static readonly IList<CustomPropertyMetadata> customPropertyMetadataSet = new[]
		{
			new CustomPropertyMetadata("bool", typeof(Boolean),
				item => "vt:bool",
				value => ValueConvert.Parse<Boolean>(value),
				item => item.ToString().ToLowerInvariant()),
			new CustomPropertyMetadata("filetime", typeof(DateTime),
				item => "vt:filetime",
				value => DateTime.ParseExact(value, new[] { "yyyy-MM-ddTHH:mm:ssZ", "yyyy-MM-ddTHH:mm:ss.fffZ", "yyyy-MM-ddTHH:mm:ss" }, CultureInfo.InvariantCulture, DateTimeStyles.AssumeUniversal),
				item =>
				{
					// The value is converted to UTC and written to whole seconds with a 'Z'
					// suffix, so milliseconds are dropped. The parser accepts that format, the
					// same with milliseconds, and one without a zone, which AssumeUniversal takes
					// as UTC.
					var date = (DateTime)item;
					date = date.ToUniversalTime();
					return date.ToString("yyyy-MM-ddTHH:mm:ssZ", CultureInfo.InvariantCulture);
				}),
			new CustomPropertyMetadata("lpwstr", typeof(String),
				item => "vt:lpwstr",
				value => value,
				item => item.ToString()),
			new CustomPropertyMetadata("i4", typeof(Int32),
				item => (int)item >= 0 ? "vt:i4" : "vt:r8",
				value => int.Parse(value, CultureInfo.InvariantCulture),
				item => ((int)item).ToString(CultureInfo.InvariantCulture)),
			new CustomPropertyMetadata("r8", typeof(Double),
				item => "vt:r8",
				value => double.Parse(value, CultureInfo.InvariantCulture),
				item => ((double)item).ToString(CultureInfo.InvariantCulture)),
		};

		/// <summary>
		/// Keyed by Name, which has no "vt:" prefix, so FromCustomProperty expects "i4" rather than
		/// "vt:i4".
		/// </summary>
		private static readonly IDictionary<string, CustomPropertyMetadata> toCustomPropertyMetadataMap = customPropertyMetadataSet
			.ToDictionary(item => item.Name);

		/// <summary>
		/// Keyed by the exact runtime type, so a value is found only if its GetType() is one of the
		/// five listed types; a long or a float is not.
		/// </summary>
		private static readonly IDictionary<Type, CustomPropertyMetadata> fromCustomPropertyMetadataMap = customPropertyMetadataSet
			.ToDictionary(item => item.ClrType);

		/// <summary>
		/// An unknown type name gives null. For a known name whose content does not parse, the
		/// parser's exception escapes, so "i4" with "abc" throws FormatException from int.Parse.
		/// </summary>
		public static object FromCustomProperty(string xmlTypeName, string content)
		{
			if (!toCustomPropertyMetadataMap.TryGetValue(xmlTypeName, out var metadata))
				return null;
			return metadata.Parse(content);
		}

		public static void ToCustomProperty(object value, out string xmlTypeName, out string content)
		{
			// A value whose type is not in the table throws InvalidOperationException; a null
			// value fails earlier, at the GetType call.
			if (!fromCustomPropertyMetadataMap.TryGetValue(value.GetType(), out var metadata))
				throw new InvalidOperationException();

			// The element name can depend on the value: an int of 0 or more gives "vt:i4", while a
			// negative one such as -5 gives "vt:r8" with content "-5".
			xmlTypeName = metadata.ToName(value);
			content = metadata.ToString(value);
		}

		/// <summary>
		/// Unknown values and null give NewPage.
		/// </summary>
		public static SectionStart ToSectionStart(string value)
		{
			switch (value)
			{
				case "continuous":
					return SectionStart.Continuous;
				case "evenPage":
					return SectionStart.EvenPage;
				case "oddPage":
					return SectionStart.OddPage;
				default:
					return SectionStart.NewPage;
			}
		}

		/// <summary>
		/// NewPage and unlisted values give null rather than a string.
		/// </summary>
		public static string FromSectionStart(SectionStart value)
		{
			switch (value)
			{
				case SectionStart.Continuous:
					return "continuous";
				case SectionStart.EvenPage:
					return "evenPage";
				case SectionStart.OddPage:
					return "oddPage";
				default:
					return null;
			}
		}

		/// <summary>
		/// Unknown values and null give Default.
		/// </summary>
		public static DocumentGridType ToDocumentGridType(string value)
		{
			switch (value)
			{
				case "lines":
					return DocumentGridType.Lines;
				case "linesAndChars":
					return DocumentGridType.LinesAndChars;
				case "snapToChars":
					return DocumentGridType.SnapToChars;
				default:
					return DocumentGridType.Default;
			}
		}

		/// <summary>
		/// Default, and any unlisted value, is written as "default".
		/// </summary>
		public static string FromDocumentGridType(DocumentGridType value)
		{
			switch (value)
			{
				case DocumentGridType.Lines:
					return "lines";
				case DocumentGridType.LinesAndChars:
					return "linesAndChars";
				case DocumentGridType.SnapToChars:
					return "snapToChars";
				default:
					return "default";
			}
		}

		/// <summary>
		/// Unknown values and null give RegularText, and so does "regular", which has no case of
		/// its own.
		/// </summary>
		public static FormTextType ToFormTextType(string value)
		{
			switch (value)
			{
				case "number":
					return FormTextType.Number;
				case "date":
					return FormTextType.Date;
				case "currentDate":
					return FormTextType.CurrentDate;
				case "currentTime":
					return FormTextType.CurrentTime;
				case "calculated":
					return FormTextType.Calculation;
				default:
					return FormTextType.RegularText;
			}
		}

		/// <summary>
		/// RegularText is written as "regular"; other unlisted members throw NotSupportedException.
		/// </summary>
		public static string FromFormTextType(FormTextType value)
		{
			switch (value)
			{
				case FormTextType.Number:
					return "number";
				case FormTextType.Date:
					return "date";
				case FormTextType.CurrentDate:
					return "currentDate";
				case FormTextType.CurrentTime:
					return "currentTime";
				case FormTextType.Calculation:
					return "calculated";
				case FormTextType.RegularText:
					return "regular";
				default:
					throw NotSupported("form text type", value.ToString());
			}
		}

		/// <summary>
		/// "readOnly" maps to NoChanges and "forms" to FillingForms; anything else, including
		/// "none", gives None.
		/// </summary>
		public static EditingRestrictionType ToEditingRestrictionType(string value)
		{
			switch (value)
			{
				case "comments":
					return EditingRestrictionType.Comments;
				case "forms":
					return EditingRestrictionType.FillingForms;
				case "readOnly":
					return EditingRestrictionType.NoChanges;
				case "trackedChanges":
					return EditingRestrictionType.TrackedChanges;
				default:
					return EditingRestrictionType.None;
			}
		}

		/// <summary>
		/// None is written as "none", which the reader maps back to None through its default
		/// branch.
		/// </summary>
		public static string FromEditingRestrictionType(EditingRestrictionType value)
		{
			switch (value)
			{
				case EditingRestrictionType.Comments:
					return "comments";
				case EditingRestrictionType.FillingForms:
					return "forms";
				case EditingRestrictionType.NoChanges:
					return "readOnly";
				case EditingRestrictionType.TrackedChanges:
					return "trackedChanges";
				case EditingRestrictionType.None:
					return "none";
				default:
					throw NotSupported("editing restriction type", value.ToString());
			}
		}

		/// <summary>
		/// "continuous", unknown values and null all give Continuous.
		/// </summary>
		public static NoteNumbering ToNoteNumbering(string value)
		{
			switch (value)
			{
				case "eachPage":
					return NoteNumbering.RestartEachPage;
				case "eachSect":
					return NoteNumbering.RestartEachSection;
				default:
					return NoteNumbering.Continuous;
			}
		}

		/// <summary>
		/// Writes the three numbering modes; any other value throws NotSupportedException.
		/// </summary>
		public static string FromNoteNumbering(NoteNumbering value)
		{
			switch (value)
			{
				case NoteNumbering.Continuous:
					return "continuous";
				case NoteNumbering.RestartEachPage:
					return "eachPage";
				case NoteNumbering.RestartEachSection:
					return "eachSect";
				default:
					throw NotSupported("note numbering", value.ToString());
			}
		}

		/// <summary>
		/// Anything unlisted, including "beneathText", gives BelowText, and FromNoteLocation writes
		/// BelowText as "beneathText", so the pair round-trips.
		/// </summary>
		public static NoteLocation ToNoteLocation(string value)
		{
			switch (value)
			{
				case "docEnd":
					return NoteLocation.EndOfDocument;
				case "pageBottom":
					return NoteLocation.BottomOfPage;
				case "sectEnd":
					return NoteLocation.EndOfSection;
				default:
					return NoteLocation.BelowText;
			}
		}

		public static string FromNoteLocation(NoteLocation value)
		{
			switch (value)
			{
				case NoteLocation.BelowText:
					return "beneathText";
				case NoteLocation.EndOfDocument:
					return "docEnd";
				case NoteLocation.BottomOfPage:
					return "pageBottom";
				case NoteLocation.EndOfSection:
					return "sectEnd";
				default:
					throw NotSupported("note location", value.ToString());
			}
		}

		/// <summary>
		/// "none" and "notBeside" both give TopAndBottom; "auto" and anything else give Square.
		/// </summary>
		public static TextWrappingStyle ToFrameTextWrappingStyle(string value)
		{
			switch (value)
			{
				case "none":
				case "notBeside":
					return TextWrappingStyle.TopAndBottom;
				case "tight":
					return TextWrappingStyle.Tight;
				case "through":
					return TextWrappingStyle.Through;
				case "auto":
				default:
					return TextWrappingStyle.Square;
			}
		}

		/// <summary>
		/// Returns null for an unknown hint, so it can be told apart from an explicit "default".
		/// </summary>
		public static StyleImplementation.FontHint? ToFontHint(string value)
		{
			switch (value)
			{
				case "eastAsia":
					return StyleImplementation.FontHint.EastAsia;
				case "cs":
					return StyleImplementation.FontHint.ComplexScript;
				case "default":
					return StyleImplementation.FontHint.Default;
				default:
					return null;
			}
		}

		/// <summary>
		/// Default and any unlisted hint give "default".
		/// </summary>
		public static string FromFontHint(StyleImplementation.FontHint value)
		{
			switch (value)
			{
				case StyleImplementation.FontHint.EastAsia:
					return "eastAsia";
				case StyleImplementation.FontHint.ComplexScript:
					return "cs";
				default:
					return "default";
			}
		}

		/// <summary>
		/// "date", null and unknown values give Date.
		/// </summary>
		public static RalsaLin.Document.CustomMarkups.DateStorageFormat ToDateStorageFormat(string value)
		{
			switch (value)
			{
				case "text":
					return RalsaLin.Document.CustomMarkups.DateStorageFormat.Text;
				case "dateTime":
					return RalsaLin.Document.CustomMarkups.DateStorageFormat.DateTime;
				case "date":
				default:
					return RalsaLin.Document.CustomMarkups.DateStorageFormat.Date;
			}
		}

		/// <summary>
		/// Date and any unlisted value are written as "date".
		/// </summary>
		public static string FromDateStorageFormat(RalsaLin.Document.CustomMarkups.DateStorageFormat value)
		{
			switch (value)
			{
				case RalsaLin.Document.CustomMarkups.DateStorageFormat.Text:
					return "text";
				case RalsaLin.Document.CustomMarkups.DateStorageFormat.DateTime:
					return "dateTime";
				case RalsaLin.Document.CustomMarkups.DateStorageFormat.Date:
				default:
					return "date";
			}
		}

		/// <summary>
		/// Unknown values and null give Gregorian; "none" is recognized as its own member.
		/// </summary>
		public static CustomMarkups.CalendarType ToCalendarType(string value)
		{
			switch (value)
			{
				case "gregorian":
					return CustomMarkups.CalendarType.Gregorian;
				case "gregorianUs":
					return CustomMarkups.CalendarType.GregorianEnglish;
				case "gregorianMeFrench":
					return CustomMarkups.CalendarType.GregorianMiddleEastFrench;
				case "gregorianArabic":
					return CustomMarkups.CalendarType.GregorianArabic;
				case "hijri":
					return CustomMarkups.CalendarType.Hijri;
				case "hebrew":
					return CustomMarkups.CalendarType.Hebrew;
				case "taiwan":
					return CustomMarkups.CalendarType.Taiwan;
				case "japan":
					return CustomMarkups.CalendarType.Japan;
				case "thai":
					return CustomMarkups.CalendarType.Thai;
				case "korea":
					return CustomMarkups.CalendarType.Korean;
				case "saka":
					return CustomMarkups.CalendarType.Saka;
				case "gregorianXlitEnglish":
					return CustomMarkups.CalendarType.GregorianTransliteratedEnglish;
				case "gregorianXlitFrench":
					return CustomMarkups.CalendarType.GregorianTransliteratedFrench;
				case "none":
					return CustomMarkups.CalendarType.None;
				default:
					return CustomMarkups.CalendarType.Gregorian;
			}
		}

		/// <summary>
		/// Maps each member back to its reader name; an unlisted value falls to "gregorian".
		/// </summary>
		public static string FromCalendarType(CustomMarkups.CalendarType value)
		{
			switch (value)
			{
				case CustomMarkups.CalendarType.Gregorian:
					return "gregorian";
				case CustomMarkups.CalendarType.GregorianEnglish:
					return "gregorianUs";
				case CustomMarkups.CalendarType.GregorianMiddleEastFrench:
					return "gregorianMeFrench";
				case CustomMarkups.CalendarType.GregorianArabic:
					return "gregorianArabic";
				case CustomMarkups.CalendarType.Hijri:
					return "hijri";
				case CustomMarkups.CalendarType.Hebrew:
					return "hebrew";
				case CustomMarkups.CalendarType.Taiwan:
					return "taiwan";
				case CustomMarkups.CalendarType.Japan:
					return "japan";
				case CustomMarkups.CalendarType.Thai:
					return "thai";
				case CustomMarkups.CalendarType.Korean:
					return "korea";
				case CustomMarkups.CalendarType.Saka:
					return "saka";
				case CustomMarkups.CalendarType.GregorianTransliteratedEnglish:
					return "gregorianXlitEnglish";
				case CustomMarkups.CalendarType.GregorianTransliteratedFrench:
					return "gregorianXlitFrench";
				case CustomMarkups.CalendarType.None:
					return "none";
				default:
					return "gregorian";
			}
		}

		/// <summary>
		/// Returns element names for the four revision kinds; any other kind throws
		/// InvalidOperationException.
		/// </summary>
		public static string FromRevisionType(Tracking.RevisionType revisionType)
		{
			switch (revisionType)
			{
				case Tracking.RevisionType.Delete:
					return "del";
				case Tracking.RevisionType.Insert:
					return "ins";
				case Tracking.RevisionType.MoveFrom:
					return "moveFrom";
				case Tracking.RevisionType.MoveTo:
					return "moveTo";
				default:
					throw new InvalidOperationException();
			}
		}

		/// <summary>
		/// "both" reads as Justify; unknown values and null give Top.
		/// </summary>
		public static PageVerticalAlignment ToPageVerticalAlignment(string value)
		{
			switch (value)
			{
				case "center":
					return PageVerticalAlignment.Center;
				case "both":
					return PageVerticalAlignment.Justify;
				case "bottom":
					return PageVerticalAlignment.Bottom;
				default:
					return PageVerticalAlignment.Top;
			}
		}

		/// <summary>
		/// Top and any unlisted value are written as "top".
		/// </summary>
		public static string FromPageVerticalAlignment(PageVerticalAlignment value)
		{
			switch (value)
			{
				case PageVerticalAlignment.Center:
					return "center";
				case PageVerticalAlignment.Justify:
					return "both";
				case PageVerticalAlignment.Bottom:
					return "bottom";
				default:
					return "top";
			}
		}

		/// <summary>
		/// Picks one of four element names: (true, true) gives "moveFromRangeStart" and (false,
		/// false) gives "moveToRangeEnd".
		/// </summary>
		public static string FromMoveRangeAttributes(bool isStart, bool isFrom)
		{
			if (isFrom)
			{
				return isStart ? "moveFromRangeStart" : "moveFromRangeEnd";
			}
			return isStart ? "moveToRangeStart" : "moveToRangeEnd";
		}

		/// <summary>
		/// Turns a symbol's hex code into a one-character string; null, empty or non-hex input
		/// gives an empty string.
		/// </summary>
		public static string SymbolCharToString(string symbolChar, string fontName)
		{
			if (string.IsNullOrEmpty(symbolChar))
				return string.Empty;

			// AllowHexSpecifier parses the digits as hex with no "0x" prefix, so "F028" gives
			// 0xF028.
			if (int.TryParse(symbolChar, NumberStyles.AllowHexSpecifier, CultureInfo.InvariantCulture, out int charCode))
			{
				// A four-digit code starting with F is used as it stands. Otherwise, when the font
				// name is Wingdings in any case, the code is shifted up by 0xF000, so "28" gives
				// 0x28 + 0xF000 = 0xF028, the same character as the four-digit form.
				if (symbolChar.Length != 4 || !symbolChar.StartsWith("F", StringComparison.OrdinalIgnoreCase))
				{
					if (fontName?.ToUpperInvariant() == "WINGDINGS")
						charCode += 0xF000;
				}

				// The code is cast to a single UTF-16 char.
				return new string((char)charCode, 1);
			}

			return string.Empty;
		}

		/// <summary>
		/// Strips one trailing '%' and divides by 100, so "50%" and "50" both give 0.5. Null or
		/// empty gives 0, and other text makes double.Parse throw FormatException.
		/// </summary>
		public static double FromPercent(string percent)
		{
			if (string.IsNullOrEmpty(percent))
				return 0;

			if (percent.EndsWith("%"))
				percent = percent.Substring(0, percent.Length - 1);

			double pctValue = double.Parse(percent, CultureInfo.InvariantCulture);

			return (pctValue / 100);
		}

		/// <summary>
		/// A value ending in '%' is read as a percentage, as above; a plain number is divided by
		/// denominator, so "2500" with 5000 gives 0.5.
		/// </summary>
		public static double FromPercent(string percent, double denominator)
		{
			if (string.IsNullOrEmpty(percent))
				return 0;

			return percent.EndsWith("%")
				? FromPercent(percent)
				: ValueConvert.Parse<double>(percent) / denominator;
		}

		/// <summary>
		/// Returns the exception instead of throwing it, so callers write throw NotSupported(...)
		/// and a switch branch still ends in a throw.
		/// </summary>
		public static NotSupportedException NotSupported(string valueType, string value)
		{
			return new NotSupportedException(Messages.NotSupportedOpenXmlValue(valueType, value));
		}

		/// <summary>
		/// Uses the full name of T as the value type in the message.
		/// </summary>
		public static NotSupportedException NotSupported<T>(string value)
		{
			return NotSupported(typeof(T).FullName, value);
		}

		/// <summary>
		/// Formats value through its ToString before building the message.
		/// </summary>
		public static NotSupportedException NotSupported<T>(T value)
		{
			return NotSupported<T>(value.ToString());
		}

		public static double ToTwip(string length, LengthUnit defaultUnit)
		{
			return ToLength(length, defaultUnit, LengthUnit.Twip);
		}

		public static double ToPoints(string length, LengthUnit defaultUnit)
		{
			return ToLength(length, defaultUnit, LengthUnit.Point);
		}

		/// <summary>
		/// The throwing form of TryToLength, used by ToTwip and ToPoints; its ArgumentException
		/// message includes the rejected string.
		/// </summary>
		public static double ToLength(string length, LengthUnit defaultUnit, LengthUnit resultUnit)
		{
			if (TryToLength(length, defaultUnit, resultUnit, out var result))
				return result;
			throw new ArgumentException("The value couldn't be parsed as length: " + length);
		}

		public static bool TryToPoints(string length, LengthUnit defaultUnit, out double result)
		{
			return TryToLength(length, defaultUnit, LengthUnit.Point, out result);
		}

		/// <summary>
		/// A string longer than two characters is first tried as a number with a two-letter unit
		/// suffix, so "1.5cm" is read as 1.5 centimetres and converted to resultUnit. If that
		/// fails, the whole string is parsed as a number in defaultUnit, so "720" with Twip as the
		/// default unit is 720 twips, converted. Null or unparsable input gives NaN and false.
		/// </summary>
		public static bool TryToLength(string length, LengthUnit defaultUnit, LengthUnit resultUnit, out double result)
		{
			if (length == null)
			{
				result = double.NaN;
				return false;
			}

			// The length check keeps both Substring calls valid and leaves at least one character
			// for the number; a bare "pt" skips to the plain parse and fails.
			if (length.Length > 2)
			{
				var unit = ToLengthUnit(length.Substring(length.Length - 2));
				// NumberStyles.Float accepts surrounding whitespace, a sign, a decimal point and
				// an exponent, so "12 pt" and "-1e1mm" both parse.
				if (unit.HasValue && double.TryParse(length.Substring(0, length.Length - 2), NumberStyles.Float, CultureInfo.InvariantCulture, out double lengthValue))
				{
					result = LengthUnitConverter.Convert(lengthValue, unit.Value, resultUnit);
					return true;
				}
			}

			// A string with an unknown suffix, such as "12em", fails both parses and gives false.
			if (double.TryParse(length, NumberStyles.Float, CultureInfo.InvariantCulture, out double lengthWithDefaultUnit))
			{
				result = LengthUnitConverter.Convert(lengthWithDefaultUnit, defaultUnit, resultUnit);
				return true;
			}

			result = double.NaN;
			return false;
		}

		public static double ToPoints(string length, LengthUnit defaultUnit, double @default)
		{
			if (string.IsNullOrEmpty(length))
				return @default;

			if (TryToPoints(length, defaultUnit, out double result))
				return result;

			return @default;
		}

		/// <summary>
		/// Matches the suffix case-insensitively through ToUpperInvariant. An unrecognized suffix
		/// gives null, which sends TryToLength on to the plain-number parse.
		/// </summary>
		private static LengthUnit? ToLengthUnit(string value)
		{
			switch (value.ToUpperInvariant())
			{
				case "CM":
					return LengthUnit.Centimeter;
				case "MM":
					return LengthUnit.Millimeter;
				case "IN":
					return LengthUnit.Inch;
				case "PT":
					return LengthUnit.Point;
				case "PC":
					return LengthUnit.Pica;
				case "PX":
					return LengthUnit.Pixel;
			}

			return null;
		}
	}
}
