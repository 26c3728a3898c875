/*
 * Translates between the document model's enums, colours, lengths and field types and the strings
 * found in WordML markup, in both directions. Most To* methods read a string and fall back to a
 * default for unknown input, while many From* methods write a string and throw for values that
 * have none. A few names run the other way: FromDocumentProperty, FromViewType(string) and
 * FromHeaderFooterType read strings, and ToHeaderFooterType writes one. Four static dictionaries
 * hold the field-type and highlight-colour tables, and each reverse table is built from its
 * forward one when the type is initialised. Length parsing goes through TryToLength, colour
 * parsing through ToColor, and the NotSupported helpers build the exceptions the mapping methods
 * throw.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using System.Linq;
using External.Fixed.Structure;
using DocIO = RalsaLin.Document;
using Tables = RalsaLin.Document.Tables;
using StyleImplementation = RalsaLin.Document.StyleImplementation;

namespace RalsaLin.Document.WordML
{
    /// <summary>
    /// Stateless apart from the read-only lookup tables below, so every method can be called in any
    /// order and from any caller without setup.
    /// </summary>
    internal static class WordMLConvert
    {
        /// <summary>
        /// Field-code keyword to FieldType table, read by ToFieldType. The OrdinalIgnoreCase
        /// comparer means "mergefield", "MergeField" and "MERGEFIELD" all find
        /// FieldType.MergeField. The formula field is keyed by the bare "=" sign rather than a
        /// word.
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
            { "MERGEBARCODE", FieldType.MergeBarcode }
        }; 

        /// <summary>
        /// Reverse table for FromFieldType. It must be declared after toFieldTypeMap because static
        /// initialisers run in text order; if the order were swapped, ToDictionary would get a null
        /// source and type initialisation would fail. ToDictionary also throws on a duplicate key,
        /// so a second keyword for an existing FieldType would break initialisation. The strings it
        /// returns are the upper-case keys above, for example FieldType.Formula gives "=".
        /// </summary>
        private static readonly IDictionary<FieldType, string> fromFieldTypeMap = toFieldTypeMap.ToDictionary(pair => pair.Value, pair => pair.Key); 

        /// <summary>
        /// Highlight colour to markup name table, read by FromHighlightColor. Lookup uses Color's
        /// own equality, so only values equal to one of these eighteen entries have a name.
        /// Color.Empty is written as "none" and Color.Auto as "auto".
        /// </summary>
        private static readonly IDictionary<Color, string> fromHighlightColorMap = new Dictionary<Color, string>()
        {
            { Color.Auto, "auto" },
            { Color.Black, "black" },
            { Color.Blue, "blue" },
            { Color.Cyan, "cyan" },
            { Color.DarkBlue, "dark-blue" },
            { Color.DarkCyan, "dark-cyan" },
            { Color.DarkGray, "dark-gray" },
            { Color.DarkGreen, "dark-green" },
            { Color.DarkMagenta, "dark-magenta" },
            { Color.DarkRed, "dark-red" },
            { Color.DarkYellow, "dark-yellow" },
            { Color.Green, "green" },
            { Color.LightGray, "light-gray" },
            { Color.Magenta, "magenta" },
            { Color.Empty, "none" },
            { Color.Red, "red" },
            { Color.White, "white" },
            { Color.Yellow, "yellow" },
        };

        /// <summary>
        /// Name to highlight colour table for ToHighlightColor, derived from the table above, so it
        /// must stay declared after it. It uses the default ordinal, case-sensitive string
        /// comparer, so "Yellow" is not found while "yellow" is.
        /// </summary>
        private static readonly IDictionary<string, Color> toHighlightColorMap = fromHighlightColorMap.ToDictionary(pair => pair.Value, pair => pair.Key);

        public static Orientation ToOrientation(string value)
        {
            // Only the exact lower-case "landscape" gives Landscape; null, an empty string,
            // "Landscape" or any other text reads as Portrait.
            return value == "landscape" ? Orientation.Landscape : Orientation.Portrait;
        }

        public static string FromOrientation(Orientation value)
        {
            // Every value other than Landscape is written as "portrait", so this never throws.
            return value == Orientation.Landscape ? "landscape" : "portrait";
        }

        public static LineNumberRestartSetting ToLineNumberRestartSetting(string value)
        {
            // A null string falls through to the default branch like any unknown text.
            switch (value)
            {
                case "continuous":
                    return LineNumberRestartSetting.Continuous;
                case "new-section":
                    return LineNumberRestartSetting.NewSection;
                // "new-page", null and any unrecognised value all read as NewPage.
                case "new-page":
                default:
                    return LineNumberRestartSetting.NewPage;
            }
        }

        public static string FromLineNumberRestartSetting(LineNumberRestartSetting value)
        {
            // The write side is strict: only the three named settings have strings, and any other
            // enum value reaches NotImplementedException.
            switch (value)
            {
                case LineNumberRestartSetting.Continuous:
                    return "continuous";
                case LineNumberRestartSetting.NewPage:
                    return "new-page";
                case LineNumberRestartSetting.NewSection:
                    return "new-section";
                default:
                    throw new NotImplementedException();
            }
        }

        public static SectionStart ToSectionStart(string value)
        {
            // Only three start kinds are named; everything else, including null and "next-page",
            // reads as NewPage.
            switch (value)
            {
                case "continuous":
                    return SectionStart.Continuous;
                case "even-page":
                    return SectionStart.EvenPage;
                case "odd-page":
                    return SectionStart.OddPage;
                default:
                    return SectionStart.NewPage;
            }
        }

        public static string FromSectionStart(SectionStart value)
        {
            // NewPage and any other unnamed value return null rather than a string. ToSectionStart
            // reads null back as NewPage, so that value still round-trips.
            switch (value)
            {
                case SectionStart.Continuous:
                    return "continuous";
                case SectionStart.EvenPage:
                    return "even-page";
                case SectionStart.OddPage:
                    return "odd-page";
                default:
                    return null;
            }
        }

        public static HorizontalAlignment ToHorizontalAlignment(string value)
        {
            // Several justification variants collapse into the single Justify value here, so the
            // original variant is lost and is written back as "both".
            switch (value)
            {
                case "both":
                case "distribute":
                case "high-kashida":
                case "low-kashida":
                case "medium-kashida":
                case "thai-distribute":
                    return HorizontalAlignment.Justify;
                case "center":
                    return HorizontalAlignment.Center;
                // "end" is treated the same as "right"; "left", "start", null and unknown strings
                // all reach the Left default.
                case "right":
                case "end":
                    return HorizontalAlignment.Right;
                default:
                    return HorizontalAlignment.Left;
            }
        }

        public static string FromHorizontalAlignment(HorizontalAlignment horizontalAlignment)
        {
            // Justify is always written as "both", whichever variant it was read from, and Left
            // plus any unnamed value are written as "left".
            switch (horizontalAlignment)
            {
                case HorizontalAlignment.Justify:
                    return "both";
                case HorizontalAlignment.Center:
                    return "center";
                case HorizontalAlignment.Right:
                    return "right";
                default:
                    return "left";
            }
        }

        /// <summary>
        /// Maps a zero-based level number onto the enum by adding one, with 9 set aside for body
        /// text. For example, 0 gives (OutlineLevel)1, 8 gives (OutlineLevel)9, and 9 gives
        /// BodyText.
        /// </summary>
        public static OutlineLevel ToOutlineLevel(int value)
        {
            // No range check is made, so a number such as 12 is cast to (OutlineLevel)13 whether
            // or not the enum names that value.
            return value == 9 ? OutlineLevel.BodyText : (OutlineLevel)(value + 1);
        }

        public static int FromOutlineLevel(OutlineLevel outlineLevel)
        {
            // Inverse of ToOutlineLevel: BodyText gives 9 and other values lose one.
            // (OutlineLevel)3 gives 2, so the numbers 0 to 8 survive a round trip unchanged.
            return outlineLevel == OutlineLevel.BodyText ? 9 : (int)outlineLevel - 1;
        }

        /// <summary>
        /// Returns a nullable result so that a missing attribute (null) stays distinct from an
        /// explicit rule, while an unknown non-null string throws instead of guessing.
        /// </summary>
        public static LineSpacingRule? ToLineSpacingRule(string value)
        {
            switch (value)
            {
                case null:
                    return null;
                case "at-least":
                    return LineSpacingRule.AtLeast;
                case "exact":
                    return LineSpacingRule.Exactly;
                case "auto":
                    // The markup name "auto" stands for the Multiple rule; FromLineSpacingRule
                    // writes Multiple back as "auto".
                    return LineSpacingRule.Multiple;
                default:
                    throw NotSupported("line spacing rule", value);
            }
        }

        public static string FromLineSpacingRule(LineSpacingRule lineSpacingRule)
        {
            // AtLeast and Exactly get their own strings; Multiple and any other value fall to the
            // "auto" default, so this method never throws.
            switch (lineSpacingRule)
            {
                case LineSpacingRule.AtLeast:
                    return "at-least";
                case LineSpacingRule.Exactly:
                    return "exact";
                default:
                    return "auto";
            }
        }

        public static TabStopAlignment ToTabStopAlignment(string value)
        {
            // Strict mapping: null and any unlisted string throw NotSupportedException rather than
            // falling back to a default alignment.
            switch (value)
            {
                case "bar":
                    return TabStopAlignment.Bar;
                case "center":
                    return TabStopAlignment.Center;
                // "clear" maps to TabStopAlignment.None, and FromTabStopAlignment writes None back
                // as "clear", so these two stay paired.
                case "clear":
                    return TabStopAlignment.None;
                case "decimal":
                    return TabStopAlignment.Decimal;
                case "left":
                    return TabStopAlignment.Left;
                case "list":
                    return TabStopAlignment.List;
                case "right":
                    return TabStopAlignment.Right;
                default:
                    throw NotSupported("Custom tab stop alignment", value);
            }
        }

        public static string FromTabStopAlignment(TabStopAlignment alignment)
        {
            // The exact inverse of ToTabStopAlignment for the seven named values; any other enum
            // value throws with the value's enum name in the message.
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
                    return "list";
                case TabStopAlignment.Right:
                    return "right";
                default:
                    throw NotSupported("Custom tab stop alignment", alignment.ToString());
            }
        }

        public static TabStopLeader ToTabStopLeader(string value)
        {
            // Lossy read: "middle-dot" becomes Dot and "heavy" becomes Underscore. Null and
            // unknown strings throw NotSupportedException.
            switch (value)
            {
                case "dot":
                case "middle-dot":
                    return TabStopLeader.Dot;
                case "heavy":
                case "underscore":
                    return TabStopLeader.Underscore;
                case "hyphen":
                    return TabStopLeader.Hyphen;
                case "none":
                    return TabStopLeader.None;
                default:
                    throw NotSupported("Custom Tab Stop Leader Character", value);
            }
        }

        public static string FromTabStopLeader(TabStopLeader leader)
        {
            switch (leader)
            {
                // Writes the canonical name for each of the four leaders, so a leader read as
                // "heavy" or "middle-dot" comes back as "underscore" or "dot".
                case TabStopLeader.Dot:
                    return "dot";
                case TabStopLeader.Hyphen:
                    return "hyphen";
                case TabStopLeader.Underscore:
                    return "underscore";
                case TabStopLeader.None:
                    return "none";
                default:
                    throw NotSupported("Custom Tab Stop Leader Character", leader.ToString());
            }
        }

        /// <summary>
        /// Parses a colour attribute. "auto" in any case, with or without a leading '#', gives
        /// Color.Auto when supportAuto is true and Color.Empty otherwise, and null gives
        /// Color.Empty. Anything else is read as hex; for example "#FF8000" becomes R=255, G=128,
        /// B=0.
        /// </summary>
        public static Color ToColor(string value, bool supportAuto)
        {
            // The null-conditional chain yields null for a null input, so the null case is matched
            // before any method call on value. The upper-cased, trimmed copy is used only to pick
            // the branch.
            switch (value?.ToUpperInvariant().TrimStart('#'))
            {
                case "AUTO":
                    return supportAuto ? Color.Auto : Color.Empty;
                case null:
                    return Color.Empty;
                default:
                    // The default branch works on the original string with only '#' removed. Hex
                    // parsing ignores letter case, so "ff8000" and "FF8000" give the same colour.
                    value = value.TrimStart('#');
                    // Exactly six characters are split into three two-digit hex components. A
                    // six-character string that is not valid hex makes Byte.Parse throw
                    // FormatException; any other length goes to ParseInvalidColorValue.
                    return value.Length == 6 ? new Color(GetColorComponent(value, 0), GetColorComponent(value, 2), GetColorComponent(value, 4)) : ParseInvalidColorValue(value);
            }
        }

        /// <summary>
        /// Fallback for colour strings that are not exactly six characters long. It tries a
        /// six-digit value followed by whitespace, then the three-digit short form, and otherwise
        /// returns Color.Empty. An empty string therefore gives Color.Empty.
        /// </summary>
        private static Color ParseInvalidColorValue(string value)
        {
            // in some cases there could be some extra symbols after color
            if (value.Length > 6 && Char.IsWhiteSpace(value[6]))
            {
                // Keeps only the first six characters, so "FF8000 x" is read as "FF8000". Text
                // after the whitespace is ignored.
                value = value.Substring(0, 6);
                return new Color(GetColorComponent(value, 0), GetColorComponent(value, 2), GetColorComponent(value, 4));
            }
            
            // in some cases short color format is used ("#000")
            if (value.Length == 3 || value.Length > 3 && Char.IsWhiteSpace(value[3]))
            {
                // Each short-form digit is doubled to make a full byte, so "F80" becomes FF, 88
                // and 00, which is R=255, G=136, B=0. A non-hex digit here makes Byte.Parse throw.
                return new Color(
                    Byte.Parse(new string(new[] { value[0], value[0] }), NumberStyles.HexNumber, CultureInfo.InvariantCulture),
                    Byte.Parse(new string(new[] { value[1], value[1] }), NumberStyles.HexNumber, CultureInfo.InvariantCulture),
                    Byte.Parse(new string(new[] { value[2], value[2] }), NumberStyles.HexNumber, CultureInfo.InvariantCulture));
            }

            // Lengths of 1, 2, 4 or 5, and longer strings with no whitespace at index 3 or 6, give
            // Color.Empty instead of an exception.
            return Color.Empty;
        }

        public static string FromColor(Color color)
        {
            // The one-argument form always allows "auto", so both Auto and Empty colours are
            // written as "auto".
            return FromColor(color, true);
        }

        public static HorizontalPositionAnchor ToHorizontalPositionAnchor(string value)
        {
            // "text", null and any unknown anchor read as Column; only "margin" and "page" pick
            // other anchors.
            switch (value)
            {
                case "margin":
                    return HorizontalPositionAnchor.Margin;
                case "page":
                    return HorizontalPositionAnchor.Page;
                case "text":
                default:
                    return HorizontalPositionAnchor.Column;
            }
        }

        public static string FromHorizontalPositionAnchor(HorizontalPositionAnchor anchor)
        {
            // Column is written as "text", matching the read side. Values other than the three
            // listed throw NotImplementedException.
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

        public static Tables.TableRowHeightRule ToTableRowHeightRule(string value)
        {
            // An explicit "at-least", a missing value (null) and any unknown string all give
            // AtLeast.
            switch (value)
            {
                case "at-least":
                    return Tables.TableRowHeightRule.AtLeast;
                case "exact":
                    return Tables.TableRowHeightRule.Exact;
                case "auto":
                    return Tables.TableRowHeightRule.Auto;
                default:
                    return Tables.TableRowHeightRule.AtLeast;
            }
        }

        public static string FromTableRowHeightRule(Tables.TableRowHeightRule heightRule)
        {
            // Exact inverse of ToTableRowHeightRule for its three values; any other enum value
            // throws NotSupportedException.
            switch (heightRule)
            {
                case Tables.TableRowHeightRule.AtLeast:
                    return "at-least";
                case Tables.TableRowHeightRule.Exact:
                    return "exact";
                case Tables.TableRowHeightRule.Auto:
                    return "auto";
                default:
                    throw NotSupported("TableRowHeightRule", heightRule.ToString());
            }
        }

        public static VerticalPositionAnchor ToVerticalPositionAnchor(string value)
        {
            // "text" anchors to the paragraph. "margin", null and unknown strings all give Margin.
            switch (value)
            {
                case "text":
                    return VerticalPositionAnchor.Paragraph;
                case "page":
                    return VerticalPositionAnchor.Page;
                case "margin":
                default:
                    return VerticalPositionAnchor.Margin;
            }
        }

        public static string FromVerticalPositionAnchor(VerticalPositionAnchor anchor)
        {
            // Paragraph is written as "text", keeping the pairing with ToVerticalPositionAnchor;
            // any other value throws NotImplementedException.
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

        public static HorizontalPositionType ToHorizontalPositionType(string value)
        {
            // Named keywords give relative positions; anything else, including null, is taken as
            // an absolute position.
            switch (value)
            {
                case "center":
                    return HorizontalPositionType.Center;
                case "inside":
                    return HorizontalPositionType.Inside;
                case "left":
                    return HorizontalPositionType.Left;
                case "outside":
                    return HorizontalPositionType.Outside;
                case "right":
                    return HorizontalPositionType.Right;
                default:
                    return HorizontalPositionType.Absolute;
            }
        }

        public static string FromHorizontalPositionType(HorizontalPositionType positionType)
        {
            // Only the five named positions have strings. Absolute, which ToHorizontalPositionType
            // returns for unknown text, and any other value reach NotImplementedException.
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

        public static VerticalPositionType ToVerticalPositionType(string value)
        {
            // As on the horizontal side, any string other than the five keywords, including null
            // and "inline", reads as Absolute.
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
                // Absolute is written as "inline". ToVerticalPositionType reads "inline" through
                // its default as Absolute, so this value round-trips.
                case VerticalPositionType.Absolute:
                    return "inline";
                default:
                    throw new NotImplementedException();
            }
        }

        /// <summary>
        /// Reads an unprefixed border side name. "between" is the horizontal border inside a group
        /// and "bar" the vertical one. Unknown strings and null give null so the caller can skip
        /// them.
        /// </summary>
        public static SingleBorderType? ToSingleBorderType(string value)
        {
            switch (value)
            {
                case "top":
                    return SingleBorderType.Top;
                case "left":
                    return SingleBorderType.Left;
                case "bottom":
                    return SingleBorderType.Bottom;
                case "right":
                    return SingleBorderType.Right;
                case "between":
                    return SingleBorderType.InsideHorizontal;
                case "bar":
                    return SingleBorderType.InsideVertical;
                default:
                    return null;
            }
        }

        public static string FromSingleBorderType(SingleBorderType borderType)
        {
            // Unlike the read side, the names returned here carry the "w:" prefix, for example
            // InsideHorizontal gives "w:between". Unlisted values throw NotSupportedException.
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
                    return "w:between";
                case SingleBorderType.InsideVertical:
                    return "w:bar";
                default:
                    throw NotSupported("SingleBorderType", borderType.ToString());
            }
        }

        public static MultipleBorderTypes ToMultipleBorderTypes(string value)
        {
            // Uses "insideH" and "insideV" for the inner borders, not the "between" and "bar"
            // names that ToSingleBorderType accepts. Unknown names and null give
            // MultipleBorderTypes.None.
            switch (value)
            {
                case "top":
                    return MultipleBorderTypes.Top;
                case "left":
                    return MultipleBorderTypes.Left;
                case "bottom":
                    return MultipleBorderTypes.Bottom;
                case "right":
                    return MultipleBorderTypes.Right;
                case "insideH":
                    return MultipleBorderTypes.InsideHorizontal;
                case "insideV":
                    return MultipleBorderTypes.InsideVertical;
                default:
                    return MultipleBorderTypes.None;
            }
        }

        /// <summary>
        /// Maps a border style name to BorderStyle and reports through isSupported whether the name
        /// was recognised. isCell changes only how "none" is read.
        /// </summary>
        public static BorderStyle ToBorderStyle(string value, bool isCell, out bool isSupported)
        {
            // Set first so that every recognised branch reports success; only the default branch
            // clears it.
            isSupported = true;
            switch (value)
            {
                case "nil":
                    return BorderStyle.None;
                case "none":
                    // For cells, "none" is kept apart from "nil" by returning the raw enum value
                    // -1. FromBorderStyle maps -1 back to "none" and None to "nil", so both cell
                    // spellings survive a round trip; outside cells both read as BorderStyle.None.
                    return isCell ? (BorderStyle)(-1) : BorderStyle.None;
                case "double":
                    return BorderStyle.Double;
                case "thick-thin-large-gap":
                    return BorderStyle.ThickThinLargeGap;
                case "thick-thin-medium-gap":
                    return BorderStyle.ThickThinMediumGap;
                case "thick-thin-small-gap":
                    return BorderStyle.ThickThinSmallGap;
                case "thin-thick-large-gap":
                    return BorderStyle.ThinThickLargeGap;
                case "thin-thick-medium-gap":
                    return BorderStyle.ThinThickMediumGap;
                case "thin-thick-small-gap":
                    return BorderStyle.ThinThickSmallGap;
                case "thin-thick-thin-large-gap":
                    return BorderStyle.ThinThickThinLargeGap;
                case "thin-thick-thin-medium-gap":
                    return BorderStyle.ThinThickThinMediumGap;
                case "thin-thick-thin-small-gap":
                    return BorderStyle.ThinThickThinSmallGap;
                case "triple":
                    return BorderStyle.Triple;
                // Decorative dot and square border names are reduced to a plain Dotted line, and
                // the dash family below to Dashed. The specific pattern is not kept on write.
                case "basic-black-dots":
                case "basic-black-squares":
                case "basic-white-dots":
                case "basic-white-squares":
                case "coupon-cutout-dots":
                case "dotted":
                    return BorderStyle.Dotted;
                case "basicBlack-dashes":
                case "basicWhite-dashes":
                case "coupon-cutout-dashes":
                case "dashed":
                    return BorderStyle.Dashed;
                case "dash-small-gap":
                    return BorderStyle.DashSmallGap;
                case "dashDotStroked":
                    return BorderStyle.DashDotStroked;
                case "dot-dash":
                    return BorderStyle.DotDash;
                case "dot-dot-dash":
                    return BorderStyle.DotDotDash;
                case "wave":
                    return BorderStyle.Wave;
                case "double-wave":
                    return BorderStyle.DoubleWave;
                case "outset":
                    return BorderStyle.Outset;
                case "inset":
                    return BorderStyle.Inset;
                case "three-d-emboss":
                    return BorderStyle.Emboss3D;
                case "three-d-engrave":
                    return BorderStyle.Engrave3D;
                case "single":
                    return BorderStyle.Single;
                // An unknown name still returns a usable Single border. The false flag lets the
                // caller tell this fallback apart from a real "single".
                default:
                    isSupported = false;
                    return BorderStyle.Single;
            }
        }

        public static string FromBorderStyle(BorderStyle value)
        {
            // BorderStyle.Single and any value without a case are written as "single" by the
            // default branch.
            switch (value)
            {
                case BorderStyle.Dashed:
                    return "dashed";
                case BorderStyle.DashSmallGap:
                    return "dash-small-gap";
                case BorderStyle.DashDotStroked:
                    return "dash-dot-stroked";
                case BorderStyle.DotDash:
                    return "dot-dash";
                case BorderStyle.DotDotDash:
                    return "dot-dot-dash";
                case BorderStyle.Dotted:
                    return "dotted";
                case BorderStyle.Double:
                    return "double";
                case BorderStyle.DoubleWave:
                    return "double-wave";
                // None is written as "nil", and the raw value -1 produced for cells in
                // ToBorderStyle is written as "none".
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
                    return "thick-thin-large-gap";
                case BorderStyle.ThickThinMediumGap:
                    return "thick-thin-medium-gap";
                case BorderStyle.ThickThinSmallGap:
                    return "thick-thin-small-gap";
                case BorderStyle.ThinThickLargeGap:
                    return "thin-thick-large-gap";
                case BorderStyle.ThinThickMediumGap:
                    return "thin-thick-medium-gap";
                case BorderStyle.ThinThickSmallGap:
                    return "thin-thick-small-gap";
                case BorderStyle.ThinThickThinLargeGap:
                    return "thin-thick-thin-large-gap";
                case BorderStyle.ThinThickThinMediumGap:
                    return "thin-thick-thin-medium-gap";
                case BorderStyle.ThinThickThinSmallGap:
                    return "thin-thick-thin-small-gap";
                case BorderStyle.Emboss3D:
                    return "three-d-emboss";
                case BorderStyle.Engrave3D:
                    return "three-d-engrave";
                default:
                    return "single";
            }
        }

        /// <summary>
        /// Reads the font hint attribute. Unknown strings and null give null, which is different
        /// from the explicit "default" hint.
        /// </summary>
        public static StyleImplementation.FontHint? ToFontHint(string value)
        {
            switch (value)
            {
                case "fareast":
                    return StyleImplementation.FontHint.EastAsia;
                case "cs":
                    return StyleImplementation.FontHint.ComplexScript;
                case "default":
                    return StyleImplementation.FontHint.Default;
            }

            return null;
        }

        /// <summary>
        /// Default and any other hint value fall through to "default"; only EastAsia and
        /// ComplexScript get their own strings.
        /// </summary>
        public static string FromFontHint(StyleImplementation.FontHint value)
        {
            switch (value)
            {
                case StyleImplementation.FontHint.EastAsia:
                    return "fareast";
                case StyleImplementation.FontHint.ComplexScript:
                    return "cs";
            }
            
            return "default";
        }

        /// <summary>
        /// Looks the name up in the case-sensitive reverse table. A name not in the table throws
        /// NotSupportedException; a null value is not guarded, so Dictionary.TryGetValue throws
        /// ArgumentNullException.
        /// </summary>
        public static Color ToHighlightColor(string value)
        {
            Color color;
            if (toHighlightColorMap.TryGetValue(value, out color))
            {
                return color;
            }
            throw NotSupported("highlight color", value);
        }

        public static string FromHighlightColor(Color highlightColor)
        {
            // Only colours equal to one of the eighteen table entries succeed; any other colour,
            // such as one parsed from hex, throws NotSupportedException.
            string color;
            if (fromHighlightColorMap.TryGetValue(highlightColor, out color))
            {
                return color;
            }
            throw NotSupported("HighlightColor", highlightColor.ToString());
        }

        public static UnderlineType? ToUnderlineType(string value)
        {
            // Heavy and long variants are reduced to their basic line shape, for example
            // "dash-long-heavy" becomes Dashed and "thick" becomes Single. Unknown strings and
            // null give null, which lets a missing value stay apart from an explicit "none".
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
                case "dotted-heavy":
                    return UnderlineType.Dotted;
                case "dash":
                case "dashed-heavy":
                case "dash-long":
                case "dash-long-heavy":
                    return UnderlineType.Dashed;
                case "dot-dash":
                case "dash-dot-heavy":
                    return UnderlineType.DotDash;
                case "dot-dot-dash":
                case "dash-dot-dot-heavy":
                    return UnderlineType.DotDotDash;
                case "wave":
                case "wavy-heavy":
                    return UnderlineType.Wave;
                case "wavy-double":
                    return UnderlineType.DoubleWave;
                case "none":
                    return UnderlineType.None;
                default:
                    return null;
            }
        }

        public static string FromUnderlineType(UnderlineType underlineType)
        {
            // Writes one canonical name per underline type, so a heavy or long variant read
            // earlier comes back in its basic form. Values without a case throw
            // NotSupportedException.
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
                    return "dot-dash";
                case UnderlineType.DotDotDash:
                    return "dot-dot-dash";
                case UnderlineType.Wave:
                    return "wave";
                case UnderlineType.DoubleWave:
                    return "wavy-double";
                case UnderlineType.None:
                    return "none";
                default:
                    throw NotSupported("UnderlineType", underlineType.ToString());
            }
        }
        public static Tables.TableWidthUnit ToTableWidthUnit(string value)
        {
            // "dxa" pairs with the enum value named Point and "pct" with Percentage; "auto", null
            // and anything else read as Auto.
            switch (value)
            {
                case "dxa":
                    return Tables.TableWidthUnit.Point;
                case "pct":
                    return Tables.TableWidthUnit.Percentage;
                // 'auto' and default value:
                default:
                    return Tables.TableWidthUnit.Auto;
            }
        }

        public static string FromTableWidthUnit(Tables.TableWidthUnit unit)
        {
            // Strict inverse of ToTableWidthUnit: only the three units have names, and anything
            // else throws.
            switch (unit)
            {
                case Tables.TableWidthUnit.Auto:
                    return "auto";
                case Tables.TableWidthUnit.Percentage:
                    return "pct";
                case Tables.TableWidthUnit.Point:
                    return "dxa";
                default:
                    throw NotSupported("TableWidthUnit", unit.ToString());
            }
        }

        public static Tables.TableCellTextDirection ToTableCellTextDirection(string value)
        {
            // "lr" and "bt-lr" both give BottomToTop, so "lr" is written back as "bt-lr".
            switch (value)
            {
                case "tb-rl":
                    return Tables.TableCellTextDirection.TopToBottom;
                case "lr":
                case "bt-lr":
                    return Tables.TableCellTextDirection.BottomToTop;
                case "tb-rl-v":
                    return Tables.TableCellTextDirection.TopToBottomEastAsian;
                case "lr-tb-v":
                    return Tables.TableCellTextDirection.TopToBottomEastAsianLeft;
                // 'lr-tb' and default value:
                default:
                    return Tables.TableCellTextDirection.LeftToRight;
            }
        }

        public static string FromTableCellTextDirection(Tables.TableCellTextDirection textDirection)
        {
            // The default LeftToRight is written explicitly as "lr-tb", which
            // ToTableCellTextDirection reads through its default branch.
            switch (textDirection)
            {
                case Tables.TableCellTextDirection.TopToBottom:
                    return "tb-rl";
                case Tables.TableCellTextDirection.BottomToTop:
                    return "bt-lr";
                case Tables.TableCellTextDirection.LeftToRight:
                    return "lr-tb";
                case Tables.TableCellTextDirection.TopToBottomEastAsian:
                    return "tb-rl-v";
                case Tables.TableCellTextDirection.TopToBottomEastAsianLeft:
                    return "lr-tb-v";
                default:
                    throw NotSupported("TableCellTextDirection", textDirection.ToString());
            }
        }

        public static DocIO.VerticalAlignment ToVerticalAlignment(string value)
        {
            // Only "bottom" and "center" are recognised; "top", null and unknown strings give Top.
            switch (value)
            {
                case "bottom":
                    return DocIO.VerticalAlignment.Bottom;
                case "center":
                    return DocIO.VerticalAlignment.Center;
                // 'top' and default value:
                default:
                    return DocIO.VerticalAlignment.Top;
            }
        }

        public static string FromVerticalAlignment(DocIO.VerticalAlignment verticalAlignment)
        {
            // All three alignments get a name; values outside them throw NotImplementedException.
            switch (verticalAlignment)
            {
                case DocIO.VerticalAlignment.Bottom:
                    return "bottom";
                case DocIO.VerticalAlignment.Center:
                    return "center";
                case DocIO.VerticalAlignment.Top:
                    return "top";
                default:
                    throw new NotImplementedException();
            }
        }

        public static StyleType ToStyleType(string value)
        {
            // Used to read a style's type attribute.
            switch (value)
            {
                case "character":
                    return StyleType.Character;
                case "list":
                    return StyleType.List;
                case "paragraph":
                // A missing type (null) is read as a paragraph style.
                case null:
                    return StyleType.Paragraph;      
                case "table":
                    return StyleType.Table;
                default:
                    // The explicit type argument picks the NotSupported<T>(string) overload,
                    // because a string cannot convert to StyleType; the message therefore uses the
                    // full name of StyleType as its value type.
                    throw NotSupported<StyleType>(value);
            }
        }

        public static ListStyleType ConvertToListStyleType(string value)
        {
            // Upper-casing makes the match case-insensitive, so "hybridMultilevel" is accepted. A
            // null value throws NullReferenceException before the switch, and unknown names throw
            // NotSupportedException.
            switch (value.ToUpperInvariant())
            {
                case "SINGLELEVEL":
                    return ListStyleType.SingleLevel;
                case "MULTILEVEL":
                    return ListStyleType.MultiLevel;
                case "HYBRIDMULTILEVEL":
                    return ListStyleType.HybridMultiLevel;
                default:
                    throw NotSupported<ListStyleType>(value);
            }
        }

        /// <summary>
        /// Accepts either the numeric format code or the format name for the same style, for
        /// example "3" and "upper-letter" both give UpperLetter.
        /// </summary>
        public static NumberStyle ToNumberStyle(string value)
        {
            switch (value)
            {
                case "0":
                case "decimal":
                    return NumberStyle.Decimal;
                case "1":
                case "upper-roman":
                    return NumberStyle.UpperRoman;
                case "2":
                case "lower-roman":
                    return NumberStyle.LowerRoman;
                case "3":
                case "upper-letter":
                    return NumberStyle.UpperLetter;
                case "4":
                case "lower-letter":
                    return NumberStyle.LowerLetter;
                case "9":
                case "chicago":
                    return NumberStyle.Chicago;
                case "11":
                case "japanese-counting":
                    return NumberStyle.JapaneseCounting;
                case "22":
                case "decimal-zero":
                    return NumberStyle.DecimalZero;
                case "23":
                case "bullet":
                    return NumberStyle.Bullet;
                case "none":
                    return NumberStyle.None;
                // Any other code or name, including null and unlisted numbers such as "5", quietly
                // becomes Decimal rather than throwing.
                default:
                    return NumberStyle.Decimal;
            }
        }
        public static ListTrailingCharacter ConvertToListTrailingCharacter(string value)
        {
            // Lower-casing makes the match ignore case, so "Tab" is accepted. ToLower uses the
            // current culture, and a null value throws NullReferenceException before the switch.
            switch (value.ToLower())
            {
                case "tab":
                    return ListTrailingCharacter.Tab;
                case "space":
                    return ListTrailingCharacter.Space;
                case "nothing":
                        return ListTrailingCharacter.Nothing;
                default:
                    throw NotSupported<ListStyleType>(value);
            }
        }
        /// <summary>
        /// Reads a break's type into the model's special-character kind.
        /// </summary>
        public static SpecialCharacterType ToInlineCharacterType(string value)
        {
            switch (value)
            {
                case "column":
                    return SpecialCharacterType.ColumnBreak;
                case "page":
                    return SpecialCharacterType.PageBreak;
                // Every value other than "column" and "page", including null and "text-wrapping",
                // is read as a line break.
                default:
                    return SpecialCharacterType.LineBreak;
            }
        }

        public static string FromInlineCharacterTypeToBreakType(SpecialCharacterType breakType)
        {
            switch (breakType)
            {
                case SpecialCharacterType.PageBreak:
                    return "page";
                case SpecialCharacterType.ColumnBreak:
                    return "column";
                // Line breaks are written as "text-wrapping", which ToInlineCharacterType reads
                // back as LineBreak through its default.
                case SpecialCharacterType.LineBreak:
                    return "text-wrapping";
                default:
                    throw NotSupported("BreakType", breakType.ToString());
            }
        }

        /// <summary>
        /// Turns a symbol character attribute, given as hex digits, into a one-character string.
        /// Null, empty or non-hex input gives an empty string instead of throwing.
        /// </summary>
        public static string SymbolCharToString(string symbolChar, string fontName)
        {
            if (String.IsNullOrEmpty(symbolChar))
            {
                return String.Empty;
            }

            int number;
            // AllowHexSpecifier accepts bare hex digits only, so a "0x" prefix or surrounding
            // spaces make parsing fail and the method returns an empty string.
            if (Int32.TryParse(symbolChar, NumberStyles.AllowHexSpecifier, CultureInfo.InvariantCulture, out number))
            {
                // https://msdn.microsoft.com/en-us/library/documentformat.openxml.wordprocessing.symbolchar(v=office.14).aspx
                //  char value specifies a character such that the character's displayed value shall be that defined by the 
                // Unicode character + F000 shall be rendered by using the symbol font (Symbol, Wingdings, etc) specified in font. 
                // The value F000 is used to specify the symbol's character value while the attribute font specifies the remaining 
                // part of the eventual Unicode value (00-FF) of the character.
                if (symbolChar.Length != 4 || !symbolChar.StartsWith("F", StringComparison.OrdinalIgnoreCase))
                {
                    // Codes that are not already four digits starting with 'F' are moved into the
                    // 0xF000 range, but only for the Wingdings font, compared without regard to
                    // case. For example "4A" with Wingdings becomes 0xF04A, while "F04A" is left
                    // as it is.
                    if (fontName?.ToUpperInvariant() == "WINGDINGS")
                    {
                        number += 0xF000;
                    }
                }

                // For fonts other than Wingdings a short code is used as given, so "4A" gives the
                // character with code 0x004A.
                return new string((char)number, 1);
            }

            return String.Empty;
        }

        /// <summary>
        /// Maps the name of a document property element to the built-in property it fills. The
        /// match is case-sensitive, and unknown names give null so callers can treat them
        /// separately.
        /// </summary>
        public static BuiltInDocumentProperty? FromDocumentProperty(string value)
        {
            switch (value)
            {
                case "Title":
                    return BuiltInDocumentProperty.Title;
                case "Subject":
                    return BuiltInDocumentProperty.Subject;
                case "Author":
                    return BuiltInDocumentProperty.Author;
                case "Keywords":
                    return BuiltInDocumentProperty.Keywords;
                // Several element names differ from the model's names: "Description" fills
                // Comments, "LastAuthor" fills LastSavedBy, "Created" fills DateContentCreated and
                // "AppName" fills Application.
                case "Description":
                    return BuiltInDocumentProperty.Comments;
                case "LastAuthor":
                    return BuiltInDocumentProperty.LastSavedBy;
                case "Category":
                    return BuiltInDocumentProperty.Category;
                case "Created":
                    return BuiltInDocumentProperty.DateContentCreated;
                case "LastSaved":
                    return BuiltInDocumentProperty.DateLastSaved;
                case "LastPrinted":
                    return BuiltInDocumentProperty.DateLastPrinted;
                case "Manager":
                    return BuiltInDocumentProperty.Manager;
                case "Company":
                    return BuiltInDocumentProperty.Company;
                case "HyperlinkBase":
                    return BuiltInDocumentProperty.HyperlinkBase;
                case "AppName":
                    return BuiltInDocumentProperty.Application;
                default:
                    return null;
            }
        }

        /// <summary>
        /// Despite the name, this overload reads a view string; the ViewType overload below writes
        /// one. Unknown strings and null give ViewType.None.
        /// </summary>
        public static ViewType FromViewType(string value)
        {
            switch (value)
            {
                case "print":
                    return ViewType.Print;
                case "outline":
                    return ViewType.Outline;
                case "master-pages":
                    return ViewType.MasterPages;
                case "web":
                    return ViewType.Web;
                case "normal":
                    return ViewType.Normal;
                default:
                    return ViewType.None;
            }
        }

        public static string FromViewType(ViewType value)
        {
            // None and any other unnamed value give null, the inverse of the None fallback on the
            // read side.
            switch (value)
            {
                case ViewType.Print:
                    return "print";
                case ViewType.Outline:
                    return "outline";
                case ViewType.MasterPages:
                    return "master-pages";
                case ViewType.Web:
                    return "web";
                case ViewType.Normal:
                    return "normal";
                default:
                    return null;
            }
        }

        public static DocIO.EditingRestrictionType ToEditingRestrictionType(string value)
        {
            // "forms" means FillingForms and "read-only" means NoChanges; any other string,
            // including "none" and null, gives None.
            switch (value)
            {
                case "comments":
                    return DocIO.EditingRestrictionType.Comments;
                case "forms":
                    return DocIO.EditingRestrictionType.FillingForms;
                case "read-only":
                    return DocIO.EditingRestrictionType.NoChanges;
                case "tracked-changes":
                    return DocIO.EditingRestrictionType.TrackedChanges;
                default:
                    return DocIO.EditingRestrictionType.None;
            }
        }

        public static string FromEditingRestrictionType(DocIO.EditingRestrictionType value)
        {
            switch (value)
            {
                case DocIO.EditingRestrictionType.Comments:
                    return "comments";
                case DocIO.EditingRestrictionType.FillingForms:
                    return "forms";
                case DocIO.EditingRestrictionType.NoChanges:
                    return "read-only";
                case DocIO.EditingRestrictionType.TrackedChanges:
                    return "tracked-changes";
                // None is written as the explicit string "none"; values without a case throw
                // NotSupportedException.
                case DocIO.EditingRestrictionType.None:
                    return "none";
                default:
                    throw NotSupported("editing restriction type", value.ToString());
            }
        }

        public static PageVerticalAlignment ToPageVerticalAlignment(string value)
        {
            // "both" stretches content over the page and maps to Justify; null and unknown values
            // give Top.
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

        public static string FromPageVerticalAlignment(PageVerticalAlignment value)
        {
            // Top and any other value fall to "top", so this method never throws.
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

        public static ChapterSeparatorType ToChapterSeparatorType(string value)
        {
            // Unknown names and null default to Hyphen. There is no writing counterpart in this
            // class.
            switch (value)
            {
                case "period":
                    return ChapterSeparatorType.Period;
                case "colon":
                    return ChapterSeparatorType.Colon;
                case "em-dash":
                    return ChapterSeparatorType.EmDash;
                case "en-dash":
                    return ChapterSeparatorType.EnDash;
                default:
                    return ChapterSeparatorType.Hyphen;
            }
        }

        /// <summary>
        /// Maps a header footer type (despite the name, this returns either a header or
        /// footer type - the `isHeader` argument is needed to know which) 
        /// into the equivalent enum value.
        /// </summary>
        /// <param name="isHeader">Determines whether the header or footer corresponds to the value</param>
        /// <param name="value">Page set header or footer value from the OpenXML specification</param>
        public static HeaderFooterType FromHeaderFooterType(bool isHeader, string value)
        {
            // For example ("first", false) gives FooterFirst. Any other string, including null,
            // gives the default header or footer.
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
        /// Maps a header footer type (despite the name, this maps a value from one
        /// of the headers, `HeaderFirst/HeaderEven/HeaderDefault` vs. the footers
        /// `FooterFirst/FooterEven/FooterDefault`) into the corresponding OpenXML value.
        /// </summary>
        /// <param name="value">Header or footer type</param>
        public static string ToHeaderFooterType(HeaderFooterType value)
        {
            // The header/footer distinction is dropped, so HeaderEven and FooterEven both give
            // "even"; the element kind has to be known from somewhere else.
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
        /// Main colour writer. With supportAuto, both Auto and Empty colours are written as "auto";
        /// otherwise the colour is written as six upper-case hex digits.
        /// </summary>
        public static string FromColor(Color color, bool supportAuto)
        {
            // Each component is padded to two digits, so R=255, G=128, B=0 gives "FF8000" and R=1,
            // G=2, B=3 gives "010203". No '#' is added.
            return (supportAuto && (color.IsAuto || color.IsEmpty)) ? "auto" :
                 string.Format(CultureInfo.InvariantCulture, "{0:X2}{1:X2}{2:X2}", color.R, color.G, color.B);
        }

        public static FieldType ToFieldType(string value)
        {
            FieldType type;
            // Keywords not in the table give FieldType.Unknown rather than an exception; a null
            // keyword makes TryGetValue throw ArgumentNullException.
            return toFieldTypeMap.TryGetValue(value, out type) ? type : FieldType.Unknown;
        }

        public static string FromFieldType(FieldType fieldType)
        {
            string type;
            // FieldType.Unknown and any other type without a keyword throw NotSupportedException
            // instead of writing an empty field code.
            if (fromFieldTypeMap.TryGetValue(fieldType, out type))
            {
                return type;
            }
            throw NotSupported("FieldType", fieldType.ToString());
        }

        /// <summary>
        /// Picks the element name for the start or end of a moved range. For example isStart false
        /// with isFrom true gives "moveFromRangeEnd", and isStart true with isFrom false gives
        /// "moveToRangeStart".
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
        /// Reads a percentage as a fraction: "50%" and "50" both give 0.5. Null or empty gives 0.
        /// </summary>
        public static double FromPercent(string percent)
        {
            if (String.IsNullOrEmpty(percent))
            {
                return 0d;
            }
            // The trailing percent sign is optional; only one is removed.
            if (percent.EndsWith("%"))
            {
                percent = percent.Substring(0, percent.Length - 1);
            }
            // Invariant culture keeps "12.5%" meaning 0.125 whatever the current culture is. Text
            // that is not a number makes Double.Parse throw FormatException.
            return Double.Parse(percent, CultureInfo.InvariantCulture) / 100d;
        } 

        /// <summary>
        /// Same as above, except that a value without a percent sign is divided by the given
        /// denominator. For example "2500" with denominator 5000 gives 0.5.
        /// </summary>
        public static double FromPercent(string percent, double denominator)
        {
            if (String.IsNullOrEmpty(percent))
            {
                return 0d;
            }
            if (percent.EndsWith("%"))
            {
                // A value with a percent sign ignores the denominator and is divided by 100, so
                // "50%" gives 0.5 whatever denominator is passed.
                return FromPercent(percent);
            }
            // A denominator of zero follows double division rules: a positive value gives infinity
            // and zero gives NaN, not an exception.
            return ValueConvert.Parse<double>(percent) / denominator;
        }

        /// <summary>
        /// Builds and returns the exception rather than throwing it, so callers write "throw
        /// NotSupported(...)" and the compiler still sees the switch branch end. The message text
        /// comes from Messages.NotSupportedOpenXmlValue.
        /// </summary>
        [SuppressMessage("Microsoft.Design", "CA1062:Validate arguments of public methods", MessageId = "0#", Justification = "Suppressed as this is internal code")]
        public static NotSupportedException NotSupported(string valueType, string value)
        {
            return new NotSupportedException(Messages.NotSupportedOpenXmlValue(valueType, value));
        }

        public static NotSupportedException NotSupported<T>(string value)
        {
            // Uses the full type name of T as the value type in the message.
            return NotSupported(typeof(T).FullName, value);
        }

        public static NotSupportedException NotSupported<T>(T value)
        {
            // Formats an enum or other value with ToString and reuses the string overload, so the
            // message shows the value's name.
            return NotSupported<T>(value.ToString());
        }

        /// <summary>
        /// Parses a length into twips. A value with no unit suffix is taken to be in defaultUnit; a
        /// value that cannot be parsed throws ArgumentException.
        /// </summary>
        public static double ToTwip(string length, LengthUnit defaultUnit)
        {
            return ToLength(length, defaultUnit, LengthUnit.Twip);
        }

        /// <summary>
        /// Parses a length into points, with the same suffix and default-unit rules as ToTwip.
        /// </summary>
        public static double ToPoints(string length, LengthUnit defaultUnit)
        {
            return ToLength(length, defaultUnit, LengthUnit.Point);
        }

        /// <summary>
        /// Throwing form of TryToLength. The exception message quotes the rejected input.
        /// </summary>
        public static double ToLength(string length, LengthUnit defaultUnit, LengthUnit resultUnit)
        {
            double result;
            if (TryToLength(length, defaultUnit, resultUnit, out result))
            {
                return result;
            }
            throw new ArgumentException("The value couldn't be parsed as length: " + length);
        }

        public static bool TryToPoints(string length, LengthUnit defaultUnit, out double result)
        {
            return TryToLength(length, defaultUnit, LengthUnit.Point, out result);
        }

        /// <summary>
        /// Parses a number with an optional two-letter unit suffix and converts it to resultUnit
        /// through LengthUnitConverter. For example "12pt" is converted from points, "2.5in" from
        /// inches, and a bare "1440" from defaultUnit. Null or unparseable input gives false with
        /// NaN.
        /// </summary>
        public static bool TryToLength(string length, LengthUnit defaultUnit, LengthUnit resultUnit, out double result)
        {
            if (length == null)
            {
                result = double.NaN;
                return false;
            }

            double value;
            // The suffix test needs at least one character before it, so a bare "pt" skips this
            // step, fails the plain number parse below, and returns false.
            if (length.Length > 2)
            {
                // The last two characters are checked as a unit without regard to case. If they
                // are not a known unit, or the text before them is not a number, parsing falls
                // through to treat the whole string as a plain number.
                LengthUnit? unit = ToLengthUnit(length.Substring(length.Length - 2));
                if (unit.HasValue && Double.TryParse(length.Substring(0, length.Length - 2), NumberStyles.Float, CultureInfo.InvariantCulture, out value))
                {
                    result = LengthUnitConverter.Convert(value, unit.Value, resultUnit);
                    return true;
                }
            }
            // A string without a recognised suffix, such as "12em", fails here and returns false.
            // NumberStyles.Float accepts signs, decimals, exponents and surrounding whitespace, so
            // "1e2" is read as 100 in the default unit.
            if ( Double.TryParse(length, NumberStyles.Float, CultureInfo.InvariantCulture, out value))
            {
                result = LengthUnitConverter.Convert(value, defaultUnit, resultUnit);
                return true;
            }
            result = double.NaN;
            return false;
        }

        /// <summary>
        /// Lenient form: null, empty or unparseable input returns the given default instead of
        /// throwing.
        /// </summary>
        public static double ToPoints(string length, LengthUnit defaultUnit, double @default)
        {
            if (String.IsNullOrEmpty(length))
            {
                return @default;
            }

            double result;
            if (TryToPoints(length, defaultUnit, out result))
            {
                return result;
            }
            return @default;
        }

        /// <summary>
        /// Recognises six two-letter unit suffixes without regard to case and returns null for
        /// anything else. The caller always passes a two-character substring, so value is never
        /// null here.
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
                default:
                    return null;
            }
        }

        /// <summary>
        /// Reads two hex digits starting at position as one byte. Fewer than two characters left
        /// there makes Substring throw, and non-hex digits make Byte.Parse throw FormatException.
        /// </summary>
        private static byte GetColorComponent(string hexColor, int position)
        {
            return Byte.Parse(hexColor.Substring(position, 2), NumberStyles.HexNumber, CultureInfo.InvariantCulture);
        }
    }
}
