/*
 * Translates between the attribute and element strings of Open XML word-processing parts and the
 * library's own enums, colors, lengths and property values, in both directions. Most pairs are a
 * To method that reads a string into a model value and a From method that writes it back. Readers
 * mostly fall back to a default for unknown text, while writers throw NotSupportedException or
 * another exception for values they cannot express, so several read mappings are lossy and a round
 * trip can change the string. The lookup tables are static readonly fields built from one another
 * in declaration order, and there is no other state. Length, percent, color and symbol helpers
 * parse numeric text with the invariant culture.
 */
namespace RalsaLin.Office.Document.OpenXml {
  using System;
  using System.Collections.Generic;
  using System.Globalization;
  using System.Linq;
  using RalsaLin.Office.Document.CustomMarkups;
  using RalsaLin.Office.Document.Tables;
  using RalsaLin.Office.Document.Tracking;

  /// <summary>
  /// All members are static and the only state is the readonly lookup tables, so calls can come in
  /// any order. A duplicate key in any table initializer makes the first use of the class fail with
  /// a type initialization error.
  /// </summary>
  internal static class OpenXmlConvert {
    /// <summary>
    /// Several justification variants ("both", "distribute", the kashida names and
    /// "thaiDistribute") collapse into Justify. Any unlisted text, including "left", "start" and
    /// null, yields Left. Reading and writing back therefore turns, for example, "distribute" into
    /// "both".
    /// </summary>
    public static HorizontalAlignment ToHorizontalAlignment(string value) {
      switch (value) {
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
    /// Justify is written as "both". Left, and any value outside the listed cases, is written as
    /// "left".
    /// </summary>
    public static string FromHorizontalAlignment(HorizontalAlignment horizontalAlignment) {
      switch (horizontalAlignment) {
        case HorizontalAlignment.Right:
          return "right";
        case HorizontalAlignment.Center:
          return "center";
        case HorizontalAlignment.Justify:
          return "both";
        default:
          return "left";
      }
    }

    /// <summary>
    /// Stored level 9 means body text. Any other number is shifted up by one before the cast, so a
    /// stored 0 becomes the OutlineLevel whose numeric value is 1. There is no range check, so
    /// out-of-range numbers are cast as they are.
    /// </summary>
    public static OutlineLevel ToOutlineLevel(int value) => value == 9 ? OutlineLevel.BodyText : (OutlineLevel) (value + 1);

    /// <summary>
    /// Inverse of ToOutlineLevel. BodyText gives 9, and every other member gives its numeric value
    /// minus one, so the member with value 3 is written as 2.
    /// </summary>
    public static int FromOutlineLevel(OutlineLevel outlineLevel) => outlineLevel == OutlineLevel.BodyText ? 9 : (int) outlineLevel - 1;

    /// <summary>
    /// "auto" shares the branch with every unknown or missing rule and gives Multiple. Only
    /// "atLeast" and "exact" select a fixed-height rule.
    /// </summary>
    public static LineSpacingRule ToLineSpacingRule(string value) {
      switch (value) {
        case "atLeast":
          return LineSpacingRule.AtLeast;
        case "exact":
          return LineSpacingRule.Exactly;
        default:
        case "auto":
          return LineSpacingRule.Multiple;
      }
    }

    /// <summary>
    /// Multiple, and any unlisted rule, writes "auto".
    /// </summary>
    public static string FromLineSpacingRule(LineSpacingRule lineSpacingRule) {
      switch (lineSpacingRule) {
        case LineSpacingRule.Exactly:
          return "exact";
        case LineSpacingRule.AtLeast:
          return "atLeast";
        default:
          return "auto";
      }
    }

    /// <summary>
    /// Unknown names give the None member, whereas ToSingleBorderType returns null for them.
    /// "start" and "end" are accepted as synonyms for left and right. The paragraph-only names
    /// "between" and "bar" are not recognized here and also give None.
    /// </summary>
    public static MultipleBorderTypes ToMultipleBorderTypes(string value) {
      switch (value) {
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
    /// Unknown names give null rather than a default. The paragraph names "between" and "bar" fold
    /// into the same InsideHorizontal and InsideVertical members as the table names "insideH" and
    /// "insideV", which is why the writer needs the isParagraph flag to split them again.
    /// </summary>
    public static SingleBorderType? ToSingleBorderType(string value) {
      switch (value) {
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
    /// Unlike most From methods, this one returns a prefixed element name. The isParagraph flag
    /// chooses which inner-border vocabulary to write: InsideHorizontal becomes "w:between" on a
    /// paragraph but "w:insideH" otherwise. The other sides ignore the flag. Members not listed
    /// throw NotSupportedException.
    /// </summary>
    public static string FromSingleBorderType(SingleBorderType borderType, bool isParagraph) {
      switch (borderType) {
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
    /// isSupported starts true and is cleared only in the default branch, where the style falls
    /// back to Single. This lets callers tell a real "single" from an unrecognized name. "nil"
    /// gives None, and so does "none" outside cells. For cells, "none" gives the separate Cleared
    /// member so that FromBorderStyle writes "none" back instead of "nil". Art border names such as
    /// "basicBlackDots" or "couponCutoutDashes" reduce to Dotted or Dashed.
    /// </summary>
    public static BorderStyle ToBorderStyle(string value, bool isCell, out bool isSupported) {
      isSupported = true;
      switch (value) {
        case "nil":
          return BorderStyle.None;
        case "none":
          return isCell ? BorderStyle.Cleared : BorderStyle.None;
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
    /// Inverse of ToBorderStyle for the members it produces: None becomes "nil" and Cleared becomes
    /// "none". Single, and any unlisted member, writes "single". Styles read from art border names
    /// are written as plain "dotted" or "dashed", so those names are lost on a round trip.
    /// </summary>
    public static string FromBorderStyle(BorderStyle value) {
      switch (value) {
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
        case BorderStyle.None:
          return "nil";
        case BorderStyle.Cleared:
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
    /// The value is uppercased and stripped of leading '#' characters before matching, so "#ff8000"
    /// and "FF8000" read alike. null yields Empty. "auto" yields Auto only when supportAuto is set,
    /// and Empty otherwise. Exactly six characters are read as three hex pairs: "FF8000" gives R
    /// 255, G 128, B 0. A six-character value containing non-hex digits makes byte.Parse throw
    /// FormatException. Any other length goes to ParseInvalidColorValue.
    /// </summary>
    public static Color ToColor(string value, bool supportAuto) {
      value = value?.ToUpperInvariant().TrimStart('#');
      switch (value) {
        case "AUTO":
          return supportAuto ? Color.Auto : Color.Empty;
        case null:
          return Color.Empty;
      }
      // A six-character value is taken as RRGGBB with no further checks.
      if (value.Length != 6) {
        return ParseInvalidColorValue(value);
      }
      return new Color(
          GetColorComponent(value, 0),
          GetColorComponent(value, 2),
          GetColorComponent(value, 4));
    }

    /// <summary>
    /// Handles text that is not six characters long, in three steps taken in order. First, a longer
    /// value whose seventh character is whitespace is cut to six characters and parsed strictly as
    /// hex pairs, so non-hex digits there still throw. Second, a three-digit hex value is expanded
    /// by doubling each digit: "F0A" gives FF, 00, AA, which is 255, 0, 170. Last, the text is
    /// looked up as a color name, and a miss gives Empty.
    /// </summary>
    private static Color ParseInvalidColorValue(string value) {
      if (value.Length > 6 && char.IsWhiteSpace(value[6])) {
        value = value.Substring(0, 6);
        return new Color(
            GetColorComponent(value, 0),
            GetColorComponent(value, 2),
            GetColorComponent(value, 4));
      }

      if (value.Length == 3 || (value.Length > 3 && char.IsWhiteSpace(value[3]))) {
        // Only the first three characters are checked for hex. Given the whitespace condition
        // above, a value like "ABC XYZ" reads as the three-digit color "ABC".
        if (Uri.IsHexDigit(value[0]) && Uri.IsHexDigit(value[1]) && Uri.IsHexDigit(value[2])) {
          return new Color(
              byte.Parse(new string(new char[] { value[0], value[0] }), NumberStyles.HexNumber, CultureInfo.InvariantCulture),
              byte.Parse(new string(new char[] { value[1], value[1] }), NumberStyles.HexNumber, CultureInfo.InvariantCulture),
              byte.Parse(new string(new char[] { value[2], value[2] }), NumberStyles.HexNumber, CultureInfo.InvariantCulture));
        }
      }

      int color;
      // The key is the already uppercased text, so whether a name matches depends on how that
      // dictionary compares keys.
      if (Html.HtmlUtility.Colors.TryGetValue(value, out color)) {
        return new Color(color);
      }
      return Color.Empty;
    }

    /// <summary>
    /// Shorthand for FromColor(color, true), so Empty and Auto both write "auto".
    /// </summary>
    public static string FromColor(Color color) => FromColor(color, true);

    /// <summary>
    /// Writes six uppercase hex digits in the order R, G, B, so R 255, G 128, B 0 gives "FF8000".
    /// When supportAuto is false, Auto and Empty get no special case and are formatted from their
    /// channel values like any other color.
    /// </summary>
    public static string FromColor(Color color, bool supportAuto) => supportAuto && (color.IsAuto || color.IsEmpty)
              ? "auto"
              : string.Format(
                  CultureInfo.InvariantCulture,
                  "{0:X2}{1:X2}{2:X2}",
                  color.R,
                  color.G,
                  color.B);

    /// <summary>
    /// Parses the two hex characters starting at position. Callers pass 0, 2 and 4 for red, green
    /// and blue.
    /// </summary>
    private static byte GetColorComponent(string hexColor, int position) =>
        byte.Parse(hexColor.Substring(position, 2), NumberStyles.HexNumber, CultureInfo.InvariantCulture);

    /// <summary>
    /// Any unlisted name gives null, so the caller can tell an unknown style from an explicit
    /// "none". Heavy and long variants collapse onto the plain style: "dashLongHeavy" gives Dashed
    /// and "thick" gives Single. The weight is therefore lost when the value is written back.
    /// </summary>
    public static UnderlineType? ToUnderlineType(string value) {
      switch (value) {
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
      }
      return null;
    }

    /// <summary>
    /// Each style is written under its plain name, for example "dash" for Dashed and "wavyDouble"
    /// for DoubleWave. Any other member falls out of the switch and throws NotSupportedException.
    /// </summary>
    public static string FromUnderlineType(UnderlineType underlineType) {
      switch (underlineType) {
        case UnderlineType.None:
          return "none";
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
      }
      throw NotSupported("UnderlineType", underlineType.ToString());
    }

    /// <summary>
    /// Only "column" and "page" are told apart. "textWrapping", null and any other text become
    /// LineBreak.
    /// </summary>
    public static SpecialCharacterType ToInlineCharacterType(string value) {
      switch (value) {
        case "column":
          return SpecialCharacterType.ColumnBreak;
        case "page":
          return SpecialCharacterType.PageBreak;
        default:
          return SpecialCharacterType.LineBreak;
      }
    }

    /// <summary>
    /// LineBreak is written as "textWrapping", which ToInlineCharacterType reads back through its
    /// default branch. Other SpecialCharacterType members throw NotSupportedException.
    /// </summary>
    public static string FromInlineCharacterTypeToBreakType(SpecialCharacterType breakType) {
      switch (breakType) {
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
    /// Anything other than the exact lowercase "landscape", including null, reads as Portrait.
    /// </summary>
    public static Orientation ToOrientation(string value) => value != "landscape" ? Orientation.Portrait : Orientation.Landscape;

    public static string FromOrientation(Orientation value) => value == Orientation.Landscape ? "landscape" : "portrait";

    /// <summary>
    /// Unknown and missing values fall through to NewPage.
    /// </summary>
    public static LineNumberRestartSetting ToLineNumberRestartSetting(string value) {
      switch (value) {
        case "continuous":
          return LineNumberRestartSetting.Continuous;
        case "newSection":
          return LineNumberRestartSetting.NewSection;
        default:
          return LineNumberRestartSetting.NewPage;
      }
    }

    public static string FromLineNumberRestartSetting(LineNumberRestartSetting value) {
      switch (value) {
        case LineNumberRestartSetting.Continuous:
          return "continuous";
        case LineNumberRestartSetting.NewSection:
          return "newSection";
        default:
          throw new NotImplementedException();
      }
    }

    /// <summary>
    /// Any unlisted or missing separator reads as Hyphen, the same result as "hyphen".
    /// </summary>
    public static ChapterSeparatorType ToChapterSeparatorType(string value) {
      switch (value) {
        case "hyphen":
          return ChapterSeparatorType.Hyphen;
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

    public static string FromChapterSeparatorType(ChapterSeparatorType value) {
      switch (value) {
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
    /// Maps each supported highlight color to its name, with Auto and Empty as separate entries
    /// written as "auto" and "none". toHighlightColorMap is built from this field. Static
    /// initializers run in textual order, so this field must stay declared above that one.
    /// </summary>
    private static readonly IDictionary<Color, string> fromHighlightColorMap = new Dictionary<Color, string> {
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
    /// Built by swapping the pairs above. It relies on every name being distinct, because
    /// ToDictionary throws on a duplicate key. It uses the default comparer, so lookups are
    /// case-sensitive and "Yellow" is not found.
    /// </summary>
    private static readonly IDictionary<string, Color> toHighlightColorMap = fromHighlightColorMap.ToDictionary(pair => pair.Value, pair => pair.Key);

    /// <summary>
    /// Unlike most readers, an unknown highlight name throws NotSupportedException instead of
    /// falling back to a default.
    /// </summary>
    public static Color ToHighlightColor(string value) {
      Color highlightColor;
      if (toHighlightColorMap.TryGetValue(value, out highlightColor)) {
        return highlightColor;
      }
      throw NotSupported("highlight color", value);
    }

    /// <summary>
    /// Only the colors listed in fromHighlightColorMap can be written. Any other color throws
    /// NotSupportedException.
    /// </summary>
    public static string FromHighlightColor(Color highlightColor) {
      string text;
      if (fromHighlightColorMap.TryGetValue(highlightColor, out text)) {
        return text;
      }
      throw NotSupported("HighlightColor", highlightColor.ToString());
    }

    /// <summary>
    /// Here "text" means the text column. Unknown or missing values also give Column, so only
    /// "margin" and "page" select anything else.
    /// </summary>
    public static HorizontalPositionAnchor ToHorizontalPositionAnchor(string value) {
      switch (value) {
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

    public static string FromHorizontalPositionAnchor(HorizontalPositionAnchor anchor) {
      switch (anchor) {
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
    /// "start" and "end" read as Left and Right. An unlisted or missing value gives Absolute.
    /// </summary>
    public static HorizontalPositionType ToHorizontalPositionType(string value) {
      switch (value) {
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

    public static string FromHorizontalPositionType(HorizontalPositionType positionType) {
      switch (positionType) {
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
    /// The same "text" keyword that gives Column horizontally gives Paragraph vertically. Unknown
    /// or missing values default to Margin, unlike the horizontal default of Column.
    /// </summary>
    public static VerticalPositionAnchor ToVerticalPositionAnchor(string value) {
      switch (value) {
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

    public static string FromVerticalPositionAnchor(VerticalPositionAnchor anchor) {
      switch (anchor) {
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
    /// Unknown or missing values give Absolute, as in the horizontal reader.
    /// </summary>
    public static VerticalPositionType ToVerticalPositionType(string value) {
      switch (value) {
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

    public static string FromVerticalPositionType(VerticalPositionType positionType) {
      switch (positionType) {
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
    /// "dxa" is read as Point and written back as "dxa". "nil" and any other text give Auto.
    /// </summary>
    public static TableWidthUnit ToTableWidthUnit(string value) {
      switch (value) {
        case "dxa":
          return TableWidthUnit.Point;
        case "pct":
          return TableWidthUnit.Percentage;
        default:
          return TableWidthUnit.Auto;
      }
    }

    public static string FromTableWidthUnit(TableWidthUnit unit) {
      switch (unit) {
        case TableWidthUnit.Auto:
          return "auto";
        case TableWidthUnit.Percentage:
          return "pct";
        case TableWidthUnit.Point:
          return "dxa";
        default:
          throw NotSupported("TableWidthUnit", unit.ToString());
      }
    }

    /// <summary>
    /// Unknown or missing rules read as AtLeast, the same result as "atLeast".
    /// </summary>
    public static TableRowHeightRule ToTableRowHeightRule(string value) {
      switch (value) {
        case "atLeast":
          return TableRowHeightRule.AtLeast;
        case "exact":
          return TableRowHeightRule.Exact;
        case "auto":
          return TableRowHeightRule.Auto;
        default:
          return TableRowHeightRule.AtLeast;
      }
    }

    public static string FromTableRowHeightRule(TableRowHeightRule heightRule) {
      switch (heightRule) {
        case TableRowHeightRule.AtLeast:
          return "atLeast";
        case TableRowHeightRule.Exact:
          return "exact";
        case TableRowHeightRule.Auto:
          return "auto";
        default:
          throw NotSupported("TableRowHeightRule", heightRule.ToString());
      }
    }

    /// <summary>
    /// Several direction codes collapse onto a few members: "lrV", "rl", "rlV" and "tbRl" all give
    /// TopToBottom, and "lr" and "btLr" give BottomToTop. Everything else, including "lrTb" and
    /// null, gives LeftToRight. The writer uses one code per member, so "rl" comes back as "tbRl".
    /// </summary>
    public static TableCellTextDirection ToTableCellTextDirection(string value) {
      switch (value) {
        case "lrV":
        case "rl":
        case "rlV":
        case "tbRl":
          return TableCellTextDirection.TopToBottom;
        case "lr":
        case "btLr":
          return TableCellTextDirection.BottomToTop;
        case "tbRlV":
          return TableCellTextDirection.TopToBottomEastAsian;
        case "tbLrV":
          return TableCellTextDirection.TopToBottomEastAsianLeft;
        default:
          return TableCellTextDirection.LeftToRight;
      }
    }

    public static string FromTableCellTextDirection(TableCellTextDirection textDirection) {
      switch (textDirection) {
        case TableCellTextDirection.TopToBottom:
          return "tbRl";
        case TableCellTextDirection.BottomToTop:
          return "btLr";
        case TableCellTextDirection.LeftToRight:
          return "lrTb";
        case TableCellTextDirection.TopToBottomEastAsian:
          return "tbRlV";
        case TableCellTextDirection.TopToBottomEastAsianLeft:
          return "tbLrV";
        default:
          throw NotSupported("TableCellTextDirection", textDirection.ToString());
      }
    }

    /// <summary>
    /// Unknown or missing values, including "top", give Top.
    /// </summary>
    public static VerticalAlignment ToVerticalAlignment(string value) {
      switch (value) {
        case "bottom":
          return VerticalAlignment.Bottom;
        case "center":
          return VerticalAlignment.Center;
        default:
          return VerticalAlignment.Top;
      }
    }

    public static string FromVerticalAlignment(VerticalAlignment verticalAlignment) {
      switch (verticalAlignment) {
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
    /// The lookup ignores case through the map's OrdinalIgnoreCase comparer, so "page" and "PAGE"
    /// both give Page. Unknown keywords give FieldType.Unknown instead of throwing, but a null
    /// keyword makes the dictionary lookup throw ArgumentNullException.
    /// </summary>
    public static FieldType ToFieldType(string value) {
      FieldType result;
      return toFieldTypeMap.TryGetValue(value, out result) ? result : FieldType.Unknown;
    }

    /// <summary>
    /// Writes the uppercase keyword from the inverted map, so Date gives "DATE". FieldType.Unknown
    /// is not in the map, so a field that was read as unknown throws NotSupportedException here.
    /// </summary>
    public static string FromFieldType(FieldType fieldType) {
      string value;
      if (fromFieldTypeMap.TryGetValue(fieldType, out value)) {
        return value;
      }
      throw NotSupported("FieldType", fieldType.ToString());
    }

    /// <summary>
    /// Named the other way round from most pairs, because this one reads the type attribute.
    /// isHeader picks the header or the footer member. Anything other than "first" or "even", such
    /// as "default" or null, gives the default kind.
    /// </summary>
    public static HeaderFooterType FromHeaderFooterType(bool isHeader, string value) {
      switch (value) {
        case "first":
          return isHeader ? HeaderFooterType.HeaderFirst : HeaderFooterType.FooterFirst;
        case "even":
          return isHeader ? HeaderFooterType.HeaderEven : HeaderFooterType.FooterEven;
        default:
          return isHeader ? HeaderFooterType.HeaderDefault : HeaderFooterType.FooterDefault;
      }
    }

    /// <summary>
    /// Inverse of FromHeaderFooterType. Header and footer kinds share the same three names, so the
    /// result does not say which element is being written.
    /// </summary>
    public static string ToHeaderFooterType(HeaderFooterType value) {
      switch (value) {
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
    /// Unknown alignments throw NotSupportedException instead of defaulting. "clear" reads as None
    /// and "num" as List. "start" and "end" read as Left and Right.
    /// </summary>
    public static TabStopAlignment ToTabStopAlignment(string value) {
      switch (value) {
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

    public static string FromTabStopAlignment(TabStopAlignment alignment) {
      switch (alignment) {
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
    /// "middleDot" reads as Dot and "heavy" as Underscore, so they are written back as "dot" and
    /// "underscore". Unknown leaders throw NotSupportedException.
    /// </summary>
    public static TabStopLeader ToTabStopLeader(string value) {
      switch (value) {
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

    public static string FromTabStopLeader(TabStopLeader leader) {
      switch (leader) {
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
    /// Accepts only "margin" and "indent". Anything else throws NotSupportedException.
    /// </summary>
    public static TabPositioningBase ToTabPositioningBase(string value) {
      switch (value) {
        case "margin":
          return TabPositioningBase.Margin;
        case "indent":
          return TabPositioningBase.Indent;
        default:
          throw NotSupported("TabPositioningBase", value);
      }
    }

    public static string FromTabPositioningBase(TabPositioningBase value) {
      switch (value) {
        case TabPositioningBase.Margin:
          return "margin";
        case TabPositioningBase.Indent:
          return "indent";
        default:
          throw NotSupported("TabPositioningBase", value.ToString());
      }
    }

    /// <summary>
    /// Takes the local name of a core property element, without its prefix. Unknown names give
    /// null. "creator" maps to Author, "description" to Comments, and "lastModifiedBy" to
    /// LastSavedBy.
    /// </summary>
    public static BuiltInDocumentProperty? FromCoreBuiltInDocumentProperty(string value) {
      switch (value) {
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
      }
      return null;
    }

    /// <summary>
    /// Returns the prefixed element name (dc:, cp: or dcterms:), so it is not the exact inverse of
    /// FromCoreBuiltInDocumentProperty. Members not listed, such as Manager or Company, give null.
    /// </summary>
    public static string ToCoreBuiltInDocumentProperty(BuiltInDocumentProperty value) {
      switch (value) {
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
    /// These names carry no prefix and are the same on read and write. Unknown names give null.
    /// </summary>
    public static BuiltInDocumentProperty? FromAppBuiltInDocumentProperty(string value) {
      switch (value) {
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
    /// Members outside these four give null. Title is one example; ToCoreBuiltInDocumentProperty
    /// covers it instead.
    /// </summary>
    public static string ToAppBuiltInDocumentProperty(BuiltInDocumentProperty value) {
      switch (value) {
        case BuiltInDocumentProperty.Manager:
          return "Manager";
        case BuiltInDocumentProperty.Company:
          return "Company";
        case BuiltInDocumentProperty.HyperlinkBase:
          return "HyperlinkBase";
        case BuiltInDocumentProperty.Application:
          return "Application";
      }
      return null;
    }

    /// <summary>
    /// Both directions share the name FromViewType and differ only in parameter type. Unknown or
    /// missing text gives ViewType.None.
    /// </summary>
    public static ViewType FromViewType(string value) {
      switch (value) {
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
    /// None, and any unlisted view, writes null.
    /// </summary>
    public static string FromViewType(ViewType value) {
      switch (value) {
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
    /// Describes one custom property value type. Name is the unprefixed type element name used when
    /// reading. ClrType is the .NET type matched when writing. ToName chooses the prefixed element
    /// name for a given value. Parse and ToString convert between element text and the value.
    /// </summary>
    private sealed class CustomPropertyMetadata {
      public string Name { get; private set; }

      public Type ClrType { get; private set; }

      public Func<object, string> ToName { get; private set; }

      public Func<string, object> Parse { get; private set; }

      /// <summary>
      /// This property hides object.ToString. As a result, config.ToString(value) in
      /// ToCustomProperty invokes this delegate and not the inherited method.
      /// </summary>
      public Func<object, string> ToString { get; private set; }

      public CustomPropertyMetadata(string name, Type clrType, Func<object, string> toName, Func<string, object> parse, Func<object, string> toString) {
        Name = name;
        ClrType = clrType;
        ToName = toName;
        Parse = parse;
        ToString = toString;
      }
    }

    /// <summary>
    /// Each entry needs a distinct Name and a distinct ClrType, because both maps below are built
    /// with ToDictionary, which throws on duplicates. The maps are declared after this list so it
    /// is already set when they are built. The filetime parser accepts whole seconds with Z,
    /// milliseconds with Z, or no zone, and reads all three as UTC through AssumeUniversal.
    /// </summary>
    private static readonly IList<CustomPropertyMetadata> customPropertyMetadataSet = new CustomPropertyMetadata[]
    {
        new CustomPropertyMetadata(
            "bool",
            typeof(bool),
            item => "vt:bool",
            value => ValueConvert.Parse<bool>(value),
            item => item.ToString().ToLowerInvariant()),
        new CustomPropertyMetadata(
            "filetime",
            typeof(DateTime),
            item => "vt:filetime",
            value => DateTime.ParseExact(
                value, new[] { "yyyy-MM-ddTHH:mm:ssZ", "yyyy-MM-ddTHH:mm:ss.fffZ", "yyyy-MM-ddTHH:mm:ss" }, CultureInfo.InvariantCulture, DateTimeStyles.AssumeUniversal),
            item =>
            {
              var value = (DateTime)item;
              // Converts to UTC before formatting because the output format appends a literal Z.
              // Values whose Kind is Local or Unspecified are shifted from local time, and Utc
              // values are kept as they are.
              value = value.ToUniversalTime();
              // Only whole seconds are written, so milliseconds accepted by the second parse
              // format do not survive a round trip.
              return value.ToString("yyyy-MM-ddTHH:mm:ssZ", CultureInfo.InvariantCulture);
            }),
        new CustomPropertyMetadata(
            "lpwstr",
            typeof(string),
            item => "vt:lpwstr",
            value => value,
            item => item.ToString()),
        new CustomPropertyMetadata(
            "i4",
            typeof(int),
            item => ((int)item) >= 0 ? "vt:i4" : "vt:r8",
            value => int.Parse(value, CultureInfo.InvariantCulture),
            item => ((int)item).ToString(CultureInfo.InvariantCulture)),
        new CustomPropertyMetadata(
                "r8",
                typeof(double),
                item => "vt:r8",
                value => double.Parse(value, CultureInfo.InvariantCulture),
                item => ((double)item).ToString(CultureInfo.InvariantCulture))
    };

    /// <summary>
    /// Keyed by the unprefixed type name as it appears in the XML, such as "bool" or "lpwstr". It
    /// uses the default case-sensitive comparer.
    /// </summary>
    private static readonly IDictionary<string, CustomPropertyMetadata> toCustomPropertyMetadataMap =
        customPropertyMetadataSet.ToDictionary(item => item.Name);

    /// <summary>
    /// Keyed by exact runtime type and used only when writing.
    /// </summary>
    private static readonly IDictionary<Type, CustomPropertyMetadata> fromCustomPropertyMetadataMap =
        customPropertyMetadataSet.ToDictionary(item => item.ClrType);

    /// <summary>
    /// Type names outside the five known ones give null. For a known type, a parse failure
    /// propagates from that entry's parser: "abc" under "i4" throws from int.Parse.
    /// </summary>
    public static object FromCustomProperty(string xmlTypeName, string content) {
      CustomPropertyMetadata config;
      if (!toCustomPropertyMetadataMap.TryGetValue(xmlTypeName, out config)) {
        return null;
      }
      return config.Parse(content);
    }

    /// <summary>
    /// Matches the value's exact runtime type, not base types or convertible types, so a long,
    /// float or decimal is rejected with InvalidOperationException. A null value fails at GetType.
    /// On success, both out values are set before returning.
    /// </summary>
    public static void ToCustomProperty(object value, out string xmlTypeName, out string content) {
      CustomPropertyMetadata config;
      if (fromCustomPropertyMetadataMap.TryGetValue(value.GetType(), out config)) {
        xmlTypeName = config.ToName(value);
        content = config.ToString(value);
        return;
      }
      throw new InvalidOperationException();
    }

    /// <summary>
    /// Unknown or missing values, "nextPage" among them, give NewPage.
    /// </summary>
    public static SectionStart ToSectionStart(string value) {
      switch (value) {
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
    /// NewPage and any unlisted member give null, so the caller gets no string for the default
    /// start.
    /// </summary>
    public static string FromSectionStart(SectionStart value) {
      switch (value) {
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
    /// Unknown or missing text gives Default. FromDocumentGridType writes that member back as
    /// "default".
    /// </summary>
    public static DocumentGridType ToDocumentGridType(string value) {
      switch (value) {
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

    public static string FromDocumentGridType(DocumentGridType value) {
      switch (value) {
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
    /// "calculated" reads as Calculation. Anything else, including "regular", gives RegularText.
    /// </summary>
    public static FormTextType ToFormTextType(string value) {
      switch (value) {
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
    /// Every listed member has a name, with RegularText written as "regular". Values outside the
    /// enum's listed members throw NotSupportedException.
    /// </summary>
    public static string FromFormTextType(FormTextType value) {
      switch (value) {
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
    /// "readOnly" reads as NoChanges and "forms" as FillingForms. "none" and unknown values give
    /// None.
    /// </summary>
    public static EditingRestrictionType ToEditingRestrictionType(string value) {
      switch (value) {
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

    public static string FromEditingRestrictionType(EditingRestrictionType value) {
      switch (value) {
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
    /// Unknown or missing values, including "continuous", give Continuous.
    /// </summary>
    public static NoteNumbering ToNoteNumbering(string value) {
      switch (value) {
        case "eachPage":
          return NoteNumbering.RestartEachPage;
        case "eachSect":
          return NoteNumbering.RestartEachSection;
        default:
          return NoteNumbering.Continuous;
      }
    }

    public static string FromNoteNumbering(NoteNumbering value) {
      switch (value) {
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
    /// "beneathText" is not listed and reaches the default branch. That branch gives BelowText,
    /// which FromNoteLocation writes as "beneathText", so the value still round-trips.
    /// </summary>
    public static NoteLocation ToNoteLocation(string value) {
      switch (value) {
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

    public static string FromNoteLocation(NoteLocation value) {
      switch (value) {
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
    /// "none" and "notBeside" both give TopAndBottom. Everything else, including a missing value,
    /// gives Square.
    /// </summary>
    public static TextWrappingStyle ToFrameTextWrappingStyle(string value) {
      switch (value) {
        case "none":
        case "notBeside":
          return TextWrappingStyle.TopAndBottom;
        case "tight":
          return TextWrappingStyle.Tight;
        case "through":
          return TextWrappingStyle.Through;
        default:
          return TextWrappingStyle.Square;
      }
    }

    /// <summary>
    /// Returns a nullable value so that an absent or unknown hint stays null instead of becoming
    /// Default.
    /// </summary>
    public static StyleImplementation.FontHint? ToFontHint(string value) {
      switch (value) {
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
    /// Default, and any unlisted hint, writes "default".
    /// </summary>
    public static string FromFontHint(StyleImplementation.FontHint value) {
      switch (value) {
        case StyleImplementation.FontHint.EastAsia:
          return "eastAsia";
        case StyleImplementation.FontHint.ComplexScript:
          return "cs";
        default:
          return "default";
      }
    }

    /// <summary>
    /// "date" shares the default branch, so unknown and missing values read as Date.
    /// </summary>
    public static DateStorageFormat ToDateStorageFormat(string value) {
      switch (value) {
        case "text":
          return DateStorageFormat.Text;
        case "dateTime":
          return DateStorageFormat.DateTime;
        case "date":
        default:
          return DateStorageFormat.Date;
      }
    }

    public static string FromDateStorageFormat(DateStorageFormat value) {
      switch (value) {
        case DateStorageFormat.Text:
          return "text";
        case DateStorageFormat.DateTime:
          return "dateTime";
        case DateStorageFormat.Date:
        default:
          return "date";
      }
    }

    /// <summary>
    /// "korea" maps to Korean and the "Xlit" names map to the transliterated members. Unknown or
    /// missing values give Gregorian, and the writer likewise writes "gregorian" for unlisted
    /// members.
    /// </summary>
    public static CalendarType ToCalendarType(string value) {
      switch (value) {
        case "gregorian":
          return CalendarType.Gregorian;
        case "gregorianUs":
          return CalendarType.GregorianEnglish;
        case "gregorianMeFrench":
          return CalendarType.GregorianMiddleEastFrench;
        case "gregorianArabic":
          return CalendarType.GregorianArabic;
        case "hijri":
          return CalendarType.Hijri;
        case "hebrew":
          return CalendarType.Hebrew;
        case "taiwan":
          return CalendarType.Taiwan;
        case "japan":
          return CalendarType.Japan;
        case "thai":
          return CalendarType.Thai;
        case "korea":
          return CalendarType.Korean;
        case "saka":
          return CalendarType.Saka;
        case "gregorianXlitEnglish":
          return CalendarType.GregorianTransliteratedEnglish;
        case "gregorianXlitFrench":
          return CalendarType.GregorianTransliteratedFrench;
        case "none":
          return CalendarType.None;
        default:
          return CalendarType.Gregorian;
      }
    }

    public static string FromCalendarType(CalendarType value) {
      switch (value) {
        case CalendarType.Gregorian:
          return "gregorian";
        case CalendarType.GregorianEnglish:
          return "gregorianUs";
        case CalendarType.GregorianMiddleEastFrench:
          return "gregorianMeFrench";
        case CalendarType.GregorianArabic:
          return "gregorianArabic";
        case CalendarType.Hijri:
          return "hijri";
        case CalendarType.Hebrew:
          return "hebrew";
        case CalendarType.Taiwan:
          return "taiwan";
        case CalendarType.Japan:
          return "japan";
        case CalendarType.Thai:
          return "thai";
        case CalendarType.Korean:
          return "korea";
        case CalendarType.Saka:
          return "saka";
        case CalendarType.GregorianTransliteratedEnglish:
          return "gregorianXlitEnglish";
        case CalendarType.GregorianTransliteratedFrench:
          return "gregorianXlitFrench";
        case CalendarType.None:
          return "none";
        default:
          return "gregorian";
      }
    }

    /// <summary>
    /// Gives the element name for each of the four tracked change kinds. Any other RevisionType
    /// throws InvalidOperationException.
    /// </summary>
    public static string FromRevisionType(RevisionType revisionType) {
      switch (revisionType) {
        case RevisionType.Delete:
          return "del";
        case RevisionType.Insert:
          return "ins";
        case RevisionType.MoveFrom:
          return "moveFrom";
        case RevisionType.MoveTo:
          return "moveTo";
        default:
          throw new InvalidOperationException();
      }
    }

    /// <summary>
    /// "both" reads as Justify. Unknown and missing values give Top.
    /// </summary>
    public static PageVerticalAlignment ToPageVerticalAlignment(string value) {
      switch (value) {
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

    public static string FromPageVerticalAlignment(PageVerticalAlignment value) {
      switch (value) {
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
    /// Builds one of four range marker element names from two flags. For example, isStart false and
    /// isFrom true gives "moveFromRangeEnd".
    /// </summary>
    public static string FromMoveRangeAttributes(bool isStart, bool isFrom) {
      if (isFrom) {
        return isStart ? "moveFromRangeStart" : "moveFromRangeEnd";
      }
      return isStart ? "moveToRangeStart" : "moveToRangeEnd";
    }

    /// <summary>
    /// Reads a character code written as hex text and returns a one-character string. Null, empty
    /// or non-hex text gives an empty string. When the font name matches the checked name (ignoring
    /// case) and the code is not already a four-digit value starting with F, 0xF000 is added. So
    /// "6C" becomes 0xF06C, while "F06C" stays as it is.
    /// </summary>
    public static string SymbolCharToString(string symbolChar, string fontName) {
      if (string.IsNullOrEmpty(symbolChar)) {
        return string.Empty;
      }

      int charValue;
      // AllowHexSpecifier reads the whole text as hex without a 0x prefix, so "0041" gives 65.
      // Surrounding whitespace is rejected.
      if (int.TryParse(symbolChar, NumberStyles.AllowHexSpecifier, CultureInfo.InvariantCulture, out charValue)) {
        if (symbolChar.Length != 4 || !symbolChar.StartsWith("F", StringComparison.OrdinalIgnoreCase)) {
          // The comparison with a null font name is false, so no offset is added when no font is
          // given.
          if (string.Equals(fontName?.ToUpperInvariant(), "WINGDINGS")) {
            charValue += 0xF000;
          }
        }
        return new string((char)charValue, 1);
      }

      return string.Empty;
    }

    /// <summary>
    /// Strips one trailing percent sign and divides by 100, so "50%" and "50" both give 0.5. Null
    /// or empty gives 0. Any other non-numeric text makes double.Parse throw FormatException.
    /// </summary>
    public static double FromPercent(string percent) {
      if (string.IsNullOrEmpty(percent)) {
        return 0;
      }

      // Only one trailing '%' is removed. Any other '%' stays in the text and makes the parse
      // fail.
      if (percent.EndsWith("%")) {
        percent = percent.Substring(0, percent.Length - 1);
      }
      return double.Parse(percent, CultureInfo.InvariantCulture) / 100.0;
    }

    /// <summary>
    /// Text ending in '%' is treated as a percentage and divided by 100. Bare numbers are divided
    /// by denominator instead. So "25000" with denominator 50000 gives 0.5, while "25%" gives 0.25
    /// whatever the denominator is.
    /// </summary>
    public static double FromPercent(string percent, double denominator) {
      if (string.IsNullOrEmpty(percent)) {
        return 0;
      }

      if (percent.EndsWith("%")) {
        return FromPercent(percent);
      }
      return ValueConvert.Parse<double>(percent) / denominator;
    }

    /// <summary>
    /// Builds but does not throw the exception; callers throw it. The message comes from
    /// Messages.NotSupportedOpenXmlValue, using the value type name and the offending value.
    /// </summary>
    public static NotSupportedException NotSupported(string valueType, string value) => new NotSupportedException(Messages.NotSupportedOpenXmlValue(valueType, value));

    /// <summary>
    /// Uses the full name of T as the value type.
    /// </summary>
    public static NotSupportedException NotSupported<T>(string value) => NotSupported(typeof(T).FullName, value);

    /// <summary>
    /// Formats the value with ToString, so a null reference-type value fails here with
    /// NullReferenceException.
    /// </summary>
    public static NotSupportedException NotSupported<T>(T value) => NotSupported<T>(value.ToString());

    /// <summary>
    /// Parses a length and returns it in twips. Text without a known unit suffix is taken in
    /// defaultUnit. Unparsable text throws ArgumentException through ToLength.
    /// </summary>
    public static double ToTwip(string length, LengthUnit defaultUnit) => ToLength(length, defaultUnit, LengthUnit.Twip);

    public static double ToPoints(string length, LengthUnit defaultUnit) => ToLength(length, defaultUnit, LengthUnit.Point);

    /// <summary>
    /// Throwing wrapper over TryToLength. The message includes the raw text, which is empty when
    /// the input was null.
    /// </summary>
    public static double ToLength(string length, LengthUnit defaultUnit, LengthUnit resultUnit) {
      double result;
      if (TryToLength(length, defaultUnit, resultUnit, out result)) {
        return result;
      }
      throw new ArgumentException("The value couldn't be parsed as length: " + length);
    }

    public static bool TryToPoints(string length, LengthUnit defaultUnit, out double result) =>
        TryToLength(length, defaultUnit, LengthUnit.Point, out result);

    /// <summary>
    /// Tries a two-letter unit suffix first, then a bare number. For "2.5in", the suffix "in" is
    /// recognized and 2.5 is converted from inches. For "720", the whole text is a number in
    /// defaultUnit. If the suffix is known but the rest will not parse, the whole text is tried as
    /// a number, which fails because of the letters, giving NaN and false. NumberStyles.Float
    /// allows a sign, a decimal point, an exponent and surrounding whitespace, but not thousands
    /// separators.
    /// </summary>
    public static bool TryToLength(string length, LengthUnit defaultUnit, LengthUnit resultUnit, out double result) {
      if (length == null) {
        result = double.NaN;
        return false;
      }

      double valueOnly;
      // Needs at least one character before the suffix, so text of two characters or fewer, such
      // as "12", goes straight to the bare-number step.
      if (length.Length > 2) {
        LengthUnit? lengthUnit = ToLengthUnit(length.Substring(length.Length - 2));
        if (lengthUnit != null &&
            double.TryParse(length.Substring(0, length.Length - 2), NumberStyles.Float, CultureInfo.InvariantCulture, out valueOnly)) {
          result = LengthUnitConverter.Convert(valueOnly, lengthUnit.Value, resultUnit);
          return true;
        }
      }

      // Reached when there is no recognized suffix, or when the text before the suffix did not
      // parse.
      if (double.TryParse(length, NumberStyles.Float, CultureInfo.InvariantCulture, out valueOnly)) {
        result = LengthUnitConverter.Convert(valueOnly, defaultUnit, resultUnit);
        return true;
      }

      result = double.NaN;
      return false;
    }

    public static double ToPoints(string length, LengthUnit defaultUnit, double @default) {
      if (string.IsNullOrEmpty(length)) {
        return @default;
      }

      double result;
      if (TryToPoints(length, defaultUnit, out result)) {
        return result;
      }
      return @default;
    }

    /// <summary>
    /// Case-insensitive through ToUpperInvariant. Only these six suffixes are known, so twips and
    /// any other unit must be written without a suffix and rely on defaultUnit.
    /// </summary>
    private static LengthUnit? ToLengthUnit(string value) {
      switch (value.ToUpperInvariant()) {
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
        default:
          return null;
      }
    }

    /// <summary>
    /// Field keywords are matched with OrdinalIgnoreCase, and "=" is the formula keyword. Each
    /// keyword must appear once, because keys that differ only in case count as duplicates and
    /// throw at initialization. Each FieldType must also appear once, or building fromFieldTypeMap
    /// with ToDictionary fails.
    /// </summary>
    private static readonly IDictionary<string, FieldType> toFieldTypeMap = new Dictionary<string, FieldType>(StringComparer.OrdinalIgnoreCase) {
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
			// Index & Tables group
			{ "INDEX", FieldType.Index },
      { "RD", FieldType.RD },
      { "TA", FieldType.TA },
      { "TC", FieldType.TC },
      { "TOA", FieldType.TOA },
      { "TOC", FieldType.TOC },
      { "XE", FieldType.XE },
			// Links & References group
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
			// Mailing group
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
			// Numbering group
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
			// User Information group
			{ "USERADDRESS", FieldType.UserAddress },
      { "USERINITIALS", FieldType.UserInitials },
      { "USERNAME", FieldType.UserName },
			// others
			{ "FORMCHECKBOX", FieldType.FormCheckBox },
      { "FORMDROPDOWN", FieldType.FormDropDown },
      { "FORMTEXT", FieldType.FormText },
      { "DISPLAYBARCODE", FieldType.DisplayBarcode },
      { "MERGEBARCODE", FieldType.MergeBarcode },
    };

    /// <summary>
    /// Inverse of toFieldTypeMap, declared after it so that map already exists when this
    /// initializer runs. Its strings are the uppercase keywords above.
    /// </summary>
    private static readonly IDictionary<FieldType, string> fromFieldTypeMap = toFieldTypeMap.ToDictionary(pair => pair.Value, pair => pair.Key);
  }
}
