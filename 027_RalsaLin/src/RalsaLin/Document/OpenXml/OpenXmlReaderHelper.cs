/*
 * Converts Office Open XML property elements (paragraph, run, table, row, cell, section and frame
 * properties) into this library's format objects and page settings. Each reader walks the
 * element's children once and switches on the local name; unknown names are ignored, and a
 * repeated element overwrites the value set by an earlier one. Tracked-change wrappers (pPrChange,
 * rPrChange, tblPrChange, trPrChange, tcPrChange) are read by calling the same reader on their
 * child, and the result comes back through out parameters. Lengths are mostly given in twips and
 * are converted to points through OpenXmlConvert. The text-frame helpers work in sequence: framePr
 * is parsed, merged with the style's frame, built into a TextBox, and then FormatTextFrame moves
 * shading and borders shared by all of the frame's paragraphs onto the box.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text.RegularExpressions;
using RalsaLin.Document.Drawing;
using RalsaLin.Document.Tables;
using RalsaLin.Document.Tracking;
using RalsaLin.Document.StyleImplementation;
using RalsaLin;
using RalsaLin.DrawingML;
using RalsaLin.OpenXml.Xml;
using External.Fixed.Structure;

namespace RalsaLin.Document.OpenXml
{
	/// <summary>
	/// Provides methods for reading elements from an Xml file.
	/// </summary>
	internal static class OpenXmlReaderHelper
	{
		/// <summary>
		/// Holds the earlier paragraph properties found inside a pPrChange element: the paragraph
		/// data plus the list level, list id and style id that the nested pPr carried.
		/// </summary>
		public class ParagraphFormatChange
		{
			public ParagraphFormatData ParagraphFormatData = new ParagraphFormatData();
			public int? ListLevelNumber;
			public int? NumId;
			public string StyleId;
		}

		/// <summary>
		/// Holds the earlier run properties found inside an rPrChange element, together with the
		/// character style id they named.
		/// </summary>
		public class CharacterFormatChange
		{
			public CharacterFormatData CharacterFormatData = new CharacterFormatData();
			public string StyleId;
		}

		/// <summary>
		/// Only spaces and tabs count as separators when field instructions are trimmed and split;
		/// other whitespace such as line breaks stays part of the text.
		/// </summary>
		private static readonly char[] whitespaceChars = new[] { ' ', '\t' };

		/// <summary>
		/// Translates themeColor attribute names into the shorter keys a theme's color table may
		/// use instead. ReadRunContentColor tries the name itself first and only then this mapping,
		/// so "text1" falls back to "tx1".
		/// </summary>
		private static readonly Dictionary<string, string> themeColorMap = new Dictionary<string, string>
		{
			{ "background1", "bg1" },
			{ "background2", "bg2" },
			{ "dark1", "dk1" },
			{ "dark2", "dk2" },
			{ "followedHyperlink", "folHlink" },
			{ "hyperlink", "hlink" },
			{ "light1", "lt1" },
			{ "light2", "lt2" },
			{ "none", "phClr" },
			{ "text1", "tx1" },
			{ "text2", "tx2" }
		};

		/// <summary>
		/// Core paragraph-property reader that every overload routes through. Besides the returned
		/// data, it passes back through out parameters the paragraph style, the list numbering, the
		/// paragraph mark's run properties, a floating frame, the tracked changes and whether a
		/// section ends here. Every out value is reset first, so callers see null or false for
		/// anything pPr lacks.
		/// </summary>
		private static ParagraphFormatData ReadParagraphFormatData(
			XElement pPr, Func<XElement, bool> readSectionProperties, Theme theme, out string styleId,
			out int? listLevelNumber, out int? numId, out CharacterFormatData characterFormatData,out string chStyleId, out bool breakSections, 
            out TextFrameFormatData textFrameFormat, out ParagraphFormatChange pPrChange, out CharacterFormatChange rPrChange)
		{
			string paragraphElementName = null;

			chStyleId = null;
			styleId = null;
			numId = listLevelNumber = null;
			characterFormatData = null;
			breakSections = false;
			textFrameFormat = null;
			pPrChange = null;
			rPrChange = null;

			ParagraphFormatData paragraphFormatData = new ParagraphFormatData();
			foreach (var item in pPr.Elements)
			{
				paragraphElementName = item.Name;

				switch (paragraphElementName)
				{
					case "pStyle":
						styleId = item["val"];
						break;
					case "jc":
						paragraphFormatData.Alignment = OpenXmlConvert.ToHorizontalAlignment(item["val"]);
						break;
					case "ind":
						ReadIndentation(item, paragraphFormatData);
						break;
					case "mirrorIndents":
						// The second argument is the value used when the element has no val
						// attribute, so a bare element such as a mirrorIndents tag switches the
						// property on; the same pattern runs through all of the boolean properties
						// below.
						paragraphFormatData.MirrorIndents = item.AttributeAsBoolean("val", true);
						break;
					case "sectPr":
						// ignore section change if there's no callback function
						if (readSectionProperties == null)
						{
							continue;
						}

						// if true, then break sections and reset current section
						breakSections = true;
						// The callback's return value is not used; only the presence of sectPr
						// together with a non-null callback sets breakSections.
						readSectionProperties(item);
						break;
					case "outlineLvl":
						paragraphFormatData.OutlineLevel = OpenXmlConvert.ToOutlineLevel(item.AttributeAsInt("val"));
						break;
					case "spacing":
						ReadSpacing(item, paragraphFormatData);
						break;
					case "contextualSpacing":
						paragraphFormatData.NoSpaceBetweenParagraphsOfSameStyle = item.AttributeAsBoolean("val", true);
						break;
					case "keepNext":
						paragraphFormatData.KeepWithNext = item.AttributeAsBoolean("val", true);
						break;
					case "keepLines":
						paragraphFormatData.KeepLinesTogether = item.AttributeAsBoolean("val", true);
						break;
					case "pageBreakBefore":
						paragraphFormatData.PageBreakBefore = item.AttributeAsBoolean("val", true);
						break;
					case "widowControl":
						paragraphFormatData.WidowControl = item.AttributeAsBoolean("val", true);
						break;
					case "bidi":
						paragraphFormatData.RightToLeft = item.AttributeAsBoolean("val", true);
						break;
					case "pBdr":
						// Paragraph borders are read into data indexed by
						// ParagraphFormat.supportedBorderTypes; border elements whose type is not
						// in that list are dropped.
						paragraphFormatData.Borders = ReadBorders(item, ParagraphFormat.supportedBorderTypes);
						break;
					case "numPr":
						// numPr yields both the list level and the list id. A later numPr replaces
						// both, and either one becomes null again if its child is missing.
						ReadNumPrElement(item, out listLevelNumber, out numId);
						break;
					case "tabs":
						paragraphFormatData.Tabs = ReadTabs(item);
						break;
					case "shd":
						paragraphFormatData.Shading = ReadShading(item);
						break;
					case "rPr":
						// Run properties inside pPr describe the paragraph mark. Their style id
						// and tracked change go to chStyleId and rPrChange, not to the paragraph's
						// own style id or change.
						characterFormatData = OpenXmlReaderHelper.ReadCharacterFormatData(item, theme, out chStyleId, out rPrChange);
						break;
					case "framePr":
						// The raw XML is captured before parsing so that it can be stored verbatim
						// when the frame turns out to be inline.
						string framePrXml = item.Xml;
						// TryReadTextFrameProperties returns false only for yAlign="inline", and
						// textFrameFormat is then null. In that case no floating frame is produced
						// and the markup is kept in Tag; otherwise textFrameFormat carries the
						// parsed frame and Tag is not touched.
						if (!TryReadTextFrameProperties(item, out textFrameFormat))
						{
							// frame is inline
							paragraphFormatData.Tag = framePrXml;
						}

						break;
					case "collapsed":
						// The presence of the element is enough and any val attribute is not read;
						// suppressAutoHyphens and suppressLineNumbers below follow the same rule.
						paragraphFormatData.Collapsed = true;
						break;
					case "pPrChange":
						// The revision metadata (id, author, date) is attached to the current
						// data, while the former properties are read into a separate
						// ParagraphFormatChange.
						var format = new ParagraphFormatRevision();
						OpenXmlReaderHelper.ReadRevisionAttributes(item, format);
						paragraphFormatData.FormatRevision = format;
						pPrChange = new ParagraphFormatChange();
                        foreach (var paraChange in item.Elements)
						{
							// Only a pPr child holds the previous properties. It is read by this
							// same method with a null section callback, so a nested sectPr neither
							// fires the callback nor breaks sections. Its run data, frame, style
							// link and nested changes are discarded, and if several pPr children
							// exist the last one wins.
							if (paraChange.Name == "pPr")
							{
								CharacterFormatData changeCharacterFormat;
								string strId;
								bool blnLink;
								TextFrameFormatData textFrame;
								ParagraphFormatChange p;
								CharacterFormatChange r;
                                pPrChange.ParagraphFormatData = OpenXmlReaderHelper.ReadParagraphFormatData(paraChange, null, theme, out pPrChange.StyleId,out pPrChange.ListLevelNumber, out pPrChange.NumId, out changeCharacterFormat, out strId, out blnLink, out textFrame, out p, out r);
							}
						}

						break;
					case "suppressAutoHyphens":
						paragraphFormatData.SuppressAutoHyphens = true;
						break;
					case "suppressLineNumbers":
						paragraphFormatData.SuppressLineNumbers = true;
						break;
					case "snapToGrid":
						paragraphFormatData.SnapToGrid = item.AttributeAsBoolean("val", true);
						break;
					case "wordWrap":
						paragraphFormatData.WordWrap = item.AttributeAsBoolean("val", true);
						break;
				}
			}

			return paragraphFormatData;
		}

		/// <summary>
		/// Convenience overload for callers that need only the data and the paragraph style id.
		/// Section changes are ignored and all other outputs are thrown away.
		/// </summary>
		public static ParagraphFormatData ReadParagraphFormatData(XElement pPr, Theme theme, out string styleId)
		{
			int? a, b;
			bool temp;
			CharacterFormatData formatData;
			string chStyleId;
			TextFrameFormatData textFrame;
			ParagraphFormatChange pPrChange;
			CharacterFormatChange rPrChange;
			return ReadParagraphFormatData(pPr, null, theme, out styleId, out a, out b, out formatData, out chStyleId, out temp, out textFrame, out pPrChange, out rPrChange);
		}

		/// <summary>
		/// Returns only the paragraph data and drops the style id as well.
		/// </summary>
		public static ParagraphFormatData ReadParagraphFormatData(XElement pPr, Theme theme)
		{
			string id;
			return ReadParagraphFormatData(pPr, theme, out id);
		}

		/// <summary>
		/// Variant for readers that also need the list numbering, the text frame and the tracked
		/// paragraph change; the paragraph-mark run properties and their change are discarded.
		/// </summary>
		public static ParagraphFormatData ReadParagraphFormatData(XElement pPr, Theme theme, out int? numPrLvl, out int? numPrNumId, out TextFrameFormatData textFrameFormat, out ParagraphFormatChange pPrChange)
		{
			CharacterFormatData formatData;
			string str, id;
			bool temp;
			CharacterFormatChange rPrChange;

			return ReadParagraphFormatData(pPr, null, theme, out str, out numPrLvl, out numPrNumId, out formatData, out id, out temp, out textFrameFormat, out pPrChange, out rPrChange);
		}

		/// <summary>
		/// Reads pPr into an existing ParagraphFormat through SetData and wraps any paragraph-mark
		/// run data in a new CharacterFormat, which is null when pPr had no rPr. Returns true when
		/// a sectPr was met while a callback was supplied, which tells the caller to end the
		/// current section.
		/// </summary>
		public static bool ReadParagraphFormat(XElement paraFormatElement, ParagraphFormat format, Func<XElement, bool> readSectionProperties, Theme theme, out string styleId, out int? listLevelNumber, out int? numId, out CharacterFormat characterFormat, out string chStyleId, out TextFrameFormatData textFrameFormat, out ParagraphFormatChange pPrChange, out CharacterFormatChange rPrChange)
		{
			CharacterFormatData characterFormatData;
			bool breakSections;
			ParagraphFormatData paragraphFormatData = ReadParagraphFormatData(paraFormatElement, readSectionProperties, theme, out styleId, out listLevelNumber, out numId, out characterFormatData, out chStyleId, out breakSections, out textFrameFormat, out pPrChange, out rPrChange);
			characterFormat = characterFormatData != null ? new CharacterFormat(characterFormatData) : null;

			format.SetData(paragraphFormatData);
			return breakSections;
		}

		/// <summary>
		/// Applies pPr to format while ignoring section changes and every extra output.
		/// </summary>
		public static void ReadParagraphFormat(XElement pPr, ParagraphFormat format, Theme theme)
		{
			ReadParagraphFormat(pPr, format, null, theme, out string id, out int? i, out i, out CharacterFormat format2, out id, out TextFrameFormatData temp, out ParagraphFormatChange pPrChange, out CharacterFormatChange rPrChange);
		}

		/// <summary>
		/// Core run-property reader. When inheritedFormatData is given, that same object is filled
		/// in and returned instead of a new one, so the caller's instance is changed in place and
		/// keeps its earlier values unless an element overrides them. The style id and the tracked
		/// change start as null and are set only by rStyle and rPrChange.
		/// </summary>
		public static CharacterFormatData ReadCharacterFormatData(XElement rPr, Theme theme, out string styleId, out CharacterFormatChange characterFormatChange, CharacterFormatData inheritedFormatData = null)
		{
			styleId = null;
			characterFormatChange = null;

			var characterFormatData = (inheritedFormatData != null) ? inheritedFormatData : new CharacterFormatData();
			foreach (XElement item in rPr.Elements)
			{
				switch (item.Name)
				{
				    // The four revision kinds all write ParagraphRevision, so when several appear
				    // the one read last wins.
				    case "del":
					    Revision revision = new Revision(RevisionType.Delete);
                        ReadRevisionAttributes(item, revision);
                        characterFormatData.ParagraphRevision = revision;
					    break;
				    case "ins":
						Revision revision1 = new Revision(RevisionType.Insert);
						ReadRevisionAttributes(item, revision1);
						characterFormatData.ParagraphRevision = revision1;
						break;
					
					case "moveFrom":
						Revision revision2 = new Revision(RevisionType.MoveFrom);
						ReadRevisionAttributes(item, revision2);
						characterFormatData.ParagraphRevision = revision2;
					    break;
				    case "moveTo":
						Revision revision3 = new Revision(RevisionType.MoveTo);
						ReadRevisionAttributes(item, revision3);
						characterFormatData.ParagraphRevision = revision3;
					    break;
				    // The revision metadata stays on the current data, and each child is read
				    // recursively as an older rPr into characterFormatChange. If several children
				    // exist the last one wins, and a change nested inside the change is dropped.
				    case "rPrChange":
					    var format = new CharacterFormatRevision();
						ReadRevisionAttributes(item, format);
						characterFormatData.FormatRevision = format;
					    characterFormatChange = new CharacterFormatChange();
                        foreach (var change in item.Elements)
					    {
						    CharacterFormatChange nestedChange;
						    characterFormatChange.CharacterFormatData = ReadCharacterFormatData(change, theme, out characterFormatChange.StyleId, out nestedChange);
					    }

					    break;
				    case "caps":
						characterFormatData.AllCaps = item.AttributeAsBoolean("val", true);
					    break;
				    case "b":
						characterFormatData.Bold = item.AttributeAsBoolean("val", true);
					    break;
				    case "bdr":
						// Character borders are read with isCell false, the same rule that
						// paragraph borders use.
						characterFormatData.Border = ToSingleBorder(item, false);
					    break;
				    case "dstrike":
						characterFormatData.DoubleStrikethrough = item.AttributeAsBoolean("val", true);
					    break;
					case "color":
						// With a null theme only the literal val attribute is considered. An Empty
						// result leaves FontColor as it was, which matters when inherited data is
						// being filled in.
						Color color = ReadRunContentColor(item, theme?.Colors);

						if (!color.IsEmpty)
						{
							characterFormatData.FontColor = color;
						}
						break;
					case "rFonts":
						// Font names given through theme attributes are resolved against the
						// theme's fonts before the literal names are used.
						characterFormatData.Fonts = ReadFonts(item, theme?.Fonts);
						break;
					case "vanish":
						characterFormatData.Hidden = item.AttributeAsBoolean("val", true);
						break;
					case "highlight":
						characterFormatData.HighlightColor = OpenXmlConvert.ToHighlightColor(item["val"]);
						break;
					case "shd":
						characterFormatData.Shading = ReadShading(item);
						break;
					case "i":
						characterFormatData.Italic = item.AttributeAsBoolean("val", true);
						break;
					case "kern":
						// kern and position are given in half-points, so val="24" becomes 12.
						characterFormatData.Kerning = item.AttributeAsInt("val") / 2d;
						break;
					case "position":
						characterFormatData.Position = item.AttributeAsInt("val") / 2d;
						break;
					case "w":
						// The value from FromPercent, with 100 as its fallback argument, is
						// multiplied by 100 and truncated to an int.
						characterFormatData.Scaling = (int)(OpenXmlConvert.FromPercent(item["val"], 100d) * 100);
						break;
					case "sz":
						// sz is given in half-points: val="21" gives 10.5.
						characterFormatData.Size = item.GetAttribute<double>("val") / 2;
						break;
					case "smallCaps":
						characterFormatData.SmallCaps = item.AttributeAsBoolean("val", true);
						break;
					case "spacing":
						// Character spacing is given in twips, so val="40" gives 2 points of extra
						// spacing.
						characterFormatData.Spacing = OpenXmlConvert.ToPoints(item["val"], LengthUnit.Twip);
						break;
					case "strike":
						characterFormatData.Strikethrough = item.AttributeAsBoolean("val", true);
						break;
					case "rStyle":
						styleId = item["val"];
						break;
					case "vertAlign":
						ReadCharacterFormatVerticalAlignment(item, characterFormatData);
						break;
					case "u":
						ReadCharacterFormatUnderline(item, characterFormatData);
						break;
					case "rtl":
						characterFormatData.RightToLeft = item.AttributeAsBoolean("val", true);
						break;
					case "cs":
						characterFormatData.ComplexScript = item.AttributeAsBoolean("val", true);
						break;
					case "lang":
						// A missing val, or a code the provider does not resolve, leaves Language
						// unchanged. The bidi and eastAsia codes are stored as raw strings without
						// being checked.
						string languageCode = item["val"];
						var cultureInfo = string.IsNullOrEmpty(languageCode) ? null : CultureInfoProvider.GetCultureInfo(languageCode);

						if (cultureInfo != null)
						{
							characterFormatData.Language = cultureInfo;
						}

						string rightToLeft = item["bidi"];

						if (!string.IsNullOrEmpty(rightToLeft))
						{
							characterFormatData.ComplexScriptLanguage = rightToLeft;
						}

						var eastAsia = item["eastAsia"];

						if (!string.IsNullOrEmpty(eastAsia))
						{
							characterFormatData.EastAsianLanguage = eastAsia;
						}

						break;
					case "glow":
						// Text effects are stored as XML strings with namespace prefixes removed;
						// nothing inside them is interpreted here.
						characterFormatData.Glow = item.XmlWithoutNamespaces;
						break;
					case "shadow":
						characterFormatData.Shadow = item.XmlWithoutNamespaces;
						break;
					case "reflection":
						characterFormatData.Reflection = item.XmlWithoutNamespaces;
						break;
					case "textOutline":
						characterFormatData.TextOutline = item.XmlWithoutNamespaces;
						break;
					case "textFill":
						characterFormatData.TextFill = item.XmlWithoutNamespaces;
						break;
					case "props3d":
						characterFormatData.Props3D = item.XmlWithoutNamespaces;
						break;
					case "noProof":
						characterFormatData.NoProof = item.AttributeAsBoolean("val", true);
						break;
					case "specVanish":
						characterFormatData.SpecVanish = item.AttributeAsBoolean("val", true);
						break;
				}
			}

			return characterFormatData;
		}

		/// <summary>
		/// Overload that drops the character style id.
		/// </summary>
		public static CharacterFormatData ReadCharacterFormatData(
			XElement rPr, Theme theme, out CharacterFormatChange characterFormatChange)
		{
			string id;
			return ReadCharacterFormatData(rPr, theme, out id, out characterFormatChange);
		}

		/// <summary>
		/// Wraps the run data in a CharacterFormat. When inheritedCharacterFormat is given, its
		/// Data object is passed down and filled in place, so the inherited format's data changes
		/// too and the new CharacterFormat is built over that same object.
		/// </summary>
		public static CharacterFormat ReadCharacterFormat(
			XElement characterFormatElement, Theme theme, out string styleId,
			out CharacterFormatChange characterFormatChange,
			CharacterFormat inheritedCharacterFormat = null)
		{
			var characterFormatData = OpenXmlReaderHelper.ReadCharacterFormatData(
				characterFormatElement, theme, out styleId, out characterFormatChange,
				inheritedCharacterFormat?.Data);

			return new CharacterFormat(characterFormatData);
		}

		/// <summary>
		/// Reads rPr into a new CharacterFormat and discards both the style id and the tracked
		/// change.
		/// </summary>
		public static CharacterFormat ReadCharacterFormat(XElement rPr, Theme theme)
		{
			string id;
			return ReadCharacterFormat(rPr, theme, out id, out CharacterFormatChange _);
		}

		/// <summary>
		/// Core table-property reader. The table format starts as null and every property write
		/// goes through Util.GetInstance(ref tableFormat), including the default-border and overlap
		/// steps after the loop. The style id, style options, caption metadata and the tracked
		/// previous format come back through out parameters.
		/// </summary>
		public static TableFormat ReadTableFormat(XElement tableFormatElement, bool isInsideStyle, out string styleId, out TableStyleOptions styleOptions, out TableMetadata metadata, out TableFormat tableFormatChange, out string formatChangeStyleId, out TableStyleOptions formatChangeStyleOptions)
		{
			TableFormat tableFormat = null;
			styleId = null;
			// Without a tblLook element the options default to first row, first column and banded
			// rows, which is the same set that the legacy hex code 04A0 decodes to.
			styleOptions = TableStyleOptions.FirstRow | TableStyleOptions.FirstColumn | TableStyleOptions.BandedRows;
			metadata = null;
			tableFormatChange = null;
			formatChangeStyleId = null;
			formatChangeStyleOptions = TableStyleOptions.FirstRow | TableStyleOptions.FirstColumn | TableStyleOptions.BandedRows;

			bool overlap = false;
			foreach (var item in tableFormatElement.Elements)
			{
				switch (item.Name)
				{
					case "jc":
						HorizontalAlignment alignment = OpenXmlConvert.ToHorizontalAlignment(item["val"]);

						// Only left, center and right are accepted for whole-table alignment; any
						// other jc value is ignored.
						if (alignment == HorizontalAlignment.Left || alignment == HorizontalAlignment.Center || alignment == HorizontalAlignment.Right)
						{
							Util.GetInstance(ref tableFormat).Alignment = alignment;
						}

						break;
					case "tblLayout":
						// Any layout type other than "fixed", including a missing type attribute,
						// means the table resizes to fit its contents.
						Util.GetInstance(ref tableFormat).AutomaticallyResizeToFitContents = item["type"] != "fixed";
						break;
					case "shd":
						Util.GetInstance(ref tableFormat).Shading = ReadShading(item);
						break;
					case "tblBorders":
						ReadBorders(item, Util.GetInstance(ref tableFormat).Borders, false);
						break;
					case "tblCellMar":
						Util.GetInstance(ref tableFormat).DefaultCellPadding = ReadTableCellMargin(item);
						break;
					case "tblCellSpacing":
						// Spacing and indent are taken only when they are given in twips ("dxa");
						// other unit types leave the properties as they were.
						ReadPointTableWidth(item, (value) => Util.GetInstance(ref tableFormat).DefaultCellSpacing = value);
						break;
					case "tblInd":
						ReadPointTableWidth(item, (value) => Util.GetInstance(ref tableFormat).IndentFromLeft = value);
						break;
					case "tblpPr":
						ReadTablePositioning(item, Util.GetInstance(ref tableFormat).Positioning);
						break;
					case "tblOverlap":
						// Overlap is only recorded here and applied after the loop, so tblOverlap
						// may appear before or after tblpPr.
						overlap = item["val"] == "never";
						break;
					case "tblW":
						Util.GetInstance(ref tableFormat).PreferredWidth = ReadTableWidth(item);
						break;
					case "tblStyle":
						styleId = item["val"];
						break;
					case "tblLook":
						styleOptions = ReadTableLook(item);
						break;
					case "tblStyleRowBandSize":
						Util.GetInstance(ref tableFormat).RowBandSize = item.AttributeAsInt("val");
						break;
					case "tblStyleColBandSize":
						Util.GetInstance(ref tableFormat).ColumnBandSize = item.AttributeAsInt("val");
						break;
					case "tblCaption":
						// Metadata is created on the first caption or description, so it stays
						// null for tables that have neither.
						if (metadata == null)
						{
							metadata = new TableMetadata();
						}

						metadata.Title = item["val"];
						break;
					case "tblDescription":
						if (metadata == null)
						{
							metadata = new TableMetadata();
						}

						metadata.Description = item["val"];
						break;
					case "bidiVisual":
						Util.GetInstance(ref tableFormat).RightToLeft = item.AttributeAsBoolean("val", true);
						break;
					case "tblPrChange":
						// Each child is read recursively as a previous tblPr with the same
						// isInsideStyle flag, and its style id and options fill the formatChange
						// outputs. Its metadata and nested change are dropped, and if several
						// children exist the last one wins.
						TableFormatRevision format = new TableFormatRevision();
						ReadRevisionAttributes(item, format);
						foreach (var itm in item.Elements)
						{
							TableMetadata changeMetadata;
							TableFormat nestedChange;
							string nestedStyleId;
							TableStyleOptions nestedStyleOptions;
							tableFormatChange = ReadTableFormat(itm, isInsideStyle, out formatChangeStyleId, out formatChangeStyleOptions, out changeMetadata, out nestedChange, out nestedStyleId, out nestedStyleOptions);
						}

						Util.GetInstance(ref tableFormat).FormatRevision = format;
						break;
				}
			}

			// For a table outside a style definition that names no table style, every border side
			// still null is set to none. When a style is named, or the table is inside a style,
			// null sides are left as they are.
			if (string.IsNullOrEmpty(styleId) && !isInsideStyle)
			{
				Util.GetInstance(ref tableFormat).Borders.SetNullBordersToNone();
			}

			// tblOverlap="never" turns off overflow only when the table actually has positioning.
			if (overlap && Util.GetInstance(ref tableFormat).HasTablePositioning)
			{
				Util.GetInstance(ref tableFormat).Positioning.AllowOverflow = false;
			}

			return tableFormat;
		}

		/// <summary>
		/// Overload that returns only the table format and discards every other output.
		/// </summary>
		public static TableFormat ReadTableFormat(XElement tblPr, bool isInsideStyle)
		{
			string id;
			TableStyleOptions options;
			TableMetadata metadata;
			TableFormat tableFormatChange;
			string changeStyleId;
			TableStyleOptions opt;
			return ReadTableFormat(tblPr, isInsideStyle, out id, out options, out metadata, out tableFormatChange, out changeStyleId, out opt);
		}

		/// <summary>
		/// tblLook either carries a legacy hex val, which takes priority over everything else, or
		/// individual boolean attributes. In the attribute form banding is on unless noHBand or
		/// noVBand is present and true, so a tblLook with no attributes gives BandedRows and
		/// BandedColumns and nothing else.
		/// </summary>
		private static TableStyleOptions ReadTableLook(XElement tblLook)
		{
			if (tblLook["val"] != null)
			{
				return ConvertHexCodeToStyleOptions(tblLook["val"]);
			}

			TableStyleOptions options = TableStyleOptions.None;
			if (tblLook.TryGetAttribute("firstColumn", out bool firstColumn) && firstColumn)
			{
				options |= TableStyleOptions.FirstColumn;
			}

			if (tblLook.TryGetAttribute("firstRow", out bool firstRow) && firstRow)
			{
				options |= TableStyleOptions.FirstRow;
			}

			if (tblLook.TryGetAttribute("lastColumn", out bool lastColumn) && lastColumn)
			{
				options |= TableStyleOptions.LastColumn;
			}

			if (tblLook.TryGetAttribute("lastRow", out bool lastRow) && lastRow)
			{
				options |= TableStyleOptions.LastRow;
			}

			if (!(tblLook.TryGetAttribute("noHBand", out bool noBand) && noBand))
			{
				options |= TableStyleOptions.BandedRows;
			}

			if (!(tblLook.TryGetAttribute("noVBand", out noBand) && noBand))
			{
				options |= TableStyleOptions.BandedColumns;
			}

			return options;
		}

		/// <summary>
		/// Reads row-level table property exceptions, taking only borders and default cell margins.
		/// The result stays null when neither of them is present.
		/// </summary>
		public static TableOverrideFormat ReadTableOverrideFormat(XElement tableOverrideFormatElement)
		{
			TableOverrideFormat tableOverrideFormat = null;
			foreach (var item in tableOverrideFormatElement.Elements)
			{
				switch (item.Name)
				{
					case "tblBorders":
						ReadBorders(item, Util.GetInstance(ref tableOverrideFormat).Borders, false);
						break;
					case "tblCellMar":
						Util.GetInstance(ref tableOverrideFormat).DefaultCellPadding = ReadTableCellMargin(item);
						break;
					case "tblPrExChange:":
						break;
				}
			}

			return tableOverrideFormat;
		}

		/// <summary>
		/// Reads row properties, creating the row format only when a recognized element needs it.
		/// The tracked previous row format comes back through tableRowFormatChange.
		/// </summary>
		public static TableRowFormat ReadTableRowFormat(
			XElement tableRowFormatElement, out TableRowFormat tableRowFormatChange)
		{
			TableRowFormat tableRowFormat = null;
			tableRowFormatChange = null;
			foreach (var item in tableRowFormatElement.Elements)
			{
				switch (item.Name)
				{
					case "gridBefore":
						Util.GetInstance(ref tableRowFormat).GridBefore = item.AttributeAsInt("val");
						break;
					case "gridAfter":
						Util.GetInstance(ref tableRowFormat).GridAfter = item.AttributeAsInt("val");
						break;
					case "wBefore":
						Util.GetInstance(ref tableRowFormat).WBefore = ReadTableWidth(item);
						break;
					case "wAfter":
						Util.GetInstance(ref tableRowFormat).WAfter = ReadTableWidth(item);
						break;
					case "cantSplit":
						// cantSplit is stored inverted: a bare cantSplit element means the row may
						// not break across pages.
						Util.GetInstance(ref tableRowFormat).AllowBreakAcrossPages = !item.AttributeAsBoolean("val", true);
						break;
					case "trHeight":
						Util.GetInstance(ref tableRowFormat).Height = ToTableRowHeight(item);
						break;
					case "tblHeader":
						Util.GetInstance(ref tableRowFormat).RepeatOnEachPage = item.AttributeAsBoolean("val", true);
						break;
					case "hidden":
						Util.GetInstance(ref tableRowFormat).Hidden = item.AttributeAsBoolean("val", true);
						break;
					case "trPrChange":
						TableRowFormatRevision format1 = new TableRowFormatRevision();
						ReadRevisionAttributes(item, format1);
						foreach (var change in item.Elements)
						{
							// Each child of trPrChange is read as a previous trPr. If several
							// exist the last one wins, and a change nested inside the change is
							// dropped.
							tableRowFormatChange = ReadTableRowFormat(change, out TableRowFormat format);
						}

						Util.GetInstance(ref tableRowFormat).RowFormatRevision = format1;
						break;
					// Insert and delete marks share RowRevision, so the element read later wins.
					case "ins":
						Revision revision = new Revision(RevisionType.Insert);
						ReadRevisionAttributes(item, revision);
						Util.GetInstance(ref tableRowFormat).RowRevision = revision;
						break;
					case "del":
						Revision revision1 = new Revision(RevisionType.Delete);
						ReadRevisionAttributes(item, revision1);
						Util.GetInstance(ref tableRowFormat).RowRevision = revision1;
						break;
				}
			}

			return tableRowFormat;
		}

		/// <summary>
		/// Reads cell properties. Merge state is collected in locals and is always returned through
		/// mergeState, even when the cell has no other property and the returned format is null.
		/// </summary>
		public static TableCellFormat ReadTableCellFormat(XElement tableCellFormatElement, out MergeState mergeState, out TableCellFormat tableCellFormatChange)
		{
			TableCellFormat tableCellFormat = null;
			tableCellFormatChange = null;
			var horizontalMergeState = Merge.None;
			var verticalMergeState = Merge.None;
			int horizontalSpan = 1;
			foreach (var item in tableCellFormatElement.Elements)
			{
				switch (item.Name)
				{
					case "shd":
						Util.GetInstance(ref tableCellFormat).Shading = ReadShading(item);
						break;
					case "tcBorders":
						ReadBorders(item, Util.GetInstance(ref tableCellFormat).Borders, true);
						break;
					case "tcFitText":
						Util.GetInstance(ref tableCellFormat).FitText = item.AttributeAsBoolean("val", true);
						break;
					case "tcMar":
						Util.GetInstance(ref tableCellFormat).Padding = ReadTableCellMargin(item);
						break;
					case "tcW":
						Util.GetInstance(ref tableCellFormat).PreferredWidth = ReadTableWidth(item);
						break;
					case "textDirection":
						Util.GetInstance(ref tableCellFormat).TextDirection = OpenXmlConvert.ToTableCellTextDirection(item["val"]);
						break;
					case "vAlign":
						Util.GetInstance(ref tableCellFormat).VerticalAlignment = OpenXmlConvert.ToVerticalAlignment(item["val"]);
						break;
					case "noWrap":
						Util.GetInstance(ref tableCellFormat).WrapText = !item.AttributeAsBoolean("val", true);
						break;
					case "vMerge":
						// Any vMerge or hMerge whose val is not "restart", including a bare
						// element with no val, continues an existing merge.
						verticalMergeState = item["val"] == "restart" ? Merge.Restart : Merge.Continue;
						break;
					case "hMerge":
						horizontalMergeState = item["val"] == "restart" ? Merge.Restart : Merge.Continue;
						break;
					case "gridSpan":
						// gridSpan stays 1 when the element is absent, so a plain cell spans one
						// grid column.
						horizontalSpan = item.AttributeAsInt("val");
						break;
					case "hideMark":
						Util.GetInstance(ref tableCellFormat).HideMark = item.AttributeAsBoolean("val", true);
						break;
					case "cellIns":
						Revision revision = new Revision(RevisionType.Insert);
						ReadRevisionAttributes(item, revision);
						Util.GetInstance(ref tableCellFormat).CellRevision = revision;
						break;
					case "cellDel":
						Revision revision1 = new Revision(RevisionType.Delete);
						ReadRevisionAttributes(item, revision1);
						Util.GetInstance(ref tableCellFormat).CellRevision = revision1;
						break;
					case "tcPrChange":
						TableCellFormatRevision format = new TableCellFormatRevision();
						ReadRevisionAttributes(item, format);
						foreach (var change in item.Elements)
						{
							// Previous cell properties are read through the short overload, so
							// their merge state and any nested change are dropped. If several
							// children exist the last one wins.
							tableCellFormatChange = ReadTableCellFormat(change);
						}

						Util.GetInstance(ref tableCellFormat).CellFormatRevision = format;
						break;
				}
			}

			mergeState = new MergeState(verticalMergeState, horizontalMergeState, horizontalSpan);
			return tableCellFormat;
		}

		/// <summary>
		/// Copies the id and author as given. The date is parsed with DateTime.TryParse under the
		/// current culture, and a missing or unparseable date leaves revision.Date unchanged.
		/// </summary>
		public static void ReadRevisionAttributes(XElement revisionElement, Revision revision)
		{
			revision.Id = revisionElement["id"];
			revision.Author = revisionElement["author"];
			if (DateTime.TryParse(revisionElement["date"], out DateTime dateTime))
			{
				revision.Date = dateTime;
			}
		}

		/// <summary>
		/// Overload for callers that need neither the merge state nor the tracked change.
		/// </summary>
		public static TableCellFormat ReadTableCellFormat(XElement tcPr)
		{
			MergeState mergeState;
			TableCellFormat tableCellFormatChange;
			return ReadTableCellFormat(tcPr, out mergeState, out tableCellFormatChange);
		}

		/// <summary>
		/// Orientation is set only when orient is present. Width and height follow SetFromTwipSafe,
		/// so an empty attribute gives 0 while a missing one leaves the value alone.
		/// </summary>
		public static void ReadPageSize(XElement item, PageSetup pageSetup)
		{
			string orientation = item["orient"];
			if (orientation != null)
			{
				pageSetup.Orientation = OpenXmlConvert.ToOrientation(orientation);
			}

			SetFromTwipSafe(item, "w", val => pageSetup.PageWidth = val);
			SetFromTwipSafe(item, "h", val => pageSetup.PageHeight = val);
			// -1 marks a missing code, so only an explicit code attribute changes paperType.
			int pageCode = item.AttributeAsInt("code", -1);
			if (pageCode != -1)
			{
				pageSetup.paperType = pageCode;
			}
		}

		/// <summary>
		/// Each margin is given in twips, so top="1440" gives 72 points. A missing attribute leaves
		/// that margin untouched, and an empty one sets it to 0.
		/// </summary>
		public static void ReadMargins(XElement item, PageMargins pageMargins)
		{
			SetFromTwipSafe(item, "top", val => pageMargins.Top = val);
			SetFromTwipSafe(item, "right", val => pageMargins.Right = val);
			SetFromTwipSafe(item, "bottom", val => pageMargins.Bottom = val);
			SetFromTwipSafe(item, "left", val => pageMargins.Left = val);
			SetFromTwipSafe(item, "header", val => pageMargins.Header = val);
			SetFromTwipSafe(item, "footer", val => pageMargins.Footer = val);
			SetFromTwipSafe(item, "gutter", val => pageMargins.Gutter = val);
		}

		/// <summary>
		/// Copies the page-border options from pgBorders onto pageSetup, then reads the four sides
		/// using the paragraph border types.
		/// </summary>
		public static void ReadPageBorders(XElement pgBorders, PageSetup pageSetup)
		{
			if (pgBorders["zOrder"] == "back")
			{
				pageSetup.PageBorders.AlwaysDisplayInFront = false;
			}

			switch (pgBorders["display"])
			{
				case "firstPage":
					pageSetup.PageBorders.ApplyToFirstPageOnly = true;
					break;
				case "notFirstPage":
					pageSetup.PageBorders.ApplyToAllExceptFirstPage = true;
					break;
			}

			// A missing offsetFrom attribute also counts as not "page", so the borders are then
			// measured from the text.
			if (pgBorders["offsetFrom"] != "page")
			{
				pageSetup.PageBorders.MeasureFromEdgeOfPage = false;
			}

			pageSetup.pageBordersData = ReadBorders(pgBorders, ParagraphFormat.supportedBorderTypes);
		}

		/// <summary>
		/// Line numbering is applied only when countBy is positive; otherwise pageSetup is left
		/// untouched.
		/// </summary>
		public static void ReadLineNumberOptions(XElement item, PageSetup pageSetup)
		{
			int countBy = item.AttributeAsInt("countBy", 0);
			if (countBy > 0)
			{
				pageSetup.LineNumberCountBy = countBy;
				// The stored starting number is one more than the attribute, so start="0" or a
				// missing start gives 1.
				pageSetup.LineStartingNumber = item.AttributeAsInt("start", 0) + 1;
				SetFromTwip(item, "distance", value => pageSetup.LineNumberDistanceFromText = value);
				pageSetup.LineNumberRestartSetting = OpenXmlConvert.ToLineNumberRestartSetting(item["restart"]);
			}
		}

		public static void ReadPageNumberType(XElement item, PageSetup pageSetup)
		{
			// -1 marks a missing start, so an explicit start="0" is still accepted.
			int startNumber = item.AttributeAsInt("start", -1);
			if (startNumber > -1)
			{
				pageSetup.PageStartingNumber = startNumber;
			}

			string numberingFormat = item["fmt"];
			if (!string.IsNullOrEmpty(numberingFormat))
			{
				pageSetup.PageNumberStyle = NumberingPartReader.ConvertToNumberStyle(numberingFormat);
			}

			// Only chapter heading styles 1 through 9 are accepted; other values are ignored.
			int headingStyle = item.AttributeAsInt("chapStyle", -1);
			if (headingStyle > 0 && headingStyle < 10)
			{
				pageSetup.ChapterHeadingStyleIndex = headingStyle;
			}

			string separator = item["chapSep"];
			if (!string.IsNullOrEmpty(separator))
			{
				pageSetup.ChapterSeparatorType = OpenXmlConvert.ToChapterSeparatorType(separator);
			}
		}

		/// <summary>
		/// Reads section columns either as a count of equal columns or as an explicit list of col
		/// elements with their own widths and spacing. The sep flag is applied to whichever
		/// collection results.
		/// </summary>
		public static void ReadPageColumns(XElement colsElement, PageSetup pageSetup)
		{
			bool lineBetween = colsElement.AttributeAsBoolean("sep", false);

			if (colsElement.AttributeAsBoolean("equalWidth", true))
			{
				int count = colsElement.AttributeAsInt("num", 1);
				if (count >= 1)
				{
					pageSetup.TextColumns = new TextColumnCollection(count);
				}

				// This space goes to whatever TextColumns currently holds, which is the previous
				// collection when num was below 1.
				SetFromTwip(colsElement, "space", value => pageSetup.TextColumns.SpaceAfter = value);
			}
			else
			{
				var widthsAndSpacings = new List<double>();

				foreach (var item in colsElement.Elements)
				{
					if (item.Name != "col")
					{
						continue;
					}

					// width and space start at 0, so missing attributes yield 0, and any negative
					// spacing is stored as 0.
					double width = 0, space = 0;
					SetFromTwip(item, "w", value => width = value);
					SetFromTwip(item, "space", value => space = value);

					widthsAndSpacings.Add(width);
					widthsAndSpacings.Add(space > 0 ? space : 0);
				}

				// When there are no col children, a single column of a fixed default width with no
				// spacing is used.
				if (widthsAndSpacings.Count == 0)
				{
					double defaultWidth = LengthUnitConverter.Convert(9406, LengthUnit.Twip, LengthUnit.Point);
					widthsAndSpacings.Add(defaultWidth);
					widthsAndSpacings.Add(0);
				}

                // The list holds width and space pairs, so half its count is the number of
                // columns, and column i takes entries 2i and 2i+1. For example, two col elements
                // give [w0, s0, w1, s1] and two columns.
                var columnCollection = new TextColumnCollection(widthsAndSpacings.Count / 2)
                {
                    EvenlySpaced = false
                };
                var columns = columnCollection;
				pageSetup.TextColumns = columnCollection;
				for (int i = 0; i < columns.Count; i++)
				{
					TextColumn column = columns[i];
					column.Width = widthsAndSpacings[i * 2];
					column.SpaceAfter = widthsAndSpacings[i * 2 + 1];
				}
			}

			// LineBetween is set after either branch has assigned the collection, so it lands on
			// the final columns.
			pageSetup.TextColumns.LineBetween = lineBetween;
		}

		/// <summary>
		/// Missing children leave their output null. numId falls back to 0 when its val is missing,
		/// while ilvl is read without an explicit default.
		/// </summary>
		private static void ReadNumPrElement(XElement numElement, out int? listLevelNumber, out int? numId)
		{
			numId = listLevelNumber = null;
			foreach (var item in numElement.Elements)
			{
				switch (item.Name)
				{
					case "ilvl":
						listLevelNumber = item.AttributeAsInt("val");
						break;
					case "numId":
						numId = item.AttributeAsInt("val", 0);
						break;
				}
			}
		}

		/// <summary>
		/// A lazy iterator: only gridCol children are turned into columns, and the work happens as
		/// the caller enumerates.
		/// </summary>
		public static IEnumerable<TableColumn> ReadTableColumns(XElement tableColumnsElement)
		{
			foreach (var column in tableColumnsElement.Elements)
			{
                if (column.Name != "gridCol")
                {
                    continue;
                }

				yield return ReadTableColumn(column);
			}
		}

		/// <summary>
		/// Scans raw XML text instead of parsed elements and lazily yields name and value pairs for
		/// r:-prefixed attributes from the fixed list in RelationshipAttributeRegex. For example,
		/// r:embed="rId5" yields ("embed", "rId5"). The prefix must be literally "r".
		/// </summary>
		public static IEnumerable<KeyValuePair<string, string>> GetRelationshipAttributes(string text)
		{
			MatchCollection matches = RelationshipAttributeRegex.Matches(text);

			foreach (Match match in matches)
			{
				if (!match.Success)
				{
					continue;
				}

				yield return new KeyValuePair<string, string>(match.Groups["name"].Value, match.Groups["value"].Value);
			}
		}

		/// <summary>
		/// pos is given in twips, and a missing or empty leader means no leader.
		/// </summary>
		private static TabStop ReadTabStop(XElement tabStopElement)
		{
			string leader = tabStopElement["leader"];
			return new TabStop(OpenXmlConvert.ToPoints(tabStopElement["pos"], LengthUnit.Twip), OpenXmlConvert.ToTabStopAlignment(tabStopElement["val"]), string.IsNullOrEmpty(leader) ? TabStopLeader.None : OpenXmlConvert.ToTabStopLeader(leader));
		}

		/// <summary>
		/// Splits a field instruction into the field-type word and the remaining text, then builds
		/// a Field with the given dirty and locked flags. A null instruction throws
		/// ArgumentNullException.
		/// </summary>
		public static Field CreateFieldFromInstructionString(DocumentModel document, string instruction, bool isDirty, bool isLocked)
		{
			if (instruction == null)
			{
				throw new ArgumentNullException(nameof(instruction));
			}

			instruction = instruction.Trim(whitespaceChars);
			string[] splittedInstruction = null;

			if (string.IsNullOrEmpty(instruction))
			{
				// An empty instruction still yields one element, so index 0 is always valid below;
				// ToFieldType then receives an empty string.
				splittedInstruction = new string[] { string.Empty };
			}
			else if (instruction.StartsWith("=", StringComparison.OrdinalIgnoreCase))
			{
				// A leading "=" marks a formula and is split off even without a following space,
				// so "=2+3" yields "=" and "2+3".
				splittedInstruction = new[] { "=", instruction.Substring(1).TrimStart(whitespaceChars) };
			}
			else
			{
				// The split stops after the first part, so "PAGE \* MERGEFORMAT" gives "PAGE" and
				// "\* MERGEFORMAT". A single word gives a one-element array, and the field then
				// gets null instruction text.
				splittedInstruction = instruction.Split(whitespaceChars, 2, StringSplitOptions.RemoveEmptyEntries);
			}

			return new Field(document, OpenXmlConvert.ToFieldType(splittedInstruction[0]), splittedInstruction.Length > 1 ? splittedInstruction[1] : null) { IsDirty = isDirty, IsLocked = isLocked };
		}

		public static void IfExistsRemoveHeaderFooter(HeaderFooterCollection collection, HeaderFooterType type)
		{
			HeaderFooter headerFooter = collection[type];
			if (headerFooter != null)
			{
				collection.Remove(headerFooter);
			}
		}

		/// <summary>
		/// A null cell is replaced with a new cell of the same document and appended to cells. The
		/// caller's variable is updated through ref, so later calls reuse that cell.
		/// </summary>
		public static TableCell GetOrAddTableCell(TableCellCollection cells, ref TableCell cell)
		{
			if (cell == null)
			{
				cell = new TableCell(cells.Parent.Document);
				cells.Add(cell);
			}

			return cell;
		}

		/// <summary>
		/// Color and fill are null when their attribute is missing or empty, and the pattern text
		/// is passed on unparsed.
		/// </summary>
		private static ShadingData ReadShading(XElement shdElement)
		{
			string colorText = shdElement["color"];
			string fillText = shdElement["fill"];
			string shadingPatternText = shdElement["val"];

			Color? color = !string.IsNullOrEmpty(colorText) ? (Color?)OpenXmlConvert.ToColor(colorText, false) : null;
			Color? fill = !string.IsNullOrEmpty(fillText) ? (Color?)OpenXmlConvert.ToColor(fillText, false) : null;

			return new ShadingData(shadingPatternText, color, fill);
		}

		/// <summary>
		/// Resolves a run color, trying the theme color first, then adjusting it by themeShade or
		/// themeTint. Falls back to the literal val, and returns Color.Empty when neither gives a
		/// color.
		/// </summary>
		private static Color ReadRunContentColor(XElement color, IDictionary<string, Color> themeColors)
		{
			string themeColor = color["themeColor"];

			if (themeColor != null && themeColors != null && (themeColors.TryGetValue(themeColor, out Color colorValue) || (themeColorMap.TryGetValue(themeColor, out var key) && themeColors.TryGetValue(key, out colorValue))))
			{
				ColorValue value = null;

				// themeShade takes precedence over themeTint. Both are hex bytes scaled to 0–1 by
				// dividing by 255; for a shade, "BF" (191) gives about 0.749, and the luminance is
				// multiplied by that.
				if (byte.TryParse(color["themeShade"], NumberStyles.HexNumber, NumberFormatInfo.InvariantInfo, out var shade))
				{
					// An automatic theme color has no usable RGB, so it is replaced with black or
					// white first, based on the theme color name.
					if (colorValue.IsAuto)
					{
						colorValue = GetNonAutoThemeColor(themeColor);
					}

					value = new ColorValue() { Red = colorValue.R, Green = colorValue.G, Blue = colorValue.B };
					double tintPercent = (double)shade / 0xFF;

					new ColorTransformData(ColorTransformDataType.LumMod, tintPercent).Transform(value);
				}
				else if (byte.TryParse(color["themeTint"], NumberStyles.HexNumber, NumberFormatInfo.InvariantInfo, out var tint))
				{
					if (colorValue.IsAuto)
					{
						colorValue = GetNonAutoThemeColor(themeColor);
					}

					value = new ColorValue() { Red = colorValue.R, Green = colorValue.G, Blue = colorValue.B };
					// For a tint the luminance is multiplied by the fraction and then offset by
					// its complement, which moves the color toward white: "99" (153) gives 0.6, so
					// the luminance becomes L × 0.6 + 0.4.
					double tintPercent = (double)tint / 0xFF;

					new ColorTransformData(ColorTransformDataType.LumMod, tintPercent).Transform(value);
					new ColorTransformData(ColorTransformDataType.LumOff, 1 - tintPercent).Transform(value);
				}

				// value stays null when neither attribute parses, and the theme color is then
				// returned unchanged.
				if (value != null)
				{
					colorValue = new Color(value.Rgb);
				}

				return colorValue;
			}

			// This is reached when there is no themeColor, no theme color table, or the name is
			// found neither directly nor through themeColorMap.
			string val = color["val"];

			if (!string.IsNullOrEmpty(val))
			{
				return OpenXmlConvert.ToColor(val);
			}

			return Color.Empty;
		}

		/// <summary>
		/// Accepts both the long and the short theme names. Names that are neither dark/text nor
		/// light/background stay Auto.
		/// </summary>
		private static Color GetNonAutoThemeColor(string themeColor)
		{
			switch (themeColor)
			{
				case "text1":
				case "tx1":
				case "dark1":
				case "dk1":
					return Color.Black;
				case "background1":
				case "bg1":
				case "light1":
				case "lt1":
					return Color.White;
				default:
					return Color.Auto;
			}
		}

		/// <summary>
		/// Collects font names for four script ranges plus the hint. Returns null when FontsData
		/// reports IsEmpty, so the caller stores no fonts.
		/// </summary>
		private static FontsData? ReadFonts(XElement item, ThemeFonts themeFonts)
		{
			var fontsData = new FontsData(OpenXmlConvert.ToFontHint(item["hint"]), GetFontName(item, "ascii", themeFonts), GetFontName(item, "hAnsi", themeFonts), GetFontName(item, "eastAsia", themeFonts), GetFontName(item, "cs", themeFonts));
			return !fontsData.IsEmpty ? (FontsData?)fontsData : null;
		}

		/// <summary>
		/// The theme attribute, for example asciiTheme, wins when the theme resolves it. Otherwise
		/// the literal font name is used, which may be null.
		/// </summary>
		private static string GetFontName(XElement rFonts, string fontType, ThemeFonts themeFonts)
		{
			string themeFont = themeFonts?.GetFontName(rFonts[fontType + "Theme"]);
			return themeFont ?? rFonts[fontType];
		}

		/// <summary>
		/// baseline clears both flags, while subscript or superscript sets one flag without
		/// clearing the other. Unknown values change nothing.
		/// </summary>
		private static void ReadCharacterFormatVerticalAlignment(XElement item, CharacterFormatData characterFormatData)
		{
			string vertAlign = item["val"];
			switch (vertAlign)
			{
				case "baseline":
					characterFormatData.Subscript = characterFormatData.Superscript = false;
					break;
				case "subscript":
					characterFormatData.Subscript = true;
					break;
				case "superscript":
					characterFormatData.Superscript = true;
					break;
			}
		}

		/// <summary>
		/// Only the attributes that are present change the data, so underline style and color can
		/// come from different levels of inheritance.
		/// </summary>
		private static void ReadCharacterFormatUnderline(XElement item, CharacterFormatData characterFormatData)
		{
			string underline = item["val"];
			if (underline != null)
			{
				characterFormatData.UnderlineStyle = OpenXmlConvert.ToUnderlineType(underline);
			}

			string underlineColor = item["color"];
			if (underlineColor != null)
			{
				characterFormatData.UnderlineColor = OpenXmlConvert.ToColor(underlineColor);
			}
		}

		/// <summary>
		/// Every child element becomes a tab stop; their names are not checked.
		/// </summary>
		private static TabStopCollectionData ReadTabs(XElement tabsElement)
		{
			List<TabStop> tabStops = new List<TabStop>();

			foreach (var item in tabsElement.Elements)
			{
				tabStops.Add(ReadTabStop(item));
			}

			return new TabStopCollectionData(tabStops);
		}

		/// <summary>
		/// The order matters because later setters overwrite earlier ones: start overrides left,
		/// end overrides right, and hanging overrides firstLine. firstLine is stored negated, so
		/// firstLine="360" gives -18 while hanging="360" gives 18.
		/// </summary>
		private static void ReadIndentation(XElement item, ParagraphFormatData paragraphFormatData)
		{
			SetFromTwipSafe(item, "left", value => paragraphFormatData.LeftIndentation = value);
			SetFromTwipSafe(item, "right", value => paragraphFormatData.RightIndentation = value);
			SetFromTwipSafe(item, "firstLine", value => paragraphFormatData.SpecialIndentation = -value);
			SetFromTwipSafe(item, "hanging", value => paragraphFormatData.SpecialIndentation = value);
			SetFromTwipSafe(item, "start", value => paragraphFormatData.LeftIndentation = value);
			SetFromTwipSafe(item, "end", value => paragraphFormatData.RightIndentation = value);
		}

		private static void ReadSpacing(XElement item, ParagraphFormatData paragraphFormatData)
		{
			SetFromTwipSafe(item, "before", value => paragraphFormatData.SpaceBefore = value);
			SetFromTwipSafe(item, "after", value => paragraphFormatData.SpaceAfter = value);

			// Auto-spacing flags are changed only when their attribute exists.
			if (item["beforeAutospacing"] != null)
			{
				paragraphFormatData.SpaceAutoBefore = item.AttributeAsBoolean("beforeAutospacing");
			}

			if (item["afterAutospacing"] != null)
			{
				paragraphFormatData.SpaceAutoAfter = item.AttributeAsBoolean("afterAutospacing");
			}

			string lineRuleText = item["lineRule"];
			var lineSpacingRule = !string.IsNullOrEmpty(lineRuleText) ? (LineSpacingRule?)OpenXmlConvert.ToLineSpacingRule(lineRuleText) : null;
			// double.MinValue is the fallback passed to ToPoints, and it marks a line value that
			// was not obtained.
			double lineSpacing = OpenXmlConvert.ToPoints(item["line"], LengthUnit.Twip, double.MinValue);

			if (lineSpacing != double.MinValue && !lineSpacingRule.HasValue)
			{
				// Since we have a line spacing size, but the line spacing rule is unset, we assume a multiple spacing.
				lineSpacingRule = LineSpacingRule.Multiple;
			}

			if (!lineSpacingRule.HasValue)
			{
				// no spacing info specified
				return;
			}

			paragraphFormatData.LineSpacingRule = lineSpacingRule.Value;

			if (lineSpacing != double.MinValue)
			{
				// With the Multiple rule, line is given in 240ths of a line; after the twip
				// conversion (divide by 20), a further division by 12 gives the multiple. For
				// example, line="360" gives 18 points and then 1.5 lines, while other rules keep
				// the points.
				paragraphFormatData.LineSpacing = lineSpacingRule == LineSpacingRule.Multiple ? (lineSpacing / 12) : lineSpacing;
			}
		}

		/// <summary>
		/// Writes into an existing MultipleBorders. Each child name is mapped to border type flags
		/// and skipped if the name is unknown or if any side in the flags is unsupported.
		/// </summary>
		private static void ReadBorders(XElement item, MultipleBorders borders, bool isCell)
		{
			foreach (var border in item.Elements)
			{
				MultipleBorderTypes borderTypes = OpenXmlConvert.ToMultipleBorderTypes(border.Name);
				if (borderTypes == MultipleBorderTypes.None || !AreAllBordersSupported(borders, borderTypes))
				{
					continue;
				}

				borders.SetBorders(borderTypes, ToSingleBorder(border, isCell));
			}
		}

		/// <summary>
		/// Builds data sized for the supported list, putting each known border at its index in that
		/// list. The value returned by SetBorder replaces the local one each time.
		/// </summary>
		private static MultipleBordersData ReadBorders(XElement item, IList<SingleBorderType> supportedBorderTypes)
		{
			MultipleBordersData multipleBordersData = new MultipleBordersData(supportedBorderTypes.Count);
			foreach (var border in item.Elements)
			{
				SingleBorderType? borderType = OpenXmlConvert.ToSingleBorderType(border.Name);
				if (!borderType.HasValue)
				{
					continue;
				}

				int index = supportedBorderTypes.IndexOf(borderType.Value);
				if (index >= 0)
				{
					// Border types that are not in supportedBorderTypes give index -1 and are
					// skipped.
					multipleBordersData = multipleBordersData.SetBorder(index, ToSingleBorder(border, false));
				}
			}

			return multipleBordersData;
		}

		/// <summary>
		/// All-or-nothing check: every single side that borderTypes expands to must appear in
		/// borders.SupportedBorderTypes. An empty expansion returns true.
		/// </summary>
		private static bool AreAllBordersSupported(MultipleBorders borders, MultipleBorderTypes borderTypes)
		{
			foreach (var border in MultipleBorders.ToSingleBorderTypes(borderTypes))
			{
				bool isSupported = false;
				foreach (var supportedBorderType in borders.SupportedBorderTypes)
				{
					if (supportedBorderType == border)
					{
						isSupported = true;
						break;
					}
				}

				if (!isSupported)
				{
					return false;
				}
			}

			return true;
		}

		/// <summary>
		/// sz is given in eighths of a point: sz="4" gives 0.5, sz="1" gives 0.125 and is raised to
		/// 0.25, and sz="120" gives 15 and is lowered to 12. A None style keeps the raw width. The
		/// original val string is kept as the Open XML style unless ToBorderStyle reports toNone.
		/// </summary>
		private static SingleBorder ToSingleBorder(XElement borderElement, bool isCell)
        {
            string val = borderElement["val"];

            BorderStyle borderStyle = OpenXmlConvert.ToBorderStyle(val, isCell, out bool toNone);

            double width = borderElement.AttributeAsInt("sz", 0) / 8d;

            return new SingleBorder(
                borderStyle,
                OpenXmlConvert.ToColor(borderElement["color"]),
                width: borderStyle == BorderStyle.None ? width : CoerceBorderWidth(width),
                borderElement.AttributeAsInt("space", 0),
                shadow: borderElement.AttributeAsBoolean("shadow", false),
                openXmlStyle: toNone ? null : val,
                borderLineWidth: null);
        }

        /// <summary>
        /// Clamps a visible border width to the range 0.25–12 points.
        /// </summary>
        private static double CoerceBorderWidth(double width)
        {
            if (width < 0.25)
            {
                return 0.25;
            }

            if (width > 12)
            {
                return 12;
            }

            return width;
        }

        /// <summary>
        /// The setter runs only when TryToPoints succeeds; otherwise the target keeps its value.
        /// </summary>
        private static void SetFromTwip(XElement item, string attributeName, Action<double> setValue)
        {
            if (OpenXmlConvert.TryToPoints(item[attributeName], LengthUnit.Twip, out var length))
            {
                setValue(length);
            }
        }

		/// <summary>
		/// An attribute that is present but empty counts as zero; everything else is handled as in
		/// SetFromTwip.
		/// </summary>
		private static void SetFromTwipSafe(XElement item, string attributeName, Action<double> setValue)
		{
			if (item[attributeName] == string.Empty)
			{
				setValue(0);
				return;
			}
			if (OpenXmlConvert.TryToPoints(item[attributeName], LengthUnit.Twip, out var length))
			{
				setValue(length);
			}
		}

		/// <summary>
		/// NaN stays for any side that is not given in twips. start and end are aliases for left
		/// and right, and when both forms appear the element read later wins.
		/// </summary>
		private static Padding ReadTableCellMargin(XElement tableCellMarginElement)
		{
			double left = double.NaN;
			double top = double.NaN;
			double right = double.NaN;
			double bottom = double.NaN;

			foreach (var item in tableCellMarginElement.Elements)
			{
				switch (item.Name)
				{
					case "left":
					case "start":
						ReadPointTableWidth(item, value => left = value);
						break;
					case "top":
						ReadPointTableWidth(item, value => top = value);
						break;
					case "end":
					case "right":
						ReadPointTableWidth(item, value => right = value);
						break;
					case "bottom":
						ReadPointTableWidth(item, value => bottom = value);
						break;
				}
			}

			return new Padding(left, top, right, bottom);
		}

		/// <summary>
		/// Only the "dxa" type is read, so other unit types leave the target unchanged. A missing w
		/// gives 0.
		/// </summary>
		private static void ReadPointTableWidth(XElement tableWidthElement, Action<double> setter)
		{
			if (tableWidthElement["type"] != "dxa")
			{
				return;
			}

			double value = OpenXmlConvert.ToPoints(tableWidthElement["w"], LengthUnit.Twip, 0);
			// Values above short.MaxValue go through an unchecked cast to short before reaching
			// the setter.
			if (value > short.MaxValue)
			{
				value = unchecked((short)value);
			}

			setter(value);
		}

		/// <summary>
		/// Reads a width with its unit: Auto returns TableWidth.Auto, and Point converts twips to
		/// points.
		/// </summary>
		private static TableWidth ReadTableWidth(XElement tableWidthElement)
		{
			TableWidthUnit tableWidthUnit = OpenXmlConvert.ToTableWidthUnit(tableWidthElement["type"]);
			if (tableWidthUnit == TableWidthUnit.Auto)
			{
				return TableWidth.Auto;
			}

			string widthAttribute = tableWidthElement["w"];

			if (tableWidthUnit == TableWidthUnit.Point)
			{
				return new TableWidth(OpenXmlConvert.ToPoints(widthAttribute, LengthUnit.Twip, 0), TableWidthUnit.Point);
			}

			// A percentage written with a trailing "%" is taken literally, so "50%" gives 50.
			if (tableWidthUnit == TableWidthUnit.Percentage && widthAttribute?.EndsWith("%") == true && ValueConvert.TryParse(widthAttribute.Substring(0, widthAttribute.Length - 1), out double value))
			{
				return new TableWidth(value, TableWidthUnit.Percentage);
			}

			// In all other cases the raw number is divided by the unit's factor from
			// OpenXmlUtilities, and a missing w gives 0.
			double width = tableWidthElement.TryGetAttribute("w", out double widthValue) ? widthValue : 0;

			return new TableWidth(width / OpenXmlUtilities.GetTableWidthFactor(tableWidthUnit), tableWidthUnit);
		}

		/// <summary>
		/// An element without attributes leaves the positioning untouched. Otherwise the distances
		/// and both positions are all replaced, and missing distances or offsets become 0.
		/// </summary>
		private static void ReadTablePositioning(XElement tablePositioningElement, TablePositioning tablePositioning)
		{
			if (tablePositioningElement.Attributes.Count() == 0)
			{
				return;
			}

			tablePositioning.DistanceFromSurroundingText = new Padding(OpenXmlConvert.ToPoints(tablePositioningElement["leftFromText"], LengthUnit.Twip, 0), OpenXmlConvert.ToPoints(tablePositioningElement["topFromText"], LengthUnit.Twip, 0), OpenXmlConvert.ToPoints(tablePositioningElement["rightFromText"], LengthUnit.Twip, 0), OpenXmlConvert.ToPoints(tablePositioningElement["bottomFromText"], LengthUnit.Twip, 0));

			tablePositioning.HorizontalPosition = new HorizontalPosition(OpenXmlConvert.ToHorizontalPositionAnchor(tablePositioningElement["horzAnchor"]), OpenXmlConvert.ToPoints(tablePositioningElement["tblpX"], LengthUnit.Twip, 0), OpenXmlConvert.ToHorizontalPositionType(tablePositioningElement["tblpXSpec"]));

			tablePositioning.VerticalPosition = new VerticalPosition(OpenXmlConvert.ToVerticalPositionAnchor(tablePositioningElement["vertAnchor"]), OpenXmlConvert.ToPoints(tablePositioningElement["tblpY"], LengthUnit.Twip, 0), OpenXmlConvert.ToVerticalPositionType(tablePositioningElement["tblpYSpec"]));
		}

		/// <summary>
		/// The gridCol width is given in twips, and a missing w gives 0.
		/// </summary>
		public static TableColumn ReadTableColumn(XElement tableColumnElement) =>
			new TableColumn(OpenXmlConvert.ToPoints(tableColumnElement["w"], LengthUnit.Twip, 0));

		/// <summary>
		/// trHeight val is given in twips, so dividing by 20 gives points (360 gives 18). A missing
		/// val gives 0 through the ?? operator.
		/// </summary>
		private static TableRowHeight ToTableRowHeight(XElement tableRowHeightElement) => new TableRowHeight(tableRowHeightElement.GetAttribute<double>("val") / 20 ?? 0, OpenXmlConvert.ToTableRowHeightRule(tableRowHeightElement["hRule"]));

		/// <summary>
		/// Decodes the legacy tblLook bitmask. For example, "04A0" is 1184 = 1024 + 128 + 32, which
		/// gives FirstRow and FirstColumn, plus BandedRows because bit 512 is clear. Text that is
		/// not hexadecimal makes Convert.ToInt16 throw, and nothing here catches it.
		/// </summary>
		private static TableStyleOptions ConvertHexCodeToStyleOptions(string hexValue)
		{
			TableStyleOptions options = TableStyleOptions.None;

			short value = Convert.ToInt16(hexValue, 16);
			if (IsBitSet(value, 32))
			{
				options |= TableStyleOptions.FirstRow;
			}

			if (IsBitSet(value, 64))
			{
				options |= TableStyleOptions.LastRow;
			}

			if (IsBitSet(value, 128))
			{
				options |= TableStyleOptions.FirstColumn;
			}

			if (IsBitSet(value, 256))
			{
				options |= TableStyleOptions.LastColumn;
			}

			// Bits 512 and 1024 mean banding is turned off, so they are tested negated.
			if (!IsBitSet(value, 512))
			{
				options |= TableStyleOptions.BandedRows;
			}

			if (!IsBitSet(value, 1024))
			{
				options |= TableStyleOptions.BandedColumns;
			}

			return options;
		}

		/// <summary>
		/// True when any bit of mask is set in value.
		/// </summary>
		private static bool IsBitSet(short value, short mask) => (value & mask) != 0;

		/// <summary>
		/// Reads framePr attributes. Lengths pass through ToTwip and are truncated to int, and
		/// lines is parsed as an int. Returns true even when no attribute matched.
		/// </summary>
		private static bool TryReadTextFrameProperties(XElement element, out TextFrameFormatData data)
		{
			data = new TextFrameFormatData();

			// The attributes come by local name; all of framePr's are in the w: namespace.
			foreach (var item in element.Attributes)
			{
				switch ("w:" + item.Key)
				{
					case "w:anchorLock":
						data.AnchorLock = ValueConvert.Parse<bool>(item.Value);
						break;
					case "w:dropCap":
						data.DropCap = item.Value;
						break;
					case "w:h":
						data.Height = (int)OpenXmlConvert.ToTwip(item.Value, LengthUnit.Twip);
						break;
					case "w:hAnchor":
						data.HorizontalAnchor = OpenXmlConvert.ToHorizontalPositionAnchor(item.Value);
						break;
					case "w:hRule":
						data.HorizontalSpacingRule = OpenXmlConvert.ToTableRowHeightRule(item.Value);
						break;
					case "w:hSpace":
						data.HorizontalPaddingSpace = (int)OpenXmlConvert.ToTwip(item.Value, LengthUnit.Twip);
						break;
					case "w:lines":
						data.DropCapLines = ValueConvert.Parse<int>(item.Value);
						break;
					case "w:vAnchor":
						data.VerticalAnchor = OpenXmlConvert.ToVerticalPositionAnchor(item.Value);
						break;
					case "w:vSpace":
						data.VerticalPaddingSpace = (int)OpenXmlConvert.ToTwip(item.Value, LengthUnit.Twip);
						break;
					case "w:w":
						data.Width = (int)OpenXmlConvert.ToTwip(item.Value, LengthUnit.Twip);
						break;
					case "w:wrap":
						data.TextWrap = item.Value;
						break;
					case "w:x":
						data.X = (int)OpenXmlConvert.ToTwip(item.Value, LengthUnit.Twip);
						break;
					case "w:xAlign":
						data.HorizontalAlignment = OpenXmlConvert.ToHorizontalPositionType(item.Value);
						break;
					case "w:y":
						data.Y = (int)OpenXmlConvert.ToTwip(item.Value, LengthUnit.Twip);
						break;
					case "w:yAlign":
						// An inline vertical alignment stops the loop at once and discards
						// everything read so far; the caller then keeps the raw markup instead.
						if (item.Value == "inline")
						{
							data = null;
							return false;
						}

						data.VerticalAlignment = OpenXmlConvert.ToVerticalPositionType(item.Value);
						break;
				}
			}

			return true;
		}

		/// <summary>
		/// Fills frame fields from the style where the frame still holds a default: null, empty, 0,
		/// a Page horizontal anchor, the Auto rule, one drop-cap line, a Margin vertical anchor, or
		/// "around". A frame value equal to that default is treated as unset and takes the style's
		/// value.
		/// </summary>
		public static void MergeTextFrameFormats(TextFrameFormatData frameFormat, TextFrameFormatData styleFormat)
		{
			if (!frameFormat.AnchorLock.HasValue)
			{
				if (styleFormat.AnchorLock.HasValue)
				{
					frameFormat.AnchorLock = styleFormat.AnchorLock;
				}
			}

			if (string.IsNullOrEmpty(frameFormat.DropCap) && !string.IsNullOrEmpty(styleFormat.DropCap))
			{
				frameFormat.DropCap = styleFormat.DropCap;
			}

			if (frameFormat.Height == 0 && styleFormat.Height != 0)
			{
				frameFormat.Height = styleFormat.Height;
			}

			if (frameFormat.HorizontalAnchor == HorizontalPositionAnchor.Page && styleFormat.HorizontalAnchor != HorizontalPositionAnchor.Page)
			{
				frameFormat.HorizontalAnchor = styleFormat.HorizontalAnchor;
			}

			if (frameFormat.HorizontalSpacingRule == TableRowHeightRule.Auto && styleFormat.HorizontalSpacingRule != TableRowHeightRule.Auto)
			{
				frameFormat.HorizontalSpacingRule = styleFormat.HorizontalSpacingRule;
			}

			if (frameFormat.HorizontalPaddingSpace == 0 && styleFormat.HorizontalPaddingSpace != 0)
			{
				frameFormat.HorizontalPaddingSpace = styleFormat.HorizontalPaddingSpace;
			}

			if (frameFormat.DropCapLines == 1 && styleFormat.DropCapLines != 1)
			{
				frameFormat.DropCapLines = styleFormat.DropCapLines;
			}

			if (frameFormat.VerticalAnchor == VerticalPositionAnchor.Margin && styleFormat.VerticalAnchor != VerticalPositionAnchor.Margin)
			{
				frameFormat.VerticalAnchor = styleFormat.VerticalAnchor;
			}

			if (frameFormat.VerticalPaddingSpace == 0 && styleFormat.VerticalPaddingSpace != 0)
			{
				frameFormat.VerticalPaddingSpace = styleFormat.VerticalPaddingSpace;
			}

			if (frameFormat.Width == 0 && styleFormat.Width != 0)
			{
				frameFormat.Width = styleFormat.Width;
			}

			if (frameFormat.TextWrap == "around" && styleFormat.TextWrap != "around")
			{
				frameFormat.TextWrap = styleFormat.TextWrap;
			}

			if (frameFormat.X == 0 && styleFormat.X != 0)
			{
				frameFormat.X = styleFormat.X;
			}

			if (!frameFormat.HorizontalAlignment.HasValue)
			{
				if (styleFormat.HorizontalAlignment.HasValue)
				{
					frameFormat.HorizontalAlignment = styleFormat.HorizontalAlignment;
				}
			}

			if (frameFormat.Y == 0 && styleFormat.Y != 0)
			{
				frameFormat.Y = styleFormat.Y;
			}

			if (!frameFormat.VerticalAlignment.HasValue)
			{
				if (styleFormat.VerticalAlignment.HasValue)
				{
					frameFormat.VerticalAlignment = styleFormat.VerticalAlignment;
				}
			}
		}

		/// <summary>
		/// Builds a floating TextBox for a frame. An alignment, when set, is used instead of the X
		/// or Y offset, and width and height are converted from twips to points (1440 gives 72).
		/// AnchorLock is false when unset.
		/// </summary>
		public static TextBox ReadTextFrame(Paragraph paragraph, TextFrameFormatData textFrameFormat)
		{
			var textBox = new TextBox(paragraph.Document, new FloatingLayout(textFrameFormat.HorizontalAlignment.HasValue ?
				new HorizontalPosition(textFrameFormat.HorizontalAlignment.Value, textFrameFormat.HorizontalAnchor) :
				new HorizontalPosition(textFrameFormat.X, LengthUnit.Twip, textFrameFormat.HorizontalAnchor),
				textFrameFormat.VerticalAlignment.HasValue ?
				new VerticalPosition(textFrameFormat.VerticalAlignment.Value, textFrameFormat.VerticalAnchor) :
				new VerticalPosition(textFrameFormat.Y, LengthUnit.Twip, textFrameFormat.VerticalAnchor),
				new Size(LengthUnitConverter.Convert(textFrameFormat.Width, LengthUnit.Twip, LengthUnit.Point),
				LengthUnitConverter.Convert(textFrameFormat.Height, LengthUnit.Twip, LengthUnit.Point)))
			{ WrappingStyle = OpenXmlConvert.ToFrameTextWrappingStyle(textFrameFormat.TextWrap), AnchorLock = textFrameFormat.AnchorLock.GetValueOrDefault() }, textFrameFormat, paragraph);

			textBox.TextBoxFormat.InternalMargin = new Padding(2d, 0d);
			// Height grows with the text unless the frame has a nonzero height together with the
			// Exact rule.
			textBox.TextBoxFormat.FitTextHeight = textFrameFormat.Height == 0 || textFrameFormat.HorizontalSpacingRule != TableRowHeightRule.Exact;
			// The fill is cleared here; FormatTextFrame may set it later from the paragraph
			// shading.
			textBox.Fill.SetEmpty();
			return textBox;
		}

		/// <summary>
		/// Moves shading and a border shared by all paragraphs onto the frame. Every block is cast
		/// to Paragraph. The candidate values come from the first paragraph and are dropped as soon
		/// as any paragraph differs.
		/// </summary>
		public static TextBox FormatTextFrame(TextBox frame)
		{
			var paragraph = (Paragraph)frame.Blocks[0];
			Color? backgroundColor = paragraph.ParagraphFormat.BackgroundColor.IsEmpty ? new Color?() : new Color?(paragraph.ParagraphFormat.BackgroundColor);
			// The first paragraph's top border becomes the candidate only if all four of its sides
			// equal it.
			SingleBorder? border = paragraph.ParagraphFormat.Borders?.GetBorder(SingleBorderType.Top);

			if (border.HasValue && !OpenXmlUtilities.AllBordersEqual(paragraph.ParagraphFormat.Borders, border.Value, SingleBorderType.Top, SingleBorderType.Right, SingleBorderType.Bottom, SingleBorderType.Left))
			{
				border = new SingleBorder?();
			}

			// The loop starts again at the first paragraph, which always matches itself.
			foreach (Paragraph paragraph1 in frame.Blocks)
			{
				paragraph = paragraph1;
				var backgroundColor1 = paragraph.ParagraphFormat.BackgroundColor;

				if (backgroundColor.HasValue && backgroundColor1 != (Color)backgroundColor)
				{
					backgroundColor = new Color?();
				}

				if (border.HasValue && !OpenXmlUtilities.AllBordersEqual(paragraph.ParagraphFormat.Borders, (SingleBorder)border, SingleBorderType.Top, SingleBorderType.Right, SingleBorderType.Bottom, SingleBorderType.Left))
				{
					border = null;
				}
			}

			if (backgroundColor.HasValue)
			{
				frame.Fill = new SolidColorBrush { Color = backgroundColor.Value };
			}

			// The outline takes the border width and falls back to black when the border has no
			// color.
			if (border.HasValue)
				frame.Outline = new Pen {
					Width = ((SingleBorder)border).Width,
					Fill = new SolidColorBrush { Color = (border.Value.Color != Color.Empty) ? border.Value.Color : Color.Black }
				};
			else
			{
				frame.Outline = null;
			}

			// Once lifted, the shading and borders are removed from each paragraph so that they
			// are held only by the frame.
			if (backgroundColor.HasValue || border.HasValue)
			{
				foreach (var block in frame.Blocks)
				{
					paragraph = (Paragraph)block;

					if (backgroundColor.HasValue)
						paragraph.ParagraphFormat.BackgroundColor = Color.Empty;
					if (border.HasValue)
						paragraph.ParagraphFormat.Borders.ClearBorders();
				}
			}

			// These are null when nothing common was found.
			frame.TextFrameFormat.BackgroundColor = backgroundColor;
			frame.TextFrameFormat.Border = border;

			return frame;
		}

		/// <summary>
		/// Parses the XML and reports each element's name with its r:id value, parent before
		/// children. Any exception is caught and dropped, so callbacks made before a failure still
		/// stand.
		/// </summary>
		public static void ReadElementRelationshipIds(string xml, Action<string, string> callback)
		{
			try
			{
				XElement.Root(xml, element => LookForRelationshipIdRecursively(element, callback));
			}
			catch (Exception)
			{
			}
		}

		/// <summary>
		/// Depth-first walk; only an attribute key of exactly "r:id" is reported.
		/// </summary>
		private static void LookForRelationshipIdRecursively(XElement element, Action<string, string> callback)
		{
			string elementName = element.Name;

			foreach (var attribute in element.Attributes)
			{
				if (attribute.Key == "r:id")
				{
					callback(elementName, attribute.Value);
				}
			}

			foreach (var child in element.Elements)
			{
				LookForRelationshipIdRecursively(child, callback);
			}
		}

		/// <summary>
		/// Matches r:name="value" for the listed names, where the value is everything up to the
		/// next double quote.
		/// </summary>
		private static readonly Regex RelationshipAttributeRegex = new Regex("r:(?<name>(blip|bottomLeft|bottomRight|cs|dm|embed|href|id|link|lo|pict|qs|topLeft|topRight))=\"(?<value>[^\"]*)",
			RegexOptions.Compiled | RegexOptions.CultureInvariant);

		/// <summary>
		/// Used when enumerating markup-compatibility blocks: AlternateContent and Fallback are
		/// stepped into and Choice is skipped, so content is taken from the Fallback branch. Any
		/// other element is returned unchanged.
		/// </summary>
		public static readonly Func<XElement, XEnumerableAction> FallbackSelector = (element) =>
		{
			switch (element.Name)
			{
				case "AlternateContent":
				case "Fallback":
					return XEnumerableAction.ReturnChildren;
				case "Choice":
					return XEnumerableAction.Skip;
				default:
					return XEnumerableAction.Return;
			}
		};
	}
}
