/*
 * Converts a DocumentModel into the external rendering library's document tree, section by
 * section, turning blocks, headers, footers, footnotes and endnotes into rendering elements.
 * Convert walks the sections and fixes up section breaks between them. ConvertBlocks is the shared
 * recursive worker that the paragraph converter and the table converter also call back into.
 * Converter state lives in mutable fields that are set and reset around nested calls. These
 * include the table nesting depth, the header/footer and TOC flags, the drawing index counter and
 * a paragraph budget. A converter instance therefore suits one conversion pass, since Convert and
 * ConvertDrawing both reinitialise the budget but not the other counters.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics.CodeAnalysis;
using System.IO;
using System.Linq;
using System.Text;
using External.Rendering;
using External.Rendering.DocumentObjectModel;
using External.Rendering.DocumentObjectModel.Shapes;
using RalsaLin.Document.CustomMarkups;
using RalsaLin.Document.Drawing;
using RalsaLin.Document.Fields;
using RalsaLin.Document.Tables;
using RalsaLin.Document.Tracking;
using RalsaLin.Document.Utilities.Flyweight;
namespace RalsaLin.Document.Rendering
{
	[SuppressMessage("Maintainability", "CA1502:Avoid excessive complexity")]
	[SuppressMessage("Maintainability", "CA1505:Avoid unmaintainable code")]
	[SuppressMessage("Maintainability", "CA1506:Avoid excessive class coupling")]
	internal sealed class DocumentConverter
	{
		/// <summary>
		/// Source model; every conversion reads settings, styles and hash factors from it.
		/// </summary>
		private readonly DocumentModel doc;
		private readonly RalsaLin.Drawing.Legacy.TypefaceCache typefaceCache;
		internal readonly PaginatorOptions options;
		private readonly IProgressTracker progressTracker;
		/// <summary>
		/// Numbered-list state handed to the paragraph converter; computed from the document when
		/// the caller passes null.
		/// </summary>
		private readonly ListItemCollection listItems;
		/// <summary>
		/// Built once in the constructor with callbacks to ConvertBlocks and GetNextDrawingIndex,
		/// so nested content and drawing numbering flow back through this converter.
		/// </summary>
		private readonly ParagraphConverter paragraphConverter;
		public ParagraphStyle DefaultParagraphStyle { get; private set; }
		/// <summary>
		/// Shared across all conversions so equal fonts resolve to one Font instance.
		/// </summary>
		private readonly SimpleFlyweight<External.Rendering.DocumentObjectModel.Font> fonts = new SimpleFlyweight<External.Rendering.DocumentObjectModel.Font>();
		private readonly NoteRenderingContext noteContext;
		private bool isUnderToc;
		private bool isUnderHeaderFooter;
		/// <summary>
		/// Current table nesting depth: incremented around each table conversion, so 1 means a
		/// top-level table.
		/// </summary>
		private int underTableLevel;
		/// <summary>
		/// Counts first-cell entries made through IsUnderFirstCell; compared against
		/// underTableLevel.
		/// </summary>
		private int underFirstCellLevel;
		/// <summary>
		/// Paragraph budget counted down in ConvertBlocks. The value -1 means conversion has
		/// stopped, and values below -1 mean it continues with a trial header.
		/// </summary>
		private int paragraphCounter;
		private bool isTrialParaWritten;
		/// <summary>
		/// Set while converting section bodies and TOC entries, cleared for headers/footers, so
		/// only body paragraphs consume the budget.
		/// </summary>
		private bool decreaseParaCounter;
		private int drawingCounter;
		internal bool rasterizeVectorPictures;
		public RalsaLin.Drawing.Imaging.ImageSourceMaxSizeCache<Stream> ImageMaxSizeCache { get; } =
			new RalsaLin.Drawing.Imaging.ImageSourceMaxSizeCache<Stream>(null);
		public bool IsUnderTable
		{
			get { return underTableLevel > 0; }
		}
		/// <summary>
		/// True when every table level entered has also been entered as a first cell; at the top
		/// level both counts are 0, so this is true. Setting true and false must be paired, or the
		/// comparison drifts.
		/// </summary>
		public bool IsUnderFirstCell
		{
			get { return underFirstCellLevel == underTableLevel; }
			internal set
			{
				if (value)
				{
					underFirstCellLevel++;
					return;
				}
				underFirstCellLevel--;
			}
		}
		public List<External.Rendering.DocumentObjectModel.Footnote> Footnotes { get; } = new List<External.Rendering.DocumentObjectModel.Footnote>();
		/// <summary>
		/// listItems is the only optional argument replaced by a computed value; doc must be
		/// non-null.
		/// </summary>
		public DocumentConverter(DocumentModel doc, RalsaLin.Drawing.Legacy.TypefaceCache typefaceCache, PaginatorOptions options,
			ListItemCollection listItems, IProgressTracker progressTracker, bool rasterizeVectorPictures)
		{
			this.doc = doc ?? throw new ArgumentNullException(nameof(doc));
			this.typefaceCache = typefaceCache;
			this.listItems = listItems ?? doc.CalculateListItems(false);
			this.options = options;
			this.progressTracker = progressTracker;
			noteContext = new NoteRenderingContext();
			paragraphConverter = new ParagraphConverter(this, this.typefaceCache, this.listItems, ConvertBlocks,
				GetNextDrawingIndex, options, noteContext, new SequentialFieldResolver(doc));
			DefaultParagraphStyle = doc.Styles.FindDefaultParagraphStyle();
			this.rasterizeVectorPictures = rasterizeVectorPictures;
		}
		public External.Rendering.DocumentObjectModel.Document Convert()
		{
			var document = ConvertDocument();
			// Budget setup: a negative difference of the hash factors means no limit
			// (int.MaxValue), and a failed check of the third factor forces a budget of 20
			// paragraphs.
			if ((paragraphCounter = doc.HashFactorA - doc.HashFactorB - 130) < 0)
			{
				paragraphCounter = int.MaxValue;
			}
			if (doc.HashFactorC != doc.HashFactorA * 47 + doc.HashFactorB * 59)
			{
				paragraphCounter = 20;
			}
			// Note counters begin at the document-wide start values and may be reset per section
			// below.
			noteContext.FootnoteCounter = doc.Settings.Footnote.StartAt;
			noteContext.EndnoteCounter = doc.Settings.Endnote.StartAt;
			External.Rendering.DocumentObjectModel.Section section = null;
			// Hidden footnotes are converted up front into Footnotes. decreaseParaCounter is still
			// false at this point, so their paragraphs do not consume the budget.
			if (doc.Settings.Footnote.HiddenNotes != null)
			{
				foreach (var item in doc.Settings.Footnote.HiddenNotes)
				{
					Footnotes.Add(Convert(item.Value.Item1));
				}
			}
			foreach (var pSection in doc.Sections)
			{
				// Once ConvertBlocks has stopped on the limit (-1), all remaining sections are
				// skipped, and the output contains only what was converted so far.
				if (paragraphCounter != -1)
				{
					noteContext.CurrentFootnoteSettings = pSection.FootnoteSettings;
					if (noteContext.CurrentFootnoteSettings.Numbering == NoteNumbering.RestartEachSection)
					{
						noteContext.FootnoteCounter = noteContext.CurrentFootnoteSettings.StartAt;
					}
					noteContext.CurrentEndnoteSettings = pSection.EndnoteSettings;
					if (noteContext.CurrentEndnoteSettings.Numbering == NoteNumbering.RestartEachSection)
					{
						noteContext.EndnoteCounter = noteContext.CurrentEndnoteSettings.StartAt;
					}
					section = Convert(pSection);
					// A trailing page break in the previous section is dropped, and its role is
					// moved to the new section by turning a continuous start into a next-page
					// start.
					if (RemoveLastPageBreak(document) && section.PageSetup.SectionStart == BreakType.Continuous)
					{
						section.PageSetup.SectionStart = BreakType.BreakNextPage;
					}
					// A continuous start cannot change page size or orientation mid-page, so such
					// a section is forced to begin on a new page.
					if (section.PageSetup.SectionStart == BreakType.Continuous && HasDifferentPage(document, section.PageSetup))
					{
						section.PageSetup.SectionStart = BreakType.BreakNextPage;
					}
					// For continuous or column starts, a trailing paragraph in the previous
					// section that holds only bookmarks is dropped so it adds no blank line.
					if (section.PageSetup.SectionStart == BreakType.Continuous || section.PageSetup.SectionStart == BreakType.BreakNextColumn)
					{
						if (ShouldRemoveLastParagraph(document))
						{
							document.Sections.Last.Elements.RemoveLast();
						}
					}
					document.Sections.Add(section);
					// Endnotes placed at each section's end are flushed here. Endnotes still
					// pending after the loop go into the last converted section.
					if (noteContext.HasEndnotes && noteContext.CurrentEndnoteSettings.Location == NoteLocation.EndOfSection)
					{
						AddEndnotes(section);
					}
				}
			}
			if (noteContext.HasEndnotes)
			{
				AddEndnotes(section);
			}
			return document;
		}
		/// <summary>
		/// Delegates to the paragraph converter, which assigns the drawing index.
		/// </summary>
		public DrawingObject ConvertDrawing(DrawingElement drawing)
		{
			return paragraphConverter.ConvertDrawing(drawing);
		}
		public External.Rendering.DocumentObjectModel.Document ConvertDrawing(DrawingElement drawing,
			out DrawingObject drawingObject)
		{
			// Builds a one-drawing document and returns the drawing object alongside it.
			var result = ConvertDrawing(() => ConvertDrawing(drawing));
			drawingObject = result.Item2;
			return result.Item1;
		}
		public External.Rendering.DocumentObjectModel.Document ConvertBarcodeField(Field field,
			out DrawingObject drawingObject)
		{
			var result = ConvertDrawing(() => ParagraphConverter.Convert(field));
			drawingObject = result.Item2;
			return result.Item1;
		}
		/// <summary>
		/// Builds a standalone document with one section and one paragraph holding the drawing. The
		/// factory runs after the budget is set. The drawing is unrotated, pinned at the page
		/// origin in front of text with no padding, so it renders on its own.
		/// </summary>
		public Tuple<External.Rendering.DocumentObjectModel.Document, DrawingObject> ConvertDrawing(
			Func<DrawingObject> drawingObjectFactory)
		{
			var document = ConvertDocument();
			// Same budget setup as Convert, but the third hash factor is checked against a
			// different formula.
			if ((paragraphCounter = doc.HashFactorA - doc.HashFactorB - 130) < 0)
			{
				paragraphCounter = int.MaxValue;
			}
			if (doc.HashFactorC != doc.HashFactorA * 31 + doc.HashFactorB)
			{
				paragraphCounter = 20;
			}
			var section = new External.Rendering.DocumentObjectModel.Section();
			document.Sections.Add(section);
			var paragraph = new External.Rendering.DocumentObjectModel.Paragraph();
			section.Elements.Add(paragraph);
			var result = drawingObjectFactory();
			result.Transform.Rotation = 0;
			result.Location = new DrawingObjectLocation
			{
				Left = 0,
				Top = 0,
				RelativeHorizontal = RelativeHorizontal.Page,
				RelativeVertical = RelativeVertical.Page,
				WrapStyle = WrapStyle.InFrontOfText,
				DistanceFromText = External.Rendering.DocumentObjectModel.Padding.None
			};
			paragraph.Elements.Add(result);
			return new Tuple<External.Rendering.DocumentObjectModel.Document, DrawingObject>(document, result);
		}
		/// <summary>
		/// Creates the empty target document with default paragraph format, separators, tab stop,
		/// compatibility mode, properties and default font; sections are added by the callers.
		/// </summary>
		private External.Rendering.DocumentObjectModel.Document ConvertDocument()
		{
			var exDoc = new External.Rendering.DocumentObjectModel.Document
			{
				DefaultFormat = doc.DefaultParagraphFormat.Convert(null, null, doc,
					false, fonts, typefaceCache.FallbackResolver),
				DecimalSeparator = doc.Settings.DecimalSeparator,
				DefaultTabStop = doc.Settings.DefaultTabStop,
				CompatibilityMode = doc.Settings.CompatibilityMode
			};
			var exDocProperties = exDoc.DocumentProperties;
			Convert(doc.DocumentProperties, exDocProperties);
			exDocProperties.Language = doc.DefaultLanguage;
			exDocProperties.IsFullScreen = doc.ViewOptions.ViewType == ViewType.FullScreen;
			SetDefaultDocumentFont(exDoc);
			return exDoc;
		}
		/// <summary>
		/// Removal applies only when the last section has at least two elements and its last
		/// element is a paragraph with only bookmarks (see CanParagraphBeRemoved). The paragraph is
		/// kept if it directly follows a table.
		/// </summary>
		private static bool ShouldRemoveLastParagraph(External.Rendering.DocumentObjectModel.Document document)
		{
			var section = document.Sections.Last;
			if (section != null && section.Elements.Count > 1)
			{
				if (section.Elements.Last is External.Rendering.DocumentObjectModel.Paragraph paragraph)
				{
					if (CanParagraphBeRemoved(paragraph))
					{
						return !(section.Elements[section.Elements.Count - 2] is External.Rendering.DocumentObjectModel.Tables.Table);
					}
				}
			}
			return false;
		}
		/// <summary>
		/// A paragraph is removable when every element is a bookmark field, or a leading
		/// empty-string symbol in a list item paragraph. An empty paragraph passes.
		/// </summary>
		private static bool CanParagraphBeRemoved(External.Rendering.DocumentObjectModel.Paragraph paragraph)
		{
			foreach (var element in paragraph.Elements)
			{
				if (!(element is External.Rendering.DocumentObjectModel.Fields.BookmarkField))
				{
					if (element is External.Rendering.DocumentObjectModel.Character character)
					{
						if (character.SymbolName == SpecialSymbolName.EmptyString && element.Previous == null &&
							paragraph.ListItem != null)
						{
							continue;
						}
						return false;
					}
					return false;
				}
			}
			return true;
		}
		/// <summary>
		/// Removes the previous section's last element only if it is a page break, and reports
		/// whether it did.
		/// </summary>
		private static bool RemoveLastPageBreak(External.Rendering.DocumentObjectModel.Document document)
		{
			var section = document.Sections.Last;
			if (section == null)
			{
				return false;
			}
			if (!(section.Elements.Last is External.Rendering.DocumentObjectModel.Break pageBreak) || !pageBreak.IsPageBreak)
			{
				return false;
			}
			section.Elements.RemoveLast();
			return true;
		}
		/// <summary>
		/// Compares only orientation, width and height with the previous section; false when there
		/// is no previous section.
		/// </summary>
		private bool HasDifferentPage(External.Rendering.DocumentObjectModel.Document document, External.Rendering.DocumentObjectModel.PageSetup pageSetup)
		{
			var lastSection = document.Sections.Last;
			if (lastSection == null)
			{
				return false;
			}
			var lastPageSetup = lastSection.PageSetup;
			return pageSetup.LandscapeOrientation != lastPageSetup.LandscapeOrientation ||
				pageSetup.PageWidth != lastPageSetup.PageWidth || pageSetup.PageHeight != lastPageSetup.PageHeight;
		}
		/// <summary>
		/// Maps the Application built-in property to Creator and a custom property named Producer
		/// (any case) to Producer. All other properties are copied under their keys, and
		/// ComponentInfo.Title fills Creator or Producer when none was given.
		/// </summary>
		private static void Convert(DocumentProperties properties,
			External.Rendering.DocumentObjectModel.DocumentProperties exDocProperties)
		{
			foreach (var property in properties.BuiltIn)
			{
				if (property.Key == BuiltInDocumentProperty.Application)
				{
					exDocProperties.Creator = property.Value;
				}
				else
				{
					exDocProperties.BuiltIn.Add(property.Key.ToString(), property.Value);
				}
			}
			foreach (var property in properties.Custom)
			{
				if (property.Key.Equals("Producer", StringComparison.OrdinalIgnoreCase))
				{
					exDocProperties.Producer = property.Value.ToString();
				}
				else
				{
					exDocProperties.Custom.Add(property.Key, property.Value);
				}
			}
			if (exDocProperties.Creator == null)
			{
				exDocProperties.Creator = ComponentInfo.Title;
			}
			if (exDocProperties.Producer == null)
			{
				exDocProperties.Producer = ComponentInfo.Title;
			}
		}
		/// <summary>
		/// The converted default character font becomes both the document default font and the
		/// default paragraph format's font.
		/// </summary>
		private void SetDefaultDocumentFont(External.Rendering.DocumentObjectModel.Document exDoc)
		{
			exDoc.DefaultFormat.Font =
				exDoc.DefaultFont = doc.DefaultCharacterFormat.Convert(CharCategory.Ascii, fonts,
					typefaceCache.FallbackResolver);
		}
		private External.Rendering.DocumentObjectModel.Section Convert(Section section)
		{
			var exSection = new External.Rendering.DocumentObjectModel.Section();
			//for trial version create by convert for blocks use have item check paragraph 20 limit
			decreaseParaCounter = true;

			bool emptyParagraph = false;

			// A section with no blocks gets a temporary empty paragraph, so it still yields one
			// line; the paragraph is removed again after conversion, leaving the model unchanged.
			if (section.Blocks.Count <= 0)
			{
				section.Blocks.Add(new Paragraph(section.Parent));
				emptyParagraph = true;
			}
			ConvertBlocks(section.Blocks, exSection.Elements);

			if (emptyParagraph)
			{
				section.Blocks.RemoveAt(0);
			}

			var hasFirst = false;
			var hasEven = false;

			// When the budget has run past the limit in trial mode, the trial header replaces all
			// three header slots of this and later sections.
			var trialHeader = paragraphCounter < -1 ? CreateTrialHeader() : null;

			Convert(
				trialHeader ?? section.HeadersFooters[HeaderFooterType.HeaderFirst],
				trialHeader ?? section.HeadersFooters[HeaderFooterType.HeaderEven],
				trialHeader ?? section.HeadersFooters[HeaderFooterType.HeaderDefault],
				exSection.Headers, ref hasFirst, ref hasEven);

			Convert(
				section.HeadersFooters[HeaderFooterType.FooterFirst],
				section.HeadersFooters[HeaderFooterType.FooterEven],
				section.HeadersFooters[HeaderFooterType.FooterDefault],
				exSection.Footers, ref hasFirst, ref hasEven);

			// hasFirst and hasEven collect over headers and footers, so one first-page footer
			// alone enables a distinct first page.
			exSection.PageSetup = section.PageSetup.Convert(hasFirst, hasEven);
			if (paragraphCounter < -1 && !isTrialParaWritten)
			{
				return new External.Rendering.DocumentObjectModel.Section();
			}
			return exSection;
		}
		/// <summary>
		/// Converts pending endnote blocks into the given section with noteContext.CurrentNoteMark
		/// set per note, then clears the pending list.
		/// </summary>
		private void AddEndnotes(External.Rendering.DocumentObjectModel.Section section)
		{
			bool isInsertedSeparatorForFirstNote = true;
			// The count is that of the elements the notes append after the separator, the
			// section's last elements, as the paragraph renderer reads it. The separator goes in
			// only once, before the first endnote, and only if there is at least one.
			int elementsBeforeNotes = section.Elements.Count;
			foreach (var item in noteContext.Endnotes)
			{
				if (isInsertedSeparatorForFirstNote)
				{
					section.Elements.InsertNoteSeparator(true);
					isInsertedSeparatorForFirstNote = false;
					elementsBeforeNotes = section.Elements.Count;
				}
				noteContext.CurrentNoteMark = item.Value;
				ConvertBlocks(item.Key.Blocks, section.Elements);
			}
			// Example: with 10 elements and a separator adding one, elementsBeforeNotes is 11;
			// notes adding 4 give 15, so the count is 4. With no endnotes it is 0.
			section.EndnoteElementsCount = section.Elements.Count - elementsBeforeNotes;
			noteContext.Endnotes.Clear();
		}
		/// <summary>
		/// Builds a centred header paragraph of bold red runs and two blue underlined hyperlinks
		/// split by a line break, and sets isTrialParaWritten.
		/// </summary>
		private HeaderFooter CreateTrialHeader()
		{
			CharacterFormat format = new CharacterFormat()
			{
				Bold = true,
				FontColor = Color.Red,
				Size = 12
			};
			CharacterFormat hyperlinkfontFormat = new CharacterFormat() { FontColor = new Color(0, 0, 255), UnderlineStyle = UnderlineType.Single, Size = 12 };
			isTrialParaWritten = true;
			return new HeaderFooter(doc, HeaderFooterType.HeaderDefault, new Block[] {
				new Paragraph(doc, new Inline[]{
				new Run(doc,(Util.Aggregate("Thi", "s docum", "ent was cr", "eated using a ")) ) { CharacterFormat =format},
				new Hyperlink(doc,(Util.Aggregate("https://ww", "w.vendor", ".example/document/fre", "e-vers", "ion")), new Inline[]{ new Run(doc,(Util.Aggregate("Fre", "e ver", "sion"))) {   CharacterFormat = hyperlinkfontFormat } } ),
				new Run(doc,(Util.Aggregate(" of RalsaLin.Document compo", "nent."))) {   CharacterFormat = format.Clone() },
				new SpecialCharacter(doc,SpecialCharacterType.LineBreak),
				new Run(doc,(Util.Aggregate("To remo", "ve this mes", "sage "))) {   CharacterFormat =format.Clone()  },
				new Hyperlink(doc,(Util.Aggregate("https://ww", "w.vendor", ".example/document/pric", "elist" )), new Inline[]{ new Run(doc,(Util.Aggregate("purc", "hase Profes", "sional ver", "sion"))) { CharacterFormat = hyperlinkfontFormat.Clone() } }  ),
				new Run(doc,(".")) { CharacterFormat =format.Clone() } })
				{ ParagraphFormat=new ParagraphFormat(){  Alignment=HorizontalAlignment.Center} }
			});
		}
		private void Convert(
			HeaderFooter first, HeaderFooter even, HeaderFooter primary,
			External.Rendering.DocumentObjectModel.HeadersFooters exHeadersFooters,
			ref bool hasFirst, ref bool hasEven)
		{
			// OR-ing keeps a flag set by the header call when the footer call has no such slot.
			hasFirst |= first != null;
			hasEven |= even != null;
			first?.Watermark?.UpdateBeforeSave();
			even?.Watermark?.UpdateBeforeSave();
			primary?.Watermark?.UpdateBeforeSave();
			// Primary is always set, falling back to an empty header/footer; first and even stay
			// null when absent.
			exHeadersFooters.Primary = primary != null ? Convert(primary) : new External.Rendering.DocumentObjectModel.HeaderFooter();
			exHeadersFooters.FirstPage = first != null ? Convert(first) : null;
			exHeadersFooters.EvenPage = even != null ? Convert(even) : null;
		}
		/// <summary>
		/// Header/footer paragraphs never consume the budget. Clearing decreaseParaCounter here
		/// leaves it off for the rest of the section, including its endnotes.
		/// </summary>
		private External.Rendering.DocumentObjectModel.HeaderFooter Convert(HeaderFooter headerFooter)
		{
			var exHeaderFooter = new External.Rendering.DocumentObjectModel.HeaderFooter();
			decreaseParaCounter = false;
			isUnderHeaderFooter = true;
			ConvertBlocks(headerFooter.Blocks, exHeaderFooter.Elements);
			isUnderHeaderFooter = false;
			return exHeaderFooter;
		}
		/// <summary>
		/// i is passed by ref to the paragraph converter, which may advance it past blocks it
		/// consumed.
		/// </summary>
		public void ConvertBlocks(IList<Block> blocks, External.Rendering.DocumentObjectModel.DocumentElements blockElements)
		{
			for (int i = 0; i < blocks.Count; i++)
			{
				var block = blocks[i];
				//for trial version
				if (paragraphCounter == -1)
				{
					return;
				}
				switch (block.ElementType)
				{
					case ElementType.Paragraph:
						var paragraph = (Paragraph) block;
						// Moved-from revision text is skipped unless the revision options ask to
						// show it.
						if (paragraph.Revision?.RevisionType == RevisionType.MoveFrom && !doc.RevisionOptions.ShowMovedFrom)
						{
							break;
						}
						//MS Word hardly ever renders a paragraph with PageBreakBefore behind a header/footer:
						//document/header/&paragraph.ParagraphFormat.PageBreakBefore1&RenderFormat1.docx
						if (isUnderHeaderFooter && paragraph.ParagraphFormat.PageBreakBefore)
						{
							return;
						}
						if (decreaseParaCounter)
						{
							// Example: with a budget of 20, paragraphs 1 to 20 count down to 0,
							// and the 21st sees 0 and calls OnLimitReached. Stop returns and
							// leaves -1, halting all further conversion. ContinueAsTrial drops to
							// -2, which enables the trial header. Any other action throws.
							if (paragraphCounter-- == 0)
							{
								switch (ComponentInfo.OnLimitReached(doc))
								{
									case FreeLimitReachedAction.Stop:
										return;
									case FreeLimitReachedAction.ContinueAsTrial:
										paragraphCounter -= 1;
										break;
									default:
										throw new FreeLimitReachedException(
											"Free version limitation has been exceeded (Free version is limited to 20 paragraphs). To control what happens when your application reaches free version limit use ComponentInfo.FreeLimitReached event.");
								}
							}
						}
						paragraphConverter.ConvertAndAdd(paragraph, blockElements, isUnderToc, fonts, ref i);
						progressTracker?.TasksCompleted(60);
						break;
					case ElementType.TableOfEntries:
						// TOC entries count against the budget even inside a header, since
						// decreaseParaCounter is set again here.
						isUnderToc = true;
						decreaseParaCounter = true;//for trial version
						ConvertBlocks(((TableOfEntries)block).Entries, blockElements);
						isUnderToc = false;
						break;
					case ElementType.Table:
						var table = (Table)block;
						// In headers/footers, a table whose first cell opens with a
						// page-break-before paragraph ends the block list just as such a paragraph
						// does.
						if (isUnderHeaderFooter)
						{
							var tableRows = table.Rows;
							if (tableRows.Count > 0)
							{
								var tableCells = tableRows[0].Cells;
								if (tableCells.Count > 0)
								{
									var blockCollection = tableCells[0].Blocks;
									if (blockCollection.Count > 0)
									{
										if (blockCollection[0] is Paragraph firstParagraph && firstParagraph.ParagraphFormat.PageBreakBefore)
										{
											return;
										}
									}
								}
							}
						}
						underTableLevel++;
						var exTable = Convert(table);
						if (exTable != null)
						{
							blockElements.Add(exTable);
						}
						underTableLevel--;
						// The spacer paragraph is routed through the paragraph case, so it also
						// consumes the budget.
						if (ShouldInsertParagraphAfterTable(blocks, i))
						{
							//MS Word inserts an empty paragraph after a stand-alone table in a cell:
							//document/table/stressTestLibreOffice/Stress test with tables, header and footer.docx
							//to have a chance to restore the original settings of borders for cell paddings
							var emptyParagraph = new Paragraph(doc) { ParagraphFormat = { SpaceAfter = 0, SpaceBefore = 0, LineSpacing = 0.01, LineSpacingRule = LineSpacingRule.Exactly } };
							((Element)emptyParagraph).ParentCollection = block.ParentCollection;
							block = emptyParagraph;
							goto case ElementType.Paragraph;
						}
						break;
					case ElementType.BlockContentControl:
						var blockContentControl = (BlockContentControl)block;
						// Content controls are flattened: their blocks go straight into the
						// surrounding element list.
						ConvertBlocks(blockContentControl.Blocks, blockElements);
						break;
					default:
						throw DocumentConverterHelper.NewNotSupportedException(block.ElementType);
				}
			}
		}
		/// <summary>
		/// Returns true only when the next non-hidden block after the table is another table.
		/// Examples: [T, hidden P, T] gives true; [T, visible P, T] and a table at the end give
		/// false.
		/// </summary>
		private static bool ShouldInsertParagraphAfterTable(IList<Block> blocks, int index)
		{
			//Skip hidden paragraphs after the table:
			//document/table/NestedTables - unused table should not take space.docx
			for (var i = index + 1; i < blocks.Count; i++)
			{
				var block = blocks[i];
				if (block.ElementType == ElementType.Table)
				{
					return true;
				}
				if (block.ElementType != ElementType.Paragraph ||
					!((Paragraph)block).CharacterFormatForParagraphMark.Hidden)
				{
					break;
				}
			}
			return false;
		}
		private External.Rendering.DocumentObjectModel.DocumentElement Convert(Table table)
		{
			var exTable = TableConverter.Convert(table, this);
			if (exTable == null)
			{
				return null;
			}
			var tableFormat = table.TableFormat;
			// Positioning is applied only to top-level tables; nested positioned tables stay
			// inline.
			if (!tableFormat.HasTablePositioning || underTableLevel != 1)
			{
				return exTable;
			}
			return ((External.Rendering.DocumentObjectModel.Tables.Table)exTable).Convert(tableFormat.Positioning,
				GetNextDrawingIndex());
		}
		/// <summary>
		/// Footnotes are rendered with FormatBelowContent and keep the note's type.
		/// </summary>
		private External.Rendering.DocumentObjectModel.Footnote Convert(Note note)
		{
			var footnote = new External.Rendering.DocumentObjectModel.Footnote
			{
				FormatBelowContent = true,
				Type = note.Type,
			};
			ConvertBlocks(note.Blocks, footnote.Elements);
			return footnote;
		}
		/// <summary>
		/// Pre-increment makes the first index 1; the paragraph converter and positioned tables
		/// share one sequence.
		/// </summary>
		private int GetNextDrawingIndex()
		{
			return ++drawingCounter;
		}
	}
}
