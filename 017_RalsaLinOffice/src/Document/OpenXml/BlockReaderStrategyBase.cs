/*
 * Reads the body XML of a WordprocessingML part into the document model. Read loads the part's
 * relationships and then hands the root to ReadBlocks, which dispatches paragraphs, tables,
 * content controls, custom XML, tracked changes, alternate chunks and range markers; ReadParagraph
 * and ReadRun go down through the inlines into runs, fields, drawings and notes. Two contexts
 * carry the shared state. blockContext holds the block collection currently being filled and is
 * switched with BeginBlockContent and EndBlockContent; inlineContext builds the inlines of the
 * current paragraph. A section break reported by paragraph properties ends the current block
 * content and calls the virtual AddSection. Elements the model cannot represent become preserved
 * inlines or tag data when PreserveUnsupportedFeatures is set, and are dropped otherwise.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Data;
using RalsaLin.Office.Document.Drawing;
using RalsaLin.Office.Document.OpenXml.Drawing;
using RalsaLin.Office.Document.Tables;
using System.Drawing;
using System.Linq;
using RalsaLin.Office.OpenXml;
using RalsaLin.Office.OpenXml.Xml;
using RalsaLin.Office.Resources;
using RalsaLin.Office.Utils;
using BuiltInDocumentProperty = RalsaLin.Office.Document.BuiltInDocumentProperty;
using ContentControlDisplayMode = RalsaLin.Office.Document.CustomMarkups.ContentControlDisplayMode;
using ContentControlListItem = RalsaLin.Office.Document.CustomMarkups.ContentControlListItem;
using ContentControlProperties = RalsaLin.Office.Document.CustomMarkups.ContentControlProperties;
using ContentControlType = RalsaLin.Office.Document.CustomMarkups.ContentControlType;
using CustomMarkupType = RalsaLin.Office.Document.CustomMarkups.CustomMarkupType;
using CustomXml = RalsaLin.Office.Document.CustomMarkups.CustomXml;
using CustomXmlAttributes = RalsaLin.Office.Document.CustomMarkups.CustomXmlAttributes;
using InlineContentControl = RalsaLin.Office.Document.CustomMarkups.InlineContentControl;
using SmartTag = RalsaLin.Office.Document.CustomMarkups.SmartTag;
using StructuredDocumentTag = RalsaLin.Office.Document.CustomMarkups.StructuredDocumentTag;
using XmlMapping = RalsaLin.Office.Document.CustomMarkups.XmlMapping;
using RalsaLin.Office.Document.Fields.FormFields;
using RalsaLin.Office.Document.Fields;
using RalsaLin.Office.Document.Tracking;
using RalsaLin.Office.OpenXml.Preservation;
using RalsaLin.Office.Document.OpenXml.Preservation;
using RalsaLin.Office.Document.Fields.Types;
using RalsaLin.Office.Document.CustomMarkups;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.IO;
using LoadFormat = RalsaLin.Office.Document.LoadFormat;
using RalsaLin.Office.Document.OpenXml.Markup;
using Comment = RalsaLin.Office.Document.Tables.Comment;
using Table = RalsaLin.Office.Document.Tables.Table;

namespace RalsaLin.Office.Document.OpenXml
{
	/// <summary>
	/// Drawing readers call back into this object through IDrawingReaderContext for pictures,
	/// charts, text boxes, theme colors and VML shape types. Every relationship id they pass is
	/// resolved against this part's own Relationships dictionary.
	/// </summary>
	internal abstract class BlockReaderStrategyBase : IDrawingReaderContext
	{
		/// <summary>
		/// Holds clones of the defaults, view options and write protection of the first alternate
		/// chunk loaded through this reader; ReadAltChunk fills it once and leaves it unchanged for
		/// later chunks.
		/// </summary>
		internal sealed class AltChunkFormat
		{
			public CharacterFormat DefaultCharacterFormat { get; set; }
			public ParagraphFormat DefaultParagraphFormat { get; set; }
			public ViewOptions ViewOptions { get; set; }
			public WriteProtection WriteProtection { get; set; }
		}

		protected readonly ReadContext readContext;
		private readonly BlockReadContext blockContext = new BlockReadContext();
		/// <summary>
		/// Counts down once per paragraph started. Reaching zero triggers the limit handling in
		/// ReadParagraph, and the value -1 makes the loops in ReadBlocks, ReadTable and
		/// ReadTableRow stop.
		/// </summary>
		private int paragraphCounter;
		private readonly InlineReadContext inlineContext;
		/// <summary>
		/// Assigned by ReadAltChunk only while it is still null, so it describes the first chunk
		/// read rather than the last.
		/// </summary>
		internal AltChunkFormat FirstAltChunkFormat;
		/// <summary>
		/// One flag per table row currently being read, innermost last. ReadTableRow pushes true
		/// when a row starts, SetTableRowHiddenStack clears every entry when visible content is
		/// met, and the popped value decides whether a hidden row format survives.
		/// </summary>
		private readonly IList<bool> tableRowHiddenStack = new List<bool>();
		/// <summary>
		/// Becomes true once a paragraph with at least one inline, or a table, is the last entry of
		/// Blocks after a block-level read; nothing here resets it.
		/// </summary>
		internal bool FoundParagraphOrTable;

		/// <summary>
		/// The inline context is built on the same blockContext, so each paragraph it finishes goes
		/// into whatever block collection is current at that moment.
		/// </summary>
		protected BlockReaderStrategyBase(ReadContext readContext, int paragraphCounter)
		{
			this.readContext = readContext;
			this.paragraphCounter = paragraphCounter;
			inlineContext = new InlineReadContext(readContext.Document, blockContext);
			Relationships = new Dictionary<string, Relationship>();
		}

		protected BlockReadContext BlockContext
		{
			get
			{
				return blockContext;
			}
		}

		protected BlockCollection Blocks
		{
			get
			{
				return blockContext.Blocks;
			}
		}

		public bool PreserveUnsupportedFeatures
		{
			get
			{
				return readContext.PreserveUnsupportedFeatures;
			}
		}

		public DocumentModel Document
		{
			get
			{
				return readContext.Document;
			}
		}

		public IDictionary<string, bool> SupportedParts
		{
			get
			{
				return readContext.SupportedParts;
			}
		}

		/// <summary>
		/// Filled from the part's relationship file in Read. Hyperlinks, alternate chunks,
		/// pictures, charts and preserved fragments all look up their r:id values here, so entries
		/// must be loaded before any of those elements is read.
		/// </summary>
		public IDictionary<string, Relationship> Relationships { get; }

		protected IDictionary<int, string> BookmarkIdToName
		{
			get
			{
				return readContext.BookmarkIdToName;
			}
		}

		/// <summary>
		/// Null when the read context has no theme, so callers have to cope with a missing color
		/// map.
		/// </summary>
		public IDictionary<string, Color> ThemeColors
		{
			get
			{
				ThemeData theme = readContext.Theme;
				return theme != null ? theme.Colors : null;
			}
		}

		public IDictionary<string, VmlShapeType> VmlShapeTypes
		{
			get
			{
				return readContext.VmlShapeTypes;
			}
		}

		protected InlineReadContext InlineContext
		{
			get
			{
				return inlineContext;
			}
		}

		/// <summary>
		/// Charts are resolved against this part's relationships rather than the main document's,
		/// which matters when the reader handles a header, footer or note part.
		/// </summary>
		Chart IDrawingReaderContext.ReadExcelChart(string rid)
		{
			return readContext.ReadChart(rid, Relationships);
		}

		/// <summary>
		/// The order of steps matters. Relationships must be loaded before any element resolves an
		/// r:id, and the first AddSection has to run before blocks are read so paragraphs have a
		/// target collection. sectPr children go to the virtual ReadSectionProperties. Orphan
		/// inlines collected at block level are flushed only after all blocks are read, and
		/// relationship preservation runs last.
		/// </summary>
		public virtual void Read(XElement rootElement, string fileName)
		{
			// The relationship file is located from the part name under the word folder, e.g.
			// fileName "document.xml" reads the rels of "/word/document.xml".
			readContext.ReadRels("/word/" + fileName, Relationships);
			AddSection();
			ReadBlocks(rootElement, null, "sectPr", ReadSectionProperties);
			inlineContext.AddRemainingOrphanInlines();
			if (PreserveUnsupportedFeatures)
				PreserveRels();
		}

		/// <summary>
		/// Called by Read only when PreserveUnsupportedFeatures is set, after all content and
		/// orphan inlines of the part have been read.
		/// </summary>
		protected abstract void PreserveRels();

		/// <summary>
		/// Empty here. Read, ReadBlock, ReadBlockLevelCustomXmlElement,
		/// ReadBlockLevelStructuredDocumentTag and ImportComplexAltChunk's callers depend on it to
		/// open a new target collection after the previous block content has been ended.
		/// </summary>
		protected virtual void AddSection()
		{
		}

		/// <summary>
		/// Children are visited through the fallback selector. A child named prElementName goes to
		/// prElementReader, and a true result stops the loop; ReadTableCell uses this to skip the
		/// content of a horizontally merged cell. blocksCreator is called lazily on the first
		/// content child, so a container holding only its properties element never creates a target
		/// collection; with a null creator the current collection stays the target.
		/// </summary>
		protected void ReadBlocks(XElement blocksContainer, Func<BlockCollection> blocksCreator, string prElementName, Func<XElement, bool> prElementReader)
		{
			bool inContent = false;
			foreach (XElement item in blocksContainer.GetElements(OpenXmlReaderHelper.FallbackSelector))
			{
				// -1 is the value left by ReadParagraph when the paragraph limit is hit with the
				// Stop action; remaining siblings are skipped.
				if (paragraphCounter == -1)
					break;

				if (item.Name == prElementName)
				{
					// A true result ends the loop at once, so children following the properties
					// element are never read.
					if (prElementReader(item)) break;
				}
				else
				{
					if (!inContent && blocksCreator != null)
					{
						blockContext.BeginBlockContent(blocksCreator());
						inContent = true;
					}
					ReadBlock(item);
				}
			}
			// Frames still pending when the container ends are only picked up by a following
			// unframed paragraph or a table, so they are flushed into a new paragraph here before
			// the content is ended.
			if (blockContext.HasTextFrames)
				blockContext.ClearTextFrames(new Paragraph(Document), true);
			if (inContent)
				blockContext.EndBlockContent();
		}

		/// <summary>
		/// Handles one block-level child. Names not listed in the switch are ignored at this level,
		/// unlike ReadInline, which turns unknown inline children into preserved inlines.
		/// </summary>
		private void ReadBlock(XElement item)
		{
			switch (item.Name)
			{
				case "p":
					// ReadParagraph returns true when the paragraph's properties carried a section
					// break; the break is acted on only while the block context is reading section
					// elements.
					if (ReadParagraph(item))
					{
						if (blockContext.IsReadingSectionElements)
						{
							blockContext.EndBlockContent();
							AddSection();
						}
					}
					// Only the last block is inspected, so an empty paragraph, or one moved into a
					// text frame, leaves the flag unchanged.
					if (!FoundParagraphOrTable)
					{
						if ((Blocks.Count > 0) && 
							(Blocks[Blocks.Count - 1] is Paragraph lastParagraph) && 
							(lastParagraph.Inlines.Count > 0))
							FoundParagraphOrTable = true;
					}
					break;
				case "tbl":
					ReadTable(item);
					// Any Table object will be after TextBoxContent. 
					if (!FoundParagraphOrTable)
					{
						// A table read here is appended by ReadTable as the last block, so
						// checking the final entry is enough.
						if (Blocks.Count > 0 && Blocks[Blocks.Count - 1] is Table)
							FoundParagraphOrTable = true;
					}
					break;
				case "bookmarkStart":
					// Block-level bookmark, comment and move-range markers go to
					// AddHigherLevelInline with true for starts and false for ends, letting the
					// inline context attach them to a neighbouring paragraph.
					inlineContext.AddHigherLevelInline(ReadBookmarkStartEnd(item, true), true);
					break;
				case "bookmarkEnd":
					inlineContext.AddHigherLevelInline(ReadBookmarkStartEnd(item, false), false);
					break;
				case "permStart":
					// Range permissions exist in the model only as preserved XML, so without
					// preservation they vanish completely.
					if (PreserveUnsupportedFeatures)
						inlineContext.AddHigherLevelInline(CreatePreservedInline(item.Xml, false), true);
					break;
				case "permEnd":
					if (PreserveUnsupportedFeatures)
						inlineContext.AddHigherLevelInline(CreatePreservedInline(item.Xml, false), false);
					break;
				case "customXml":
					// The preservation flag decides whether a CustomXml markup is created; without
					// it the wrapper is skipped but its content is still read.
					ReadBlockLevelCustomXmlElement(item, PreserveUnsupportedFeatures);
					break;
				case "sdt":
					ReadBlockLevelStructuredDocumentTag(item);
					break;
				case "ins":
					// Tracked-change wrappers are read with read false, so the wrapper itself is
					// not kept; for Del the children are not read at all (see ReadRunTrackChange).
					ReadRunTrackChange(item, CustomMarkupType.Ins, false);
					break;
				case "del":
					ReadRunTrackChange(item, CustomMarkupType.Del, false);
					break;
				case "moveFrom":
					ReadRunTrackChange(item, CustomMarkupType.MoveFrom, false);
					break;
				case "moveTo":
					ReadRunTrackChange(item, CustomMarkupType.MoveTo, false);
					break;
				case "altChunk":
					// The inline argument is false, so the chunk's first paragraph is imported as
					// a separate block rather than merged into the current paragraph.
					ReadAltChunk(item, false);
					break;
				case "commentRangeStart":
					inlineContext.AddHigherLevelInline(ReadCommentStart(item), true);
					break;
				case "commentRangeEnd":
					inlineContext.AddHigherLevelInline(ReadCommentEnd(item), false);
					break;
				case "moveFromRangeStart":
					inlineContext.AddHigherLevelInline(ReadMoveRange(item, true, true), true);
					break;
				case "moveFromRangeEnd":
					inlineContext.AddHigherLevelInline(ReadMoveRange(item, false, true), false);
					break;
				case "moveToRangeStart":
					inlineContext.AddHigherLevelInline(ReadMoveRange(item, true, false), true);
					break;
				case "moveToRangeEnd":
					inlineContext.AddHigherLevelInline(ReadMoveRange(item, false, false), false);
					break;
			}
		}

		/// <summary>
		/// When read is true, a CustomXml markup is started on the first paragraph or table read
		/// inside and ended at the end on the block returned by GetLastBlock, which can lie in an
		/// earlier section. Nested customXml elements are read with read false, so only the
		/// outermost wrapper gets markup and inner wrappers contribute content only.
		/// </summary>
		private void ReadBlockLevelCustomXmlElement(XElement customXmlElement, bool read)
		{
			CustomXml customXml = null;
			Block block = null;
			if (read)
				customXml = new CustomXml
					{
						Element = customXmlElement["element"], 
						Uri = customXmlElement["uri"]
					};

			foreach (XElement item in customXmlElement.GetElements(OpenXmlReaderHelper.FallbackSelector))
			{
				switch (item.Name)
				{
					case "customXmlPr":
						if (read)
							customXml.Properties = item.Xml;
						break;
					case "p":
						var result = ReadParagraph(item);
						if (read && (block == null))
						{
							// The paragraph just finished is taken from the inline context, not
							// from Blocks.
							block = InlineContext.LastParagraph;
							CustomMarkupHelper.Start(block, customXml);
						}
						// When the paragraph ended a section, a trailing paragraph with zero
						// inlines is removed from the closing section first; e.g. a paragraph that
						// carries only sectPr does not remain as a blank block before the new
						// section starts.
						if (result && blockContext.IsReadingSectionElements)
						{
							var blocks = blockContext.Blocks;
							if (blocks != null && blocks.Count > 0)
							{
								var lastBlock = blocks[blocks.Count - 1] as Paragraph;
								if (lastBlock != null && lastBlock.Inlines.Count <= 0)
									blocks.RemoveAt(blocks.Count - 1);
							}
							blockContext.EndBlockContent();
							AddSection();
						}
						break;
					case "tbl":
						ReadTable(item);
						if (read && (block == null))
						{
							// Unlike paragraphs, the table is taken straight from Blocks, where
							// ReadTable appended it.
							block = Blocks[Blocks.Count - 1];
							CustomMarkupHelper.Start(block, customXml);
						}
						break;
					case "bookmarkStart":
						inlineContext.AddHigherLevelInline(ReadBookmarkStartEnd(item, true), true);
						break;
					case "bookmarkEnd":
						inlineContext.AddHigherLevelInline(ReadBookmarkStartEnd(item, false), false);
						break;
					case "customXml":
						ReadBlockLevelCustomXmlElement(item, false);
						break;
					case "sdt":
						ReadBlockLevelStructuredDocumentTag(item);
						break;
					case "ins":
						ReadRunTrackChange(item, CustomMarkupType.Ins, false);
						break;
					case "del":
						ReadRunTrackChange(item, CustomMarkupType.Del, false);
						break;
					case "moveFrom":
						ReadRunTrackChange(item, CustomMarkupType.MoveFrom, false);
						break;
					case "moveTo":
						ReadRunTrackChange(item, CustomMarkupType.MoveTo, false);
						break;
				}
			}

			// The end marker goes to GetLastBlock, so after a section break inside the wrapper it
			// falls on the last block of the current section or, if that is empty, of the section
			// before.
			if (read && (block != null))
				CustomMarkupHelper.End(GetLastBlock(), customXml);
		}

		/// <summary>
		/// Builds a BlockContentControl whose Blocks become the current target while sdtContent is
		/// read. sdtPr sets the control type and gathers unsupported pieces in preservationData.
		/// The first paragraph inside that ends a section adds the control to the outer collection
		/// and starts a new section, setting contentRead; later breaks only start further sections,
		/// so content after the first break lies outside the control. Without a break the control
		/// is added at the end.
		/// </summary>
		private void ReadBlockLevelStructuredDocumentTag(XElement sdtElement)
		{
			var preservationData = new PreservedOpenXmlFragment();

			var blockContentControl = new BlockContentControl(Document);

			// Close content control in progress for Table and text part of BlockContentControl
			inlineContext.BeginTableOrBlockContentControl();

			// Stays RichText when sdtPr is missing or names no type element.
			ContentControlType controlType = ContentControlType.RichText;

			var contentRead = false;
			foreach (XElement item in sdtElement.Elements)
			{
				switch (item.Name)
				{
					case "sdtPr":
						blockContentControl.Properties = new ContentControlProperties(blockContentControl);
						ReadContentControlProperties(item, blockContentControl.Properties, preservationData, out controlType);
						blockContentControl.ContentControlType = controlType;
						break;
					case "sdtEndPr":
						preservationData["sdtEndPr"] = item.Xml;
						break;
					case "sdtContent":
						blockContext.BeginBlockContent(blockContentControl.Blocks);
						foreach (XElement blockItem in item.GetElements(OpenXmlReaderHelper.FallbackSelector))
						{
							if (blockItem.Name == "p")
							{
								// The break is acted on only when the grandparent of the current
								// block collection is not a Section; otherwise the paragraph is
								// read as ordinary content.
								if (ReadParagraph(blockItem) && (blockContext.Blocks?.Parent?.Parent?.ElementType != ElementType.Section))
								{
									if (contentRead)
									{
										blockContext.EndBlockContent();
										AddSection();
									}
									else
									{
										// For a section break inside a custom markup tag (CT?), it will be fine to make the paragraphs (not consecutive) of the Blocks which has section break both belonging 
										// to the custom markup.
										blockContext.EndBlockContent();
										// Sequence: the first EndBlockContent leaves the control's
										// collection, AddBlockLevelContentControl appends the
										// control to the outer collection now current, the second
										// EndBlockContent closes that section's collection and
										// AddSection opens the next one.
										AddBlockLevelContentControl(blockContentControl, preservationData);
										blockContext.EndBlockContent();
										AddSection();
										contentRead = true;
									}
								}
							}
							else
								ReadBlock(blockItem);
						}

						// Without a section break the control's collection is still current;
						// pending text frames go into a new paragraph inside the control before
						// that collection is left.
						if (!contentRead)
						{
							if (blockContext.HasTextFrames)
							{
								blockContext.ClearTextFrames(new Paragraph(Document), true);
							}
							blockContext.EndBlockContent();
						}
						break;
					case "altChunk":
						ReadAltChunk(item, false);
						break;
				}
			}

			// A docPart gallery of "watermarks", compared case-insensitively, flags the shapes,
			// text boxes and pictures returned by GetChildElements for the control as watermarks.
			if (blockContentControl.Properties.Gallery?.ToLowerInvariant() == "watermarks")
			{
				foreach (Shape element in blockContentControl.GetChildElements(
					true, new ElementType[] { ElementType.Shape, ElementType.TextBox, ElementType.Picture }))
				{
					element.IsWatermark = true;
				}
			}

			// A control already added at the first section break must not be added a second time.
			if (!contentRead)
				AddBlockLevelContentControl(blockContentControl, preservationData);
		}

		/// <summary>
		/// With preservation on, preservationData becomes the control's Tag and each preserved
		/// fragment registers its relationship ids against the control. If the control's own
		/// collection is still current it is ended first, so the control lands in its container
		/// instead of inside itself.
		/// </summary>
		private void AddBlockLevelContentControl(BlockContentControl blockContentControl, PreservedOpenXmlFragment preservationData)
		{
			if (PreserveUnsupportedFeatures)
			{
				blockContentControl.Tag = preservationData;
				foreach (var preservationItem in preservationData.elements)
					PreservePreservedElementRelationship(blockContentControl, preservationItem.Value);
			}

			if (Blocks.Parent == blockContentControl)
				blockContext.EndBlockContent();

			Blocks.Add(blockContentControl);
		}

		/// <summary>
		/// type starts as RichText and each type-defining child overwrites it, so with several such
		/// children the last one wins. Children the switch does not handle are stored in
		/// preservationData under "sdtPr/" plus their name, e.g. a child "x" under "sdtPr/x"; the
		/// lastValue attributes of comboBox and dropDownList get keys of their own.
		/// </summary>
		private void ReadContentControlProperties(XElement sdtPrElement, ContentControlProperties properties, PreservedOpenXmlFragment preservationData, out ContentControlType type)
		{
			type = ContentControlType.RichText;

			foreach (XElement item in sdtPrElement.Elements)
			{
				switch (item.Name)
				{ 
					case "rPr":
						properties.CharacterFormat = ReadCharacterFormat(item);
						break;
					case "alias":
						properties.Title = item["val"];
						break;
					case "tag":
						properties.Tag = item["val"];
						break;
					case "id":
						int tmp;
						if (int.TryParse(item["val"], out tmp))
							properties.Id = tmp;
						break;
					case "lock":
						// sdtLocked sets only LockDeleting, contentLocked only LockEditing and
						// sdtContentLocked both; any other value sets neither flag.
						switch (item["val"])
						{
							case "sdtLocked":
								properties.LockDeleting = true;
								break;
							case "contentLocked":
								properties.LockEditing = true;
								break;
							case "sdtContentLocked":
								properties.LockDeleting = true;
								properties.LockEditing = true;
								break;
						}
						break;
					case "temporary":
						properties.RemoveWhenEdited = true;
						break;
					case "color":
						properties.Color = OpenXmlConvert.ToColor(item["val"], false);
						break;
					case "appearance":
						// Only hidden and tags change DisplayMode; any other value leaves the mode
						// as the properties object already had it.
						switch (item["val"])
						{
							case "hidden":
								properties.DisplayMode = ContentControlDisplayMode.None;
								break;
							case "tags":
								properties.DisplayMode = ContentControlDisplayMode.StartEndTag;
								break;
						}
						break;
					case "dataBinding":
						properties.XmlMapping = ReadXmlMapping(item);
						break;
					case "placeholder":
						foreach (XElement partIdItem in item.Elements)
						{
							if (partIdItem.Name == "docPart")
								properties.PlaceholderGlossaryEntry = Document.GlossaryDocument?[partIdItem["val"]];
						}
						break;
					case "showingPlcHdr":
						properties.IsShowingPlaceholderText = true;
						break;
					case "equation":
						type = ContentControlType.Equation;
						break;
					case "comboBox":
						type = ContentControlType.ComboBox;
						preservationData["comboBox/lastValue"] = item["lastValue"];
						ReadListItems(item, properties);
						break;
					case "date":
						type = ContentControlType.Date;
						ReadDate(item, properties);
						break;
					case "docPartObj":
						type = ContentControlType.DocPartObj;
						ReadDocPart(item, properties);
						break;
					case "docPartList":
						type = ContentControlType.BuildingBlockGallery;
						ReadDocPart(item, properties);
						break;
					case "dropDownList":
						type = ContentControlType.DropDownList;
						preservationData["dropDownList/lastValue"] = item["lastValue"];
						ReadListItems(item, properties);
						break;
					case "picture":
						type = ContentControlType.Picture;
						break;
					case "richText":
						type = ContentControlType.RichText;
						break;
					case "text":
						type = ContentControlType.PlainText;
						// A text element without multiLine gives a single-line plain text control.
						properties.Multiline = item.AttributeAsBoolean("multiLine", false);
						break;
					case "citation":
						type = ContentControlType.Citation;
						break;
					case "group":
						type = ContentControlType.Group;
						break;
					case "bibliography":
						type = ContentControlType.Bibliography;
						break;
					case "repeatingSection":
						type = ContentControlType.RepeatingSection;
						ReadRepeatingSection(item, properties);
						break;
					case "repeatingSectionItem":
						type = ContentControlType.RepeatingSectionItem;
						break;
					case "checkbox":
						type = ContentControlType.CheckBox;
						ReadCheckBox(item, properties);
						break;
					default:
						preservationData["sdtPr/" + item.Name] = item.Xml;
						break;
				}
			}
		}

		/// <summary>
		/// Copies the three dataBinding attributes as strings and, when the prefix mappings mention
		/// the core-properties or extended-properties namespaces, also resolves which built-in
		/// property the XPath selects.
		/// </summary>
		private XmlMapping ReadXmlMapping(XElement dataBinding)
		{
			var xmlMapping = new XmlMapping(Document);
			xmlMapping.PrefixMappings = dataBinding["prefixMappings"];
			xmlMapping.XPath = dataBinding["xpath"];
			xmlMapping.StoreItemId = dataBinding["storeItemID"];

			if (IsMappedToDocumentProperty(xmlMapping.PrefixMappings))
			{
				xmlMapping.BuiltInDocumentProperty = GetMappedBuiltInDocumentProperty(dataBinding["xpath"]);
			}
			return xmlMapping;
		}

		/// <summary>
		/// A plain substring test on the prefix mappings; null means no mapping to document
		/// properties.
		/// </summary>
		private bool IsMappedToDocumentProperty(string prefixMappings)
		{
			if (prefixMappings == null)
				return false;

			return (prefixMappings.Contains("core-properties") || prefixMappings.Contains("extended-properties"));
		}

		/// <summary>
		/// The property name is the text between the last ':' and the last '['. Example:
		/// "/ns1:coreProperties[1]/ns0:title[1]" has its last ':' just before "title" and its last
		/// '[' just after it, giving "title" and so Title. A path lacking ':' or '[' gives null,
		/// and so does any name outside the switch; matching is case-sensitive, so "Company" and
		/// "Manager" must be capitalized.
		/// </summary>
		private BuiltInDocumentProperty? GetMappedBuiltInDocumentProperty(string xpath)
		{
			if (xpath == null)
				return null;

			int lastColonPos = xpath.LastIndexOf(':');
			int firstBracketPos = xpath.LastIndexOf('[');
			if (lastColonPos == -1 || firstBracketPos == -1)
				return null;

			string xpathBuiltinProperty = xpath.Substring(lastColonPos + 1, firstBracketPos - lastColonPos - 1);
			switch (xpathBuiltinProperty)
			{
				case "creator":
					return BuiltInDocumentProperty.Author;
				case "keywords":
					return BuiltInDocumentProperty.Keywords;
				case "description":
					return BuiltInDocumentProperty.Comments;
				case "subject":
					return BuiltInDocumentProperty.Subject;
				case "title":
					return BuiltInDocumentProperty.Title;
				case "category":
					return BuiltInDocumentProperty.Category;
				case "contentStatus":
					return BuiltInDocumentProperty.Status;
				case "Company":
					return BuiltInDocumentProperty.Company;
				case "Manager":
					return BuiltInDocumentProperty.Manager;
				default:
					return null;
			}
		}

		/// <summary>
		/// Each listItem becomes an entry in document order; displayText and value are passed as
		/// read, missing attributes included. Other children are ignored.
		/// </summary>
		private void ReadListItems(XElement comboBox, ContentControlProperties properties)
		{
			foreach (XElement item in comboBox.Elements)
			{
				if (item.Name == "listItem")
				{
					properties.ListItems.Add(new ContentControlListItem(item["displayText"], item["value"]));
				}
			}
		}

		/// <summary>
		/// fullDate goes through DateTime.TryParse with the current culture; a value that does not
		/// parse leaves the date unset without an error. Format, locale, storage format and
		/// calendar come from child elements.
		/// </summary>
		private void ReadDate(XElement date, ContentControlProperties properties)
		{
			var fullDate = date["fullDate"];
			if (fullDate != null)
			{
				DateTime tmp;
				if (DateTime.TryParse(fullDate, out tmp))
					properties.SetDateWithoutContentUpdate(tmp);
			}

			foreach (XElement item in date.Elements)
			{
				switch (item.Name)
				{
					case "dateFormat":
						properties.DateDisplayFormat = item["val"];
						break;
					case "lid":
						properties.DateLocale = CultureInfoProvider.CreateSpecificCulture(item["val"]);
						break;
					case "storeMappedDataAs":
						properties.DateStorageFormat = OpenXmlConvert.ToDateStorageFormat(item["val"]);
						break;
					case "calendar":
						properties.DateCalendarType = OpenXmlConvert.ToCalendarType(item["val"]);
						break;
				}
			}
		}

		private void ReadDocPart(XElement docPart, ContentControlProperties properties)
		{
			foreach (XElement item in docPart.Elements)
			{
				switch (item.Name)
				{
					case "docPartGallery":
						properties.Gallery = item["val"];
						break;
					case "docPartCategory":
						properties.Category = item["val"];
						break;
					case "docPartUnique":
						properties.Unique = true;
						break;
				}
			}
		}

		/// <summary>
		/// checkedState and uncheckedState hold a hexadecimal code, e.g. val "41" parses to 0x41
		/// and gives the character 'A', with the font stored beside it. A val that is not
		/// hexadecimal makes int.Parse throw.
		/// </summary>
		private void ReadCheckBox(XElement checkBox, ContentControlProperties properties)
		{
			foreach (XElement item in checkBox.Elements)
			{
				switch (item.Name)
				{
					case "checked":
						properties.SetCheckedWithoutContentUpdate(item.AttributeAsBoolean("val", false));
						break;
					case "checkedState":
						properties.CheckedSymbol.Character = (char)int.Parse(item["val"], System.Globalization.NumberStyles.HexNumber);
						properties.CheckedSymbol.FontName = item["font"];
						break;
					case "uncheckedState":
						properties.UncheckedSymbol.Character = (char)int.Parse(item["val"], System.Globalization.NumberStyles.HexNumber);
						properties.UncheckedSymbol.FontName = item["font"];
						break;
				}
			}
		}

		/// <summary>
		/// A doNotAllowInsertDeleteSection element without val gives false here, because
		/// AttributeAsBoolean is called with false as its default.
		/// </summary>
		private void ReadRepeatingSection(XElement repeatingSection, ContentControlProperties properties)
		{
			foreach (XElement item in repeatingSection.Elements)
			{
				switch (item.Name)
				{
					case "sectionTitle":
						properties.SectionTitle = item["val"];
						break;
					case "doNotAllowInsertDeleteSection":
						properties.LockAddDeleteSection = item.AttributeAsBoolean("val", false);
						break;
				}
			}
		}

		private Block GetLastBlock()
		{
			return GetLastBlock(Blocks);
		}

		/// <summary>
		/// Returns the last block of the collection. When the collection is empty and belongs to a
		/// Section, the previous section is searched recursively. Example: section S0 with blocks
		/// [P1, T1] followed by an empty S1: GetLastBlock(S1.Blocks) finds S1 at index 1 and
		/// returns T1. Null when the parent is not a section, or it is the only or the first
		/// section.
		/// </summary>
		private static Block GetLastBlock(BlockCollection blocks)
		{
			if (blocks.Count > 0)
				return blocks[blocks.Count - 1];

			var parent = blocks.Parent;
			if (parent.ElementType != ElementType.Section)
				return null;

			var parentCollection = parent.ParentCollection;
			if (parentCollection.Count <= 1)
				return null;

			var index = parentCollection.IndexOf(parent);
			if (index == 0)
				return null;

			return GetLastBlock(((Section)parentCollection[index - 1]).Blocks);
		}

		/// <summary>
		/// An altChunk without id is ignored. useDestinationStyles starts true and matchSrc sets it
		/// to the negation of val, where a missing val counts as true, so a bare matchSrc gives
		/// false. The part is loaded as a separate DocumentModel with options chosen from its path;
		/// plain-text chunks go to ImportPlainTextAltChunk and all others to ImportComplexAltChunk.
		/// </summary>
		private void ReadAltChunk(XElement altChunk, bool inline)
		{
			string id = altChunk["id"];
			if (string.IsNullOrEmpty(id))
				return;

			bool useDestinationStyles = true;
			foreach (XElement item in altChunk.Elements)
			{
				if (item.Name == "altChunkPr")
				{
					foreach (XElement subitem in item.Elements)
					{
						if (subitem.Name == "matchSrc")
							useDestinationStyles = !subitem.AttributeAsBoolean("val", true);
					}
				}
			}

			// The relationship target is made absolute and the stream is marked as supported while
			// it is read.
			string path = ReadContext.RelativeDocumentRelsToAbsolute(Relationships[id]);
			readContext.ReadStreamAndMarkAsSupported(path, stream =>
			{
				var loadOptions = LoadOptions.FromFilePath(path);
				var chunkDoc = DocumentModel.Load(stream, loadOptions);
				// A destination with no styles cannot supply any, so the chunk's own styles are
				// imported instead.
				if (Document.Styles.Count == 0)
					useDestinationStyles = false;

				if (FirstAltChunkFormat == null)
				{
					FirstAltChunkFormat = new AltChunkFormat
					{
						DefaultCharacterFormat = chunkDoc.DefaultCharacterFormat.Clone(), 
						DefaultParagraphFormat = chunkDoc.DefaultParagraphFormat.Clone(),
						ViewOptions = chunkDoc.ViewOptions.Clone(),
						WriteProtection = chunkDoc.WriteProtection.Clone()
					};
				}

				if (loadOptions is TxtLoadOptions)
				{
					ImportPlainTextAltChunk(chunkDoc.Sections[0].Blocks, inline);
				}
				else
				{
					ImportComplexAltChunk(chunkDoc, useDestinationStyles, inline);
				}
			});
		}

		/// <summary>
		/// Adds a new paragraph style "TxtAltChunkStyle" (Courier New, 10.5 pt, no space after) on
		/// every call and assigns it to each imported paragraph. With inline true the first chunk
		/// paragraph's inlines join the paragraph being read and import starts at index 1. Each
		/// remaining block is cast to Paragraph, so the plain-text load has to yield paragraphs
		/// only.
		/// </summary>
		private void ImportPlainTextAltChunk(BlockCollection chunkBlocks, bool inline)
		{
			var chunkStyle = new ParagraphStyle("TxtAltChunkStyle");
			chunkStyle.ParagraphFormat.SpaceAfter = 0f;
			chunkStyle.CharacterFormat.Size = 10.5;
			chunkStyle.CharacterFormat.FontName = "Courier New";
			Document.Styles.Add(chunkStyle);

			var importContext = new ImportMapping(chunkBlocks.Parent.Document, Document, true);

			int firstParagraphIndex = 0;
			if(inline && chunkBlocks.Count > 0)
			{
				var firstParagraph = chunkBlocks[0] as Paragraph;
				if(firstParagraph != null)
				{
					foreach(var inlineElement in firstParagraph.Inlines)
					{
						inlineContext.AddInline( Document.Import(inlineElement, true, importContext));
					}
					firstParagraphIndex = 1;
				}
			}

			for (int i = firstParagraphIndex; i < chunkBlocks.Count; i++)
			{
				var paragraph = (Paragraph)Document.Import(chunkBlocks[i], true, importContext);
				paragraph.ParagraphFormat.Style = chunkStyle;
				blockContext.Blocks.Add(paragraph);
			}
		}

		/// <summary>
		/// Only the blocks of the chunk's first section go into the current collection. When this
		/// reader is a DocumentReaderStrategy, the chunk's first-section headers and footers
		/// replace those of the same type in the destination's last section, and further chunk
		/// sections are imported as new sections. Example: a chunk with 3 sections adds 2 sections
		/// and reading continues in the second added one.
		/// </summary>
		private void ImportComplexAltChunk(DocumentModel chunkDoc, bool useDestinationStyles, bool inline)
		{
			var chunkSection = chunkDoc.Sections[0];
			var importMapping = new ImportMapping(chunkDoc, Document, useDestinationStyles);
			
			int firstParagraphIndex = 0;
			if (inline && chunkSection.Blocks.Count > 0)
			{
				var firstParagraph = chunkSection.Blocks[0] as Paragraph;
				if (firstParagraph != null)
				{
					foreach(var inlineElement in firstParagraph.Inlines)
					{
						inlineContext.AddInline(Document.Import(inlineElement, true, importMapping));
					}
					firstParagraphIndex = 1;
				}
			}

			for (int i = firstParagraphIndex; i < chunkSection.Blocks.Count; i++)
				blockContext.Blocks.Add(Document.Import(chunkSection.Blocks[i], true, importMapping));

			if (this is DocumentReaderStrategy)
			{
				var docSections = Document.Sections;
				var lastSection = docSections[docSections.Count - 1];

				foreach (var headerFooter in chunkSection.HeadersFooters)
				{
					var destHeaderFooter = lastSection.HeadersFooters[headerFooter.HeaderFooterType];
					if (destHeaderFooter != null)
						lastSection.HeadersFooters.Remove(destHeaderFooter);
					lastSection.HeadersFooters.Add(Document.Import(headerFooter, true, importMapping));
				}
				var numSections = chunkDoc.Sections.Count;
				if (numSections > 1)
				{
					for (int i = 1; i < numSections; i++)
						docSections.Add(Document.Import(chunkDoc.Sections[i], true, importMapping));

					// The current collection is swapped for the last imported section's blocks, so
					// content following the altChunk lands after the chunk.
					blockContext.EndBlockContent();
					blockContext.BeginBlockContent(docSections[docSections.Count - 1].Blocks);
				}
			}
		}

		/// <summary>
		/// Returns true when the paragraph's properties contain a section break. contentParagraph
		/// may be null; properties are then still read into a throwaway paragraph, but the break is
		/// dropped further down. After the inlines are read, framed paragraphs are moved into text
		/// frames and pending frames are attached to the next unframed paragraph.
		/// </summary>
		private bool ReadParagraph(XElement paragraphElement)
		{
			// Free version limitations.
			Paragraph contentParagraph = inlineContext.BeginParagraph();
			// The comparison uses the value before decrement. Example with counter 2: paragraphs 1
			// and 2 see 2 and 1, paragraph 3 sees 0 and leaves -1. Stop ends the paragraph,
			// returns false and keeps -1 so the loops in ReadBlocks, ReadTable and ReadTableRow
			// break. ContinueAsTrial decrements again to -2, which neither stops loops nor equals
			// 0 later, so the handler runs once. Any other action throws.
			if ((contentParagraph != null) && (paragraphCounter-- == 0))
			{
				switch (ComponentInfo.OnLimitReached(Document))
				{
					case FreeLimitReachedAction.Stop:
						inlineContext.EndParagraph();
						return false;
					case FreeLimitReachedAction.ContinueAsTrial:
						paragraphCounter--;
						inlineContext.StartTrial();
						break;
					default:
						throw new FreeLimitReachedException(
							"Free version limitation has been exceeded (Free version is limited to 20 paragraphs). " +
							"To control what happens when your application reaches free version limit " +
							"use ComponentInfo.FreeLimitReached event.");
				}
			}

			// paraId is parsed as hexadecimal with the invariant culture, e.g. "0000002A" sets Id
			// to 42; a missing or non-hexadecimal value leaves Id unchanged.
			if ((contentParagraph != null) && int.TryParse(paragraphElement["paraId"],
				System.Globalization.NumberStyles.HexNumber,
				System.Globalization.CultureInfo.InvariantCulture, out var paraId))
			{
				contentParagraph.Id = paraId;
			}

			bool breakSection = false;
			var hasPPr = false;
			TextFrameFormatData textFrameFormatData = null;
			// The pPr callback records that properties were present, whether they break the
			// section and any frame format; every other child is read as an inline.
			ReadInlines(paragraphElement, null, "pPr", pPrElement =>
				{
					hasPPr = true;
					breakSection = ReadParagraphProperties(pPrElement, contentParagraph, out textFrameFormatData);
				});
			
			// A paragraph mark that is not hidden counts as visible content for every open table
			// row, so those rows lose a hidden row format when they end.
			if (contentParagraph != null && !contentParagraph.CharacterFormatForParagraphMark.Hidden)
				SetTableRowHiddenStack();

			// Legacy s (for Word 2000 - 2002) may not have pPr element but want to have paragraph format.
			if (!hasPPr && (contentParagraph != null))
				contentParagraph.ParagraphFormat.Style = readContext.StyleDefinitions.GetParagraphStyle(null);

			// The paragraph is finished before the frame handling below, which relies on it
			// already sitting at the end of the current collection.
			inlineContext.EndParagraph();

			// Frame handling applies only outside table cells. A framed paragraph is removed from
			// Blocks and, when its frame format equals the last frame's, appended to that frame,
			// otherwise it starts a new one; this happens only while the current collection is
			// non-empty. The next unframed paragraph receives all pending frames as inlines at its
			// start and the list is cleared.
			if ((contentParagraph != null) && (contentParagraph.Parent == null || contentParagraph.Parent.ElementType != ElementType.TableCell))
			{
				if (textFrameFormatData != null)
				{
					TextBox lastFrame = null;
					if (blockContext.TextFrames == null)
						blockContext.TextFrames = new List<TextBox>();
					else if (blockContext.TextFrames.Count > 0)
						lastFrame = blockContext.TextFrames[blockContext.TextFrames.Count - 1];

					// Remove contentParagraph inside TextBox
					if (BlockContext.Blocks.Count > 0)
					{
						if (BlockContext.Blocks.LastOrDefault() == contentParagraph)
							BlockContext.Blocks.RemoveAt(BlockContext.Blocks.Count - 1);

						if (lastFrame == null || !Equals(textFrameFormatData, lastFrame.TextFrameFormat))
							blockContext.TextFrames.Add(OpenXmlReaderHelper.ReadTextFrame(contentParagraph, textFrameFormatData));
						else
							lastFrame.Blocks.Add(contentParagraph);
					}
				}
				else
				{
					if (blockContext.HasTextFrames)
					{
						// Walking backwards and inserting each at index 0 keeps the original
						// order: frames F1, F2 end up as F1, F2 at the paragraph's start.
						for (int i = blockContext.TextFrames.Count - 1; i >= 0; --i)
							contentParagraph.Inlines.Insert(0, OpenXmlReaderHelper.FormatTextFrame(blockContext.TextFrames[i]));
						blockContext.TextFrames.Clear();
					}
				}
			}

			//ignore breakSection if no paragraph in current section
			if ((contentParagraph == null) && breakSection)
			{
				breakSection = false;
			}
			// A break on a paragraph with no inlines loses its direct list formatting, and a
			// paragraph style that carries list formatting is cleared, so the paragraph that holds
			// only the break shows no number or bullet.
			if (breakSection && ((contentParagraph == null) || (contentParagraph.Inlines.Count == 0)))
			{
				if (contentParagraph != null)
				{
					if (contentParagraph.listFormatData != null)
						contentParagraph.listFormatData = null;

					if (contentParagraph.paragraphFormatData.Style?.listFormatData != null)
						contentParagraph.ParagraphFormat.Style = null;
				}
			}

			return breakSection;
		}

		/// <summary>
		/// A null contentParagraph is replaced by a throwaway paragraph so properties are still
		/// parsed and the break flag still returned. ReadSectionProperties is passed as sectPr
		/// reader only while reading section elements, content control elements or TOC entries;
		/// otherwise null. The paragraph style is resolved even for a null styleId, which gives the
		/// default style.
		/// </summary>
		private bool ReadParagraphProperties(XElement item, Paragraph contentParagraph, out TextFrameFormatData textFrameFormatData)
		{
			bool breakSection = false;

			if (contentParagraph == null)
				contentParagraph = new Paragraph(Document);

			var paragraphFormat = contentParagraph.ParagraphFormat;
			if (OpenXmlReaderHelper.ReadParagraphFormat(item, paragraphFormat, blockContext.IsReadingSectionElements || blockContext.IsReadingContentControlElements || blockContext.IsReadingTocEntries ? new Func<XElement, bool>(ReadSectionProperties) : null, readContext.Theme, out string styleId, out int? numberingLevelNumber, out int? numId, out CharacterFormat markFontFormat, out string styleIdForMarkFont, out textFrameFormatData, out OpenXmlReaderHelper.ParagraphFormatChange paragraphFormatChange, out OpenXmlReaderHelper.CharacterFormatChange characterFormatChange))
				breakSection = true;
			paragraphFormat.Style = readContext.StyleDefinitions.GetParagraphStyle(styleId);

			// numId picks a numbering instance and a null numId clears it. ilvl is taken only in
			// the range 0 to 8, e.g. ilvl 9 keeps the previous ListLevelNumber.
			if (numId != null || numberingLevelNumber != null)
			{
				var listFormat = contentParagraph.ListFormat;
				listFormat.StyleInstance = (numId != null) ?
					 readContext.NumberingDefinitions.GetNum(numId.Value) : null;
				if (numberingLevelNumber != null && 
					numberingLevelNumber.Value >= 0 && numberingLevelNumber.Value <= 8)
				{
					listFormat.ListLevelNumber = numberingLevelNumber.Value;
				}
			}
			
			// The mark's own style is resolved separately from the paragraph style, from the style
			// id read with the mark font.
			if (markFontFormat != null)
			{
				markFontFormat.Style = readContext.StyleDefinitions.GetCharacterStyle(styleIdForMarkFont);
				contentParagraph.CharacterFormatForParagraphMark = markFontFormat;
			}
			
			// When the paragraph style also has a frame format the two are merged into the
			// paragraph's frame data, which feeds the Equals comparison that groups paragraphs
			// into frames in ReadParagraph.
			if (textFrameFormatData != null)
			{
				if (paragraphFormat.Style?.TextFrameFormat != null)
					OpenXmlReaderHelper.MergeTextFrameFormats(textFrameFormatData, paragraphFormat.Style.TextFrameFormat);
			}
			
			// The change data is attached only when ReadParagraphFormat has created a
			// ParagraphFormatRevision; the old format, style and list settings are resolved in the
			// same way and with the same 0 to 8 level range as the current ones.
			if (contentParagraph.ParagraphFormatRevision != null && paragraphFormatChange != null)
			{
				var revisionFormat = contentParagraph.ParagraphFormatRevision;
				revisionFormat.DocumentModel = contentParagraph.Document;
				revisionFormat.RevisedElement = contentParagraph;
				revisionFormat.ParagraphFormat.SetData(paragraphFormatChange.ParagraphFormatData);
				revisionFormat.ParagraphFormat.Style = readContext.StyleDefinitions.GetParagraphStyle(paragraphFormatChange.StyleId);
				if (paragraphFormatChange.NumId != null || paragraphFormatChange.ListLevelNumber != null)
				{
					var listFormat = revisionFormat.ListFormat;
					listFormat.StyleInstance = (paragraphFormatChange.NumId != null) ?
						readContext.NumberingDefinitions.GetNum(paragraphFormatChange.NumId.Value) : null;
					if (paragraphFormatChange.ListLevelNumber != null && 
						paragraphFormatChange.ListLevelNumber.Value >= 0 && 
						paragraphFormatChange.ListLevelNumber.Value <= 8)
					{
						listFormat.ListLevelNumber = paragraphFormatChange.ListLevelNumber.Value;
					}
				}
			}

			// The paragraph mark's old character format is attached the same way, only when a mark
			// revision object exists.
			if (contentParagraph.CharacterFormatForParagraphMarkRevision != null && characterFormatChange != null)
			{
				var revision = contentParagraph.CharacterFormatForParagraphMarkRevision;
				revision.DocumentModel = contentParagraph.Document;
				revision.RevisedElement = contentParagraph;
				revision.CharacterFormat = new CharacterFormat(characterFormatChange.CharacterFormatData);
				revision.CharacterFormat.Style = readContext.StyleDefinitions.GetCharacterStyle(characterFormatChange.StyleId);
			}
			
			// Links any paragraph-level revision back to the paragraph it describes.
			if (contentParagraph.Revision != null)
				contentParagraph.Revision.RevisedElement = contentParagraph;

			return breakSection;
		}

		/// <summary>
		/// Base version reads nothing and returns false. Read passes it to ReadBlocks as
		/// prElementReader, where a true result stops reading the container.
		/// </summary>
		protected virtual bool ReadSectionProperties(XElement pageSetupElement)
		{
			return false;
		}

		/// <summary>
		/// When a target collection is given whose parent is not a paragraph, the inline context is
		/// redirected to it for the duration; callers pass content control inlines, hyperlink
		/// display inlines and field result inlines. With a null collection the inlines go into the
		/// current paragraph.
		/// </summary>
		private void ReadInlines(XElement inlinesContainer, InlineCollection inlines, string prElementName, Action<XElement> prElementReader)
		{
			bool readingSectionSplitChunk = (inlines != null) && (inlines.Parent.ElementType != ElementType.Paragraph);
			if (readingSectionSplitChunk)
				inlineContext.BeginInlineContentElement(inlines);
			
			foreach (XElement item in inlinesContainer.GetElements(OpenXmlReaderHelper.FallbackSelector))
			{
				if (item.Name == prElementName)
					prElementReader(item);
				else
					ReadInline(item);
			}

			if (readingSectionSplitChunk)
				inlineContext.EndInlineContentElement();
		}

		/// <summary>
		/// Dispatches one inline child. proofErr is dropped, and any other unlisted name becomes a
		/// preserved inline, kept only with preservation on.
		/// </summary>
		private void ReadInline(XElement inlineElement)
		{
			switch (inlineElement.Name)
			{
				case "r":
					ReadRun(inlineElement);
					break;
				case "bookmarkStart":
					inlineContext.AddInline(ReadBookmarkStartEnd(inlineElement, true));
					break;
				case "bookmarkEnd":
					inlineContext.AddInline(ReadBookmarkStartEnd(inlineElement, false));
					break;
				case "fldSimple":
					ReadSimpleField(inlineElement);
					break;
				case "hyperlink":
					ReadHyperlink(inlineElement);
					break;
				case "customXml":
					ReadInlineLevelCustomXmlElement(inlineElement, PreserveUnsupportedFeatures);
					break;
				case "smartTag":
					ReadSmartTag(inlineElement, PreserveUnsupportedFeatures);
					break;
				case "sdt":
					ReadInlineLevelStructuredDocumentTag(inlineElement);
					break;
				case "ins":
					ReadInlineRevision(inlineElement, RevisionType.Insert);
					break;
				case "del":
					ReadInlineRevision(inlineElement, RevisionType.Delete);
					break;
				case "moveFrom":
					ReadInlineRevision(inlineElement, RevisionType.MoveFrom);
					break;
				case "moveTo":
					ReadInlineRevision(inlineElement, RevisionType.MoveTo);
					break;
				case "moveFromRangeStart":
					inlineContext.AddInline(ReadMoveRange(inlineElement, true, true));
					break;
				case "moveFromRangeEnd":
					inlineContext.AddInline(ReadMoveRange(inlineElement, false, true));
					break;
				case "moveToRangeStart":
					inlineContext.AddInline(ReadMoveRange(inlineElement, true, false));
					break;
				case "moveToRangeEnd":
					inlineContext.AddInline(ReadMoveRange(inlineElement, false, false));
					break;
				case "commentRangeStart":
					inlineContext.AddInline(ReadCommentStart(inlineElement));
					break;
				case "commentRangeEnd":
					inlineContext.AddInline(ReadCommentEnd(inlineElement));
					break;
				case "proofErr": // ignore
					break;
				default:
					ReadPreservedInline(inlineElement, false);
					break;
			}
		}

		/// <summary>
		/// id and name stay strings; a missing or unparsable date leaves Date unset.
		/// </summary>
		private Inline ReadMoveRange(XElement inlineElement, bool isStart, bool isFrom)
		{
			string id = inlineElement["id"];
			string name = inlineElement["name"];
			var inline = new MoveRangeSeparator(Document, isStart, isFrom, id, name);
			inline.Author = inlineElement["author"];
			DateTime date;
			if (DateTime.TryParse(inlineElement["date"], out date))
				inline.Date = date;
			return inline;
		}

		/// <summary>
		/// Every inline read between StartInlineRevision and EndInlineRevision takes the revision,
		/// and nested ins or del children come back through ReadInline into this method.
		/// </summary>
		private void ReadInlineRevision(XElement element, RevisionType revisionType)
		{
			var revision = new Revision(revisionType);
			OpenXmlReaderHelper.ReadRevisionAttributes(element, revision);
			inlineContext.StartInlineRevision(revision);
			foreach (XElement item in element.GetElements(OpenXmlReaderHelper.FallbackSelector))
			{
				ReadInline(item);
			}
			inlineContext.EndInlineRevision();
		}

		/// <summary>
		/// EndRun flushes pending text so NextInlineIndex names the first inline the element
		/// produces. After the content another EndRun closes its last run, and the markup spans
		/// from that index to the last inline. When GetInline returns null for the index, no markup
		/// is added. Nested customXml and smartTag children pass read false.
		/// </summary>
		private void ReadInlineLevelCustomXmlElement(XElement customXmlElement, bool read)
		{
			CustomXml customXml = null;
			int inlineIndex = -1;
			if (read)
			{
				customXml = new CustomXml
					{
						Element = customXmlElement["element"], 
						Uri = customXmlElement["uri"]
					};
				inlineContext.EndRun();
				inlineIndex = inlineContext.NextInlineIndex;
			}

			foreach (XElement item in customXmlElement.GetElements(OpenXmlReaderHelper.FallbackSelector))
			{
				switch (item.Name)
				{
					case "customXmlPr":
						if (read)
							customXml.Properties = item.Xml;
						break;
					case "r":
						ReadRun(item);
						break;
					case "bookmarkStart":
						inlineContext.AddInline(ReadBookmarkStartEnd(item, true));
						break;
					case "bookmarkEnd":
						inlineContext.AddInline(ReadBookmarkStartEnd(item, false));
						break;
					case "fldSimple":
						ReadSimpleField(item);
						break;
					case "hyperlink":
						ReadHyperlink(item);
						break;
					case "customXml":
						ReadInlineLevelCustomXmlElement(item, false);
						break;
					case "smartTag":
						ReadSmartTag(item, false);
						break;
					case "sdt":
						ReadInlineLevelStructuredDocumentTag(item);
						break;
					case "ins":
						ReadRunTrackChange(item, CustomMarkupType.Ins, false);
						break;
					case "del":
						ReadRunTrackChange(item, CustomMarkupType.Del, false);
						break;
					case "moveFrom":
						ReadRunTrackChange(item, CustomMarkupType.MoveFrom, false);
						break;
					case "moveTo":
						ReadRunTrackChange(item, CustomMarkupType.MoveTo, false);
						break;
					case "proofErr": // ignore
						break;
					default:
						ReadPreservedInline(item, false);
						break;
				}
			}

			if (read)
			{
				inlineContext.EndRun();
				var inline = inlineContext.GetInline(inlineIndex);
				if (inline != null)
				{
					CustomMarkupHelper.Start(inline, customXml);
					CustomMarkupHelper.End(inlineContext.GetLastInline(), customXml);
				}
			}
		}

		/// <summary>
		/// Uses the same index scheme as ReadInlineLevelCustomXmlElement: flush, remember the next
		/// index, read the content, flush again, then mark start and end.
		/// </summary>
		private void ReadSmartTag(XElement smartTagElement, bool read)
		{
			SmartTag smartTag = null;
			int inlineIndex = -1;
			if (read)
			{
				smartTag = new SmartTag
					{
						Element = smartTagElement["element"], 
						Uri = smartTagElement["uri"]
					};
				inlineContext.EndRun();
				inlineIndex = inlineContext.NextInlineIndex;
			}

			foreach (XElement item in smartTagElement.GetElements(OpenXmlReaderHelper.FallbackSelector))
			{
				switch (item.Name)
				{
					case "smartTagPr":
						if (read)
							smartTag.Properties = item.Xml;
						break;
					case "r":
						ReadRun(item);
						break;
					case "bookmarkStart":
						inlineContext.AddInline(ReadBookmarkStartEnd(item, true));
						break;
					case "bookmarkEnd":
						inlineContext.AddInline(ReadBookmarkStartEnd(item, false));
						break;
					case "fldSimple":
						ReadSimpleField(item);
						break;
					case "hyperlink":
						ReadHyperlink(item);
						break;
					case "customXml":
						ReadInlineLevelCustomXmlElement(item, false);
						break;
					case "smartTag":
						ReadSmartTag(item, false);
						break;
					case "sdt":
						ReadInlineLevelStructuredDocumentTag(item);
						break;
					case "ins":
						ReadRunTrackChange(item, CustomMarkupType.Ins, false);
						break;
					case "del":
						ReadRunTrackChange(item, CustomMarkupType.Del, false);
						break;
					case "moveFrom":
						ReadRunTrackChange(item, CustomMarkupType.MoveFrom, false);
						break;
					case "moveTo":
						ReadRunTrackChange(item, CustomMarkupType.MoveTo, false);
						break;
					case "proofErr": // ignore
						break;
					default:
						ReadPreservedInline(item, false);
						break;
				}
			}

			if (read)
			{
				inlineContext.EndRun();
				var inline = inlineContext.GetInline(inlineIndex);
				if (inline != null)
				{
					CustomMarkupHelper.Start(inline, smartTag);
					CustomMarkupHelper.End(inlineContext.GetLastInline(), smartTag);
				}
			}
		}

		/// <summary>
		/// Unlike the block-level reader, the control type is assigned after the loop, so it stays
		/// RichText when no sdtPr is present. The content goes into the control's own inlines
		/// through ReadInlines, and the control is then added to the paragraph as one inline.
		/// </summary>
		private void ReadInlineLevelStructuredDocumentTag(XElement sdtElement)
		{
			var preservationData = new PreservedOpenXmlFragment();

			var inlineContentControl = new InlineContentControl(Document);
			ContentControlType controlType = ContentControlType.RichText;

			foreach (XElement item in sdtElement.Elements)
			{
				switch (item.Name)
				{
					case "sdtPr":
						inlineContentControl.Properties = new ContentControlProperties(inlineContentControl);
						ReadContentControlProperties(item, inlineContentControl.Properties, preservationData, out controlType);
						break;
					case "sdtEndPr":
						preservationData["sdtEndPr"] = item.Xml;
						break;
					case "sdtContent":
						ReadInlines(item, inlineContentControl.Inlines, null, null);
						break;
				}
			}

			inlineContentControl.ContentControlType = controlType;
			
			if (PreserveUnsupportedFeatures)
			{
				inlineContentControl.Tag = preservationData;
				foreach (var preservationItem in preservationData.elements)
					PreservePreservedElementRelationship(inlineContentControl, preservationItem.Value);
			}
			inlineContext.AddInline(inlineContentControl);
		}

		/// <summary>
		/// With read true, a non-del wrapper is preserved as a separate opening tag built from id,
		/// author and date, e.g. &lt;w:ins w:id="5"&gt;, followed by the content read normally and
		/// a closing &lt;/w:ins&gt;; a del wrapper is preserved whole. With Del the children are
		/// never read, so deleted content is absent from the model except as preserved XML.
		/// </summary>
		private void ReadRunTrackChange(XElement runTrackChangeElement, CustomMarkupType runTrackChangeType, bool read)
		{
			string elementName = runTrackChangeElement.Name;
			if (read)
			{
				if (runTrackChangeType != CustomMarkupType.Del)
				{
					var builder = new System.Text.StringBuilder();
					builder.Append("<w:").Append(elementName);
					string data = runTrackChangeElement["id"];
					if (!string.IsNullOrEmpty(data))
						builder.Append(" w:id=\"").Append(data).Append("\"");

					data = runTrackChangeElement["author"];
					if (!string.IsNullOrEmpty(data))
						builder.Append(" w:author=\"").Append(data).Append("\"");

					data = runTrackChangeElement["date"];
					if (!string.IsNullOrEmpty(data))
						builder.Append(" w:date=\"").Append(data).Append("\"");

					builder.Append(">");
					ReadPreservedInline(builder.ToString(), false);
				}
				else
				{
					ReadPreservedInline(runTrackChangeElement, false);
				}
			}
			if (runTrackChangeType != CustomMarkupType.Del)
			{
				foreach (XElement item in runTrackChangeElement.GetElements(OpenXmlReaderHelper.FallbackSelector))
				{
					switch (item.Name)
					{
						case "r":
							ReadRun(item);
							break;
						case "bookmarkStart":
							inlineContext.AddInline(ReadBookmarkStartEnd(item, true));
							break;
						case "bookmarkEnd":
							inlineContext.AddInline(ReadBookmarkStartEnd(item, false));
							break;
						case "fldSimple":
							ReadSimpleField(item);
							break;
						case "hyperlink":
							ReadHyperlink(item);
							break;
						case "customXml":
							ReadInlineLevelCustomXmlElement(item, false);
							break;
						case "smartTag":
							ReadSmartTag(item, false);
							break;
						case "sdt":
							ReadInlineLevelStructuredDocumentTag(item);
							break;
						case "ins":
							ReadRunTrackChange(item, CustomMarkupType.Ins, false);
							break;
						case "del":
							ReadRunTrackChange(item, CustomMarkupType.Del, false);
							break;
						case "moveFrom":
							ReadRunTrackChange(item, CustomMarkupType.MoveFrom, false);
							break;
						case "moveTo":
							ReadRunTrackChange(item, CustomMarkupType.MoveTo, false);
							break;
						case "commentRangeStart":
							inlineContext.AddInline(ReadCommentStart(item));
							break;
						case "commentRangeEnd":
							inlineContext.AddInline(ReadCommentEnd(item));
							break;
						case "proofErr": // ignore
							break;
						default:
							ReadPreservedInline(item, false);
							break;
					}
				}
			}
			if (read && runTrackChangeType != CustomMarkupType.Del)
				ReadPreservedInline("</w:" + elementName + ">", false);
		}

		/// <summary>
		/// The id is parsed and looked up among the document's comments; an id with no matching
		/// comment gives null.
		/// </summary>
		private CommentStart ReadCommentStart(XElement commentRangeStartElement)
		{
			int id = int.Parse(commentRangeStartElement["id"]);
			Comment comment = Document.Comments.GetById(id);
			if (comment == null)
			   return null;

			return new CommentStart(this.Document, comment);
		}

		private CommentEnd ReadCommentEnd(XElement commentRangeEndElement)
		{
			int id = int.Parse(commentRangeEndElement["id"]);
			Comment comment = Document.Comments.GetById(id);
			if (comment == null)
			   return null;

		   // The displacedByCustomXml attribute is copied as a raw string.
		   return new CommentEnd(this.Document, comment)
		   {
			   DisplacedByCustomXml = commentRangeEndElement["displacedByCustomXml"]
		   };
		}

		private void ReadPreservedInline(XElement inlineElement, bool isUnderRun)
		{
			ReadPreservedInline(inlineElement.Xml, isUnderRun);
		}

		/// <summary>
		/// Without preservation the XML is discarded. An under-run inline first takes the current
		/// run's character format, then is added.
		/// </summary>
		private void ReadPreservedInline(string inlineElementXml, bool isUnderRun)
		{
			if (PreserveUnsupportedFeatures)
			{
				var inline = CreatePreservedInline(inlineElementXml, isUnderRun);
				if (isUnderRun)
					inlineContext.SetPreservedInlineFormat(inline);
				inlineContext.AddInline(inline);
			}
		}

		/// <summary>
		/// Relationships referenced by the fragment are first marked unsupported in the read
		/// context; the fragment is then wrapped with its under-run flag, and its relationship ids
		/// are recorded against the new inline.
		/// </summary>
		private PreservedInline CreatePreservedInline(string inlineElementXml, bool isUnderRun)
		{
			UnsupportPreservedRelationships(inlineElementXml);
			var inline = new PreservedInline(Document)
			{
				Tag = new PreservedInlineContent(isUnderRun, inlineElementXml)
			};
			PreservePreservedElementRelationship(inline, inlineElementXml);
			return inline;
		}

		/// <summary>
		/// Works only when Document.Tag holds DocumentPreservationData. Each relationship id found
		/// in the XML that exists in this part's Relationships is recorded for the element; unknown
		/// ids are skipped.
		/// </summary>
		public void PreservePreservedElementRelationship(Element fatherElement, string preservedXML)
		{
			var preservationData = Document.Tag as DocumentPreservationData;
			if (preservationData != null)
			{
				OpenXmlReaderHelper.ReadElementRelationshipIds(preservedXML, (elementName, relationshipId) =>
					{
						Relationship value;
						if (Relationships.TryGetValue(relationshipId, out value))
						{
							preservationData.AddPreservedElementRelationship(fatherElement, relationshipId, value);
						}
					});
			}
		}

		public void UnsupportPreservedRelationships(string preservedXml)
		{
			readContext.UnsupportPreservedRelationships(preservedXml, Relationships);
		}

		/// <summary>
		/// Only the first child decides the run's character format: an rPr is read on top of a
		/// clone of inheritedFormat; otherwise inheritedFormat is used, or, when that is null, a
		/// new format with the default character style. A nested r receives the resolved format as
		/// its inheritedFormat. csh is set by a note reference with customMarkFollows and makes the
		/// next t or delText be skipped once.
		/// </summary>
		private void ReadRun(XElement runElement, CharacterFormat inheritedFormat = null)
		{
			bool readCharacterFormat = true;
			bool csh = false;
			foreach (XElement item in runElement.Elements)
			{
				if (readCharacterFormat)
				{
					readCharacterFormat = false;

					if (item.Name == "rPr")
					{
						inheritedFormat = ReadCharacterFormat(item, inheritedFormat);
						inlineContext.SetCharacterFormat(inheritedFormat);
						continue;
					}

					var style = readContext.StyleDefinitions.GetCharacterStyle(null);
					var characterFormat = inheritedFormat;
					if ((characterFormat == null) && (style != null))
					{
						characterFormat = new CharacterFormat();
						characterFormat.Style = style;
					}
					inlineContext.SetCharacterFormat(characterFormat);
					// A run without rPr counts as visible content for the open table rows; a run
					// with rPr does not clear the flags here.
					SetTableRowHiddenStack();
				}

				switch (item.Name)
				{
					case "delText":
					case "t":
						if (csh)
						{
							csh = false;
						}
						else
						{
							inlineContext.AppendText(item.Content);
						}
						break;
					case "tab":
						inlineContext.AddSpecialCharacter(SpecialCharacterType.Tab);
						break;
					case "cr":
						inlineContext.AddSpecialCharacter(SpecialCharacterType.CarriageReturn);
						break;
					case "br":
						inlineContext.AddSpecialCharacter(OpenXmlConvert.ToInlineCharacterType(item["type"]));
						break;
					case "sym":
						var fontName = item["font"];
						inlineContext.AddSymbol(OpenXmlConvert.SymbolCharToString(item["char"], fontName), fontName);
						break;
					case "AlternateContent":
						// Drawings are parsed from their XML; the run's format is cloned onto a
						// resulting DrawingElement, and a null result keeps the XML as a preserved
						// under-run inline.
						ReadOrPreserveInline(item, element => DrawingReader.ReadAlternateContent(element, this), inheritedFormat);
						break;
					case "drawing":
						ReadOrPreserveInline(item, element => DrawingReader.ReadDrawing(element, this), inheritedFormat);
						break;
					case "pict":
					case "object":
						ReadOrPreserveInline(item, element => DrawingReader.ReadPict(element, this), inheritedFormat);
						break;
					case "fldChar":
						ReadComplexFieldCharacter(item);
						break;
					case "instrText":
						inlineContext.AppendInstructionText(item.Content);
						break;
					// Date parts become DATE fields with a format switch and no result inlines,
					// e.g. dayLong gives \@ "dddd" and yearShort gives \@ "yy".
					case "dayLong":
						inlineContext.AddInline(new Field(Document, FieldType.Date,
							"\\@ \"dddd\"  \\* MERGEFORMAT", new Inline[0]));
						break;
					case "dayShort":
						inlineContext.AddInline(new Field(Document, FieldType.Date,
							"\\@ \"dd\"  \\* MERGEFORMAT", new Inline[0]));
						break;
					case "monthLong":
						inlineContext.AddInline(new Field(Document, FieldType.Date,
							"\\@ \"MMMM\"  \\* MERGEFORMAT", new Inline[0]));
						break;
					case "monthShort":
						inlineContext.AddInline(new Field(Document, FieldType.Date,
							"\\@ \"MM\"  \\* MERGEFORMAT", new Inline[0]));
						break;
					case "yearLong":
						inlineContext.AddInline(new Field(Document, FieldType.Date,
							"\\@ \"yyyy\"  \\* MERGEFORMAT", new Inline[0]));
						break;
					case "yearShort":
						inlineContext.AddInline(new Field(Document, FieldType.Date,
							"\\@ \"yy\"  \\* MERGEFORMAT", new Inline[0]));
						break;
					case "softHyphen":
						// Soft hyphen U+00AD and non-breaking hyphen U+2011 are appended as plain
						// characters to the current text.
						inlineContext.AppendCharacter('\x00AD');
						break;
					case "noBreakHyphen":
						inlineContext.AppendCharacter('\x2011');
						break;
					case "r":
						ReadRun(item, inheritedFormat);
						break;
					case "separator":
						inlineContext.AddSpecialCharacter(SpecialCharacterType.Separator);
						break;
					case "continuationSeparator":
						inlineContext.AddSpecialCharacter(SpecialCharacterType.ContinuationSeparator);
						break;
					case "footnoteRef":
					case "endnoteRef":
						inlineContext.AddSpecialCharacter(SpecialCharacterType.NoteMark);
						break;
					case "footnoteReference":
						// The returned flag skips the following text once when the note uses a
						// custom mark.
						csh = ReadNote(NoteType.Footnote, item);
						break;
					case "endnoteReference":
						csh = ReadNote(NoteType.Endnote, item);
						break;
					case "commentReference":
						ReadCommentReference(item);
						break;
					case "ptab":
						ReadAlignmentTab(item);
						break;
					case "lastRenderedPageBreak": // ignore
						break;
					default:
						ReadPreservedInline(item, true);
						break;
				}
			}
		}

		/// <summary>
		/// Alignment is always converted; leader and relativeTo are set only when present and
		/// non-empty, leaving the AlignmentTab defaults otherwise.
		/// </summary>
		private void ReadAlignmentTab(XElement item)
		{
			var tab = new AlignmentTab(Document, OpenXmlConvert.ToTabStopAlignment(item["alignment"]));

			if (!string.IsNullOrEmpty(item["leader"]))
				tab.Leader = OpenXmlConvert.ToTabStopLeader(item["leader"]);

			if (!string.IsNullOrEmpty(item["relativeTo"]))
				tab.RelativeTo = OpenXmlConvert.ToTabPositioningBase(item["relativeTo"]);

			inlineContext.AddAlignmentTab(tab);
		}

		/// <summary>
		/// The reference is kept as a preserved under-run inline even when preservation is off,
		/// takes the current run format, and is linked to the comment with that id when one exists.
		/// </summary>
		private void ReadCommentReference(XElement item)
		{
			var commentId = int.Parse(item["id"]);
			var inline = CreatePreservedInline(item.Xml, true);
			inlineContext.SetPreservedInlineFormat(inline);
			inlineContext.AddInline(inline);
			Comment comment = Document.Comments.GetById(commentId);
			if (comment != null)
				comment.PreservedCommentReference = inline;
		}

		/// <summary>
		/// Clears every open row's flag, outer rows included, so visible content in a nested
		/// table's row also counts for the rows that contain it.
		/// </summary>
		private void SetTableRowHiddenStack()
		{
			for (int j = 0; j<tableRowHiddenStack.Count; j++)
				tableRowHiddenStack[j] = false;
		}

		/// <summary>
		/// Notes are looked up in the read context's footnotes or endnotes and removed once placed,
		/// so a second reference to the same id adds nothing and returns false. Returns true only
		/// for a placed note with customMarkFollows, which makes ReadRun skip the next text once.
		/// </summary>
		private bool ReadNote(NoteType noteType, XElement item)
		{
			Note note;
			int noteId = item.GetAttribute<int>("id").Value;
			var notes = noteType == NoteType.Footnote ? readContext.Footnotes : readContext.Endnotes;
			if ((notes == null) || !notes.TryGetValue(noteId, out note))
				return false;

			notes.Remove(noteId);
			inlineContext.AddNote(note);

			// Word 2000 creates footnotes/endnotes with custom mark instead of reference mark,
			// follows the custom mark immediately after the reference (the reference causes a run break)
			// and has the footnote/endnote contents in the following style:
			// [run1]<footnoteRef/> [run2]<footnoteRef/><t>...</t> (1 or more)
			// Because we add the custom mark as a new run, we can leave run1 as is
			// and only remove the reference mark from run2.
			if (item.GetAttribute<bool>("customMarkFollows").GetValueOrDefault())
			{
				Paragraph firstParagraph;
				// Example: a note whose first paragraph starts with a run "*" gets CustomMark "*",
				// and that run is replaced by a NoteMark special character with a cloned format; a
				// note with no blocks or no inlines gets " ". The first block is cast to Paragraph
				// and its first inline to Run.
				if ((note.Blocks.Count == 0) || ((firstParagraph = (Paragraph)note.Blocks[0]).Inlines.Count == 0))
				{
					note.CustomMark = " ";
				}
				else
				{
					Run customMarkRun = (Run)firstParagraph.Inlines[0];
					note.CustomMark = customMarkRun.Text;
					firstParagraph.Inlines[0] = new SpecialCharacter(Document, SpecialCharacterType.NoteMark)
					{
						CharacterFormat = customMarkRun.CharacterFormat.Clone()
					};
				}
				return true;
			}
			return false;
		}

		/// <summary>
		/// inheritedFormat is cloned before being passed on, so the caller's instance is not
		/// changed. The style is resolved from the rStyle id, and an rPrChange is attached only
		/// when the helper has created a FormatRevision.
		/// </summary>
		private CharacterFormat ReadCharacterFormat(XElement item, CharacterFormat inheritedFormat = null)
		{
			string styleId;
			var characterFormat = OpenXmlReaderHelper.ReadCharacterFormat(item, readContext.Theme, out styleId, out var characterFormatChange, inheritedFormat?.Clone());
			characterFormat.Style = readContext.StyleDefinitions.GetCharacterStyle(styleId);

			if (characterFormatChange != null && characterFormat.FormatRevision != null)
			{
				characterFormat.FormatRevision.DocumentModel = Document;
				characterFormat.FormatRevision.CharacterFormat = new CharacterFormat(characterFormatChange.CharacterFormatData)
				{
					Style = readContext.StyleDefinitions.GetCharacterStyle(characterFormatChange.StyleId)
				};
			}

			return characterFormat;
		}

		/// <summary>
		/// begin, separate and end drive the inline context's field state in that order. On begin,
		/// ffData becomes form field data and every other child's XML is concatenated and passed as
		/// preserved; an unknown fldCharType is ignored.
		/// </summary>
		private void ReadComplexFieldCharacter(XElement item)
		{
			switch (item["fldCharType"])
			{
				case "begin":
					bool dirty = item.AttributeAsBoolean("dirty", false);
					bool fldLock = item.AttributeAsBoolean("fldLock", false);
					FormFieldData formFieldData = null;
					string preservedXml = string.Empty;
					foreach (XElement subitem in item.Elements)
					{
						if (subitem.Name == "ffData")
							formFieldData = ReadFormFieldData(subitem);
						else
							preservedXml += subitem.Xml;
					}
					inlineContext.BeginField(dirty, fldLock, formFieldData, preservedXml);
					break;
				case "separate":
					inlineContext.SeparateField();
					break;
				case "end":
					inlineContext.EndField();
					break;
			}
		}

		/// <summary>
		/// Common settings are gathered first and applied only when ffData contains textInput,
		/// checkBox or ddList; without one of those the result is null. With several type children
		/// the last wins. enabled and calcOnExit default to true when val is missing, and a type of
		/// "autoText" sets the matching auto-entry flag.
		/// </summary>
		private static FormFieldData ReadFormFieldData(XElement ffData)
		{
			FormFieldData formFieldData = null;
			string name = null;
			string entryMacro = null;
			string exitMacro = null;
			string helpText = null;
			string statusText = null;
			bool? enabled = null;
			bool? calcOnExit = null;
			bool? isHelpTextAutoEntry = null;
			bool? isStatusTextAutoEntry = null;

			foreach (XElement item in ffData.Elements)
			{
				switch (item.Name)
				{
					case "name":
						name = item["val"];
						break;
					case "enabled":
						enabled = item.AttributeAsBoolean("val", true);
						break;
					case "calcOnExit":
						calcOnExit = item.AttributeAsBoolean("val", true);
						break;
					case "entryMacro":
						entryMacro = item["val"];
						break;
					case "exitMacro":
						exitMacro = item["val"];
						break;
					case "helpText":
						isHelpTextAutoEntry = item["type"] == "autoText";
						helpText = item["val"];
						break;
					case "statusText":
						isStatusTextAutoEntry = item["type"] == "autoText";
						statusText = item["val"];
						break;
					case "textInput":
						formFieldData = ReadFormTextData(item);
						break;
					case "checkBox":
						formFieldData = ReadFormCheckBoxData(item);
						break;
					case "ddList":
						formFieldData = ReadFormDropDownData(item);
						break;
				}
			}

			if (formFieldData != null)
			{
				formFieldData.Name = name;
				formFieldData.EntryMacro = entryMacro;
				formFieldData.ExitMacro = exitMacro;
				formFieldData.HelpText = helpText;
				formFieldData.StatusText = statusText;
				if (enabled != null)
					formFieldData.Enabled = enabled.Value;
				if (calcOnExit != null)
					formFieldData.CalculateOnExit = calcOnExit.Value;
				if (isHelpTextAutoEntry != null)
					formFieldData.IsHelpTextAutoEntry = isHelpTextAutoEntry.Value;
				if (isStatusTextAutoEntry != null)
					formFieldData.IsStatusTextAutoEntry = isStatusTextAutoEntry.Value;
			}

			return formFieldData;
		}

		/// <summary>
		/// Each recognized child sets one property; maxLength is read as an integer and other
		/// children are ignored.
		/// </summary>
		private static FormTextData ReadFormTextData(XElement textInput)
		{
			var formFieldData = new FormTextData();

			foreach (XElement item in textInput.Elements)
			{
				switch (item.Name)
				{
					case "type":
						formFieldData.TextType = OpenXmlConvert.ToFormTextType(item["val"]);
						break;
					case "default":
						formFieldData.DefaultValue = item["val"];
						break;
					case "maxLength":
						formFieldData.MaximumLength = item.AttributeAsInt("val");
						break;
					case "format":
						formFieldData.ValueFormat = item["val"];
						break;
				}
			}

			return formFieldData;
		}

		private static FormCheckBoxData ReadFormCheckBoxData(XElement checkBox)
		{
			var formFieldData = new FormCheckBoxData();

			foreach (XElement item in checkBox.Elements)
			{
				switch (item.Name)
				{
					// Example: val 20 half-points gives Size 10.0 points.
					case "size":
						// Size is in half-point size, but Writer.FormFieldData.TextFormFieldData.Size is in point size.
						formFieldData.Size = item.AttributeAsInt("val") / 2.0;
						break;
					case "default":
						// default and checked count as true when val is missing.
						formFieldData.DefaultValue = item.AttributeAsBoolean("val", true);
						break;
					case "checked":
						formFieldData.Value = item.AttributeAsBoolean("val", true);
						break;
				}
			}

			return formFieldData;
		}

		/// <summary>
		/// listEntry values are appended in order; result and default are indexes into that list.
		/// </summary>
		private static FormDropDownData ReadFormDropDownData(XElement ddList)
		{
			var formFieldData = new FormDropDownData();

			foreach (XElement item in ddList.Elements)
			{
				switch (item.Name)
				{
					case "result":
						formFieldData.SelectedItemIndex = item.AttributeAsInt("val");
						break;
					case "default":
						formFieldData.DefaultItemIndex = item.AttributeAsInt("val");
						break;
					case "listEntry":
						formFieldData.Items.Add(item["val"]);
						break;
				}
			}

			return formFieldData;
		}

		/// <summary>
		/// XElement.Root parses element.Xml again and hands its root to inlineReader. A Hyperlink
		/// result is opened and closed at once so nothing else joins it; a null result keeps the
		/// whole XML as a preserved under-run inline.
		/// </summary>
		private void ReadOrPreserveInline(XElement element, Func<XElement, Inline> inlineReader, CharacterFormat characterFormat = null)
		{
			var xml = element.Xml;
			XElement.Root(xml, inlineElement =>
			{
				Inline inline = inlineReader(inlineElement);

				if (inline != null)
				{
					var drawingElement = inline as DrawingElement;

					if (drawingElement != null && characterFormat != null)
						drawingElement.CharacterFormat = characterFormat.Clone();

					if (inline.ElementType == ElementType.Hyperlink)
					{
						inlineContext.AddHyperlink((Hyperlink)inline);
						inlineContext.EndHyperlink();
					}
					else
						inlineContext.AddInline(inline);
				}
				else
					ReadPreservedInline(xml, true);
			});

		}

		/// <summary>
		/// Returns null when no name can be resolved, so no marker is created.
		/// </summary>
		private Inline ReadBookmarkStartEnd(XElement item, bool isBookmarkStart)
		{
			string name = isBookmarkStart ? ReadBookmarkStartName(item) : ReadBookmarkEndName(item);
			if (string.IsNullOrEmpty(name))
				return null;

			return isBookmarkStart ? (Inline)new BookmarkStart(Document, name) : new BookmarkEnd(Document, name);
		}

		private string ReadBookmarkStartName(XElement item)
		{
			// Records the id and name in the shared BookmarkIdToName. A repeated id or the name
			// "_GoBack" gives null; since "_GoBack" is not recorded, its end finds no name either.
			// Example: start id 5 "A" is recorded, a second start id 5 "B" is ignored, and end id
			// 5 resolves to "A".
			int id = item.AttributeAsInt("id");
			string name = item["name"];

			// If there's already a bookmark with this id, ignore it.
			// It had happened to file with id='907'.
			if (!BookmarkIdToName.ContainsKey(id) && name != "_GoBack")
			{
				BookmarkIdToName.Add(id, name);
				return name;
			}

			return null;
		}

		/// <summary>
		/// An end whose id was never recorded by a start gives null.
		/// </summary>
		private string ReadBookmarkEndName(XElement item)
		{
			string name;
			if (!BookmarkIdToName.TryGetValue(item.AttributeAsInt("id"), out name))
				return null;
			return name;
		}

		/// <summary>
		/// An empty id makes a bookmark link whose uri is the anchor. Otherwise the uri is the
		/// absolute relationship target, followed by "#" and the anchor when one exists. External
		/// targets are added to SupportedParts once. With neither id nor anchor, the content is
		/// read into the current paragraph without a hyperlink.
		/// </summary>
		private void ReadHyperlink(XElement hyperlinkElement)
		{
			string id = hyperlinkElement["id"];
			bool isBookmarkLink = string.IsNullOrEmpty(id);
			string anchor = hyperlinkElement["anchor"];
			var uri = isBookmarkLink ? anchor : ReadContext.RelativeDocumentRelsToAbsolute(Relationships[id]) +
				(string.IsNullOrEmpty(anchor) ? null : "#" + anchor);
			if (!string.IsNullOrEmpty(uri))
			{
				var hyperlink = new Hyperlink(Document, uri, new Inline[0])
				{
					IsBookmarkLink = isBookmarkLink, 
					ScreenTip = hyperlinkElement["tooltip"],
					TargetFrame = hyperlinkElement["tgtFrame"],
				};

				if (!isBookmarkLink && !SupportedParts.ContainsKey(uri))
					SupportedParts.Add(uri, true);

				inlineContext.AddHyperlink(hyperlink);
				ReadInlines(hyperlinkElement, hyperlink.DisplayInlines, null, null);
				inlineContext.EndHyperlink();
			}
			else
				ReadInlines(hyperlinkElement, null, null, null);
		}

		/// <summary>
		/// For field types that TableOfEntries supports, a TableOfEntries block with the same
		/// instruction, dirty and lock flags is appended to the current blocks and the field is not
		/// added as an inline; its ResultInlines still receive the element's content.
		/// </summary>
		private void ReadSimpleField(XElement fieldElement)
		{
			var field = OpenXmlReaderHelper.CreateFieldFromInstructionString(Document,
				fieldElement["instr"], fieldElement.AttributeAsBoolean("dirty", false), fieldElement.AttributeAsBoolean("fldLock", false));
			if (TableOfEntries.SupportedFieldTypes.Contains(field.FieldType))
			{
				var toe = new TableOfEntries(Document, field.FieldType, field.GetInstructionText(), new Block[0])
				{
					IsDirty = field.IsDirty,
					IsLocked = field.IsLocked
				};
				blockContext.Blocks.Add(toe);
			}
			else
			{
				inlineContext.AddInline(field);
			}
			ReadInlines(fieldElement, field.ResultInlines, null, null);
		}

		/// <summary>
		/// Pending text frames are attached to the last block when it is a paragraph, otherwise to
		/// a new paragraph. Children stop when the paragraph counter is -1. Table-level markers,
		/// tracked changes and permissions are handled like their block-level forms; unlisted
		/// children are skipped. The finished table is appended to Blocks.
		/// </summary>
		private void ReadTable(XElement tableElement)
		{
			if (blockContext.HasTextFrames)
			{
				if ((blockContext.Blocks.Count > 0) &&
					blockContext.Blocks[blockContext.Blocks.Count - 1].ElementType == ElementType.Paragraph)
				{
					blockContext.ClearTextFrames((Paragraph)blockContext.Blocks[blockContext.Blocks.Count - 1], false);
				}
				else
				{
					blockContext.ClearTextFrames(new Paragraph(Document), true);
				}
			}

			inlineContext.BeginTableOrBlockContentControl();

			var table = new Table(Document, false);
			var mergeContext = new TableReadMergeContext();
			bool isTableStyleRead = false;
			foreach (XElement item in tableElement.Elements)
			{
				// Free Version Limitations
				if (paragraphCounter == -1)
					break;

				switch (item.Name)
				{
					case "tblPr":
						isTableStyleRead = true;
						string styleId;
						TableStyleOptions tableStyleOptions;
						TableMetadata metadata;
						TableFormat tableFormatChange;
						string formatChangeStyleId;
						TableStyleOptions formatChangeTableStyleOptions;
						// With a null tableFormat the table keeps its own format object, and the
						// style is still assigned to it.
						var tableFormat = OpenXmlReaderHelper.ReadTableFormat(item, false, out styleId, out tableStyleOptions, out metadata, out tableFormatChange, out formatChangeStyleId, out formatChangeTableStyleOptions);

						if (tableFormat != null)
							table.TableFormat = tableFormat;
						else
							tableFormat = table.TableFormat;
						
						tableFormat.Style = readContext.StyleDefinitions.GetTableStyle(styleId);
						// Style options are applied only when the style id resolves to a style.
						if (tableFormat.Style != null)
							tableFormat.StyleOptions = tableStyleOptions;

						if (metadata != null)
							table.Metadata = metadata;

						if (tableFormat?.FormatRevision != null)
						{
							tableFormat.FormatRevision.DocumentModel = table.Document;
							tableFormat.FormatRevision.TableFormat = tableFormatChange;
							tableFormat.FormatRevision.RevisedElement = table;
							tableFormatChange.Style = readContext.StyleDefinitions.GetTableStyle(formatChangeStyleId);
							if (tableFormatChange.Style != null)
								tableFormatChange.StyleOptions = formatChangeTableStyleOptions;
						}

						break;
					case "tblGrid":
						foreach (XElement columnElement in item.Elements)
						{
							switch (columnElement.Name)
							{
								case "gridCol":
									table.Columns.Add(OpenXmlReaderHelper.ReadTableColumn(columnElement));
									break;
								case "tblGridChange":
									// Each child of tblGridChange yields columns that are
									// collected into a column revision for the table.
									var revision = new TableColumnCollectionRevision();
									OpenXmlReaderHelper.ReadRevisionAttributes(columnElement, revision);
									using (var reader = columnElement.Elements.GetEnumerator())
									{
										while (reader.MoveNext())
										{
											foreach (var column in OpenXmlReaderHelper.ReadTableColumns(reader.Current))
												revision.Columns.Add(column);
										}
									}
									table.ColumnsRevision = revision;
									break;
							}
						}
						break;
					case "tr":
						ReadTableRow(item, mergeContext, table.Rows);
						break;
					case "bookmarkStart":
						inlineContext.AddHigherLevelInline(ReadBookmarkStartEnd(item, true), true);
						break;
					case "bookmarkEnd":
						// When AddHigherLevelInline returns true and LastParagraph has no parent,
						// that paragraph is appended to the last cell of the last row; with no
						// rows or cells it stays detached.
						if (inlineContext.AddHigherLevelInline(ReadBookmarkStartEnd(item, false), false))
						{
							if (inlineContext.LastParagraph != null && inlineContext.LastParagraph.Parent == null)
							{
								if (table.Rows.Count > 0)
								{
									var cells = table.Rows[table.Rows.Count - 1].Cells;
									if (cells.Count > 0)
										cells[cells.Count - 1].Blocks.Add(inlineContext.LastParagraph);
								}
							}
						}
						break;
					case "customXml":
						// The preservation flag decides whether custom XML or content control
						// markup is created around the rows it wraps.
						ReadRowLevelCustomXmlElement(item, mergeContext, table.Rows, PreserveUnsupportedFeatures);
						break;
					case "sdt":
						ReadRowLevelStructuredDocumentTag(item, mergeContext, table.Rows, PreserveUnsupportedFeatures);
						break;
					case "ins":
						ReadRunTrackChange(item, CustomMarkupType.Ins, false);
						break;
					case "del":
						ReadRunTrackChange(item, CustomMarkupType.Del, false);
						break;
					case "moveFrom":
						ReadRunTrackChange(item, CustomMarkupType.MoveFrom, false);
						break;
					case "moveTo":
						ReadRunTrackChange(item, CustomMarkupType.MoveTo, false);
						break;
					case "commentRangeStart":
						inlineContext.AddHigherLevelInline(ReadCommentStart(item), true);
						break;
					case "commentRangeEnd":
						inlineContext.AddHigherLevelInline(ReadCommentEnd(item), false);
						break;
					case "permStart":
					case "permEnd":
						if (PreserveUnsupportedFeatures)
						{
							// permStart and permEnd XML is collected in the table's preservation
							// data, created on first use.
							var tableData = table.Tag as TablePreservationData;
							if (tableData == null)
							{
								tableData = new TablePreservationData();
								table.Tag = tableData;
							}
							tableData.RangePermissions.Add(item.Xml);
						}
						break;
					default:
						// continue has the same effect as break here; unknown children are
						// skipped.
						continue;
				} // switch (item.Name)
			} // foreach Element

			// A table without tblPr still gets the default table style.
			if (!isTableStyleRead)
				table.TableFormat.Style = readContext.StyleDefinitions.GetTableStyle(null);

			// If the table has empty rows at the end, remove them
			for (int i=table.Rows.Count - 1; i>=0; i--)
			{
				// Trailing rows without cells are removed; e.g. rows with 3, 0 and 0 cells keep
				// only the first, while a cell-less row between other rows is kept.
				if (table.Rows[i].Cells.Count > 0)
					break;
				table.Rows.RemoveAt(i);
			}

			Blocks.Add(table);
		}

		/// <summary>
		/// Pushes a visibility flag for the row, reads the row format, overrides, cells and
		/// markers, then advances the merge context and adds the row. A row whose format is hidden
		/// keeps Hidden only if its flag was not cleared; e.g. a hidden row whose cell contains a
		/// run without rPr ends with Hidden false.
		/// </summary>
		private void ReadTableRow(XElement tableRowElement, TableReadMergeContext mergeContext, TableRowCollection rows)
		{
			var tableRow = new TableRow(Document);
			tableRowHiddenStack.Add(true);
			foreach (XElement item in tableRowElement.Elements)
			{
				// Free Version Limitations
				if (paragraphCounter == -1)
					break;

				switch (item.Name)
				{
					case "trPr":
						TableRowFormat tableRowFormatChange;
						var tableRowFormat = OpenXmlReaderHelper.ReadTableRowFormat(item, out tableRowFormatChange);
						if (tableRowFormat != null)
							tableRow.RowFormat = tableRowFormat;

						if (tableRow.Revision != null)
							tableRow.Revision.RevisedElement = tableRow;

						// The row format's change data is attached only when the helper has
						// created a RowFormatRevision.
						if (tableRowFormat?.RowFormatRevision != null)
						{
							tableRowFormat.RowFormatRevision.DocumentModel = tableRow.Document;
							tableRowFormat.RowFormatRevision.RowFormat = tableRowFormatChange;
							tableRowFormat.RowFormatRevision.RevisedElement = tableRow;
						}

						break;
					case "tblPrEx":
						TableOverrideFormat tableOverrideFormat = OpenXmlReaderHelper.ReadTableOverrideFormat(item);
						// A tblPrEx that yields no override format leaves the row's override
						// unchanged.
						if (tableOverrideFormat == null)
							continue;
						tableRow.TableOverrideFormat = tableOverrideFormat;
						break;
					case "tc":
						ReadTableCell(item, mergeContext, tableRow.Cells);
						break;
					case "bookmarkStart":
						inlineContext.AddHigherLevelInline(ReadBookmarkStartEnd(item, true), true);
						break;
					case "bookmarkEnd":
						if (inlineContext.AddHigherLevelInline(ReadBookmarkStartEnd(item, false), false))
						{
							if (inlineContext.LastParagraph != null && inlineContext.LastParagraph.Parent == null)
							{
								if (tableRow.Cells.Count > 0)
									tableRow.Cells[tableRow.Cells.Count - 1].Blocks.Add(inlineContext.LastParagraph);
							}
						}
						break;
					case "customXml":
						ReadCellLevelCustomXmlElement(item, mergeContext, tableRow.Cells, PreserveUnsupportedFeatures);
						break;
					case "sdt":
						ReadCellLevelStructuredDocumentTag(item, mergeContext, tableRow.Cells);
						break;
					case "ins":
						ReadRunTrackChange(item, CustomMarkupType.Ins, false);
						break;
					case "del":
						ReadRunTrackChange(item, CustomMarkupType.Del, false);
						break;
					case "moveFrom":
						ReadRunTrackChange(item, CustomMarkupType.MoveFrom, false);
						break;
					case "moveTo":
						ReadRunTrackChange(item, CustomMarkupType.MoveTo, false);
						break;
					case "commentRangeStart":
						inlineContext.AddHigherLevelInline(ReadCommentStart(item), true);
						break;
					case "commentRangeEnd":
						inlineContext.AddHigherLevelInline(ReadCommentEnd(item), false);
						break;
					case "permStart":
					case "permEnd":
						if (PreserveUnsupportedFeatures)
						{
							var rowPres = tableRow.Tag as TableRowPreservationData;
							if (rowPres == null)
							{
								rowPres = new TableRowPreservationData();
								tableRow.Tag = rowPres;
							}
							rowPres.RangePermissions.Add(item.Xml);
						}
						break;
					default:
						continue;
				}
			}
			// NextRow runs before the row is added, so merge tracking moves on even for rows cut
			// short by the paragraph limit.
			mergeContext.NextRow();
			inlineContext.EndTableRow();
			rows.Add(tableRow);

			bool isInnerRow = tableRowHiddenStack[tableRowHiddenStack.Count - 1];

			// The popped flag is still true only if no visible paragraph mark or run cleared it
			// while the row was read.
			if (tableRow.RowFormat.Hidden && !isInnerRow)
				tableRow.RowFormat.Hidden = false;

			tableRowHiddenStack.RemoveAt(tableRowHiddenStack.Count - 1);
		}

		/// <summary>
		/// The markup starts on the first row read inside and ends on the last row in the
		/// collection; nested wrappers are read with read false.
		/// </summary>
		private void ReadRowLevelCustomXmlElement(XElement customXmlElement, TableReadMergeContext mergeContext, TableRowCollection rows, bool read)
		{
			CustomXml customXml = null;
			TableRow start = null;
			if (read)
				customXml = new CustomXml
					{
						Element = customXmlElement["element"], 
						Uri = customXmlElement["uri"]
					};
			foreach (XElement item in customXmlElement.Elements)
			{
				switch (item.Name)
				{
					case "customXmlPr":
						if (read)
							customXml.Properties = item.Xml;
						break;
					case "tr":
						ReadTableRow(item, mergeContext, rows);
						if (read && (start == null))
						{
							start = rows[rows.Count - 1];
							CustomMarkupHelper.Start(start, customXml);
						}
						break;
					case "bookmarkStart":
						inlineContext.AddHigherLevelInline(ReadBookmarkStartEnd(item, true), true);
						break;
					case "bookmarkEnd":
						inlineContext.AddHigherLevelInline(ReadBookmarkStartEnd(item, false), false);
						break;
					case "customXml":
						ReadRowLevelCustomXmlElement(item, mergeContext, rows, false);
						break;
					case "sdt":
						ReadRowLevelStructuredDocumentTag(item, mergeContext, rows, false);
						break;
					case "ins":
						ReadRunTrackChange(item, CustomMarkupType.Ins, false);
						break;
					case "del":
						ReadRunTrackChange(item, CustomMarkupType.Del, false);
						break;
					case "moveFrom":
						ReadRunTrackChange(item, CustomMarkupType.MoveFrom, false);
						break;
					case "moveTo":
						ReadRunTrackChange(item, CustomMarkupType.MoveTo, false);
						break;
				}
			}

			if (read && (start != null))
				CustomMarkupHelper.End(rows[rows.Count - 1], customXml);
		}

		/// <summary>
		/// Unlike block-level content controls, the markup keeps sdtPr and sdtEndPr as raw XML.
		/// start is passed by reference so the content reader can set it on the first row.
		/// </summary>
		private void ReadRowLevelStructuredDocumentTag(XElement sdtElement, TableReadMergeContext mergeContext, TableRowCollection rows, bool read)
		{
			StructuredDocumentTag markup = null;
			TableRow start = null;
			if (read)
				markup = new StructuredDocumentTag();
			foreach (XElement item in sdtElement.Elements)
			{
				switch (item.Name)
				{
					case "sdtPr":
						if (read)
							markup.Properties = item.Xml;
						break;
					case "sdtEndPr":
						if (read)
							markup.EndCharacterProperties = item.Xml;
						break;
					case "sdtContent":
						ReadRowLevelStructuredDocumentTagContent(item, ref start, markup, mergeContext, rows);
						break;
				}
			}

			if (read && (start != null))
				CustomMarkupHelper.End(rows[rows.Count - 1], markup);
		}

		private void ReadRowLevelStructuredDocumentTagContent(XElement sdtContentElement, ref TableRow start, StructuredDocumentTag markup, TableReadMergeContext mergeContext, TableRowCollection rows)
		{
			foreach (XElement item in sdtContentElement.Elements)
			{
				switch (item.Name)
				{
					case "tr":
						ReadTableRow(item, mergeContext, rows);
						if (markup != null && start == null)
						{
							start = rows[rows.Count - 1];
							CustomMarkupHelper.Start(start, markup);
						}
						break;
					case "bookmarkStart":
						inlineContext.AddHigherLevelInline(ReadBookmarkStartEnd(item, true), true);
						break;
					case "bookmarkEnd":
						inlineContext.AddHigherLevelInline(ReadBookmarkStartEnd(item, false), false);
						break;
					case "customXml":
						ReadRowLevelCustomXmlElement(item, mergeContext, rows, false);
						break;
					case "sdt":
						ReadRowLevelStructuredDocumentTag(item, mergeContext, rows, false);
						break;
					case "ins":
						ReadRunTrackChange(item, CustomMarkupType.Ins, false);
						break;
					case "del":
						ReadRunTrackChange(item, CustomMarkupType.Del, false);
						break;
					case "moveFrom":
						ReadRunTrackChange(item, CustomMarkupType.MoveFrom, false);
						break;
					case "moveTo":
						ReadRunTrackChange(item, CustomMarkupType.MoveTo, false);
						break;
				}
			}
		}

		/// <summary>
		/// The cell is created lazily by GetOrAddTableCell, either when tcPr yields a format or
		/// when the first content child arrives. For a horizontally continued merge the tcPr reader
		/// calls NextCell and returns true, so ReadBlocks stops and mergeContextNextCell prevents a
		/// second NextCell; otherwise NextCell runs after the content.
		/// </summary>
		private void ReadTableCell(XElement tableCellElement, TableReadMergeContext mergeContext, TableCellCollection cells)
		{
			MergeState mergeState = default(MergeState);
			TableCell cell = null;
			bool mergeContextNextCell = true;

			Func<XElement, bool> tcPrReader = tcPrElement =>
				{
					TableCellFormat tableCellFormatChange;
					var tableCellFormat = OpenXmlReaderHelper.ReadTableCellFormat(tcPrElement, out mergeState, out tableCellFormatChange);

					// IsContinuingMerge receives a callback that gets or creates the cell, so a
					// cell is created only when the merge logic asks for it.
					if (mergeContext.IsContinuingMerge(mergeState, tableCellFormat, () => OpenXmlReaderHelper.GetOrAddTableCell(cells, ref cell)))
					{ 
						// Horizontal merging
						mergeContext.NextCell(mergeState);
						mergeContextNextCell = false;
						return true;
					}

					if (tableCellFormat != null)
						OpenXmlReaderHelper.GetOrAddTableCell(cells, ref cell).CellFormat = tableCellFormat;

					if (tableCellFormat?.CellFormatRevision != null)
					{
						tableCellFormat.CellFormatRevision.DocumentModel = cell.Document;
						tableCellFormat.CellFormatRevision.CellFormat = tableCellFormatChange;
						tableCellFormat.CellFormatRevision.RevisedElement = cell;
					}
					return false;
				};

			ReadBlocks(tableCellElement, () => OpenXmlReaderHelper.GetOrAddTableCell(cells, ref cell).Blocks, "tcPr", tcPrReader);

			// Runs after all content is read, so the rule looks at the cell's final block list.
			RemoveLastParagraphIfNecessary(cell);

			if (cell?.Revision != null)
				cell.Revision.RevisedElement = cell;

			if (mergeContextNextCell)
				mergeContext.NextCell(mergeState);
		}

		/// <summary>
		/// The markup starts on the first cell read inside and ends on the last cell in the
		/// collection; nested wrappers are read with read false.
		/// </summary>
		private void ReadCellLevelCustomXmlElement(XElement customXmlElement, TableReadMergeContext mergeContext, TableCellCollection cells, bool read)
		{
			CustomXml customXml = null;
			TableCell start = null;
			if (read)
				customXml = new CustomXml
					{
						Element = customXmlElement["element"], 
						Uri = customXmlElement["uri"]
					};
			foreach (XElement item in customXmlElement.Elements)
			{
				switch (item.Name)
				{
					case "customXmlPr":
						if (read)
							customXml.Properties = item.Xml;
						break;
					case "tc":
						ReadTableCell(item, mergeContext, cells);
						if (read && (start == null))
						{
							start = cells[cells.Count - 1];
							CustomMarkupHelper.Start(start, customXml);
						}
						break;
					case "bookmarkStart":
						inlineContext.AddHigherLevelInline(ReadBookmarkStartEnd(item, true), true);
						break;
					case "bookmarkEnd":
						inlineContext.AddHigherLevelInline(ReadBookmarkStartEnd(item, false), false);
						break;
					case "customXml":
						ReadCellLevelCustomXmlElement(item, mergeContext, cells, false);
						break;
					case "sdt":
						ReadCellLevelStructuredDocumentTag(item, mergeContext, cells);
						break;
					case "ins":
						ReadRunTrackChange(item, CustomMarkupType.Ins, false);
						break;
					case "del":
						ReadRunTrackChange(item, CustomMarkupType.Del, false);
						break;
					case "moveFrom":
						ReadRunTrackChange(item, CustomMarkupType.MoveFrom, false);
						break;
					case "moveTo":
						ReadRunTrackChange(item, CustomMarkupType.MoveTo, false);
						break;
				}
			}

			if (read && (start != null))
				CustomMarkupHelper.End(cells[cells.Count - 1], customXml);
		}

		/// <summary>
		/// Properties are parsed as for a block-level control. Only the first cell read inside gets
		/// the control: its blocks are moved in order into the control, which becomes that cell's
		/// only block; further cells keep their content unwrapped. When no cell is read the control
		/// is discarded.
		/// </summary>
		private void ReadCellLevelStructuredDocumentTag(XElement sdtElement, TableReadMergeContext mergeContext, TableCellCollection cells)
		{
			TableCell start = null;
			var preservationData = new PreservedOpenXmlFragment();

			var blockContentControl = new BlockContentControl(Document);
			ContentControlType controlType = ContentControlType.RichText;

			foreach (XElement item in sdtElement.Elements)
			{
				switch (item.Name)
				{
					case "sdtPr":
						blockContentControl.Properties = new ContentControlProperties(blockContentControl);
						ReadContentControlProperties(item, blockContentControl.Properties, preservationData, out controlType);
						break;
					case "sdtEndPr":
						preservationData["sdtEndPr"] = item.Xml;
						break;
					case "sdtContent":
						ReadCellLevelStructuredDocumentTagContent(item, ref start, mergeContext, cells);
						break;
				}
			}

			blockContentControl.ContentControlType = controlType;
			if (PreserveUnsupportedFeatures)
			{
				blockContentControl.Tag = preservationData;
				foreach (var preservationItem in preservationData.elements)
					PreservePreservedElementRelationship(blockContentControl, preservationItem.Value);
			}

			if (start != null)
			{
				// Move the cell content into the BlockContentControl.
				while (start.Blocks.Count > 0)
				{
					// Blocks are taken from the front and appended, so their order inside the
					// control matches the cell.
					var block = start.Blocks[0];
					start.Blocks.RemoveAt(0);
					blockContentControl.Blocks.Add(block);
				}
				start.Blocks.Add(blockContentControl);
			}
		}

		private void ReadCellLevelStructuredDocumentTagContent(XElement sdtContentElement, ref TableCell start, TableReadMergeContext mergeContext, TableCellCollection cells)
		{
			foreach (XElement item in sdtContentElement.Elements)
			{
				switch (item.Name)
				{
					case "tc":
						ReadTableCell(item, mergeContext, cells);
						// start is set after the first tc read, to the last cell in the
						// collection, and later cells do not change it.
						if (start == null && cells.Count > 0)
						{
							start = cells[cells.Count - 1];
						}
						break;
					case "bookmarkStart":
						inlineContext.AddHigherLevelInline(ReadBookmarkStartEnd(item, true), true);
						break;
					case "bookmarkEnd":
						inlineContext.AddHigherLevelInline(ReadBookmarkStartEnd(item, false), false);
						break;
					case "customXml":
						ReadCellLevelCustomXmlElement(item, mergeContext, cells, false);
						break;
					case "sdt":
						ReadCellLevelStructuredDocumentTag(item, mergeContext, cells);
						break;
					case "ins":
						ReadRunTrackChange(item, CustomMarkupType.Ins, false);
						break;
					case "del":
						ReadRunTrackChange(item, CustomMarkupType.Del, false);
						break;
					case "moveFrom":
						ReadRunTrackChange(item, CustomMarkupType.MoveFrom, false);
						break;
					case "moveTo":
						ReadRunTrackChange(item, CustomMarkupType.MoveTo, false);
						break;
				}
			}
		}

		private void RemoveLastParagraphIfNecessary(TableCell cell)
		{
			// Example: blocks [Table, empty paragraph with default format] lose the paragraph,
			// while [Paragraph, empty paragraph] keep both.
			if (cell != null && cell.Blocks.Count > 0 && cell.Blocks[cell.Blocks.Count - 1].ElementType == ElementType.Paragraph)
			{
				// If there is only one block, deleting it will create >>TC</w:tc>, an invalid OpenXml file.
				// If the second last block is also a paragraph, no need to remove the last one which must be required to mark the cell's end or be a paragraph with styles from document load. For the later situation, deleting the last paragraph will lose default paragraph style in the cell.
				if (cell.Blocks.Count == 1 || cell.Blocks[cell.Blocks.Count - 2].ElementType != ElementType.Paragraph)
				{
					// Rmove the last paragraph in the cell if it's empty.
					Paragraph lastParagraph = cell.Blocks.Cast<Paragraph>(cell.Blocks.Count - 1);
					// The paragraph is removed only if it has no inlines and its format matches
					// the default paragraph style.
					if (lastParagraph.Inlines.Count == 0 && lastParagraph.HasDefaultFormat(readContext.StyleDefinitions.GetParagraphStyle(null)))
						cell.Blocks.RemoveAt(cell.Blocks.Count - 1);
				}
			}
		}

		/// <summary>
		/// The picture is resolved against this part's relationships.
		/// </summary>
		public Picture ReadPictureStream(string rid)
		{
			return readContext.ReadPictureStream(rid, Relationships);
		}

		public TextBox ReadTextBoxBlocks(XElement textbox)
		{
			TextBox textBox = null;
			foreach (XElement item in textbox.Elements)
			{
				if (item.Name == "txbxContent")
				{
					// Only the first txbxContent is read, with its blocks as the current target.
					// The TextBox is created lazily on the first block child, so an empty
					// txbxContent or none at all gives null.
					ReadBlocks(item, () => (textBox = new TextBox(Document)).Blocks, null, null);
					break;
				}
			}
			return textBox;
		}
	}
}
