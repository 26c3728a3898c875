/*
 * Turns a DocumentModel into the external rendering model's Document. Convert first builds the
 * document shell with defaults and properties. It then walks the sections: it sets note counters,
 * converts blocks through ConvertBlocks, picks each section's break type and appends endnotes.
 * Paragraphs go to ParagraphConverter, which calls back into ConvertBlocks and
 * GetNextDrawingIndex. The ConvertDrawing variants instead build a one-section, one-paragraph
 * document holding a single drawing at the page origin. Mutable fields such as paragraphCounter,
 * decreaseParaCounter, isUnderHeaderFooter, isUnderToc and the table levels are set by callers
 * around ConvertBlocks, so an instance carries state from call to call.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using exModel = RalsaLin.Office.Document.Rendering.External.Rendering.DocumentObjectModel;
using RalsaLin.Office.Document.Fields;
using RalsaLin.Office.Document.Rendering.External.Rendering.DocumentObjectModel.Shapes;
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.Utilities.Flyweight;
using RalsaLin.Office.Drawing.Imaging;
using RalsaLin.Office.Drawing.Legacy;
using Block = RalsaLin.Office.Document.Block;
using ElementType = RalsaLin.Office.Document.ElementType;
using RalsaLin.Office.Document.Rendering.External.Rendering.DocumentObjectModel;
using RalsaLin.Office.Document.Rendering.External.Rendering.DocumentObjectModel.Tables;
using RalsaLin.Office.Document.Rendering.External.Rendering.DocumentObjectModel.Fields;

namespace RalsaLin.Office.Document.Rendering
{
	internal sealed class DocumentConverter
	{
		#region Fields

		private readonly DocumentModel doc;
		private readonly TypefaceCache typefaceCache;
		internal readonly PaginatorOptions options;
		private readonly IProgressTracker progressTracker;
		private readonly ListItemCollection listItems;
		private readonly ParagraphConverter paragraphConverter;

		/// <summary>
		/// Passed to every format conversion here and to ParagraphConverter.ConvertAndAdd, so all
		/// converted fonts go through one flyweight.
		/// </summary>
		private readonly SimpleFlyweight<exModel.Font> fonts =
			new SimpleFlyweight<exModel.Font>();

		private readonly NoteRenderingContext noteContext;

		/// <summary>
		/// True only while the entries of a TableOfEntries are being converted; it is handed to the
		/// paragraph converter.
		/// </summary>
		private bool isUnderToc;
		private bool isUnderHeaderFooter;
		/// <summary>
		/// Nesting depth of tables currently being converted; IsUnderFirstCell compares
		/// underFirstCellLevel against it.
		/// </summary>
		private int underTableLevel;
		private int underFirstCellLevel;
		/// <summary>
		/// Seeded in Convert and ConvertDrawing. A value of -1 stops all further block and section
		/// conversion, and a value below -1 makes Convert(Section) use the header built by
		/// CreateTrialHeader.
		/// </summary>
		private int paragraphCounter;
		private bool isTrialParaWritten;
		/// <summary>
		/// Only paragraphs converted while this is true decrement paragraphCounter. It is true for
		/// section bodies and table-of-entries entries and false for headers and footers.
		/// </summary>
		private bool decreaseParaCounter;
		private int drawingCounter;

		internal bool rasterizeVectorPictures;

		#endregion

		#region Constructors

		public DocumentConverter(DocumentModel doc, TypefaceCache typefaceCache, PaginatorOptions options,
			ListItemCollection listItems, IProgressTracker progressTracker, bool rasterizeVectorPictures)
		{
			if (doc == null)
				throw new ArgumentNullException("doc");

			this.doc = doc;
			this.typefaceCache = typefaceCache;
			// When no list items are supplied, they are computed from the document with a false
			// argument.
			this.listItems = listItems ?? doc.CalculateListItems(false);
			this.options = options;
			this.progressTracker = progressTracker;

			this.noteContext = new NoteRenderingContext();
			// ConvertBlocks and GetNextDrawingIndex are passed as callbacks, so blocks and
			// drawings the paragraph converter handles share this instance's counters and flags.
			paragraphConverter = new ParagraphConverter(this, this.typefaceCache, this.listItems, ConvertBlocks,
				GetNextDrawingIndex, options, noteContext, new SequentialFieldResolver(doc));

			DefaultParagraphStyle = doc.Styles.FindDefaultParagraphStyle();

			this.rasterizeVectorPictures = rasterizeVectorPictures;
		}

		#endregion

		#region Properties

		public ImageSourceMaxSizeCache<Stream> ImageMaxSizeCache { get; } =
			new ImageSourceMaxSizeCache<Stream>(null);

		public ParagraphStyle DefaultParagraphStyle { get; private set; }

		public List<exModel.Footnote> Footnotes { get; } = new List<exModel.Footnote>();

		public bool IsUnderTable
		{
			get { return underTableLevel > 0; }
		}

		public bool IsUnderFirstCell
		{
			// Also true outside any table, where both levels are zero.
			get { return underFirstCellLevel == underTableLevel; }
			// Each true must be paired with a later false, or the level stays out of step with
			// underTableLevel.
			internal set
			{
				if (value)
					++underFirstCellLevel;
				else
					--underFirstCellLevel;
			}
		}

		#endregion

		#region Methods

		/// <summary>
		/// Builds the document shell before seeding paragraphCounter. Blocks converted after that
		/// point, including hidden notes, are subject to the counter.
		/// </summary>
		public exModel.Document Convert()
		{
			exModel.Document exModelDoc = ConvertDocument();

			// A negative difference becomes int.MaxValue. If HashFactorC does not satisfy the
			// relation checked on the next line, the counter is set to 20 instead.
			paragraphCounter = doc.HashFactorA - doc.HashFactorB - 130;
			if (paragraphCounter < 0)
				paragraphCounter = int.MaxValue;
			if (doc.HashFactorC != doc.HashFactorA * 47 + doc.HashFactorB * 59)
				paragraphCounter = 20;

			// Both note counters start from the document-wide settings and are reset per section
			// only when that section restarts numbering.
			noteContext.FootnoteCounter = doc.Settings.Footnote.StartAt;
			noteContext.EndnoteCounter = doc.Settings.Endnote.StartAt;

			// Only Item1 of each hidden note value is converted; it goes into Footnotes ahead of
			// any section content.
			if (doc.Settings.Footnote.HiddenNotes != null)
				foreach (var note in doc.Settings.Footnote.HiddenNotes)
					Footnotes.Add(Convert(note.Value.Item1));

			exModel.Section exModelSection = null;

			foreach (var section in doc.Sections)
			{
				// Set to -1 when the limit is reached with the Stop action, so any remaining
				// sections are skipped.
				if (paragraphCounter == -1)
					break;

				noteContext.CurrentFootnoteSettings = section.FootnoteSettings;
				if (noteContext.CurrentFootnoteSettings.Numbering == NoteNumbering.RestartEachSection)
					noteContext.FootnoteCounter = noteContext.CurrentFootnoteSettings.StartAt;

				noteContext.CurrentEndnoteSettings = section.EndnoteSettings;
				if (noteContext.CurrentEndnoteSettings.Numbering == NoteNumbering.RestartEachSection)
					noteContext.EndnoteCounter = noteContext.CurrentEndnoteSettings.StartAt;

				exModelSection = Convert(section);

				// RemoveLastPageBreak runs first, so a trailing page break in the previous section
				// is removed whatever this section's start type is. A continuous start then
				// becomes next-page, so the section start carries the break instead.
				if (RemoveLastPageBreak(exModelDoc) && exModelSection.PageSetup.SectionStart == exModel.BreakType.Continuous)
					exModelSection.PageSetup.SectionStart = exModel.BreakType.BreakNextPage;

				// A continuous section whose orientation, width or height differs from the
				// previous section's page setup is forced onto a new page.
				if (exModelSection.PageSetup.SectionStart == exModel.BreakType.Continuous &&
					HasDifferentPage(exModelDoc, exModelSection.PageSetup))
					exModelSection.PageSetup.SectionStart = exModel.BreakType.BreakNextPage;

				if (exModelSection.PageSetup.SectionStart == exModel.BreakType.Continuous ||
					exModelSection.PageSetup.SectionStart == exModel.BreakType.BreakOddPage)
				{
					// For continuous or odd-page starts, an empty trailing paragraph of the
					// previous section is dropped.
					if (ShouldRemoveLastParagraph(exModelDoc))
						exModelDoc.Sections.Last.Elements.RemoveLast();
				}

				exModelDoc.Sections.Add(exModelSection);

				// End-of-section endnotes are flushed into this section; all others collect and
				// are appended to the last converted section after the loop.
				if (noteContext.HasEndnotes && noteContext.CurrentEndnoteSettings.Location == NoteLocation.EndOfSection)
					AddEndnotes(exModelSection);
			}

			if (noteContext.HasEndnotes)
				AddEndnotes(exModelSection);

			return exModelDoc;
		}

		public DrawingObject ConvertDrawing(RalsaLin.Office.Document.Drawing.DrawingElement drawing)
		{
			return paragraphConverter.ConvertDrawing(drawing);
		}

		public exModel.Document ConvertDrawing(RalsaLin.Office.Document.Drawing.DrawingElement drawing, out DrawingObject drawingObject)
		{
			// Wraps the single-argument overload so the drawing is placed inside a fresh
			// one-paragraph document.
			var tuple = ConvertDrawing(() => ConvertDrawing(drawing));
			drawingObject = tuple.Item2;
			return tuple.Item1;
		}

		public exModel.Document ConvertBarcodeField(Field field, out DrawingObject drawingObject)
		{
			// The barcode field becomes a drawing through the static ParagraphConverter.Convert
			// and then takes the same placement path.
			var tuple = ConvertDrawing(() => ParagraphConverter.Convert(field));
			drawingObject = tuple.Item2;
			return tuple.Item1;
		}

		public Tuple<exModel.Document, DrawingObject> ConvertDrawing(Func<DrawingObject> drawingObjectFactory)
		{
			exModel.Document exModelDoc = ConvertDocument();

			// Seeded the same way as in Convert, except that the check on HashFactorC uses a
			// different relation.
			paragraphCounter = doc.HashFactorA - doc.HashFactorB - 130;
			if (paragraphCounter < 0)
				paragraphCounter = int.MaxValue;
			if (doc.HashFactorC != doc.HashFactorA * 31 + doc.HashFactorB)
				paragraphCounter = 20;

			var exModelSection = new exModel.Section();
			exModelDoc.Sections.Add(exModelSection);

			var exModelParagraph = new exModel.Paragraph();
			exModelSection.Elements.Add(exModelParagraph);

			var drawingObject = drawingObjectFactory();

			// Rotation is cleared and the drawing is pinned at page left 0 and top 0, in front of
			// text with no padding, so it is rendered at the page origin.
			drawingObject.Transform.Rotation = 0;
			drawingObject.Location = new DrawingObjectLocation()
			{
				Left = 0,
				Top = 0,
				RelativeHorizontal = RelativeHorizontal.Page,
				RelativeVertical = RelativeVertical.Page,
				WrapStyle = WrapStyle.InFrontOfText,
				DistanceFromText = exModel.Padding.None
			};

			exModelParagraph.Elements.Add(drawingObject);

			return new Tuple<exModel.Document, DrawingObject>(exModelDoc, drawingObject);
		}

		private exModel.Document ConvertDocument()
		{
			// The default paragraph format is converted with null parents; its Font is then
			// overwritten by SetDefaultDocumentFont.
			exModel.Document exModelDoc = new exModel.Document()
			{
				DefaultFormat = doc.DefaultParagraphFormat.Convert(null, null, doc, false,
					fonts, this.typefaceCache.FallbackResolver),
				DecimalSeparator = doc.Settings.DecimalSeparator,
				DefaultTabStop = doc.Settings.DefaultTabStop,
				CompatibilityMode = doc.Settings.CompatibilityMode
			};

			exModel.DocumentProperties exDocProperties = exModelDoc.DocumentProperties;
			DocumentProperties properties = doc.DocumentProperties;
			Convert(properties, exDocProperties);
			exDocProperties.Language = doc.DefaultLanguage;
			exDocProperties.IsFullScreen = doc.ViewOptions.ViewType == ViewType.FullScreen;

			SetDefaultDocumentFont(exModelDoc);

			return exModelDoc;
		}

		/// <summary>
		/// Returns true only when the last section has more than one element and its last element
		/// is a paragraph that CanParagraphBeRemoved accepts. The paragraph is still kept when the
		/// element before it is a table.
		/// </summary>
		private static bool ShouldRemoveLastParagraph(exModel.Document document)
		{
			var last = document.Sections.Last;
			if (last != null && last.Elements.Count > 1)
			{
				var lastPara = last.Elements.Last as exModel.Paragraph;
				if (lastPara != null && CanParagraphBeRemoved(lastPara))
					return !(last.Elements[last.Elements.Count - 2] is exModel.Tables.Table);
			}

			return false;
		}

		/// <summary>
		/// An empty paragraph, or one holding only bookmark fields, returns true. A FieldEnd
		/// character is also skipped when it is the first element of a list paragraph; anything
		/// else returns false.
		/// </summary>
		private static bool CanParagraphBeRemoved(exModel.Paragraph paragraph)
		{
			foreach (var item in paragraph.Elements)
			{
				if (item is BookmarkField)
					continue;

				var character = item as Character;
				if (character != null)
				{
					// While detecting field end ignore list item space after page break.
					if (character.SymbolName == SpecialSymbol.FieldEnd &&
						item.Previous == null && paragraph.ListItem != null)
						continue;

					return false;
				}

				return false;
			}

			return true;
		}

		/// <summary>
		/// Removes the break only when the last element of the last section is a page break, and
		/// reports whether it did.
		/// </summary>
		private static bool RemoveLastPageBreak(exModel.Document document)
		{
			var last = document.Sections.Last;
			if (last == null)
				return false;

			var break_ = last.Elements.Last as Break;
			if (break_ == null || !break_.IsPageBreak)
				return false;

			last.Elements.RemoveLast();

			return true;
		}

		/// <summary>
		/// Compares only orientation, page width and page height; margins and other setup values
		/// are ignored.
		/// </summary>
		private bool HasDifferentPage(exModel.Document document, exModel.PageSetup pageSetup)
		{
			var last = document.Sections.Last;
			if (last == null)
				return false;

			exModel.PageSetup lastSetup = last.PageSetup;

			return pageSetup.LandscapeOrientation != lastSetup.LandscapeOrientation ||
				pageSetup.PageWidth != lastSetup.PageWidth ||
				pageSetup.PageHeight != lastSetup.PageHeight;
		}

		private static void Convert(DocumentProperties properties, exModel.DocumentProperties exDocProperties)
		{
			// The Application built-in property becomes Creator; every other built-in property is
			// stored under its enum name.
			foreach (var item in properties.BuiltIn)
			{
				if (item.Key == BuiltInDocumentProperty.Application)
					exDocProperties.Creator = item.Value;
				else
					exDocProperties.BuiltIn.Add(item.Key.ToString(), item.Value);
			}

			foreach (var item in properties.Custom)
			{
				// The custom key matches "Producer" case-insensitively; the value is stored as a
				// string.
				if (item.Key.Equals("Producer", StringComparison.OrdinalIgnoreCase))
					exDocProperties.Producer = item.Value.ToString();
				else
					exDocProperties.Custom.Add(item.Key, item.Value);
			}

			// When neither source supplied a value, Creator and Producer fall back to
			// ComponentInfo.Title.
			if (exDocProperties.Creator == null)
				exDocProperties.Creator = ComponentInfo.Title;
			if (exDocProperties.Producer == null)
				exDocProperties.Producer = ComponentInfo.Title;
		}

		private void SetDefaultDocumentFont(exModel.Document exDoc)
		{
			// The same converted ASCII font is assigned to both DefaultFont and
			// DefaultFormat.Font.
			exDoc.DefaultFormat.Font = exDoc.DefaultFont = doc.DefaultCharacterFormat.Convert(
				CharCategory.Ascii, fonts, typefaceCache.FallbackResolver);
		}

		private exModel.Section Convert(Section section)
		{
			exModel.Section exModelSection = new exModel.Section();

			// Body paragraphs count against paragraphCounter. The flag must be reset here because
			// header and footer conversion leaves it false.
			decreaseParaCounter = true;
			bool addParagraph = false;
			// An empty section gets a temporary paragraph so its converted element list is not
			// empty. The paragraph is removed from the source again afterwards.
			if (section.Blocks.Count <= 0)
			{
				section.Blocks.Add(new Paragraph(section.Parent));
				addParagraph = true;
			}

			ConvertBlocks(section.Blocks, exModelSection.Elements);

			if (addParagraph)
				section.Blocks.RemoveAt(0);

			bool hasFirst = false;
			bool hasEven = false;

			// In trial mode the trial header replaces all three header slots, so hasFirst and
			// hasEven both become true; footers are converted normally.
			var trialHeader = paragraphCounter < -1 ? CreateTrialHeader() : null;

			// hasFirst and hasEven accumulate over headers and then footers, so a first-page or
			// even-page header or footer on either side enables that page variant in the page
			// setup.
			Convert(
				trialHeader ?? section.HeadersFooters[HeaderFooterType.HeaderFirst],
				trialHeader ?? section.HeadersFooters[HeaderFooterType.HeaderEven],
				trialHeader ?? section.HeadersFooters[HeaderFooterType.HeaderDefault],
				exModelSection.Headers, ref hasFirst, ref hasEven);

			Convert(
				section.HeadersFooters[HeaderFooterType.FooterFirst],
				section.HeadersFooters[HeaderFooterType.FooterEven],
				section.HeadersFooters[HeaderFooterType.FooterDefault],
				exModelSection.Footers, ref hasFirst, ref hasEven);

			exModelSection.PageSetup = section.PageSetup.Convert(hasFirst, hasEven);

			if (paragraphCounter < -1 && !isTrialParaWritten)
				return new exModel.Section();

			return exModelSection;
		}

		/// <summary>
		/// The separator is inserted only once, before the first endnote. The count recorded is
		/// that of the elements the note content appends after the separator, the section's last
		/// elements, as the paragraph renderer reads it.
		/// </summary>
		private void AddEndnotes(exModel.Section section)
		{
			// True here means the separator has not been inserted yet.
			bool hasSeparator = true;
			int elementsBeforeNotes = section.Elements.Count;

			foreach (var item in noteContext.Endnotes)
			{
				if (hasSeparator)
				{
					External.Rendering.RendererUtilities.InsertNoteSeparator(section.Elements, true);
					hasSeparator = false;
					// Reset after the separator so the separator is not counted. For example, 12
					// elements after the separator and 17 after the notes give an
					// EndnoteElementsCount of 5; with no endnotes the count is 0.
					elementsBeforeNotes = section.Elements.Count;
				}

				// Each note's mark is made current before its blocks are converted.
				noteContext.CurrentNoteMark = item.Value;
				ConvertBlocks(item.Key.Blocks, section.Elements);
			}

			section.EndnoteElementsCount = section.Elements.Count - elementsBeforeNotes;
			// Cleared so a later AddEndnotes call does not repeat these notes.
			noteContext.Endnotes.Clear();
		}

		/// <summary>
		/// Sets isTrialParaWritten and returns a centred default header paragraph of bold red runs
		/// and blue underlined hyperlink runs. Each run gets its own cloned format object.
		/// </summary>
		private HeaderFooter CreateTrialHeader()
		{
			var warningFormat = new CharacterFormat
			{
				Bold = true,
				FontColor = Color.Red,
				Size = 12
			};
			var linkFormat = new CharacterFormat
			{
				FontColor = new Color(0, 0, 0xFF),
				UnderlineStyle = UnderlineType.Single,
				Size = 12
			};

			isTrialParaWritten = true;
			return new HeaderFooter(doc, HeaderFooterType.HeaderDefault, new Block[]
			{
				new Paragraph(doc, new Inline[]
					{
						new Run(doc, "This document was created using a ") { CharacterFormat = warningFormat },
						new Hyperlink(doc, "https://www.vendor.example/document/free-version", new []
						{
							new Run(doc, "Free version") { CharacterFormat = linkFormat }
						}),
						new Run(doc, " of GemBox.Document component.") { CharacterFormat = warningFormat.Clone() },new SpecialCharacter(doc, SpecialCharacterType.LineBreak),
						new Run(doc, "To remove this message ") { CharacterFormat = warningFormat.Clone() },
						new Hyperlink(doc, "https://www.vendor.example/document/pricelist", new []
						{
							new Run(doc, "purchase Professional version") { CharacterFormat = linkFormat.Clone() }
						}),
						new Run(doc, ".") { CharacterFormat = warningFormat.Clone() },
					})
				{ ParagraphFormat = new ParagraphFormat { Alignment = HorizontalAlignment.Center } }
			});
		}

		/// <summary>
		/// Watermarks are updated before conversion. Primary is always set, as an empty header or
		/// footer when missing, while FirstPage and EvenPage stay null when absent.
		/// </summary>
		private void Convert(HeaderFooter first, HeaderFooter even, HeaderFooter primary,
		                     exModel.HeadersFooters exHeadersFooters, ref bool hasFirst, ref bool hasEven)
		{
			hasFirst = hasFirst || first != null;
			hasEven = hasEven || even != null;

			first?.Watermark?.UpdateBeforeSave();
			even?.Watermark?.UpdateBeforeSave();
			primary?.Watermark?.UpdateBeforeSave();

			exHeadersFooters.Primary = primary != null ? Convert(primary) : new exModel.HeaderFooter();
			exHeadersFooters.FirstPage = first != null ? Convert(first) : null;
			exHeadersFooters.EvenPage = even != null ? Convert(even) : null;
		}

		private exModel.HeaderFooter Convert(HeaderFooter headerFooter)
		{
			var exHeaderFooter = new exModel.HeaderFooter();

			// Header and footer paragraphs are not counted. isUnderHeaderFooter makes
			// ConvertBlocks stop at the first paragraph with a page break before it.
			decreaseParaCounter = false;
			isUnderHeaderFooter = true;
			ConvertBlocks(headerFooter.Blocks, exHeaderFooter.Elements);
			isUnderHeaderFooter = false;

			return exHeaderFooter;
		}

		/// <summary>
		/// The loop index is passed by ref to ConvertAndAdd, which can therefore change the
		/// position the loop continues from.
		/// </summary>
		public void ConvertBlocks(IList<Block> blocks, DocumentElements blockElements)
		{
			for (int i = 0; i < blocks.Count; i++)
			{
				Block block = blocks[i];

				if (paragraphCounter == -1)
					return;

				switch (block.ElementType)
				{
					case ElementType.Paragraph:
						var paragraph = (Paragraph)block;

						// Moved-from paragraphs are skipped entirely when the revision options
						// hide them.
						if (paragraph.Revision?.RevisionType == RalsaLin.Office.Document.Tracking.RevisionType.MoveFrom &&
							doc.RevisionOptions.ShowMovedFrom == false)
							break;

						// Inside a header or footer, a page-break-before paragraph ends conversion
						// of the rest of this block list.
						if (isUnderHeaderFooter && paragraph.ParagraphFormat.PageBreakBefore)
							return;

						if (decreaseParaCounter)
						{
							// The counter is tested before it is decremented. Starting from 20,
							// paragraphs see 20 down to 1 and pass, and the 21st sees 0. Stop
							// leaves the counter at -1, ending every loop; ContinueAsTrial pushes
							// it to -2 for trial mode; any other action throws.
							if (paragraphCounter-- == 0)
							{
								switch (ComponentInfo.OnLimitReached(doc))
								{
									case FreeLimitReachedAction.Stop:
										return;
									case FreeLimitReachedAction.ContinueAsTrial:
										paragraphCounter--;
										break;
									default:
										throw new FreeLimitReachedException("Free version limitation has been exceeded (Free version is limited to 20 paragraphs). To control what happens when your application reaches free version limit use ComponentInfo.FreeLimitReached event.");
								}
							}
						}

						paragraphConverter.ConvertAndAdd(paragraph, blockElements, isUnderToc, fonts, ref i);
						// Progress is reported once per converted paragraph.
						progressTracker?.TasksCompleted(60);

						break;
					case ElementType.TableOfEntries:
						// Entries are converted into the same element list, and they count against
						// paragraphCounter even inside a header or footer.
						isUnderToc = true;
						decreaseParaCounter = true;
						ConvertBlocks(((TableOfEntries)block).Entries, blockElements);
						isUnderToc = false;
						break;
					case ElementType.Table:
						var table = (RalsaLin.Office.Document.Tables.Table)block;

						// A header or footer table whose first cell begins with a
						// page-break-before paragraph ends conversion of the list, just as the
						// paragraph case does.
						if (isUnderHeaderFooter)
						{
							var rows = table.Rows;

							if (rows.Count > 0)
							{
								var cells = rows[0].Cells;
								if (cells.Count > 0)
								{
									var cellBlocks = cells[0].Blocks;

									if (cellBlocks.Count > 0)
									{
										var firstBlock = cellBlocks[0] as Paragraph;
										if (firstBlock != null
											&& firstBlock.ParagraphFormat.PageBreakBefore)
											return;
									}
								}
							}
						}

						// Raised around the table conversion so nested tables see a level greater
						// than 1 and positioned handling applies only at level 1.
						underTableLevel++;
						var exdocTable = Convert(table);
						if (exdocTable != null)
							blockElements.Add(exdocTable);
						underTableLevel--;

						// Tables that are adjacent, or separated only by paragraphs with hidden
						// marks, get a near-zero-height paragraph with exact 0.01 line spacing.
						// The jump sends it through the paragraph case, so it is counted and
						// converted like any paragraph.
						if (ShouldInsertParagraphAfterTable(blocks, i))
						{
							block = new Paragraph(doc)
							{
								ParagraphFormat =
								{
									SpaceAfter = 0,
									SpaceBefore = 0,
									LineSpacing = 0.01,
									LineSpacingRule = LineSpacingRule.Exactly
								},
								ParentCollection = block.ParentCollection
							};
							goto case ElementType.Paragraph;
						}

						break;
					case ElementType.BlockContentControl:
						var blockContentControl = (RalsaLin.Office.Document.CustomMarkups.BlockContentControl)block;
						ConvertBlocks(blockContentControl.Blocks, blockElements);
						break;
					default:
						throw DocumentConverterHelper.NewNotSupportedException(block.ElementType);
				}
			}
		}

		/// <summary>
		/// Scans forward from the table. It returns true on reaching another table and false at the
		/// end or at any non-paragraph or visible-mark paragraph. For example, Table, hidden-mark
		/// paragraph, Table gives true, while Table, visible paragraph, Table gives false.
		/// </summary>
		private static bool ShouldInsertParagraphAfterTable(IList<Block> blocks, int index)
		{
			for (int i = index + 1; i < blocks.Count; i++)
			{
				var block = blocks[i];

				if (block.ElementType == ElementType.Table)
					return true;

				if (block.ElementType != ElementType.Paragraph ||
					!((Paragraph)block).CharacterFormatForParagraphMark.Hidden)
					break;
			}

			return false;
		}

		private exModel.DocumentElement Convert(RalsaLin.Office.Document.Tables.Table table)
		{
			var exTable = TableConverter.Convert(table, this);
			if (exTable == null)
				return null;

			TableFormat tableFormat = table.TableFormat;
			// Positioned tables become floating objects, each with the next drawing index, only at
			// the top level; nested positioned tables stay inline.
			if (!tableFormat.HasTablePositioning || underTableLevel != 1)
				return exTable;

			return DocumentConverterHelper.Convert((exModel.Tables.Table)exTable, tableFormat.Positioning, GetNextDrawingIndex());
		}

		#endregion

		/// <summary>
		/// Used for hidden notes: FormatBelowContent is set and the note type is copied.
		/// </summary>
		private exModel.Footnote Convert(Note note)
		{
			var exNote = new exModel.Footnote { FormatBelowContent = true, Type = note.Type };
			ConvertBlocks(note.Blocks, exNote.Elements);
			return exNote;
		}

		/// <summary>
		/// Pre-increment, so the first index handed out is 1 and indices are shared by drawings and
		/// positioned tables alike.
		/// </summary>
		private int GetNextDrawingIndex()
		{
			return ++drawingCounter;
		}
	}
}
