/*
 * Converts WordprocessingML property elements for paragraphs, runs, tables, rows, cells, sections
 * and frames into the document model's format objects. Most readers walk the children of one
 * property element, switch on the local element name and write into a new or supplied data object.
 * Nested revision elements (pPrChange, rPrChange, tblPrChange, trPrChange, tcPrChange) call the
 * same readers again to capture the earlier formatting, which comes back through out parameters.
 * Lengths in twips, half-points and eighths of a point are converted to points by small helpers
 * near the end. Frame properties are parsed, merged with style values and turned into floating
 * text boxes, and raw XML can be scanned for relationship attributes.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using System.Text.RegularExpressions;
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.Tracking;
using RalsaLin.Office.DrawingML;
using RalsaLin.Office.OpenXml.Xml;

namespace RalsaLin.Office.Document.OpenXml
{
	internal static class OpenXmlReaderHelper
	{
		/// <summary>
		/// Holds the earlier paragraph formatting found inside a pPrChange element, together with
		/// the style id and numbering reference that were in effect before the tracked change.
		/// </summary>
		public class ParagraphFormatChange
		{
			/// <summary>
			/// Starts as an empty instance, so callers get a non-null object even when pPrChange
			/// contains no nested pPr.
			/// </summary>
			public ParagraphFormatData ParagraphFormatData = new ParagraphFormatData();

			public int? ListLevelNumber;

			public int? NumId;

			public string StyleId;
		}

		/// <summary>
		/// Holds the earlier run formatting and run style id read from an rPrChange element.
		/// </summary>
		public class CharacterFormatChange
		{
			public CharacterFormatData CharacterFormatData = new CharacterFormatData();

			public string StyleId;
		}

		/// <summary>
		/// Matches relationship attributes written as r:name="value" directly in XML text, for the
		/// listed attribute names only. For example, &lt;a:blip r:embed="rId5"/&gt; yields the pair
		/// ("embed", "rId5"). The value group stops at the first double quote.
		/// </summary>
		private static readonly Regex RelationshipAttributeRegex = new Regex("r:(?<name>(blip|bottomLeft|bottomRight|cs|dm|embed|href|id|link|lo|pict|qs|topLeft|topRight))=\"(?<value>[^\"]*)", RegexOptions.Compiled | RegexOptions.CultureInvariant);

		/// <summary>
		/// Only space and tab count as whitespace when field instructions are trimmed and split, so
		/// line breaks are kept in the instruction text.
		/// </summary>
		private static readonly char[] whitespaceChars = new char[2]
		{
			' ',
			'\t'
		};

		/// <summary>
		/// Maps the long theme color names used in run colors to the short scheme keys a theme may
		/// be indexed by. It is consulted only when the long name itself is not found in the
		/// theme's color dictionary.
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
		/// Selector for markup-compatibility content: AlternateContent and Fallback are not
		/// returned themselves but their children are, and every Choice branch is skipped, so
		/// enumeration yields only the fallback markup plus ordinary elements.
		/// </summary>
		public static readonly Func<XElement, XEnumerableAction> FallbackSelector = delegate(XElement element)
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

		/// <summary>
		/// Core paragraph-property reader: each recognised child of pPr updates paragraphFormatData
		/// or one of the out values, and unknown children are ignored. When an element repeats, the
		/// later one wins because assignments simply overwrite. The out values are all reset first,
		/// so callers always get null or false for anything the element does not contain.
		/// </summary>
		private static ParagraphFormatData ReadParagraphFormatData(XElement pPr, Func<XElement, bool> readSectionProperties, Theme theme, out string styleId, out int? listLevelNumber, out int? numId, out CharacterFormatData characterFormatData, out string chStyleId, out bool breakSections, out TextFrameFormatData textFrameFormat, out ParagraphFormatChange pPrChange, out CharacterFormatChange rPrChange)
		{
			string text = null;
			chStyleId = null;
			listLevelNumber = (numId = null);
			// text is still null here, so styleId starts as null; text is reused below to hold
			// each child's name.
			styleId = text;
			characterFormatData = null;
			breakSections = false;
			textFrameFormat = null;
			pPrChange = null;
			rPrChange = null;
			ParagraphFormatData paragraphFormatData = new ParagraphFormatData();
			foreach (XElement element in pPr.Elements)
			{
				text = element.Name;
				switch (text)
				{
				case "pStyle":
					styleId = element["val"];
					break;
				case "jc":
					paragraphFormatData.Alignment = OpenXmlConvert.ToHorizontalAlignment(element["val"]);
					break;
				case "ind":
					ReadIndentation(element, paragraphFormatData);
					break;
				case "mirrorIndents":
					paragraphFormatData.MirrorIndents = element.AttributeAsBoolean("val", defaultValue: true);
					break;
				// A sectPr inside pPr marks the end of a section. It is processed only when a
				// callback is supplied; nested reads for pPrChange pass null so earlier formatting
				// never triggers a section break.
				case "sectPr":
					if (readSectionProperties != null)
					{
						breakSections = true;
						readSectionProperties(element);
					}
					break;
				case "outlineLvl":
					paragraphFormatData.OutlineLevel = OpenXmlConvert.ToOutlineLevel(element.AttributeAsInt("val"));
					break;
				case "spacing":
					ReadSpacing(element, paragraphFormatData);
					break;
				case "contextualSpacing":
					paragraphFormatData.NoSpaceBetweenParagraphsOfSameStyle = element.AttributeAsBoolean("val", defaultValue: true);
					break;
				case "keepNext":
					paragraphFormatData.KeepWithNext = element.AttributeAsBoolean("val", defaultValue: true);
					break;
				case "keepLines":
					paragraphFormatData.KeepLinesTogether = element.AttributeAsBoolean("val", defaultValue: true);
					break;
				case "pageBreakBefore":
					paragraphFormatData.PageBreakBefore = element.AttributeAsBoolean("val", defaultValue: true);
					break;
				case "widowControl":
					paragraphFormatData.WidowControl = element.AttributeAsBoolean("val", defaultValue: true);
					break;
				case "bidi":
					paragraphFormatData.RightToLeft = element.AttributeAsBoolean("val", defaultValue: true);
					break;
				case "pBdr":
					paragraphFormatData.Borders = ReadBorders(element, ParagraphFormat.supportedBorderTypes);
					break;
				case "numPr":
					ReadNumPrElement(element, out listLevelNumber, out numId);
					break;
				case "tabs":
					paragraphFormatData.Tabs = ReadTabs(element);
					break;
				case "shd":
					paragraphFormatData.Shading = ReadShading(element);
					break;
				// The rPr nested in pPr is read with the same run reader, and its style id and
				// format change come back through chStyleId and rPrChange.
				case "rPr":
					characterFormatData = ReadCharacterFormatData(element, theme, out chStyleId, out rPrChange);
					break;
				// The frame element is re-parsed from its own XML with ignoreEmptyNamespaces set
				// to false so that attribute keys keep their prefix; TryReadTextFrameProperties
				// switches on prefixed names such as "w:x".
				case "framePr":
				{
					string xml = element.Xml;
					using (XReader xReader = new XReader(xml, ignoreEmptyNamespaces: false))
					{
						xReader.ReadToFirstElement();
						// If the frame cannot be represented, for example yAlign is "inline", the
						// raw XML is kept in Tag instead, so its content is not lost.
						if (!TryReadTextFrameProperties(new XElement(xReader), out textFrameFormat))
						{
							paragraphFormatData.Tag = xml;
						}
					}
					break;
				}
				case "collapsed":
					paragraphFormatData.Collapsed = true;
					break;
				// The revision's id, author and date go on the current paragraph format, while the
				// pre-change properties are read into pPrChange. Only pPr children are read, and
				// if several are present the last one replaces the earlier results.
				case "pPrChange":
				{
					ParagraphFormatRevision formatRevision = new ParagraphFormatRevision();
					ReadRevisionAttributes(element, formatRevision);
					paragraphFormatData.FormatRevision = formatRevision;
					pPrChange = new ParagraphFormatChange();
					{
						foreach (XElement element2 in element.Elements)
						{
							if (element2.Name == "pPr")
							{
								TextFrameFormatData textFrameFormat3;
								// The nested read discards run formatting, section breaks, frame
								// data and deeper change records; only the older paragraph data,
								// style id and numbering are kept.
								pPrChange.ParagraphFormatData = ReadParagraphFormatData(element2, null, theme, out pPrChange.StyleId, out pPrChange.ListLevelNumber, out pPrChange.NumId, out var _, out var _, out var _, out textFrameFormat3, out var _, out var _);
							}
						}
						break;
					}
				}
				case "suppressAutoHyphens":
					paragraphFormatData.SuppressAutoHyphens = true;
					break;
				case "suppressLineNumbers":
					paragraphFormatData.SuppressLineNumbers = true;
					break;
				case "snapToGrid":
					paragraphFormatData.SnapToGrid = element.AttributeAsBoolean("val", defaultValue: true);
					break;
				case "wordWrap":
					paragraphFormatData.WordWrap = element.AttributeAsBoolean("val", defaultValue: true);
					break;
				}
			}
			return paragraphFormatData;
		}

		/// <summary>
		/// Convenience overload that returns only the paragraph data and its style id; section
		/// properties are not processed because no callback is passed.
		/// </summary>
		public static ParagraphFormatData ReadParagraphFormatData(XElement pPr, Theme theme, out string styleId)
		{
			return ReadParagraphFormatData(pPr, null, theme, out styleId, out var _, out var _, out var _, out var _, out var _, out var _, out var _, out var _);
		}

		public static ParagraphFormatData ReadParagraphFormatData(XElement pPr, Theme theme)
		{
			return ReadParagraphFormatData(pPr, theme, out var _);
		}

		/// <summary>
		/// Overload for callers that need numbering, frame data and the earlier formatting from
		/// pPrChange, but not the style id or the nested run properties.
		/// </summary>
		public static ParagraphFormatData ReadParagraphFormatData(XElement pPr, Theme theme, out int? numPrLvl, out int? numPrNumId, out TextFrameFormatData textFrameFormat, out ParagraphFormatChange pPrChange)
		{
			return ReadParagraphFormatData(pPr, null, theme, out string _, out numPrLvl, out numPrNumId, out var _, out var _, out var _, out textFrameFormat, out pPrChange, out var _);
		}

		/// <summary>
		/// Reads the paragraph properties into format via SetData and wraps any nested run
		/// properties in a CharacterFormat, or returns null for it when pPr had no rPr. Returns
		/// true only when a sectPr was found and readSectionProperties was supplied; the callback's
		/// own bool result is ignored.
		/// </summary>
		public static bool ReadParagraphFormat(XElement paraFormatElement, ParagraphFormat format, Func<XElement, bool> readSectionProperties, Theme theme, out string styleId, out int? listLevelNumber, out int? numId, out CharacterFormat characterFormat, out string chStyleId, out TextFrameFormatData textFrameFormat, out ParagraphFormatChange pPrChange, out CharacterFormatChange rPrChange)
		{
			ParagraphFormatData paragraphFormatData = ReadParagraphFormatData(paraFormatElement, readSectionProperties, theme, out styleId, out listLevelNumber, out numId, out var characterFormatData, out chStyleId, out var breakSections, out textFrameFormat, out pPrChange, out rPrChange);
			characterFormat = ((characterFormatData != null) ? new CharacterFormat(characterFormatData) : null);
			format.SetData(paragraphFormatData);
			return breakSections;
		}

		public static void ReadParagraphFormat(XElement pPr, ParagraphFormat format, Theme theme)
		{
			// The same local styleId is passed to both the paragraph and character style-id
			// outputs because both values are discarded here.
			ReadParagraphFormat(pPr, format, null, theme, out string styleId, out var _, out var _, out var _, out styleId, out var _, out var _, out var _);
		}

		/// <summary>
		/// Run-property reader. When inheritedFormatData is given, that very object is modified and
		/// returned, so the caller's instance changes too; otherwise a new object is filled.
		/// Elements not present leave the existing values untouched, which lets inherited values
		/// show through.
		/// </summary>
		public static CharacterFormatData ReadCharacterFormatData(XElement rPr, Theme theme, out string styleId, out CharacterFormatChange characterFormatChange, CharacterFormatData inheritedFormatData = null)
		{
			styleId = null;
			characterFormatChange = null;
			CharacterFormatData characterFormatData = inheritedFormatData ?? new CharacterFormatData();
			foreach (XElement element in rPr.Elements)
			{
				string text = element.Name;
				switch (text)
				{
				// The del, ins, moveFrom and moveTo elements set a paragraph-level revision on the
				// run data; if more than one appears, the last one replaces the others.
				case "del":
				{
					Revision revision = new Revision(RevisionType.Delete);
					ReadRevisionAttributes(element, revision);
					characterFormatData.ParagraphRevision = revision;
					break;
				}
				case "ins":
				{
					Revision revision2 = new Revision(RevisionType.Insert);
					ReadRevisionAttributes(element, revision2);
					characterFormatData.ParagraphRevision = revision2;
					break;
				}
				case "moveFrom":
				{
					Revision revision3 = new Revision(RevisionType.MoveFrom);
					ReadRevisionAttributes(element, revision3);
					characterFormatData.ParagraphRevision = revision3;
					break;
				}
				case "moveTo":
				{
					Revision revision4 = new Revision(RevisionType.MoveTo);
					ReadRevisionAttributes(element, revision4);
					characterFormatData.ParagraphRevision = revision4;
					break;
				}
				// Every child of rPrChange is passed to this same method, so with several children
				// only the last child's formatting and style id survive in characterFormatChange.
				case "rPrChange":
				{
					CharacterFormatRevision formatRevision = new CharacterFormatRevision();
					ReadRevisionAttributes(element, formatRevision);
					characterFormatData.FormatRevision = formatRevision;
					characterFormatChange = new CharacterFormatChange();
					foreach (XElement element2 in element.Elements)
					{
						characterFormatChange.CharacterFormatData = ReadCharacterFormatData(element2, theme, out characterFormatChange.StyleId, out var _);
					}
					break;
				}
				case "caps":
					characterFormatData.AllCaps = element.AttributeAsBoolean("val", defaultValue: true);
					break;
				case "b":
					characterFormatData.Bold = element.AttributeAsBoolean("val", defaultValue: true);
					break;
				case "bdr":
					characterFormatData.Border = ToSingleBorder(element, false);
					break;
				case "dstrike":
					characterFormatData.DoubleStrikethrough = element.AttributeAsBoolean("val", defaultValue: true);
					break;
				case "highlight":
					characterFormatData.HighlightColor = OpenXmlConvert.ToHighlightColor(element["val"]);
					break;
				case "i":
					characterFormatData.Italic = element.AttributeAsBoolean("val", defaultValue: true);
					break;
				// Kerning and position are stored in half-points, so val="28" gives 14 points and
				// val="-6" gives -3 points.
				case "kern":
					characterFormatData.Kerning = (double)element.AttributeAsInt("val") / 2.0;
					break;
				case "position":
					characterFormatData.Position = (double)element.AttributeAsInt("val") / 2.0;
					break;
				// The size is also in half-points: sz val="21" gives a 10.5-point font.
				case "sz":
					characterFormatData.Size = element.GetAttribute<double>("val") / 2.0;
					break;
				case "smallCaps":
					characterFormatData.SmallCaps = element.AttributeAsBoolean("val", defaultValue: true);
					break;
				case "spacing":
					characterFormatData.Spacing = OpenXmlConvert.ToPoints(element["val"], LengthUnit.Twip);
					break;
				case "strike":
					characterFormatData.Strikethrough = element.AttributeAsBoolean("val", defaultValue: true);
					break;
				// The horizontal scaling percentage from FromPercent (default 100) is multiplied
				// by 100 and truncated to an int.
				case "w":
					characterFormatData.Scaling = (int)(OpenXmlConvert.FromPercent(element["val"], 100.0) * 100.0);
					break;
				case "rStyle":
					styleId = element["val"];
					break;
				case "vertAlign":
					ReadCharacterFormatVerticalAlignment(element, characterFormatData);
					break;
				case "u":
					ReadCharacterFormatUnderline(element, characterFormatData);
					break;
				case "rtl":
					characterFormatData.RightToLeft = element.AttributeAsBoolean("val", defaultValue: true);
					break;
				case "cs":
					characterFormatData.ComplexScript = element.AttributeAsBoolean("val", defaultValue: true);
					break;
				// Only a non-null culture is stored, so an empty or unresolved val keeps any
				// inherited language. The bidi and eastAsia languages are stored as raw strings,
				// and only when they are not empty.
				case "lang":
				{
					string text3 = element["val"];
					CultureInfo cultureInfo = (string.IsNullOrEmpty(text3) ? null : CultureInfoProvider.GetCultureInfo(text3));
					if (cultureInfo != null)
					{
						characterFormatData.Language = cultureInfo;
					}
					string text4 = element["bidi"];
					if (!string.IsNullOrEmpty(text4))
					{
						characterFormatData.ComplexScriptLanguage = text4;
					}
					string text5 = element["eastAsia"];
					if (!string.IsNullOrEmpty(text5))
					{
						characterFormatData.EastAsianLanguage = text5;
					}
					break;
				}
				// The text-effect elements are not interpreted; their XML without namespaces is
				// stored as a string so it can be carried through unchanged.
				case "glow":
					characterFormatData.Glow = element.XmlWithoutNamespaces;
					break;
				case "shadow":
					characterFormatData.Shadow = element.XmlWithoutNamespaces;
					break;
				case "reflection":
					characterFormatData.Reflection = element.XmlWithoutNamespaces;
					break;
				case "textOutline":
					characterFormatData.TextOutline = element.XmlWithoutNamespaces;
					break;
				case "textFill":
					characterFormatData.TextFill = element.XmlWithoutNamespaces;
					break;
				case "props3d":
					characterFormatData.Props3D = element.XmlWithoutNamespaces;
					break;
				case "noProof":
					characterFormatData.NoProof = element.AttributeAsBoolean("val", defaultValue: true);
					break;
				case "specVanish":
					characterFormatData.SpecVanish = element.AttributeAsBoolean("val", defaultValue: true);
					break;
				case "vanish":
					characterFormatData.Hidden = element.AttributeAsBoolean("val", defaultValue: true);
					break;
				// An empty color (no usable theme color and no val) leaves FontColor unchanged
				// rather than clearing it.
				case "color":
				{
					Color color = ReadRunContentColor(element, theme?.Colors);
					if (!color.IsEmpty)
					{
						characterFormatData.FontColor = color;
					}
					break;
				}
				// Theme fonts are passed so theme-referencing attributes such as asciiTheme
				// resolve to concrete font names.
				case "rFonts":
					characterFormatData.Fonts = ReadFonts(element, theme?.Fonts);
					break;
				case "shd":
					characterFormatData.Shading = ReadShading(element);
					break;
				}
			}
			return characterFormatData;
		}

		public static CharacterFormatData ReadCharacterFormatData(XElement rPr, Theme theme, out CharacterFormatChange characterFormatChange)
		{
			return ReadCharacterFormatData(rPr, theme, out var _, out characterFormatChange);
		}

		/// <summary>
		/// Wraps the run reader in a CharacterFormat. When an inherited format is given, its Data
		/// object is the one updated in place.
		/// </summary>
		public static CharacterFormat ReadCharacterFormat(XElement characterFormatElement, Theme theme, out string styleId, out CharacterFormatChange characterFormatChange, CharacterFormat inheritedCharacterFormat = null)
		{
			return new CharacterFormat(ReadCharacterFormatData(characterFormatElement, theme, out styleId, out characterFormatChange, inheritedCharacterFormat?.Data));
		}

		public static CharacterFormat ReadCharacterFormat(XElement rPr, Theme theme)
		{
			return ReadCharacterFormat(rPr, theme, out var _, out var _);
		}

		/// <summary>
		/// Table-property reader. tableFormat starts as null and every branch that sets a property
		/// reaches it through Util.GetInstance by reference. Style options default to first row,
		/// first column and banded rows when no tblLook is present. Earlier formatting from
		/// tblPrChange is returned through tableFormatChange together with its own style id and
		/// options.
		/// </summary>
		public static TableFormat ReadTableFormat(XElement tableFormatElement, bool isInsideStyle, out string styleId, out TableStyleOptions styleOptions, out TableMetadata metadata, out TableFormat tableFormatChange, out string formatChangeStyleId, out TableStyleOptions formatChangeStyleOptions)
		{
			TableFormat tableFormat = null;
			styleId = null;
			styleOptions = TableStyleOptions.FirstRow | TableStyleOptions.FirstColumn | TableStyleOptions.BandedRows;
			metadata = null;
			tableFormatChange = null;
			formatChangeStyleId = null;
			formatChangeStyleOptions = TableStyleOptions.FirstRow | TableStyleOptions.FirstColumn | TableStyleOptions.BandedRows;
			bool flag = false;
			foreach (XElement element in tableFormatElement.Elements)
			{
				string text = element.Name;
				switch (text)
				{
				case "jc":
				{
					// Only Left, Center and Right are kept for a table; any other converted
					// alignment is ignored.
					HorizontalAlignment horizontalAlignment = OpenXmlConvert.ToHorizontalAlignment(element["val"]);
					if (horizontalAlignment == HorizontalAlignment.Left || horizontalAlignment == HorizontalAlignment.Center || horizontalAlignment == HorizontalAlignment.Right)
					{
						Util.GetInstance(ref tableFormat).Alignment = horizontalAlignment;
					}
					break;
				}
				case "tblLayout":
					// Any type other than "fixed", including a missing type attribute, turns on
					// automatic resizing.
					Util.GetInstance(ref tableFormat).AutomaticallyResizeToFitContents = element["type"] != "fixed";
					break;
				case "shd":
					Util.GetInstance(ref tableFormat).Shading = ReadShading(element);
					break;
				case "tblBorders":
					ReadBorders(element, Util.GetInstance(ref tableFormat).Borders, isCell: false);
					break;
				case "tblCellMar":
					Util.GetInstance(ref tableFormat).DefaultCellPadding = ReadTableCellMargin(element);
					break;
				case "tblCellSpacing":
					ReadPointTableWidth(element, delegate(double value)
					{
						Util.GetInstance(ref tableFormat).DefaultCellSpacing = value;
					});
					break;
				case "tblInd":
					ReadPointTableWidth(element, delegate(double value)
					{
						Util.GetInstance(ref tableFormat).IndentFromLeft = value;
					});
					break;
				case "tblpPr":
					ReadTablePositioning(element, Util.GetInstance(ref tableFormat).Positioning);
					break;
				case "tblOverlap":
					// The overlap setting is only remembered here and applied after the loop,
					// because tblOverlap may appear before tblpPr has created the positioning
					// data.
					flag = element["val"] == "never";
					break;
				case "tblW":
					Util.GetInstance(ref tableFormat).PreferredWidth = ReadTableWidth(element);
					break;
				case "tblStyle":
					styleId = element["val"];
					break;
				case "tblLook":
					styleOptions = ReadTableLook(element);
					break;
				case "tblStyleRowBandSize":
					Util.GetInstance(ref tableFormat).RowBandSize = element.AttributeAsInt("val");
					break;
				case "tblStyleColBandSize":
					Util.GetInstance(ref tableFormat).ColumnBandSize = element.AttributeAsInt("val");
					break;
				case "tblCaption":
					if (metadata == null)
					{
						metadata = new TableMetadata();
					}
					metadata.Title = element["val"];
					break;
				case "tblDescription":
					if (metadata == null)
					{
						metadata = new TableMetadata();
					}
					metadata.Description = element["val"];
					break;
				case "bidiVisual":
					Util.GetInstance(ref tableFormat).RightToLeft = element.AttributeAsBoolean("val", defaultValue: true);
					break;
				case "tblPrChange":
				{
					TableFormatRevision tableFormatRevision = new TableFormatRevision();
					ReadRevisionAttributes(element, tableFormatRevision);
					foreach (XElement element2 in element.Elements)
					{
						// Each child of tblPrChange is read recursively; with several children
						// only the last result and its style id and options remain.
						tableFormatChange = ReadTableFormat(element2, isInsideStyle, out formatChangeStyleId, out formatChangeStyleOptions, out var _, out var _, out var _, out var _);
					}
					Util.GetInstance(ref tableFormat).FormatRevision = tableFormatRevision;
					break;
				}
				}
			}
			// A table read outside a style and without a style reference has any borders that
			// tblBorders did not set changed to None.
			if (string.IsNullOrEmpty(styleId) && !isInsideStyle)
			{
				Util.GetInstance(ref tableFormat).Borders.SetNullBordersToNone();
			}
			if (flag && Util.GetInstance(ref tableFormat).HasTablePositioning)
			{
				Util.GetInstance(ref tableFormat).Positioning.AllowOverflow = false;
			}
			return tableFormat;
		}

		public static TableFormat ReadTableFormat(XElement tblPr, bool isInsideStyle)
		{
			return ReadTableFormat(tblPr, isInsideStyle, out var _, out var _, out var _, out var _, out var _, out var _);
		}

		/// <summary>
		/// Uses the hex val attribute when present; otherwise the individual boolean attributes are
		/// read. noHBand and noVBand are inverted, so when they are missing or false the banded
		/// rows and columns options are set.
		/// </summary>
		private static TableStyleOptions ReadTableLook(XElement tblLook)
		{
			if (tblLook["val"] != null)
			{
				return ConvertHexCodeToStyleOptions(tblLook["val"]);
			}
			TableStyleOptions tableStyleOptions = TableStyleOptions.None;
			if (tblLook.TryGetAttribute<bool>("firstColumn", out var result) && result)
			{
				tableStyleOptions |= TableStyleOptions.FirstColumn;
			}
			if (tblLook.TryGetAttribute<bool>("firstRow", out result) && result)
			{
				tableStyleOptions |= TableStyleOptions.FirstRow;
			}
			if (tblLook.TryGetAttribute<bool>("lastColumn", out result) && result)
			{
				tableStyleOptions |= TableStyleOptions.LastColumn;
			}
			if (tblLook.TryGetAttribute<bool>("lastRow", out result) && result)
			{
				tableStyleOptions |= TableStyleOptions.LastRow;
			}
			if (!(tblLook.TryGetAttribute<bool>("noHBand", out result) && result))
			{
				tableStyleOptions |= TableStyleOptions.BandedRows;
			}
			if (!(tblLook.TryGetAttribute<bool>("noVBand", out result) && result))
			{
				tableStyleOptions |= TableStyleOptions.BandedColumns;
			}
			return tableStyleOptions;
		}

		/// <summary>
		/// Reads the table-level properties that a table style override supports: only borders and
		/// default cell padding; other children are ignored.
		/// </summary>
		public static TableOverrideFormat ReadTableOverrideFormat(XElement tableOverrideFormatElement)
		{
			TableOverrideFormat tableOverrideFormat = null;
			foreach (XElement element in tableOverrideFormatElement.Elements)
			{
				switch (element.Name)
				{
				case "tblBorders":
					ReadBorders(element, Util.GetInstance(ref tableOverrideFormat).Borders, isCell: false);
					break;
				case "tblCellMar":
					Util.GetInstance(ref tableOverrideFormat).DefaultCellPadding = ReadTableCellMargin(element);
					break;
				}
			}
			return tableOverrideFormat;
		}

		/// <summary>
		/// Row-property reader; tableRowFormat stays null until a recognised child needs it.
		/// Earlier formatting from trPrChange is returned through tableRowFormatChange, and with
		/// several children only the last is kept.
		/// </summary>
		public static TableRowFormat ReadTableRowFormat(XElement tableRowFormatElement, out TableRowFormat tableRowFormatChange)
		{
			TableRowFormat tableRowFormat = null;
			tableRowFormatChange = null;
			foreach (XElement element in tableRowFormatElement.Elements)
			{
				string text = element.Name;
				switch (text)
				{
				case "gridBefore":
					Util.GetInstance(ref tableRowFormat).GridBefore = element.AttributeAsInt("val");
					break;
				case "gridAfter":
					Util.GetInstance(ref tableRowFormat).GridAfter = element.AttributeAsInt("val");
					break;
				case "wBefore":
					Util.GetInstance(ref tableRowFormat).WBefore = ReadTableWidth(element);
					break;
				case "wAfter":
					Util.GetInstance(ref tableRowFormat).WAfter = ReadTableWidth(element);
					break;
				// cantSplit is inverted: a bare cantSplit element makes AllowBreakAcrossPages
				// false.
				case "cantSplit":
					Util.GetInstance(ref tableRowFormat).AllowBreakAcrossPages = !element.AttributeAsBoolean("val", defaultValue: true);
					break;
				case "trHeight":
					Util.GetInstance(ref tableRowFormat).Height = ToTableRowHeight(element);
					break;
				case "tblHeader":
					Util.GetInstance(ref tableRowFormat).RepeatOnEachPage = element.AttributeAsBoolean("val", defaultValue: true);
					break;
				case "hidden":
					Util.GetInstance(ref tableRowFormat).Hidden = element.AttributeAsBoolean("val", defaultValue: true);
					break;
				case "trPrChange":
				{
					TableRowFormatRevision tableRowFormatRevision = new TableRowFormatRevision();
					ReadRevisionAttributes(element, tableRowFormatRevision);
					foreach (XElement element2 in element.Elements)
					{
						tableRowFormatChange = ReadTableRowFormat(element2, out var _);
					}
					Util.GetInstance(ref tableRowFormat).RowFormatRevision = tableRowFormatRevision;
					break;
				}
				// Inserted or deleted row marks become the row's revision; if both appear, the
				// later element wins.
				case "ins":
				{
					Revision revision = new Revision(RevisionType.Insert);
					ReadRevisionAttributes(element, revision);
					Util.GetInstance(ref tableRowFormat).RowRevision = revision;
					break;
				}
				case "del":
				{
					Revision revision2 = new Revision(RevisionType.Delete);
					ReadRevisionAttributes(element, revision2);
					Util.GetInstance(ref tableRowFormat).RowRevision = revision2;
					break;
				}
				}
			}
			return tableRowFormat;
		}

		/// <summary>
		/// Cell-property reader. Merge information is not stored on the cell format but returned
		/// through mergeState, which is built even when no other property was found. Defaults are
		/// no horizontal or vertical merge and a column span of 1.
		/// </summary>
		public static TableCellFormat ReadTableCellFormat(XElement tableCellFormatElement, out MergeState mergeState, out TableCellFormat tableCellFormatChange)
		{
			TableCellFormat tableCellFormat = null;
			tableCellFormatChange = null;
			Merge horizontal = Merge.None;
			Merge vertical = Merge.None;
			int columnSpan = 1;
			foreach (XElement element in tableCellFormatElement.Elements)
			{
				string text = element.Name;
				switch (text)
				{
				case "shd":
					Util.GetInstance(ref tableCellFormat).Shading = ReadShading(element);
					break;
				case "tcBorders":
					ReadBorders(element, Util.GetInstance(ref tableCellFormat).Borders, isCell: true);
					break;
				case "tcFitText":
					Util.GetInstance(ref tableCellFormat).FitText = element.AttributeAsBoolean("val", defaultValue: true);
					break;
				case "tcMar":
					Util.GetInstance(ref tableCellFormat).Padding = ReadTableCellMargin(element);
					break;
				case "tcW":
					Util.GetInstance(ref tableCellFormat).PreferredWidth = ReadTableWidth(element);
					break;
				case "textDirection":
					Util.GetInstance(ref tableCellFormat).TextDirection = OpenXmlConvert.ToTableCellTextDirection(element["val"]);
					break;
				case "vAlign":
					Util.GetInstance(ref tableCellFormat).VerticalAlignment = OpenXmlConvert.ToVerticalAlignment(element["val"]);
					break;
				case "noWrap":
					Util.GetInstance(ref tableCellFormat).WrapText = !element.AttributeAsBoolean("val", defaultValue: true);
					break;
				// Only val="restart" starts a merge; a bare vMerge or hMerge, or any other value,
				// continues the merge from the previous cell.
				case "vMerge":
					vertical = ((element["val"] == "restart") ? Merge.First : Merge.Previous);
					break;
				case "hMerge":
					horizontal = ((element["val"] == "restart") ? Merge.First : Merge.Previous);
					break;
				case "gridSpan":
					columnSpan = element.AttributeAsInt("val");
					break;
				case "hideMark":
					Util.GetInstance(ref tableCellFormat).HideMark = element.AttributeAsBoolean("val", defaultValue: true);
					break;
				case "cellIns":
				{
					Revision revision = new Revision(RevisionType.Insert);
					ReadRevisionAttributes(element, revision);
					Util.GetInstance(ref tableCellFormat).CellRevision = revision;
					break;
				}
				case "cellDel":
				{
					Revision revision2 = new Revision(RevisionType.Delete);
					ReadRevisionAttributes(element, revision2);
					Util.GetInstance(ref tableCellFormat).CellRevision = revision2;
					break;
				}
				case "tcPrChange":
				{
					TableCellFormatRevision tableCellFormatRevision = new TableCellFormatRevision();
					ReadRevisionAttributes(element, tableCellFormatRevision);
					foreach (XElement element2 in element.Elements)
					{
						// The earlier cell formatting is read with the short overload, which
						// discards its merge state and any deeper change.
						tableCellFormatChange = ReadTableCellFormat(element2);
					}
					Util.GetInstance(ref tableCellFormat).CellFormatRevision = tableCellFormatRevision;
					break;
				}
				}
			}
			mergeState = new MergeState(vertical, horizontal, columnSpan);
			return tableCellFormat;
		}

		/// <summary>
		/// Copies id and author as raw strings; the date is set only when DateTime.TryParse
		/// succeeds with the current culture, otherwise the revision keeps its previous date.
		/// </summary>
		public static void ReadRevisionAttributes(XElement revisionElement, Revision revision)
		{
			revision.Id = revisionElement["id"];
			revision.Author = revisionElement["author"];
			if (DateTime.TryParse(revisionElement["date"], out var result))
			{
				revision.Date = result;
			}
		}

		public static TableCellFormat ReadTableCellFormat(XElement tcPr)
		{
			return ReadTableCellFormat(tcPr, out var _, out TableCellFormat _);
		}

		/// <summary>
		/// Page width and height are twips converted to points; an empty attribute yields 0 and a
		/// missing one leaves the value unchanged. The paper code uses -1 as its not-present
		/// marker, so only a present code overwrites paperType.
		/// </summary>
		public static void ReadPageSize(XElement item, PageSetup pageSetup)
		{
			string text = item["orient"];
			if (text != null)
			{
				pageSetup.Orientation = OpenXmlConvert.ToOrientation(text);
			}
			SetFromTwipSafe(item, "w", delegate(double val)
			{
				pageSetup.PageWidth = val;
			});
			SetFromTwipSafe(item, "h", delegate(double val)
			{
				pageSetup.PageHeight = val;
			});
			int num = item.AttributeAsInt("code", -1);
			if (num != -1)
			{
				pageSetup.paperType = num;
			}
		}

		public static void ReadMargins(XElement item, PageMargins pageMargins)
		{
			SetFromTwipSafe(item, "top", delegate(double val)
			{
				pageMargins.Top = val;
			});
			SetFromTwipSafe(item, "right", delegate(double val)
			{
				pageMargins.Right = val;
			});
			SetFromTwipSafe(item, "bottom", delegate(double val)
			{
				pageMargins.Bottom = val;
			});
			SetFromTwipSafe(item, "left", delegate(double val)
			{
				pageMargins.Left = val;
			});
			SetFromTwipSafe(item, "header", delegate(double val)
			{
				pageMargins.Header = val;
			});
			SetFromTwipSafe(item, "footer", delegate(double val)
			{
				pageMargins.Footer = val;
			});
			SetFromTwipSafe(item, "gutter", delegate(double val)
			{
				pageMargins.Gutter = val;
			});
		}

		/// <summary>
		/// Only the settings that differ from the defaults are written: a back z-order,
		/// first-page-only or all-but-first-page display, and a measurement origin other than the
		/// page edge. Any offsetFrom other than "page", including a missing one, sets
		/// MeasureFromEdgeOfPage to false.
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
			if (pgBorders["offsetFrom"] != "page")
			{
				pageSetup.PageBorders.MeasureFromEdgeOfPage = false;
			}
			pageSetup.pageBordersData = ReadBorders(pgBorders, ParagraphFormat.supportedBorderTypes);
		}

		/// <summary>
		/// Line numbering is applied only when countBy is greater than 0. The start attribute is
		/// stored plus one, so start="4" gives a starting number of 5 and a missing start gives 1.
		/// </summary>
		public static void ReadLineNumberOptions(XElement item, PageSetup pageSetup)
		{
			int num = item.AttributeAsInt("countBy", 0);
			if (num > 0)
			{
				pageSetup.LineNumberCountBy = num;
				pageSetup.LineStartingNumber = item.AttributeAsInt("start", 0) + 1;
				SetFromTwip(item, "distance", delegate(double value)
				{
					pageSetup.LineNumberDistanceFromText = value;
				});
				pageSetup.LineNumberRestartSetting = OpenXmlConvert.ToLineNumberRestartSetting(item["restart"]);
			}
		}

		/// <summary>
		/// A start of 0 or more is applied, -1 marking its absence. Chapter heading style indexes
		/// are accepted only from 1 to 9; other values are ignored.
		/// </summary>
		public static void ReadPageNumberType(XElement item, PageSetup pageSetup)
		{
			int num = item.AttributeAsInt("start", -1);
			if (num > -1)
			{
				pageSetup.PageStartingNumber = num;
			}
			string text = item["fmt"];
			if (!string.IsNullOrEmpty(text))
			{
				pageSetup.PageNumberStyle = NumberingPartReader.ConvertToNumberStyle(text);
			}
			int num2 = item.AttributeAsInt("chapStyle", -1);
			if (num2 > 0 && num2 < 10)
			{
				pageSetup.ChapterHeadingStyleIndex = num2;
			}
			string text2 = item["chapSep"];
			if (!string.IsNullOrEmpty(text2))
			{
				pageSetup.ChapterSeparatorType = OpenXmlConvert.ToChapterSeparatorType(text2);
			}
		}

		/// <summary>
		/// Reads text columns, with equal width as the default. For equal columns a num below 1
		/// keeps the existing collection and its spacing is still updated. For unequal columns,
		/// width and space are collected in pairs, for example two col elements w="4000"
		/// space="720" and w="4000" give [200, 36, 200, 0] points and two columns.
		/// </summary>
		public static void ReadPageColumns(XElement colsElement, PageSetup pageSetup)
		{
			bool flag = colsElement.AttributeAsBoolean("sep", defaultValue: false);
			if (colsElement.AttributeAsBoolean("equalWidth", defaultValue: true))
			{
				int num = colsElement.AttributeAsInt("num", 1);
				if (num >= 1)
				{
					pageSetup.TextColumns = new TextColumnCollection(num);
				}
				SetFromTwip(colsElement, "space", delegate(double value)
				{
					pageSetup.TextColumns.SpaceAfter = value;
				});
			}
			else
			{
				List<double> list = new List<double>();
				foreach (XElement element in colsElement.Elements)
				{
					if (element.Name == "col")
					{
						double width = 0.0;
						double space = 0.0;
						SetFromTwip(element, "w", delegate(double value)
						{
							width = value;
						});
						SetFromTwip(element, "space", delegate(double value)
						{
							space = value;
						});
						list.Add(width);
						// Negative spacing is clamped to 0 so each pair holds a non-negative
						// space.
						list.Add((space > 0.0) ? space : 0.0);
					}
				}
				// Without any col children one column is created from a fixed width of 9406 twips
				// converted to points, so the collection is never empty.
				if (list.Count == 0)
				{
					double item = LengthUnitConverter.Convert(9406.0, LengthUnit.Twip, LengthUnit.Point);
					list.Add(item);
					list.Add(0.0);
				}
				pageSetup.TextColumns = new TextColumnCollection(list.Count / 2)
				{
					EvenlySpaced = false
				};
				TextColumnCollection textColumns = pageSetup.TextColumns;
				for (int i = 0; i < textColumns.Count; i++)
				{
					TextColumn textColumn = textColumns[i];
					textColumn.Width = list[i * 2];
					textColumn.SpaceAfter = list[i * 2 + 1];
				}
			}
			// The separator flag is set last because TextColumns may have been replaced above.
			pageSetup.TextColumns.LineBetween = flag;
		}

		/// <summary>
		/// Reads the list level and numbering id from numPr; both remain null when their child
		/// elements are absent, and a numId without a usable val becomes 0.
		/// </summary>
		private static void ReadNumPrElement(XElement numElement, out int? listLevelNumber, out int? numId)
		{
			listLevelNumber = (numId = null);
			foreach (XElement element in numElement.Elements)
			{
				switch (element.Name)
				{
				case "ilvl":
					listLevelNumber = element.AttributeAsInt("val");
					break;
				case "numId":
					numId = element.AttributeAsInt("val", 0);
					break;
				}
			}
		}

		/// <summary>
		/// Lazily yields one column per gridCol child, skipping any other element; nothing is read
		/// until the result is enumerated.
		/// </summary>
		public static IEnumerable<TableColumn> ReadTableColumns(XElement tableColumnsElement)
		{
			foreach (XElement element in tableColumnsElement.Elements)
			{
				if (element.Name == "gridCol")
				{
					yield return ReadTableColumn(element);
				}
			}
		}

		/// <summary>
		/// Scans XML text rather than parsed elements, yielding name and value pairs for every
		/// relationship attribute the regex matches, in document order and including duplicates.
		/// </summary>
		public static IEnumerable<KeyValuePair<string, string>> GetRelationshipAttributes(string text)
		{
			foreach (Match item in RelationshipAttributeRegex.Matches(text))
			{
				if (item.Success)
				{
					yield return new KeyValuePair<string, string>(item.Groups["name"].Value, item.Groups["value"].Value);
				}
			}
		}

		/// <summary>
		/// Builds a field from its instruction text after trimming spaces and tabs. A leading "="
		/// is split off as the field type, so "= 2+3" gives type "=" and instruction "2+3".
		/// Otherwise the first word is the type, so "PAGE \* MERGEFORMAT" gives "PAGE" and "\*
		/// MERGEFORMAT". An empty instruction yields an empty type name and a null instruction.
		/// </summary>
		public static Field CreateFieldFromInstructionString(DocumentModel document, string instruction, bool isDirty, bool isLocked)
		{
			if (instruction == null)
			{
				throw new ArgumentNullException("instruction");
			}
			instruction = instruction.Trim(whitespaceChars);
			string[] array = null;
			if (string.IsNullOrEmpty(instruction))
			{
				array = new string[1] { string.Empty };
			}
			else if (instruction.StartsWith("=", StringComparison.OrdinalIgnoreCase))
			{
				array = new string[2]
				{
					"=",
					instruction.Substring(1).TrimStart(whitespaceChars)
				};
			}
			else
			{
				// Splitting into at most two parts keeps the rest of the instruction, including
				// inner spaces, intact.
				array = instruction.Split(whitespaceChars, 2, StringSplitOptions.RemoveEmptyEntries);
			}
			return new Field(document, OpenXmlConvert.ToFieldType(array[0]), (array.Length > 1) ? array[1] : null)
			{
				IsDirty = isDirty,
				IsLocked = isLocked
			};
		}

		/// <summary>
		/// Removes the header or footer of the given type only when the collection returns one for
		/// that type.
		/// </summary>
		public static void IfExistsRemoveHeaderFooter(HeaderFooterCollection collection, HeaderFooterType type)
		{
			HeaderFooter headerFooter = collection[type];
			if (headerFooter != null)
			{
				collection.Remove(headerFooter);
			}
		}

		/// <summary>
		/// Creates the cell lazily: on first use a new cell is made for the collection's parent
		/// document, appended, and stored back through the ref parameter so later calls reuse it.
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
		/// Empty color and fill attributes produce null colors rather than being converted; the
		/// pattern value is passed on raw.
		/// </summary>
		private static ShadingData ReadShading(XElement shdElement)
		{
			string text = shdElement["color"];
			string text2 = shdElement["fill"];
			string text3 = shdElement["val"];
			Color? foregroundColor = ((!string.IsNullOrEmpty(text)) ? new Color?(OpenXmlConvert.ToColor(text, auto: false)) : ((Color?)null));
			Color? backgroundColor = ((!string.IsNullOrEmpty(text2)) ? new Color?(OpenXmlConvert.ToColor(text2, auto: false)) : ((Color?)null));
			return new ShadingData(text3, foregroundColor, backgroundColor);
		}

		/// <summary>
		/// Resolves a run color, preferring a theme color when both a themeColor attribute and
		/// theme colors are available. The name is tried directly and then through themeColorMap.
		/// Shade applies a luminance multiplier, so themeShade="BF" gives 191/255, about 0.749.
		/// Tint applies the multiplier and then adds 1 minus it as a luminance offset. Shade takes
		/// precedence over tint. If the theme lookup fails, the plain val is used, and with no val
		/// an empty color is returned.
		/// </summary>
		private static Color ReadRunContentColor(XElement color, IDictionary<string, Color> themeColors)
		{
			string text = color["themeColor"];
			if (text != null && themeColors != null)
			{
				Color value = default(Color);
				if (themeColors.TryGetValue(text, out value) || (themeColorMap.TryGetValue(text, out var value2) && themeColors.TryGetValue(value2, out value)))
				{
					ColorValue colorValue = null;
					if (byte.TryParse(color["themeShade"], NumberStyles.HexNumber, NumberFormatInfo.InvariantInfo, out var result))
					{
						// An automatic theme color has no RGB to transform, so a fixed black or
						// white is substituted first for the known dark and light names.
						if (value.IsAuto)
						{
							value = GetNonAutoThemeColor(text);
						}
						colorValue = new ColorValue
						{
							Red = value.R,
							Green = value.G,
							Blue = value.B
						};
						double value3 = (double)(int)result / 255.0;
						new ColorTransformData(ColorTransformDataType.LumMod, value3).Transform(colorValue);
					}
					else if (byte.TryParse(color["themeTint"], NumberStyles.HexNumber, NumberFormatInfo.InvariantInfo, out result))
					{
						if (value.IsAuto)
						{
							value = GetNonAutoThemeColor(text);
						}
						colorValue = new ColorValue
						{
							Red = value.R,
							Green = value.G,
							Blue = value.B
						};
						double num = (double)(int)result / 255.0;
						new ColorTransformData(ColorTransformDataType.LumMod, num).Transform(colorValue);
						new ColorTransformData(ColorTransformDataType.LumOff, 1.0 - num).Transform(colorValue);
					}
					if (colorValue != null)
					{
						value = new Color(colorValue.Rgb);
					}
					return value;
				}
			}
			string text2 = color["val"];
			if (!string.IsNullOrEmpty(text2))
			{
				return OpenXmlConvert.ToColor(text2, auto: true);
			}
			return Color.Empty;
		}

		/// <summary>
		/// Gives a concrete color for the dark and light scheme names in both long and short forms;
		/// any other name stays Auto.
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
		/// Returns null when no hint or font name resolves, so an empty rFonts element does not
		/// replace inherited fonts.
		/// </summary>
		private static FontsData? ReadFonts(XElement item, ThemeFonts themeFonts)
		{
			FontsData fontsData = new FontsData(OpenXmlConvert.ToFontHint(item["hint"]), GetFontName(item, "ascii", themeFonts), GetFontName(item, "hAnsi", themeFonts), GetFontName(item, "eastAsia", themeFonts), GetFontName(item, "cs", themeFonts));
			if (!fontsData.IsEmpty)
			{
				return fontsData;
			}
			return null;
		}

		/// <summary>
		/// With theme fonts available, the theme attribute (for example asciiTheme) is resolved
		/// first and the plain attribute (ascii) is the fallback when the theme gives no name.
		/// Without a theme only the plain attribute is read.
		/// </summary>
		private static string GetFontName(XElement rFonts, string fontType, ThemeFonts themeFonts)
		{
			string text;
			if (themeFonts != null)
			{
				text = themeFonts.GetFontName(rFonts[fontType + "Theme"]);
				if (text == null)
				{
					return rFonts[fontType];
				}
			}
			else
			{
				text = rFonts[fontType];
			}
			return text;
		}

		/// <summary>
		/// Baseline clears both flags, while subscript and superscript each set only their own
		/// flag; any other value changes nothing.
		/// </summary>
		private static void ReadCharacterFormatVerticalAlignment(XElement item, CharacterFormatData characterFormatData)
		{
			switch (item["val"])
			{
			case "baseline":
				characterFormatData.Superscript = (characterFormatData.Subscript = false);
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
		/// Underline style and color are set independently, and only when their attributes are
		/// present, so a color-only u element keeps an inherited style.
		/// </summary>
		private static void ReadCharacterFormatUnderline(XElement item, CharacterFormatData characterFormatData)
		{
			string text = item["val"];
			if (text != null)
			{
				characterFormatData.UnderlineStyle = OpenXmlConvert.ToUnderlineType(text);
			}
			string text2 = item["color"];
			if (text2 != null)
			{
				characterFormatData.UnderlineColor = OpenXmlConvert.ToColor(text2, auto: true);
			}
		}

		/// <summary>
		/// Every child is read as a tab stop without checking its element name.
		/// </summary>
		private static TabStopCollectionData ReadTabs(XElement tabsElement)
		{
			List<TabStop> list = new List<TabStop>();
			foreach (XElement element in tabsElement.Elements)
			{
				list.Add(ReadTabStop(element));
			}
			return new TabStopCollectionData(list);
		}

		/// <summary>
		/// Position is twips converted to points; a missing or empty leader means no leader.
		/// </summary>
		private static TabStop ReadTabStop(XElement tabStopElement)
		{
			string text = tabStopElement["leader"];
			return new TabStop(OpenXmlConvert.ToPoints(tabStopElement["pos"], LengthUnit.Twip), OpenXmlConvert.ToTabStopAlignment(tabStopElement["val"]), string.IsNullOrEmpty(text) ? TabStopLeader.None : OpenXmlConvert.ToTabStopLeader(text));
		}

		/// <summary>
		/// The call order decides conflicts: hanging is read after firstLine, so it wins when both
		/// are present, and start and end override left and right. firstLine is stored negated, so
		/// firstLine="720" gives a special indentation of -36 points and hanging="720" gives +36.
		/// </summary>
		private static void ReadIndentation(XElement item, ParagraphFormatData paragraphFormatData)
		{
			SetFromTwipSafe(item, "left", delegate(double value)
			{
				paragraphFormatData.LeftIndentation = value;
			});
			SetFromTwipSafe(item, "right", delegate(double value)
			{
				paragraphFormatData.RightIndentation = value;
			});
			SetFromTwipSafe(item, "firstLine", delegate(double value)
			{
				paragraphFormatData.SpecialIndentation = 0.0 - value;
			});
			SetFromTwipSafe(item, "hanging", delegate(double value)
			{
				paragraphFormatData.SpecialIndentation = value;
			});
			SetFromTwipSafe(item, "start", delegate(double value)
			{
				paragraphFormatData.LeftIndentation = value;
			});
			SetFromTwipSafe(item, "end", delegate(double value)
			{
				paragraphFormatData.RightIndentation = value;
			});
		}

		/// <summary>
		/// Line spacing without a lineRule is treated as Multiple. For Multiple, the twip value
		/// converted to points is divided by 12, so line="360" gives 18 points and a spacing of
		/// 1.5. For other rules the point value is stored, so lineRule="exact" line="240" gives 12
		/// points. A lineRule without line sets only the rule.
		/// </summary>
		private static void ReadSpacing(XElement item, ParagraphFormatData paragraphFormatData)
		{
			SetFromTwipSafe(item, "before", delegate(double value)
			{
				paragraphFormatData.SpaceBefore = value;
			});
			SetFromTwipSafe(item, "after", delegate(double value)
			{
				paragraphFormatData.SpaceAfter = value;
			});
			if (item["beforeAutospacing"] != null)
			{
				paragraphFormatData.SpaceAutoBefore = item.AttributeAsBoolean("beforeAutospacing");
			}
			if (item["afterAutospacing"] != null)
			{
				paragraphFormatData.SpaceAutoAfter = item.AttributeAsBoolean("afterAutospacing");
			}
			LineSpacingRule? lineSpacingRule = ((!string.IsNullOrEmpty(item["lineRule"])) ? new LineSpacingRule?(OpenXmlConvert.ToLineSpacingRule(item["lineRule"])) : ((LineSpacingRule?)null));
			// double.MinValue marks a missing or unparsable line attribute.
			double num = OpenXmlConvert.ToPoints(item["line"], LengthUnit.Twip, double.MinValue);
			if (num != double.MinValue && !lineSpacingRule.HasValue)
			{
				lineSpacingRule = LineSpacingRule.Multiple;
			}
			if (lineSpacingRule.HasValue)
			{
				paragraphFormatData.LineSpacingRule = lineSpacingRule.Value;
				if (num != double.MinValue)
				{
					paragraphFormatData.LineSpacing = ((lineSpacingRule == LineSpacingRule.Multiple) ? (num / 12.0) : num);
				}
			}
		}

		/// <summary>
		/// Applies each border child to the given borders; a child is skipped when its name maps to
		/// no border type or when any of the sides it covers is not supported by this borders
		/// object.
		/// </summary>
		private static void ReadBorders(XElement item, MultipleBorders borders, bool isCell)
		{
			foreach (XElement element in item.Elements)
			{
				MultipleBorderTypes multipleBorderTypes = OpenXmlConvert.ToMultipleBorderTypes(element.Name);
				if (multipleBorderTypes != 0 && AreAllBordersSupported(borders, multipleBorderTypes))
				{
					borders.SetBorders(multipleBorderTypes, ToSingleBorder(element, isCell));
				}
			}
		}

		/// <summary>
		/// Builds immutable-style border data sized to the supported list; each recognised side is
		/// stored at its index in supportedBorderTypes, and sides not in the list are ignored.
		/// </summary>
		private static MultipleBordersData ReadBorders(XElement item, IList<SingleBorderType> supportedBorderTypes)
		{
			MultipleBordersData result = new MultipleBordersData(supportedBorderTypes.Count);
			foreach (XElement element in item.Elements)
			{
				SingleBorderType? single = OpenXmlConvert.ToSingleBorderType(element.Name);
				if (single.HasValue)
				{
					int num = supportedBorderTypes.IndexOf(single.Value);
					if (num >= 0)
					{
						// The result of SetBorder is assigned back to result, so each border set
						// is carried into the next iteration.
						result = result.SetBorder(num, ToSingleBorder(element, false));
					}
				}
			}
			return result;
		}

		/// <summary>
		/// Returns true only if every single side covered by borderTypes appears in the supported
		/// list; an empty set of sides also yields true.
		/// </summary>
		private static bool AreAllBordersSupported(MultipleBorders borders, MultipleBorderTypes borderTypes)
		{
			foreach (SingleBorderType item in MultipleBorders.ToSingleBorderTypes(borderTypes))
			{
				bool flag = false;
				foreach (SingleBorderType supportedBorderType in borders.SupportedBorderTypes)
				{
					if (supportedBorderType == item)
					{
						flag = true;
						break;
					}
				}
				if (!flag)
				{
					return false;
				}
			}
			return true;
		}

		/// <summary>
		/// Border size is in eighths of a point, so sz="4" gives 0.5 points. Widths are clamped to
		/// 0.25–12 points unless the style is None. The raw val text is passed along only when the
		/// style conversion did not report an extended value.
		/// </summary>
		private static SingleBorder ToSingleBorder(XElement borderElement, bool isCell)
		{
			string text = borderElement["val"];
			BorderStyle borderStyle = OpenXmlConvert.ToBorderStyle(text, isCell, out var hasExtendedValue);
			double num = (double)borderElement.AttributeAsInt("sz", 0) / 8.0;
			return new SingleBorder(borderStyle, OpenXmlConvert.ToColor(borderElement["color"], auto: true), (borderStyle == BorderStyle.None) ? num : CoerceBorderWidth(num), borderElement.AttributeAsInt("space", 0), borderElement.AttributeAsBoolean("shadow", defaultValue: false), hasExtendedValue ? null : text);
		}

		private static double CoerceBorderWidth(double width)
		{
			if (width < 0.25)
			{
				return 0.25;
			}
			if (width > 12.0)
			{
				return 12.0;
			}
			return width;
		}

		/// <summary>
		/// Calls the setter only when the attribute converts from twips to points.
		/// </summary>
		private static void SetFromTwip(XElement item, string attributeName, Action<double> setValue)
		{
			if (OpenXmlConvert.TryToPoints(item[attributeName], LengthUnit.Twip, out var value))
			{
				setValue(value);
			}
		}

		/// <summary>
		/// Like SetFromTwip, but an attribute present with an empty value is treated as 0 instead
		/// of being skipped.
		/// </summary>
		private static void SetFromTwipSafe(XElement item, string attributeName, Action<double> setValue)
		{
			if (item[attributeName] == string.Empty)
			{
				setValue(0.0);
			}
			else if (OpenXmlConvert.TryToPoints(item[attributeName], LengthUnit.Twip, out var value))
			{
				setValue(value);
			}
		}

		/// <summary>
		/// Sides not given stay NaN so the caller can tell unset padding from zero. start and end
		/// are read as left and right, and only dxa widths are accepted.
		/// </summary>
		private static Padding ReadTableCellMargin(XElement tableCellMarginElement)
		{
			double left = double.NaN;
			double top = double.NaN;
			double right = double.NaN;
			double bottom = double.NaN;
			foreach (XElement element in tableCellMarginElement.Elements)
			{
				switch (element.Name)
				{
				case "left":
				case "start":
					ReadPointTableWidth(element, delegate(double value)
					{
						left = value;
					});
					break;
				case "top":
					ReadPointTableWidth(element, delegate(double value)
					{
						top = value;
					});
					break;
				case "right":
				case "end":
					ReadPointTableWidth(element, delegate(double value)
					{
						right = value;
					});
					break;
				case "bottom":
					ReadPointTableWidth(element, delegate(double value)
					{
						bottom = value;
					});
					break;
				}
			}
			return new Padding(left, top, right, bottom);
		}

		/// <summary>
		/// Only widths of type "dxa" are applied; other types leave the target unchanged. A missing
		/// w gives 0 points.
		/// </summary>
		private static void ReadPointTableWidth(XElement tableWidthElement, Action<double> setter)
		{
			if (tableWidthElement["type"] == "dxa")
			{
				double num = OpenXmlConvert.ToPoints(tableWidthElement["w"], LengthUnit.Twip, 0.0);
				if (num > 32767.0)
				{
					num = (short)num;
				}
				setter(num);
			}
		}

		/// <summary>
		/// Auto returns TableWidth.Auto and Point converts twips. A percentage written with a "%"
		/// suffix is parsed directly, so "50%" gives 50. Otherwise the raw w value is divided by
		/// the unit's factor from GetTableWidthFactor; a missing w gives 0.
		/// </summary>
		private static TableWidth ReadTableWidth(XElement tableWidthElement)
		{
			TableWidthUnit tableWidthUnit = OpenXmlConvert.ToTableWidthUnit(tableWidthElement["type"]);
			if (tableWidthUnit == TableWidthUnit.Auto)
			{
				return TableWidth.Auto;
			}
			string text = tableWidthElement["w"];
			if (tableWidthUnit == TableWidthUnit.Point)
			{
				return new TableWidth(OpenXmlConvert.ToPoints(text, LengthUnit.Twip, 0.0), TableWidthUnit.Point);
			}
			double result2;
			if (tableWidthUnit == TableWidthUnit.Percentage && text?.EndsWith("%") == true && ValueConvert.TryParse<double>(text.Substring(0, text.Length - 1), out result2))
			{
				return new TableWidth(result2, TableWidthUnit.Percentage);
			}
			tableWidthElement.TryGetAttribute<double>("w", out var result);
			return new TableWidth(result / OpenXmlUtilities.GetTableWidthFactor(tableWidthUnit), tableWidthUnit);
		}

		/// <summary>
		/// An element without attributes leaves the positioning untouched; otherwise missing
		/// distances and offsets default to 0 points.
		/// </summary>
		private static void ReadTablePositioning(XElement tablePositioningElement, TablePositioning tablePositioning)
		{
			if (tablePositioningElement.Attributes.Count() == 0)
			{
				return;
			}
			tablePositioning.DistanceFromSurroundingText = new Padding(OpenXmlConvert.ToPoints(tablePositioningElement["leftFromText"], LengthUnit.Twip, 0.0), OpenXmlConvert.ToPoints(tablePositioningElement["topFromText"], LengthUnit.Twip, 0.0), OpenXmlConvert.ToPoints(tablePositioningElement["rightFromText"], LengthUnit.Twip, 0.0), OpenXmlConvert.ToPoints(tablePositioningElement["bottomFromText"], LengthUnit.Twip, 0.0));
			tablePositioning.HorizontalPosition = new HorizontalPosition(OpenXmlConvert.ToHorizontalPositionAnchor(tablePositioningElement["horzAnchor"]), OpenXmlConvert.ToPoints(tablePositioningElement["tblpX"], LengthUnit.Twip, 0.0), OpenXmlConvert.ToHorizontalPositionType(tablePositioningElement["tblpXSpec"]));
			tablePositioning.VerticalPosition = new VerticalPosition(OpenXmlConvert.ToVerticalPositionAnchor(tablePositioningElement["vertAnchor"]), OpenXmlConvert.ToPoints(tablePositioningElement["tblpY"], LengthUnit.Twip, 0.0), OpenXmlConvert.ToVerticalPositionType(tablePositioningElement["tblpYSpec"]));
		}

		public static TableColumn ReadTableColumn(XElement tableColumnElement)
		{
			double points = OpenXmlConvert.ToPoints(tableColumnElement["w"], LengthUnit.Twip, 0.0);
			return new TableColumn(points);
		}

		/// <summary>
		/// Row height val is in twips and divided by 20, so val="567" gives 28.35 points; a missing
		/// val gives 0.
		/// </summary>
		private static TableRowHeight ToTableRowHeight(XElement tableRowHeightElement)
		{
			return new TableRowHeight(tableRowHeightElement.GetAttribute<double>("val").GetValueOrDefault() / 20.0, OpenXmlConvert.ToTableRowHeightRule(tableRowHeightElement["hRule"]));
		}

		/// <summary>
		/// Decodes the hex tblLook value bit by bit. For example "04A0" is 0x20 + 0x80 + 0x400,
		/// giving first row and first column, banded rows (0x200 not set) but no banded columns
		/// (0x400 set).
		/// </summary>
		private static TableStyleOptions ConvertHexCodeToStyleOptions(string hexValue)
		{
			TableStyleOptions tableStyleOptions = TableStyleOptions.None;
			short num = Convert.ToInt16(hexValue, 16);
			if (IsBitSet(num, 32))
			{
				tableStyleOptions |= TableStyleOptions.FirstRow;
			}
			if (IsBitSet(num, 64))
			{
				tableStyleOptions |= TableStyleOptions.LastRow;
			}
			if (IsBitSet(num, 128))
			{
				tableStyleOptions |= TableStyleOptions.FirstColumn;
			}
			if (IsBitSet(num, 256))
			{
				tableStyleOptions |= TableStyleOptions.LastColumn;
			}
			if (!IsBitSet(num, 512))
			{
				tableStyleOptions |= TableStyleOptions.BandedRows;
			}
			if (!IsBitSet(num, 1024))
			{
				tableStyleOptions |= TableStyleOptions.BandedColumns;
			}
			return tableStyleOptions;
		}

		private static bool IsBitSet(short value, short mask)
		{
			return (value & mask) != 0;
		}

		/// <summary>
		/// Attribute keys include their "w:" prefix because the caller re-parses the element with
		/// empty namespaces kept. Returns false with null data as soon as yAlign is "inline",
		/// discarding anything read before it; otherwise returns true even when no attribute was
		/// recognised.
		/// </summary>
		private static bool TryReadTextFrameProperties(XElement element, out TextFrameFormatData data)
		{
			data = new TextFrameFormatData();
			foreach (KeyValuePair<string, string> attribute in element.Attributes)
			{
				switch (attribute.Key)
				{
				case "w:anchorLock":
					data.AnchorLock = (bool?)ValueConvert.Parse<bool>(attribute.Value);
					break;
				case "w:dropCap":
					data.DropCap = attribute.Value;
					break;
				case "w:h":
					data.Height = (int)OpenXmlConvert.ToTwip(attribute.Value, LengthUnit.Twip);
					break;
				case "w:hAnchor":
					data.HorizontalAnchor = OpenXmlConvert.ToHorizontalPositionAnchor(attribute.Value);
					break;
				case "w:hRule":
					data.HorizontalSpacingRule = OpenXmlConvert.ToTableRowHeightRule(attribute.Value);
					break;
				case "w:hSpace":
					data.HorizontalPaddingSpace = (int)OpenXmlConvert.ToTwip(attribute.Value, LengthUnit.Twip);
					break;
				case "w:lines":
					data.DropCapLines = ValueConvert.Parse<int>(attribute.Value);
					break;
				case "w:vAnchor":
					data.VerticalAnchor = OpenXmlConvert.ToVerticalPositionAnchor(attribute.Value);
					break;
				case "w:vSpace":
					data.VerticalPaddingSpace = (int)OpenXmlConvert.ToTwip(attribute.Value, LengthUnit.Twip);
					break;
				case "w:w":
					data.Width = (int)OpenXmlConvert.ToTwip(attribute.Value, LengthUnit.Twip);
					break;
				case "w:wrap":
					data.TextWrap = attribute.Value;
					break;
				case "w:x":
					data.X = (int)OpenXmlConvert.ToTwip(attribute.Value, LengthUnit.Twip);
					break;
				case "w:xAlign":
					data.HorizontalAlignment = OpenXmlConvert.ToHorizontalPositionType(attribute.Value);
					break;
				case "w:y":
					data.Y = (int)OpenXmlConvert.ToTwip(attribute.Value, LengthUnit.Twip);
					break;
				case "w:yAlign":
					if (attribute.Value == "inline")
					{
						data = null;
						return false;
					}
					data.VerticalAlignment = OpenXmlConvert.ToVerticalPositionType(attribute.Value);
					break;
				}
			}
			return true;
		}

		/// <summary>
		/// Fills each frame value that still holds its default (null, empty, 0, Page, Auto, Text,
		/// "around" or one drop-cap line) from the style's value. A frame value explicitly set to
		/// that default is therefore also replaced by a non-default style value.
		/// </summary>
		public static void MergeTextFrameFormats(TextFrameFormatData frameFormat, TextFrameFormatData styleFormat)
		{
			if (!frameFormat.AnchorLock.HasValue && styleFormat.AnchorLock.HasValue)
			{
				frameFormat.AnchorLock = styleFormat.AnchorLock;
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
			if (frameFormat.VerticalAnchor == VerticalPositionAnchor.Text && styleFormat.VerticalAnchor != VerticalPositionAnchor.Text)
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
			if (!frameFormat.HorizontalAlignment.HasValue && styleFormat.HorizontalAlignment.HasValue)
			{
				frameFormat.HorizontalAlignment = styleFormat.HorizontalAlignment;
			}
			if (frameFormat.Y == 0 && styleFormat.Y != 0)
			{
				frameFormat.Y = styleFormat.Y;
			}
			if (!frameFormat.VerticalAlignment.HasValue && styleFormat.VerticalAlignment.HasValue)
			{
				frameFormat.VerticalAlignment = styleFormat.VerticalAlignment;
			}
		}

		/// <summary>
		/// Builds a floating text box for a framed paragraph. An alignment, when present, takes
		/// precedence over the absolute X or Y offset. Width and height are converted from twips to
		/// points. The box grows with its text unless a non-zero height uses the Exact rule. The
		/// internal margin is set to 2 and 0 points and the fill is cleared.
		/// </summary>
		public static TextBox ReadTextFrame(Paragraph paragraph, TextFrameFormatData textFrameFormat)
		{
			TextBox textBox = new TextBox(paragraph.Document, new FloatingLayout(textFrameFormat.HorizontalAlignment.HasValue ? new HorizontalPosition(textFrameFormat.HorizontalAlignment.Value, textFrameFormat.HorizontalAnchor) : new HorizontalPosition((double)textFrameFormat.X, LengthUnit.Twip, textFrameFormat.HorizontalAnchor), textFrameFormat.VerticalAlignment.HasValue ? new VerticalPosition(textFrameFormat.VerticalAlignment.Value, textFrameFormat.VerticalAnchor) : new VerticalPosition((double)textFrameFormat.Y, LengthUnit.Twip, textFrameFormat.VerticalAnchor), new Size(LengthUnitConverter.Convert(textFrameFormat.Width, LengthUnit.Twip, LengthUnit.Point), LengthUnitConverter.Convert(textFrameFormat.Height, LengthUnit.Twip, LengthUnit.Point)))
			{
				WrappingStyle = OpenXmlConvert.ToFrameTextWrappingStyle(textFrameFormat.TextWrap),
				AnchorLock = textFrameFormat.AnchorLock.GetValueOrDefault()
			}, textFrameFormat, paragraph);
			textBox.TextBoxFormat.InternalMargin = new Padding(2.0, 0.0);
			textBox.TextBoxFormat.FitTextHeight = (textFrameFormat.Height == 0 || textFrameFormat.HorizontalSpacingRule != TableRowHeightRule.Exact);
			textBox.Fill.SetEmpty();
			return textBox;
		}

		/// <summary>
		/// Moves formatting shared by all paragraphs of a frame onto the frame itself. Every block
		/// must be a paragraph, since each is cast. The background is kept only if every paragraph
		/// has the same non-empty color, and the border only if each paragraph has the same border
		/// on all four sides as the first paragraph's top. Shared values are then cleared from the
		/// paragraphs and recorded in TextFrameFormat.
		/// </summary>
		public static TextBox FormatTextFrame(TextBox frame)
		{
			Paragraph paragraph = (Paragraph)frame.Blocks[0];
			Color? color = (paragraph.ParagraphFormat.BackgroundColor.IsEmpty ? ((Color?)null) : new Color?(paragraph.ParagraphFormat.BackgroundColor));
			SingleBorder? singleBorder = paragraph.ParagraphFormat.Borders?.GetBorder(SingleBorderType.Top);
			// The first paragraph's top border qualifies only if its right, bottom and left
			// borders are equal to it.
			if (singleBorder.HasValue && !OpenXmlUtilities.AllBordersEqual(paragraph.ParagraphFormat.Borders, singleBorder.Value, SingleBorderType.Top, SingleBorderType.Right, SingleBorderType.Bottom, SingleBorderType.Left))
			{
				singleBorder = null;
			}
			foreach (Block block in frame.Blocks)
			{
				paragraph = (Paragraph)block;
				if (color.HasValue && paragraph.ParagraphFormat.BackgroundColor != color.Value)
				{
					color = null;
				}
				if (singleBorder.HasValue && !OpenXmlUtilities.AllBordersEqual(paragraph.ParagraphFormat.Borders, singleBorder.Value, SingleBorderType.Top, SingleBorderType.Right, SingleBorderType.Bottom, SingleBorderType.Left))
				{
					singleBorder = null;
				}
			}
			if (color.HasValue)
			{
				frame.Fill = new SolidColorBrush
				{
					Color = color.Value
				};
			}
			if (singleBorder.HasValue)
			{
				// The outline takes the shared border's width, and an empty border color is drawn
				// as black.
				frame.Outline = new Pen
				{
					Width = singleBorder.Value.Width,
					Fill = new SolidColorBrush
					{
						Color = ((singleBorder.Value.Color != Color.Empty) ? singleBorder.Value.Color : Color.Black)
					}
				};
			}
			else
			{
				// Without a common border any existing outline is removed, so frames never keep an
				// outline their paragraphs do not share.
				frame.Outline = null;
			}
			if (color.HasValue || singleBorder.HasValue)
			{
				foreach (Block block2 in frame.Blocks)
				{
					paragraph = (Paragraph)block2;
					if (color.HasValue)
					{
						paragraph.ParagraphFormat.BackgroundColor = Color.Empty;
					}
					if (singleBorder.HasValue)
					{
						paragraph.ParagraphFormat.Borders.ClearBorders();
					}
				}
			}
			frame.TextFrameFormat.BackgroundColor = color;
			frame.TextFrameFormat.Border = singleBorder;
			return frame;
		}

		/// <summary>
		/// Reports every element carrying an r:id attribute through the callback. Any exception
		/// while parsing or walking is swallowed, so malformed XML yields no callbacks, or only
		/// those reported before the failure.
		/// </summary>
		public static void ReadElementRelationshipIds(string xml, Action<string, string> callback)
		{
			try
			{
				XElement.Root(xml, delegate(XElement element)
				{
					LookForRelationshipIdRecursively(element, callback);
				});
			}
			catch (Exception)
			{
			}
		}

		/// <summary>
		/// Depth-first walk: the element's own r:id is reported with its name before its children
		/// are visited. Only the exact key "r:id" is matched.
		/// </summary>
		private static void LookForRelationshipIdRecursively(XElement element, Action<string, string> callback)
		{
			string name = element.Name;
			foreach (KeyValuePair<string, string> attribute in element.Attributes)
			{
				if (attribute.Key == "r:id")
				{
					callback(name, attribute.Value);
				}
			}
			foreach (XElement element2 in element.Elements)
			{
				LookForRelationshipIdRecursively(element2, callback);
			}
		}
	}
}
