/*
 * Converts a stream of RTF tokens into document model elements: paragraphs, runs, tables, list
 * formats, pictures, shapes, fields, bookmarks and notes. Nearly every reader method builds an
 * RtfReaderIterator over the shared reader and format context, registers branches that test the
 * current token and call a sub-reader, then iterates. Parsing is therefore recursive descent
 * driven by token keys, and a sub-reader usually returns with the first token it does not own
 * still unread. Formatting read from control words accumulates in the shared RtfFormatContext,
 * which the inline context also receives. Finished blocks go into the collection currently open on
 * RtfBlockReadContext. Table reading tracks depth through a nesting counter and a stack of open
 * tables, which ReadBlocks, ReadParagraph, ReadParagraphFormat and ReadTable all consult.
 */
namespace RalsaLin.Document.Rtf
{
    using System;
    using System.Collections.Generic;
    using System.Globalization;
    using System.IO;
    using System.Linq;
    using System.Text;

    using RalsaLin.Document;
    using RalsaLin.Document.Drawing;
    using External.Fixed.Structure;
    using RalsaLin.Document.StyleImplementation;
    using BorderStyle = RalsaLin.Document.BorderStyle;
    using RalsaLin.Document.Tables;
    using RalsaLin.Document.Utility;

    /// <summary>
    /// Holds the read state shared by one pass over an RTF document: the token reader, the target
    /// document, the block, format and inline contexts, and the lookup tables filled from the RTF
    /// header. Derived strategies implement Read and use the protected helpers. All helpers advance
    /// the same reader, so they must be called in token order.
    /// </summary>
    internal abstract class RtfBlockReaderStrategyBase
    {
        #region Fields

        private readonly RtfReader reader;
        private readonly DocumentModel document;
        private readonly RtfLoadOptions loadOptions;

        /// <summary>
        /// The block and format contexts are created with the instance and handed to inlineContext
        /// in the constructor. Every reader method then reads and writes the same formatting state,
        /// so a format word read anywhere affects the next inline created.
        /// </summary>
        private readonly RtfBlockReadContext blockContext = new RtfBlockReadContext();
        private readonly RtfFormatContext formatContext = new RtfFormatContext();
        private readonly RtfInlineReadContext inlineContext;

        /// <summary>
        /// Lookup tables keyed by the number written after the RTF control word: font numbers from
        /// \pnf and font words, color indices for \cbpat, \brdrcf and similar, \s for paragraph
        /// styles, \cs for character styles, \ts for table styles and \ls for list instances. A
        /// missing key is never an error here: styles stay unchanged, fonts are not applied and
        /// colors become Color.Empty.
        /// </summary>
        private readonly Dictionary<int, RtfFontDefinition> fontTable = new Dictionary<int, RtfFontDefinition>();
        private readonly Dictionary<int, Color> colorTable = new Dictionary<int, Color>();
        private readonly Dictionary<int, ParagraphStyle> paragraphStyles = new Dictionary<int, ParagraphStyle>();
        private readonly Dictionary<int, CharacterStyle> characterStyles = new Dictionary<int, CharacterStyle>();
        private readonly Dictionary<int, TableStyle> tableStyles = new Dictionary<int, TableStyle>();
        private readonly Dictionary<int, ListStyle> listStyles = new Dictionary<int, ListStyle>();
        private readonly Dictionary<int, ListStyleInstance> listStyleInstances = new Dictionary<int, ListStyleInstance>();
        private readonly List<Picture> listPictures = new List<Picture>();

        /// <summary>
        /// Countdown lowered once per paragraph by ReadParagraph. The value -1 makes ReadParagraph
        /// pass stop to EndParagraph for every later paragraph, and makes ReadTable and
        /// CreateAndAddNewTableRow read tables and rows without adding them.
        /// </summary>
        private int paragraphCounter;

        /// <summary>
        /// Number of tables ReadTable is currently inside. It is raised and lowered together with
        /// tableStack. It is compared with formatContext.ParagraphNestingLevel, set from \intbl and
        /// \itap, to decide whether a token opens a deeper table, belongs to the current one, or
        /// ends it.
        /// </summary>
        private int tableNestingLevel;
        /// <summary>
        /// Innermost open table on top. ReadParagraphFormat peeks it so that table-style
        /// conditional keys set StyleOptions on the table being read.
        /// </summary>
        private readonly Stack<Table> tableStack = new Stack<Table>();
        #endregion

        #region Constructors

        /// <summary>
        /// Stores the reader, document and options and creates the inline context over the shared
        /// block and format contexts. The paragraph counter starts from two document values minus a
        /// fixed constant. A negative result is replaced by int.MaxValue: without this, a start of
        /// exactly -1 would stop every paragraph at once, and any other negative start would never
        /// hit the zero check in ReadParagraph.
        /// </summary>
        protected RtfBlockReaderStrategyBase(RtfReader reader, DocumentModel document, RtfLoadOptions loadOptions)
        {
            this.reader = reader;
            this.document = document;
            this.loadOptions = loadOptions;

            this.inlineContext = new RtfInlineReadContext(this.document, this.blockContext, this.formatContext);
            // -1 means no default font. ResetCharacterFormat looks the font up only when the index
            // is zero or more.
            this.DefaultFontIndex = -1;
            if ((this.paragraphCounter = (this.document.HashFactorA - this.document.HashFactorB - 130)) < 0)
            {
                this.paragraphCounter = int.MaxValue;
            }
        }


        #endregion

        #region Properties

        protected RtfReader Reader
        {
            get
            {
                return this.reader;
            }
        }

        protected DocumentModel Document
        {
            get
            {
                return this.document;
            }
        }

        protected RtfBlockReadContext BlockContext
        {
            get
            {
                return this.blockContext;
            }
        }

        protected RtfFormatContext FormatContext
        {
            get
            {
                return this.formatContext;
            }
        }

        protected BlockCollection Blocks
        {
            get
            {
                return this.blockContext.Blocks;
            }
        }

        protected Dictionary<int, RtfFontDefinition> FontTable
        {
            get
            {
                return this.fontTable;
            }
        }

        protected Dictionary<int, Color> ColorTable
        {
            get
            {
                return this.colorTable;
            }
        }

        protected Dictionary<int, ParagraphStyle> ParagraphStyles
        {
            get
            {
                return this.paragraphStyles;
            }
        }

        protected Dictionary<int, CharacterStyle> CharacterStyles
        {
            get
            {
                return this.characterStyles;
            }
        }

        protected Dictionary<int, TableStyle> TableStyles
        {
            get
            {
                return this.tableStyles;
            }
        }

        protected Dictionary<int, ListStyle> ListStyles
        {
            get
            {
                return this.listStyles;
            }
        }

        protected Dictionary<int, ListStyleInstance> ListStyleInstances
        {
            get
            {
                return this.listStyleInstances;
            }
        }

        protected List<Picture> ListPictures
        {
            get
            {
                return this.listPictures;
            }
        }
        #endregion

        /// <summary>
        /// Code page used by ReadTextValue and ReadGroupTextValue to decode \'hh bytes. ReadRun
        /// instead uses the code page of the current character set.
        /// </summary>
        protected int DefaultANSICodepage { get; set; }
        /// <summary>
        /// Font table index applied by ResetCharacterFormat. Negative values mean no default font.
        /// </summary>
        protected int DefaultFontIndex { get; set; }
        /// <summary>
        /// Culture id applied by ResetCharacterFormat. Values of zero or below leave Language
        /// untouched.
        /// </summary>
        protected int DefaultLanguageID { get; set; }

        #region Methods

        /// <summary>
        /// Entry point each concrete strategy implements, normally by reading the header tables and
        /// then calling ReadBlocks for the body.
        /// </summary>
        public abstract void Read();

        /// <summary>
        /// Hook for embedded control words the base class does not handle itself, such as header
        /// tables, headers and footers, document format and section format. The base version reacts
        /// only to paragraph format, and only when both the requested group and the current token
        /// are paragraph format words. For every other group it consumes nothing, so an override
        /// must read the token if the calling loop is to move on.
        /// </summary>
        protected virtual void ReadEmbeddedToken(RtfControlWordTypes type)
        {
            if (type == RtfControlWordTypes.ParagraphFormat
                    && RtfReaderHelper.CheckTokenControlWordType(this.Reader.CurrentToken, RtfControlWordTypes.ParagraphFormat))
            {
                this.ReadParagraphFormat(RtfIteratorFlowAction.Continue);
            }
        }

        /// <summary>
        /// Reads paragraphs and tables into a block collection until the container's terminator or
        /// another stop condition. With a blocksCreator, its collection is opened on blockContext
        /// for this call and closed at the end. With null, blocks are added to the collection
        /// already open, which is how table-of-entries field results add paragraphs to the
        /// surrounding container. blockContainerType selects the terminator through
        /// GetBlockContainerTypeCondition and is passed down to every paragraph and table read
        /// here.
        /// </summary>
        protected void ReadBlocks(Func<BlockCollection> blocksCreator, ElementType blockContainerType)
        {
            // Set from each ReadParagraph call and true only if the last paragraph ended with
            // \par. After the loop it decides whether a table cell gets a trailing empty
            // paragraph.
            bool breakAfterParToken = false;

            if (blocksCreator != null)
            {
                this.blockContext.BeginBlockContent(blocksCreator());
            }

            // One iterator per call. Nested calls create their own iterators over the same reader,
            // so when an inner loop breaks, this loop resumes at the first token the inner loop
            // left unread.
            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            // A \par control word here means no text came before it. ReadParagraph then meets its
            // own \par branch at once and produces an empty paragraph.
            iterator.AddConditionalBranch(this.GetTokenTypeAndKeyCondition(RtfTokenType.ControlWord, "par"), () =>
            {
                breakAfterParToken = this.ReadParagraph(blockContainerType);
            }, RtfIteratorFlowAction.Continue);

            // Paragraph format words between paragraphs update formatContext before the next
            // paragraph starts.
            this.AddParagraphFormatConditionalBranch(iterator);

            // \trowd with no table open starts a top-level table. The paragraph is marked as in a
            // table at nesting level 1 (tableNestingLevel + 1 with the level at 0) before
            // ReadTable takes over.
            iterator.AddConditionalBranch(() => this.reader.CurrentToken.Key == "trowd" && this.tableNestingLevel < 1, () =>
            {
                this.formatContext.IsPartOfTable = true;
                this.formatContext.ParagraphNestingLevel = this.tableNestingLevel + 1;
                this.ReadTable(blockContainerType);
            }, RtfIteratorFlowAction.Continue);

            // Inside a cell, where at least one table is open, \trowd is the definition of the
            // enclosing table's next row. This loop stops without consuming the token so the
            // enclosing ReadTable can read it.
            iterator.AddBreakBranch(() => this.reader.CurrentToken.Key == "trowd" && this.tableNestingLevel >= 1);

            // Content whose declared nesting level is deeper than the number of open tables starts
            // a nested table. For example, inside a level-1 cell, content after \itap2 leads to a
            // second ReadTable at depth 2. Braces are excluded so that group boundaries alone
            // never open a table.
            iterator.AddConditionalBranch(() => this.reader.CurrentToken.Type != RtfTokenType.GroupStart
                                             && this.reader.CurrentToken.Type != RtfTokenType.GroupEnd
                                             && this.formatContext.IsPartOfTable
                                             && this.tableNestingLevel < this.formatContext.ParagraphNestingLevel, () =>
            {
                this.ReadTable(blockContainerType);
            }, RtfIteratorFlowAction.Continue);

            // End of a cell. If the cell produced no blocks, an empty paragraph is created so a
            // cell always holds at least one block. The \cell token is consumed here and the loop
            // ends, which returns control to ReadTableCell.
            iterator.AddConditionalBranch(this.GetTokenKeyCondition("cell", "nestcell"), () =>
            {
                if (this.blockContext.Blocks.Count == 0)
                {
                    this.inlineContext.BeginParagraph();
                    this.inlineContext.EndParagraph();
                }

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Break);

            // The container's terminator ends the loop without consuming it: \sect for sections,
            // \datafield or \formfield for fields. Container types without a terminator never stop
            // here.
            iterator.AddBreakBranch(this.GetBlockContainerTypeCondition(blockContainerType));

            this.AddCharacterFormatConditionalBranch(iterator);

            // Text, pictures, fields and other inline tokens start a paragraph without a preceding
            // \par.
            iterator.AddConditionalBranch(this.GetInlineCondition(), () => { breakAfterParToken = this.ReadParagraph(blockContainerType); }, RtfIteratorFlowAction.Continue);

            this.AddEmbeddedHeaderTablesConditionalBranch(iterator);
            this.AddEmbeddedHeadersAndFootersConditionalBranch(iterator);
            this.AddEmbeddedDocumentFormatConditionalBranch(iterator);
            this.AddEmbeddedSectionFormatConditionalBranch(iterator);

            // Shape control words not matched by the inline condition are skipped.
            iterator.AddSkipBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.Shapes));

            iterator.Iterate();

            // Space characters the reader still holds when the loop ends are kept as a final
            // paragraph of their own, so trailing whitespace is not lost.
            if (this.reader.HasSpaceCharacters)
            {
                this.inlineContext.BeginParagraph();

                this.CreateSpaceCharactersInline();

                this.inlineContext.EndParagraph();
            }
            else if (blockContainerType == ElementType.TableCell && breakAfterParToken)
            {
                this.inlineContext.BeginParagraph();
                this.inlineContext.EndParagraph();
            }

            // Closes only the collection this call opened. With a null creator, the caller's
            // collection stays open.
            if (blocksCreator != null)
            {
                this.blockContext.EndBlockContent();
            }
        }

        /// <summary>
        /// Reads one paragraph. The paragraph is opened on the inline context, and inlines and
        /// format words are read until \par, the container terminator, \trowd, or a drop out of the
        /// current table level. The paragraph is then closed. Returns true only when \par ended it,
        /// which ReadBlocks needs for its trailing-paragraph rule in cells.
        /// </summary>
        private bool ReadParagraph(ElementType blockContainerType)
        {
            bool breakAfterParToken = false;
            bool stop = false;

            this.inlineContext.BeginParagraph();

            // A counter already at -1 means an earlier limit check chose Stop. Every later
            // paragraph is still read but is closed with stop set.
            if (this.paragraphCounter == -1)
            {
                stop = true;
            }
            else if (this.paragraphCounter-- == 0)
            {
                switch (ComponentInfo.OnLimitReached(this.document))
                {
                    case FreeLimitReachedAction.Stop:
                        stop = true;
                        break;
                    case FreeLimitReachedAction.ContinueAsTrial:
                        this.paragraphCounter--;
                        this.inlineContext.StartTrial();
                        break;
                    default:
                        throw new FreeLimitReachedException("Free version limitation has been exceeded (Free version is limited to 20 paragraphs). To control what happens when your application reaches free version limit use ComponentInfo.FreeLimitReached event.");
                }
            }

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            // The ending \par flushes pending spaces into the paragraph, is consumed, and marks
            // the paragraph as explicitly terminated.
            iterator.AddConditionalBranch(this.GetTokenTypeAndKeyCondition(RtfTokenType.ControlWord, "par"), () =>
            {
                this.CreateSpaceCharactersInline();

                breakAfterParToken = true;

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Break);

            // The container terminator ends the paragraph without being consumed, so ReadBlocks
            // sees it next and stops too.
            iterator.AddBreakBranch(this.GetBlockContainerTypeCondition(blockContainerType));

            // A new row definition, or the paragraph's nesting level rising above the open tables,
            // ends the paragraph with the token left for ReadBlocks or ReadTable.
            iterator.AddBreakBranch(this.GetTokenKeyCondition("trowd"));
            iterator.AddBreakBranch(() => this.formatContext.IsPartOfTable && this.tableNestingLevel < this.formatContext.ParagraphNestingLevel);

            // Embedded document, section and header or footer words are passed to
            // ReadEmbeddedToken, so derived strategies can handle them in the middle of a
            // paragraph.
            this.AddEmbeddedDocumentFormatConditionalBranch(iterator);
            this.AddEmbeddedSectionFormatConditionalBranch(iterator);
            this.AddEmbeddedHeadersAndFootersConditionalBranch(iterator);
            this.AddParagraphFormatConditionalBranch(iterator);

            this.AddCharacterFormatConditionalBranch(iterator);

            // Inline content is read in chunks by ReadInlines, which stops at format and structure
            // tokens and lets this loop handle them before reading the next chunk.
            iterator.AddConditionalBranch(this.GetInlineCondition(), () => { this.ReadInlines(blockContainerType); }, RtfIteratorFlowAction.Continue);

            iterator.Iterate();

            this.inlineContext.EndParagraph(stop);

            return breakAfterParToken;
        }

        /// <summary>
        /// Applies a run of paragraph-level control words to formatContext. flowAction is the flow
        /// of each handled branch. With Continue it keeps reading consecutive format words. With
        /// Break, as ReadTable passes it, it returns after the first handled word so ReadTable
        /// re-checks its own break conditions between words. shadingValue is local, so \shading
        /// only affects a \cbpat later in the same run.
        /// </summary>
        protected void ReadParagraphFormat(RtfIteratorFlowAction flowAction)
        {
            int shadingValue = 0;

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            // \par ends the format run unconsumed, leaving it to the paragraph reader.
            iterator.AddBreakBranch(this.GetTokenKeyCondition("par"));
            this.AddEmbeddedSectionFormatConditionalBranch(iterator);
            // \pard restores default paragraph and list formatting and takes the paragraph out of
            // any table at nesting level 1. A following \intbl or \itap marks it as in a table
            // again.
            iterator.AddConditionalBranch(this.GetTokenKeyCondition("pard"), () =>
            {
                this.ResetParagraphFormat();
                this.ResetListFormat();

                this.formatContext.IsPartOfTable = false;
                this.formatContext.ParagraphNestingLevel = 1;
                this.reader.ReadToken();
            }, flowAction);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("plain"), () =>
            {
                this.ResetCharacterFormat();
                this.reader.ReadToken();
            }, flowAction);

            // \s selects a paragraph style by number. Unknown numbers leave the current style
            // unchanged, and a missing number looks up style 0.
            iterator.AddConditionalBranch(this.GetTokenKeyCondition("s"), () =>
            {
                int index = this.reader.CurrentToken.NumericParameter.GetValueOrDefault();
                ParagraphStyle style;
                if (this.paragraphStyles.TryGetValue(index, out style))
                {
                    this.formatContext.ParagraphFormat.Style = style;
                }

                this.reader.ReadToken();
            }, flowAction);

            // \intbl marks the paragraph as in a table. When no group follows, the nesting level
            // is reset to 1. When a group follows, any level already set, for example by \itap, is
            // kept.
            iterator.AddConditionalBranch(this.GetTokenKeyCondition("intbl"), () =>
            {
                this.formatContext.IsPartOfTable = true;
                this.reader.ReadToken();

                if (this.reader.CurrentToken.Type != RtfTokenType.GroupStart)
                {
                    this.formatContext.ParagraphNestingLevel = 1;
                }
            }, flowAction);

            // \itap sets the nesting level directly and defaults to 1 when it has no number.
            // ReadBlocks, ReadParagraph, ReadTable and ReadTableCell compare this value with
            // tableNestingLevel.
            iterator.AddConditionalBranch(this.GetTokenKeyCondition("itap"), () =>
            {
                this.formatContext.ParagraphNestingLevel = this.reader.CurrentToken.NumericParameter ?? 1;
                this.reader.ReadToken();
            }, flowAction);

            // Table-style conditional keys set the matching StyleOptions flag on the innermost
            // open table. Outside a table they are consumed and ignored. Odd and even banding both
            // map to the same banded-rows or banded-columns flag.
            iterator.AddConditionalBranch(() => RtfReaderHelper.IsTableStyleConditionalFormatKey(this.reader.CurrentToken.Key), () =>
            {
                if (this.tableStack.Count > 0)
                {
                    TableFormat format = this.tableStack.Peek().TableFormat;

                    switch (RtfConvert.ToTableStyleFormatType(this.reader.CurrentToken.Key))
                    {
                        case TableStyleFormatType.FirstRow:
                            format.StyleOptions |= TableStyleOptions.FirstRow;
                            break;
                        case TableStyleFormatType.LastRow:
                            format.StyleOptions |= TableStyleOptions.LastRow;
                            break;
                        case TableStyleFormatType.FirstColumn:
                            format.StyleOptions |= TableStyleOptions.FirstColumn;
                            break;
                        case TableStyleFormatType.LastColumn:
                            format.StyleOptions |= TableStyleOptions.LastColumn;
                            break;
                        case TableStyleFormatType.OddBandedRows:
                        case TableStyleFormatType.EvenBandedRows:
                            format.StyleOptions |= TableStyleOptions.BandedRows;
                            break;
                        case TableStyleFormatType.OddBandedColumns:
                        case TableStyleFormatType.EvenBandedColumns:
                            format.StyleOptions |= TableStyleOptions.BandedColumns;
                            break;
                    }
                }

                this.reader.ReadToken();
            }, flowAction);

            // \shading is in hundredths of a percent (0 to 10000) and is kept for a \cbpat later
            // in this run. A \shading without a number leaves the earlier value.
            iterator.AddConditionalBranch(this.GetTokenKeyCondition("shading"), () =>
            {
                if (this.reader.CurrentToken.NumericParameter.HasValue)
                {
                    shadingValue = this.reader.CurrentToken.NumericParameter.Value;
                }

                this.reader.ReadToken();
            }, flowAction);

            // \cbpat darkens the background color by the remembered shading. For example,
            // \shading2500 followed by a color with R = 200 gives a density of 0.75 and R = 150.
            // Without an earlier \shading the density is 1 and the color is used as is.
            iterator.AddConditionalBranch(this.GetTokenKeyCondition("cbpat"), () =>
            {
                if (this.reader.CurrentToken.NumericParameter.HasValue)
                {
                    double shadingDensity = 1 - shadingValue / 10000d; // 0..10000 where 10000 is fully shaded (for each div by 100 it equals 1%)
                    Color backgroundColor = this.GetColorFromTable(this.reader.CurrentToken.NumericParameter.Value);
                    this.formatContext.ParagraphFormat.BackgroundColor = new Color((byte)(backgroundColor.R * shadingDensity), (byte)(backgroundColor.G * shadingDensity), (byte)(backgroundColor.B * shadingDensity));
                }

                this.reader.ReadToken();
            }, flowAction);

            // Remaining simple paragraph words are handled by RtfReaderHelper, which receives
            // GetColorFromTable for color-valued words.
            iterator.AddConditionalBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.ParagraphTextFormat), () =>
            {
                RtfReaderHelper.ReadParagraphFormat(this.reader.CurrentToken, this.formatContext.ParagraphFormat, this.GetColorFromTable);
                this.reader.ReadToken();
            }, flowAction);

            // Border, tab and list words each start a sub-loop that consumes a run of related
            // words before control returns here.
            iterator.AddConditionalBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.ParagraphBorders), () => this.ReadParagraphBorders(), flowAction);

            iterator.AddConditionalBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.ParagraphTabs), () => this.ReadParagraphTabs(), flowAction);

            iterator.AddConditionalBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.BulletsAndNumbering), () => this.ReadBulletsAndNumbering(), flowAction);

            iterator.AddSkipBranch(() => RtfReaderHelper.IsTableStyleConditionalFormatKey(this.Reader.CurrentToken.Key));

            // A ';' separator ends the format run, and so does any token not matched above.
            iterator.AddBreakBranch(this.GetTokenTypeCondition(RtfTokenType.Separator));

            iterator.AddUnconditionalBreakBranch();

            iterator.Iterate();
        }

        /// <summary>
        /// Implements \pard. Direct formatting and the style are cleared, then explicit defaults
        /// are written: left alignment, body-text outline level, zero indents and spacing, single
        /// line spacing (1 with the Multiple rule), no keep or page-break options, widow control
        /// on, left-to-right.
        /// </summary>
        protected void ResetParagraphFormat()
        {
            ParagraphFormat format = this.formatContext.ParagraphFormat;

            format.ClearFormatting();
            format.Style = null;

            if (format.Alignment != HorizontalAlignment.Left)
            {
                format.Alignment = HorizontalAlignment.Left;
            }

            format.OutlineLevel = OutlineLevel.BodyText;
            format.LeftIndentationInternal = 0;
            format.RightIndentation = 0;
            format.SpecialIndentationInternal = 0;
            format.MirrorIndents = false;

            format.SpaceBefore = 0;
            format.SpaceAfter = 0;
            format.LineSpacing = 1;
            format.LineSpacingRule = LineSpacingRule.Multiple;
            format.NoSpaceBetweenParagraphsOfSameStyle = false;

            format.KeepWithNext = false;
            format.KeepLinesTogether = false;
            format.PageBreakBefore = false;
            format.WidowControl = true;

            format.RightToLeft = false;
        }

        /// <summary>
        /// Reads a sequence of paragraph border definitions. A side key is consumed and the border
        /// words after it, read by ReadBorder, are set on that side. Other paragraph border words
        /// are consumed together with a following border definition that is read and discarded.
        /// </summary>
        private void ReadParagraphBorders()
        {
            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            iterator.AddConditionalBranch(() => RtfReaderHelper.IsParagraphBorderKey(this.reader.CurrentToken.Key), () =>
            {
                SingleBorderType type = RtfConvert.ToParagraphSingleBorderType(this.reader.CurrentToken.Key);

                this.reader.ReadToken();
                this.formatContext.ParagraphFormat.Borders.SetBorder(type, this.ReadBorder());
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.ParagraphBorders), () =>
            {
                this.reader.ReadToken();
                this.ReadBorder();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddUnconditionalBreakBranch();

            iterator.Iterate();
        }

        /// <summary>
        /// Dispatches list-table words (\ls, \ilvl) and old-style \pn numbering groups. A \pn
        /// result replaces the level and instance of the list format only when
        /// ReadParagraphNumbering built one, so a \pn group that also names \ls leaves the \ls
        /// choice in place.
        /// </summary>
        private void ReadBulletsAndNumbering()
        {
            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            iterator.AddConditionalBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.ParagraphLists), () => this.ReadParagraphLists(), RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.ParagraphNumbering), () =>
            {
                ListFormat listFormat = this.ReadParagraphNumbering();
                if (listFormat != null)
                {
                    this.formatContext.ListFormat.ListLevelNumber = listFormat.ListLevelNumber;
                    this.formatContext.ListFormat.StyleInstance = listFormat.StyleInstance;
                }
            }, RtfIteratorFlowAction.Continue);

            iterator.AddUnconditionalBreakBranch();

            iterator.Iterate();
        }

        /// <summary>
        /// Resolves \ls to a list style instance and \ilvl to a level. The level is applied after
        /// the loop and only when an instance was found, so \ilvl may come before or after \ls, and
        /// \ilvl without a valid \ls is ignored.
        /// </summary>
        private void ReadParagraphLists()
        {
            bool listStyleFound = false;
            int listLevelNumber = -1;

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("ls"), () =>
            {
                int listIndex = this.reader.CurrentToken.NumericParameter.GetValueOrDefault();
                ListStyleInstance listInstance;
                if (this.listStyleInstances.TryGetValue(listIndex, out listInstance) && listInstance != null)
                {
                    this.formatContext.ListFormat.StyleInstance = listInstance;
                    listStyleFound = true;
                }

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("ilvl"), () =>
            {
                listLevelNumber = this.reader.CurrentToken.NumericParameter.GetValueOrDefault();
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddUnconditionalBreakBranch();

            iterator.Iterate();

            // A level is applied only together with a resolved instance. An \ls that was not found
            // leaves both the old instance and the old level in place.
            if (listStyleFound && listLevelNumber >= 0)
            {
                this.formatContext.ListFormat.ListLevelNumber = listLevelNumber;
            }
        }

        /// <summary>
        /// Reads a \pn group that describes numbering inline in the paragraph. Its words are
        /// collected into locals and turned into a ListFormat at the closing brace. An instance
        /// that matches level, style and start value is reused when the inline context has one;
        /// otherwise a new ListStyle is built from a template. If the group contains \ls, null is
        /// returned so the list-table reference stays in effect.
        /// </summary>
        private ListFormat ReadParagraphNumbering()
        {
            ListFormat listFormat = null;

            // Defaults when the group omits a word: level 0, bullet style, no start value, no text
            // before or after the number.
            int listLevelNumber = 0;
            NumberStyle numberStyle = NumberStyle.Bullet;
            int? startAtNumber = null;
            HorizontalAlignment alignment = HorizontalAlignment.Left;
            bool hasListTable = false;
            string numberFormatBefore = null;
            string numberFormatAfter = null;

            // Verifies that the group opens with \pn and consumes that word.
            this.CheckFirstTokenInGroup("pn", "List format", "pn");

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            // Only \pnlvl carries a level number. \pnlvlbody and \pnlvlblt are consumed and leave
            // the level at 0.
            iterator.AddConditionalBranch(this.GetTokenKeyCondition("pnlvl", "pnlvlbody", "pnlvlblt"), () =>
            {
                if (this.reader.CurrentToken.Key == "pnlvl")
                {
                    listLevelNumber = this.reader.CurrentToken.NumericParameter.GetValueOrDefault();
                }

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("pndec", "pnucltr", "pnlcltr", "pnucrm", "pnlcrm"), () =>
            {
                numberStyle = RtfConvert.ToNumberStyle(this.reader.CurrentToken.Key);

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("pnstart"), () =>
            {
                startAtNumber = this.reader.CurrentToken.NumericParameter.GetValueOrDefault();

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            // \pntxtb and \pntxta introduce a group whose text, read up to its closing brace, goes
            // before or after the number.
            iterator.AddConditionalBranch(this.GetTokenKeyCondition("pntxtb"), () =>
            {
                this.reader.ReadToken();
                numberFormatBefore = this.ReadGroupTextValue();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("pntxta"), () =>
            {
                this.reader.ReadToken();
                numberFormatAfter = this.ReadGroupTextValue();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("pnqc", "pnql", "pnqr"), () =>
            {
                alignment = RtfConvert.ToParagraphNumberingHorizontalAlignment(this.reader.CurrentToken.Key);

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            // Character formatting for the number is written into the shared
            // formatContext.CharacterFormat, which is cloned into the level format at the closing
            // brace.
            iterator.AddConditionalBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.ParagraphNumberingCharacterFormat), () =>
            {
                this.ReadParagraphNumberingCharacterFormat(this.formatContext.CharacterFormat);
            }, RtfIteratorFlowAction.Continue);

            iterator.AddGroupEndBranch(() =>
            {
                if (!hasListTable)
                {
                    // A missing start value is passed as 0 when asking for an existing instance.
                    ListStyleInstance listStyleInstance = this.inlineContext.GetListStyleInstance(listLevelNumber, numberStyle, startAtNumber.GetValueOrDefault());
                    if (listStyleInstance == null)
                    {
                        ListStyle listStyle = new ListStyle(ConvertToListTemplateType(numberStyle));

                        // The template gets the level selected by \pnlvl customised, and only that
                        // level.
                        ListLevelFormat format = listStyle.ListLevelFormats[listLevelNumber];
                        if (startAtNumber != null)
                        {
                            format.StartAt = startAtNumber.Value;
                        }

                        // Cloned so that later changes to the shared character format do not alter
                        // the list level.
                        format.CharacterFormat = this.formatContext.CharacterFormat.Clone();

                        // A custom number format is built only when \pntxtb or \pntxta gave
                        // non-empty text; otherwise the template's own format stays.
                        if (!string.IsNullOrEmpty(numberFormatBefore) || !string.IsNullOrEmpty(numberFormatAfter))
                        {
                            format.NumberFormat = CreateListNumberFormat(numberFormatBefore, numberFormatAfter, listLevelNumber, numberStyle);
                        }

                        listStyleInstance = new ListStyleInstance(listStyle);
                    }

                    listFormat = new ListFormat() { ListLevelNumber = listLevelNumber, StyleInstance = listStyleInstance };
                }

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Break);

            // \ls inside a \pn group means a list table describes the list, which suppresses the
            // ListFormat built at the closing brace.
            iterator.AddConditionalBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.ParagraphLists), () =>
            {
                if (this.reader.CurrentToken.Key == "ls")
                {
                    hasListTable = true;
                }

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddSkipBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.ParagraphNumbering));
            iterator.Iterate();

            return listFormat;
        }

        /// <summary>
        /// Builds the level text. For bullet or no-number styles, the before and after texts are
        /// joined. For other styles, a placeholder with the one-based level sits between them. For
        /// example, "(" before, ")" after, level 0 and decimal give "(%1)". Null texts count as
        /// empty.
        /// </summary>
        private static string CreateListNumberFormat(string numberFormatBefore, string numberFormatAfter, int listLevelNumber, NumberStyle numberStyle)
        {
            if (numberFormatBefore == null)
            {
                numberFormatBefore = string.Empty;
            }

            if (numberFormatAfter == null)
            {
                numberFormatAfter = string.Empty;
            }

            return numberStyle == NumberStyle.None || numberStyle == NumberStyle.Bullet ?
                numberFormatBefore + numberFormatAfter :
                string.Format("{0}%{1}{2}", numberFormatBefore, listLevelNumber + 1, numberFormatAfter);
        }

        /// <summary>
        /// Maps a numbering style to the list template created for \pn groups. Styles other than
        /// the six listed throw NotSupportedException.
        /// </summary>
        private static ListTemplateType ConvertToListTemplateType(NumberStyle numberStyle)
        {
            switch (numberStyle)
            {
                case NumberStyle.Bullet:
                    return ListTemplateType.Bullet;
                case NumberStyle.Decimal:
                    return ListTemplateType.NumberWithDot;
                case NumberStyle.UpperRoman:
                    return ListTemplateType.UpperRomanNumberWithDot;
                case NumberStyle.LowerRoman:
                    return ListTemplateType.LowerRomanNumberWithDot;
                case NumberStyle.UpperLetter:
                    return ListTemplateType.UpperLetterWithDot;
                case NumberStyle.LowerLetter:
                    return ListTemplateType.LowerLetterWithDot;
                default:
                    throw new NotSupportedException();
            }
        }

        /// <summary>
        /// Reads \pn character words into the given format. \pnf sets the font name and also
        /// switches formatContext.CharSet to that font's character set when the number is in the
        /// font table. On-off words treat a missing number as on and zero or less as off, so \pnb0
        /// clears bold. \pnfs is in half-points.
        /// </summary>
        private void ReadParagraphNumberingCharacterFormat(CharacterFormat characterFormat)
        {
            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("pnf"), () =>
            {
                RtfFontDefinition fontDefinition;
                if (this.TryGetFontDefinitionFromTable(this.reader.CurrentToken.NumericParameter.GetValueOrDefault(), out fontDefinition))
                {
                    characterFormat.FontName = fontDefinition.FontName;
                    this.formatContext.CharSet = fontDefinition.CharSet;
                }

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("pnfs"), () =>
            {
                if (this.reader.CurrentToken.NumericParameter.HasValue)
                {
                    characterFormat.Size = RtfUtilities.FromRtfUnit(this.reader.CurrentToken.NumericParameter.Value, RtfUnit.HalfPts);
                }

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("pncf"), () =>
            {
                if (this.reader.CurrentToken.NumericParameter.HasValue)
                {
                    characterFormat.FontColor = this.GetColorFromTable(this.reader.CurrentToken.NumericParameter.Value);
                }

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("pnb"), () =>
            {
                characterFormat.Bold = (this.reader.CurrentToken.NumericParameter ?? 1) > 0;
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("pni"), () =>
            {
                characterFormat.Italic = (this.reader.CurrentToken.NumericParameter ?? 1) > 0;
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("pncaps"), () =>
            {
                characterFormat.AllCaps = (this.reader.CurrentToken.NumericParameter ?? 1) > 0;
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("pnscaps"), () =>
            {
                characterFormat.SmallCaps = (this.reader.CurrentToken.NumericParameter ?? 1) > 0;
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("pnstrike"), () =>
            {
                characterFormat.Strikethrough = (this.reader.CurrentToken.NumericParameter ?? 1) > 0;
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.ParagraphNumberingUnderlineStyle), () =>
            {
                characterFormat.UnderlineStyle = RtfConvert.ToParagraphNumberingUnderlineType(this.reader.CurrentToken.Key);

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddSkipBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.ParagraphNumberingCharacterFormat));
            iterator.AddUnconditionalBreakBranch();

            iterator.Iterate();
        }

        /// <summary>
        /// Replaces the list format with a new object instead of clearing it, so a ListFormat
        /// already handed to a paragraph keeps its values.
        /// </summary>
        protected void ResetListFormat()
        {
            this.formatContext.ListFormat = new ListFormat();
        }

        /// <summary>
        /// Reads consecutive rows into a new table until the table ends: \sect, \par outside a
        /// table, a row marked \lastrow, \trowd at deeper nesting, or content whose nesting level
        /// belongs to an outer table. The nesting counter and the table stack are raised for the
        /// duration and lowered at the end, so nested calls see the right depth. After merging is
        /// processed, the table is added to the open block collection unless the paragraph counter
        /// is at -1.
        /// </summary>
        private void ReadTable(ElementType blockContainerType)
        {
            Table table = new Table(this.document, false);
            table.TableFormat.AutomaticallyResizeToFitContents = false;

            // Captured once at the start, so a limit reached while the table is read does not
            // remove the table; rows are checked separately in CreateAndAddNewTableRow.
            bool indent = this.paragraphCounter == -1;

            bool lastRow = false;

            this.tableNestingLevel++;
            this.tableStack.Push(table);

            // Cell definitions of the latest row definition. They are shared across rows, so a row
            // without its own \trowd reuses the previous definitions, and ReadTableRow clears them
            // when a new definition arrives.
            var tableCellFormats = new List<TableCellFormat>();
            var cellMergeTypes = new List<RtfTableVerticalMergeType>();

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            // \sect always ends the table, leaving the token for the section reader.
            iterator.AddBreakBranch(this.GetTokenKeyCondition("sect"));
            iterator.AddBreakBranch(() => { return this.reader.CurrentToken.Key == "par" && !this.formatContext.IsPartOfTable; });
            // Row starts. Either \trowd at top-level nesting, or \par while the paragraph is still
            // marked as in a table, so content continues with the current cell definitions.
            iterator.AddConditionalBranch(() => this.reader.CurrentToken.Key == "trowd" && this.tableNestingLevel <= 1 || this.reader.CurrentToken.Key == "par" && this.formatContext.IsPartOfTable,
                                                                          () => this.CreateAndAddNewTableRow(table, blockContainerType, tableCellFormats, cellMergeTypes, out lastRow), RtfIteratorFlowAction.Continue);
            // Embedded section format words are passed to ReadEmbeddedToken, which derived
            // strategies can override.
            this.AddEmbeddedSectionFormatConditionalBranch(iterator);
            // Paragraph format words are read with Break so each word is followed by a fresh check
            // of this table's break conditions. For example, after \pard clears the in-table mark,
            // the next content token ends the table.
            this.AddParagraphFormatConditionalBranch(iterator, RtfIteratorFlowAction.Break);

            this.AddCharacterFormatConditionalBranch(iterator);

            // lastRow is set by the last row read, from its \lastrow word.
            iterator.AddBreakBranch(() => lastRow);
            // \trowd when nested belongs to an outer table and ends this one.
            iterator.AddBreakBranch(() => this.reader.CurrentToken.Key == "trowd" && this.tableNestingLevel > 1);
            // Any token other than a brace ends the table when the paragraph is no longer in a
            // table, or when its nesting level is shallower than this table. For example, while a
            // level-2 table is read, content after \itap1 returns to the level-1 table.
            iterator.AddBreakBranch(() => this.reader.CurrentToken.Type != RtfTokenType.GroupStart && this.reader.CurrentToken.Type != RtfTokenType.GroupEnd
                                          && (!this.formatContext.IsPartOfTable || this.formatContext.ParagraphNestingLevel < this.tableNestingLevel));
            // \page between rows is dropped.
            iterator.AddSkipBranch(() => this.reader.CurrentToken.Key == "page");

            // A cell end or inline content also starts a row read, which covers rows whose content
            // comes before any further definition words.
            iterator.AddConditionalBranch(() => this.reader.CurrentToken.Key == "cell" || this.reader.CurrentToken.Key == "nestcell" || RtfReaderHelper.CheckTokenIsInlineElement(this.reader.CurrentToken),
                                                                          () => this.CreateAndAddNewTableRow(table, blockContainerType, tableCellFormats, cellMergeTypes, out lastRow), RtfIteratorFlowAction.Continue);

            // \nesttableprops starts a nested row definition. ReadTableRow consumes the word and
            // reads the row format after it.
            iterator.AddConditionalBranch(this.GetTokenKeyCondition("nesttableprops"), () => this.CreateAndAddNewTableRow(table, blockContainerType, tableCellFormats, cellMergeTypes, out lastRow), RtfIteratorFlowAction.Continue);

            iterator.AddSkipBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.TableDefinitions));

            iterator.Iterate();

            // Cell RowSpan values set by ReadTableRow are passed through
            // RtfTableHelper.FixTableCellMerging once all rows are present.
            RtfTableHelper.FixTableCellMerging(table);

            if (!indent)
            {
                this.Blocks.Add(table);
            }

            this.tableNestingLevel--;
            this.tableStack.Pop();
        }

        /// <summary>
        /// Reads one row and appends it unless the paragraph counter is at -1. The row is read
        /// either way so its tokens are consumed.
        /// </summary>
        private void CreateAndAddNewTableRow(Table table, ElementType blockContainerType, List<TableCellFormat> tableCellFormats, List<RtfTableVerticalMergeType> cellMergeTypes, out bool lastRow)
        {
            bool indent = this.paragraphCounter == -1;

            TableRow row = this.ReadTableRow(blockContainerType, table.TableFormat, tableCellFormats, cellMergeTypes, out lastRow);

            if (!indent)
            {
                table.Rows.Add(row);
            }
        }

        /// <summary>
        /// Reads one row: cell content, row definition, cell definitions and table format words,
        /// until \row or \nestrow or the container terminator. Cells are collected in cellList and
        /// receive formats only after the loop, so definitions read anywhere in the row apply to
        /// all its cells. tableCellFormats and cellMergeTypes belong to the caller and persist
        /// between rows. lastRow reports a \lastrow seen in the row definition.
        /// </summary>
        private TableRow ReadTableRow(ElementType blockContainerType, TableFormat tableFormat, List<TableCellFormat> tableCellFormats, List<RtfTableVerticalMergeType> cellMergeTypes, out bool lastRow)
        {
            TableRow tableRow = new TableRow(this.document);

            List<TableCell> cellList = new List<TableCell>();
            // Right edge, in twips, of the previous cell definition. It starts at the row's
            // \trleft value and each \cellx width is measured from it.
            int currentOffset = 0;
            bool lastRowFound = false;
            // Lets a cell be skipped by the rule below only once in a row of such cells. It is
            // reset after each kept cell.
            bool ignoredLastCell = false;

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            // Cell content starts on a \cell of this row, on inline content, on \par or on
            // \object. ReadTableCell then reads the cell up to and including its \cell.
            iterator.AddConditionalBranch(() => this.IsCurrentRowCell(tableRow.Cells.Count, tableCellFormats.Count) || RtfReaderHelper.CheckTokenIsInlineElement(this.reader.CurrentToken)
                                                    || this.reader.CurrentToken.Key == "par" || this.reader.CurrentToken.Key == "object", () =>
            {
                TableCell cell = this.ReadTableCell();
                // A cell whose only block is a paragraph with content "\r\n", following a cell
                // that holds a table, is dropped once. For example, cells [table][empty] keep only
                // the first. A second such cell directly after is kept, because ignoredLastCell is
                // then true.
                bool isLastEmptyParagraph = cellList.Count > 0 && cell.Blocks.Count == 1 && (cell.Blocks[0] as Paragraph) != null && cell.Blocks[0].Content.ToString() == "\r\n";
                bool prevCellConstainsTable = cellList.Count > 0 && cellList[cellList.Count - 1] != null && cellList[cellList.Count - 1].Blocks.Any(block => block is Table);

                if (ignoredLastCell == false && isLastEmptyParagraph && prevCellConstainsTable)
                {
                    ignoredLastCell = true;
                    return;
                }

                ignoredLastCell = false;
                cellList.Add(cell);
            }, RtfIteratorFlowAction.Continue);

            iterator.AddBreakBranch(this.GetBlockContainerTypeCondition(blockContainerType));

            // \row or \nestrow closes the row and is consumed here.
            iterator.AddConditionalBranch(this.GetTokenKeyCondition("row", "nestrow"), () => this.reader.ReadToken(), RtfIteratorFlowAction.Break);

            iterator.AddConditionalBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.TableFormatOrPositioning), () => { this.ReadTableFormat(tableFormat, false); }, RtfIteratorFlowAction.Continue);

            // A new row definition (\trowd, or \nesttableprops, which is consumed first) clears
            // the collected definitions, and offsets restart from the row's \trleft, which
            // ReadTableRowFormat returns as currentOffset.
            iterator.AddConditionalBranch(() => this.reader.CurrentToken.Key == "trowd" || this.reader.CurrentToken.Key == "nesttableprops", () =>
            {
                tableCellFormats.Clear();
                cellMergeTypes.Clear();
                currentOffset = 0;

                if (this.reader.CurrentToken.Key == "nesttableprops")
                {
                    this.reader.ReadToken();
                }

                this.ReadTableRowFormat(tableRow.RowFormat, tableFormat, false, out currentOffset, out lastRowFound);
            }, RtfIteratorFlowAction.Continue);

            // Each cell definition ends at its \cellx. Its format, merge type and right edge are
            // kept for the assignment after the loop, and the right edge becomes the start of the
            // next cell's width.
            iterator.AddConditionalBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.TableCellFormat), () =>
            {
                TableCellFormat cellFormat = new TableCellFormat();
                RtfCellInfo cellInfo = this.ReadTableCellFormat(cellFormat, tableFormat, currentOffset);

                currentOffset = cellInfo.CellOffset;
                tableCellFormats.Add(cellFormat);
                cellMergeTypes.Add(cellInfo.MergeType);
            }, RtfIteratorFlowAction.Continue);

            // Row format words outside \trowd still update the row format. The offsets and
            // last-row flag they report are not used.
            iterator.AddConditionalBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.TableRowFormat), () =>
            {
                int startingCellOffset;
                bool unused;

                this.ReadTableRowFormat(tableRow.RowFormat, tableFormat, false, out startingCellOffset, out unused);
            }, RtfIteratorFlowAction.Continue);

            this.AddEmbeddedSectionFormatConditionalBranch(iterator);
            this.AddParagraphFormatConditionalBranch(iterator);

            this.AddCharacterFormatConditionalBranch(iterator);

            iterator.Iterate();

            // Definitions are matched to cells by position. Cells beyond the defined count keep
            // default formats, and each cell gets its own clone, so no two cells share a format
            // object.
            for (int i = 0; i < cellList.Count; i++)
            {
                TableCell cell = cellList[i];

                if (tableCellFormats.Count > i)
                {
                    cell.CellFormat = tableCellFormats[i].Clone();
                }

                if (cellMergeTypes.Count > i)
                {
                    // Vertical merge roles are stored as distinct RowSpan values: 2 for the first
                    // cell of a merge range and 3 for a cell merged with the preceding one.
                    // ReadTable passes these values to RtfTableHelper.FixTableCellMerging once the
                    // table is complete.
                    switch (cellMergeTypes[i])
                    {
                        case RtfTableVerticalMergeType.FirstCellInMergeRange:
                            cell.RowSpan = 2;
                            break;
                        case RtfTableVerticalMergeType.MergedWithPrecedingCell:
                            cell.RowSpan = 3;
                            break;
                    }
                }

                tableRow.Cells.Add(cell);
            }

            lastRow = lastRowFound;

            return tableRow;
        }

        /// <summary>
        /// Consumes a row definition's table, row and cell words into objects that are thrown away,
        /// so the tokens are passed over without changing any table.
        /// </summary>
        private void SkipTableRow()
        {
            int currentOffset = 0;
            bool lastRowFound = false;

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            iterator.AddConditionalBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.TableFormatOrPositioning), () => this.ReadTableFormat(new TableFormat(), false), RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(() => this.reader.CurrentToken.Key == "trowd" || this.reader.CurrentToken.Key == "nesttableprops", () =>
            {
                if (this.reader.CurrentToken.Key == "nesttableprops")
                {
                    this.reader.ReadToken();
                }

                this.ReadTableRowFormat(new TableRowFormat(), new TableFormat(), false, out currentOffset, out lastRowFound);
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.TableCellFormat), () =>
            {
                RtfCellInfo cellInfo = this.ReadTableCellFormat(new TableCellFormat(), null, currentOffset);
                currentOffset = cellInfo.CellOffset;
            }, RtfIteratorFlowAction.Continue);

            iterator.AddUnconditionalBreakBranch();

            iterator.Iterate();
        }

        /// <summary>
        /// Reads one cell's blocks into a new cell. When the paragraph's nesting level is deeper
        /// than the open tables, ReadBlocks starts at once and opens the nested table. Otherwise
        /// braces are skipped and ReadBlocks starts at the first other token. Either way ReadBlocks
        /// reads up to and including the cell's \cell.
        /// </summary>
        private TableCell ReadTableCell()
        {
            TableCell tableCell = new TableCell(this.document);

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            iterator.AddConditionalBranch(() => this.tableNestingLevel < this.formatContext.ParagraphNestingLevel, () =>
            {
                this.ReadBlocks(() => tableCell.Blocks, ElementType.TableCell);
            }, RtfIteratorFlowAction.Break);

            iterator.AddSkipBranch(this.GetTokenTypeCondition(RtfTokenType.GroupStart));
            iterator.AddSkipBranch(this.GetTokenTypeCondition(RtfTokenType.GroupEnd));
            iterator.AddConditionalBranch(() => true, () =>
            {
                this.ReadBlocks(() => tableCell.Blocks, ElementType.TableCell);
            }, RtfIteratorFlowAction.Break);

            iterator.Iterate();

            return tableCell;
        }

        /// <summary>
        /// True for a cell end when no definitions are known yet, or when the row has fewer cells
        /// than definitions.
        /// </summary>
        private bool IsCurrentRowCell(int cellCount, int cellFormatCount)
        {
            return (this.reader.CurrentToken.Key == "cell" || this.reader.CurrentToken.Key == "nestcell") && (cellFormatCount == 0 || (cellCount < cellFormatCount));
        }

        /// <summary>
        /// Reads table-level words into tableFormat until a token outside the table group appears.
        /// isTableStyle is passed to ReadTableBorders, where it decides whether border definitions
        /// are stored.
        /// </summary>
        protected void ReadTableFormat(TableFormat tableFormat, bool isTableStyle)
        {
            if (tableFormat == null)
            {
                throw new ArgumentNullException("tableFormat");
            }

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            // \ts selects a table style. A style with no base style named "Normal Table" is not
            // assigned, and neither is a number missing from the table.
            iterator.AddConditionalBranch(this.GetTokenKeyCondition("ts"), () =>
            {
                int styleNumber = this.reader.CurrentToken.NumericParameter.GetValueOrDefault();
                TableStyle style;
                if (this.tableStyles.TryGetValue(styleNumber, out style) && style != null)
                {
                    if (style.BaseStyle != null || !string.Equals(style.Name, "Normal Table"))
                    {
                        tableFormat.Style = style;
                    }
                }

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            // Band sizes default to 1 when the word has no number.
            iterator.AddConditionalBranch(this.GetTokenKeyCondition("tscbandsh"), () =>
            {
                tableFormat.RowBandSize = this.reader.CurrentToken.NumericParameter ?? 1;
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("tscbandsv"), () =>
            {
                tableFormat.ColumnBandSize = this.reader.CurrentToken.NumericParameter ?? 1;
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            // Width words come as a unit word and a value word, which
            // ReadTableOrCellPreferredWidth reads together.
            iterator.AddConditionalBranch(this.GetTokenKeyCondition("trwWidth", "trftsWidth"), () =>
            {
                tableFormat.PreferredWidth = this.ReadTableOrCellPreferredWidth("trftsWidth", "trwWidth");
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(() => RtfReaderHelper.IsTableBorderKey(this.reader.CurrentToken.Key), () => this.ReadTableBorders(tableFormat.Borders, isTableStyle), RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(() => RtfReaderHelper.IsTableDefaultCellPaddingKey(this.reader.CurrentToken.Key), () =>
            {
                tableFormat.DefaultCellPadding = this.ReadTableDefaultCellPadding();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(() => RtfReaderHelper.IsTableDefaultCellSpacingKey(this.reader.CurrentToken.Key), () =>
            {
                this.ReadTableDefaultCellSpacing(tableFormat);
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.TablePositioning), () =>
            {
                this.ReadTablePositioning(tableFormat.Positioning);
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.TableFormat), () =>
            {
                RtfReaderHelper.ReadTableFormat(this.reader.CurrentToken, tableFormat, this.GetColorFromTable);
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddUnconditionalBreakBranch();

            iterator.Iterate();
        }

        /// <summary>
        /// Reads row-level words until \row, \nestrow or an unrelated token. startingCellOffset
        /// returns the \trleft value, the left edge from which ReadTableCellFormat measures the
        /// first \cellx. lastRow reports \lastrow.
        /// </summary>
        protected void ReadTableRowFormat(TableRowFormat tableRowFormat, TableFormat tableFormat, bool isTableStyle, out int startingCellOffset, out bool lastRow)
        {
            if (tableRowFormat == null)
            {
                throw new ArgumentNullException("tableRowFormat");
            }

            int leftCellOffset = 0;
            int spaceBetweenCells = 0;
            bool lastRowFound = false;

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            // \trowd resets the row format, so each row definition starts from defaults.
            iterator.AddConditionalBranch(this.GetTokenKeyCondition("trowd"), () =>
            {
                tableRowFormat.ClearFormatting();
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("lastrow"), () =>
            {
                lastRowFound = true;
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            // \trrh: a positive value gives an at-least height, a negative one an exact height of
            // its absolute value, and zero an automatic height. For example, \trrh-400 means
            // exactly 400 twips.
            iterator.AddConditionalBranch(this.GetTokenKeyCondition("trrh"), () =>
            {
                int rowHeight = this.reader.CurrentToken.NumericParameter.GetValueOrDefault();

                if (rowHeight > 0)
                {
                    tableRowFormat.Height = new TableRowHeight(RtfUtilities.FromRtfUnit(rowHeight, RtfUnit.Twips), TableRowHeightRule.AtLeast);
                }
                else if (rowHeight < 0)
                {
                    tableRowFormat.Height = new TableRowHeight(RtfUtilities.FromRtfUnit(Math.Abs(rowHeight), RtfUnit.Twips), TableRowHeightRule.Exact);
                }
                else
                {
                    tableRowFormat.Height = new TableRowHeight(RtfUtilities.FromRtfUnit(rowHeight, RtfUnit.Twips), TableRowHeightRule.Auto);
                }

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("trkeep"), () =>
            {
                tableRowFormat.AllowBreakAcrossPages = false;
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("trhdr"), () =>
            {
                tableRowFormat.RepeatOnEachPage = true;
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            // A positive \trleft becomes the table's left indent, plus any \trgaph already read in
            // this call. For example, \trgaph108 then \trleft100 give 208 twips, while \trgaph
            // after \trleft leaves the indent at 100. A zero or negative \trleft does not change
            // the indent but is still returned as the starting offset.
            iterator.AddConditionalBranch(this.GetTokenKeyCondition("trleft"), () =>
            {
                leftCellOffset = this.reader.CurrentToken.NumericParameter.GetValueOrDefault();

                if (leftCellOffset > 0)
                {
                    tableFormat.IndentFromLeft = RtfUtilities.FromRtfUnit(spaceBetweenCells + leftCellOffset, RtfUnit.Twips);
                }

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("trgaph"), () =>
            {
                spaceBetweenCells = this.reader.CurrentToken.NumericParameter.GetValueOrDefault();
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            // Table format words mixed into the row definition are read into the shared table
            // format.
            iterator.AddConditionalBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.TableFormatOrPositioning), () => this.ReadTableFormat(tableFormat, isTableStyle), RtfIteratorFlowAction.Continue);

            iterator.AddBreakBranch(this.GetTokenKeyCondition("row", "nestrow"));

            iterator.AddSkipBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.TableRowFormat));
            iterator.AddUnconditionalBreakBranch();

            iterator.Iterate();

            startingCellOffset = leftCellOffset;
            lastRow = lastRowFound;
        }

        /// <summary>
        /// Reads one cell definition ending at \cellx and returns its right edge and vertical merge
        /// type. The width is the distance from currentOffset to \cellx: \trleft100 then \cellx2100
        /// give 2000 twips, and a next \cellx5000 gives 2900. A width already set in percent by
        /// \clwWidth is kept. tableFormat may be null, in which case padding starts from
        /// Padding.None.
        /// </summary>
        private RtfCellInfo ReadTableCellFormat(TableCellFormat tableCellFormat, TableFormat tableFormat, int currentOffset)
        {
            if (tableCellFormat == null)
            {
                throw new ArgumentNullException("tableCellFormat");
            }

            int cellOffset = 0;
            RtfTableVerticalMergeType mergeType = RtfTableVerticalMergeType.None;

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("cellx"), () =>
            {
                cellOffset = this.reader.CurrentToken.NumericParameter.GetValueOrDefault();

                if (tableCellFormat.PreferredWidth.Unit != TableWidthUnit.Percentage)
                {
                    tableCellFormat.PreferredWidth = new TableWidth(RtfUtilities.FromRtfUnit(cellOffset - currentOffset, RtfUnit.Twips), TableWidthUnit.Point);
                }

                // \cellx is consumed and ends the definition.
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Break);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("clwWidth", "clftsWidth"), () =>
            {
                tableCellFormat.PreferredWidth = this.ReadTableOrCellPreferredWidth("clftsWidth", "clwWidth");
            }, RtfIteratorFlowAction.Continue);

            // \clvmgf marks the first cell of a vertical merge and \clvmrg a merged cell. The last
            // one read in the definition wins.
            iterator.AddConditionalBranch(this.GetTokenKeyCondition("clvmgf", "clvmrg"), () =>
            {
                mergeType = RtfConvert.ToRtfTableVerticalMergeType(this.reader.CurrentToken.Key);
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(() => RtfReaderHelper.IsTableCellPaddingKey(this.reader.CurrentToken.Key), () =>
            {
                tableCellFormat.Padding = this.ReadTableCellPadding(tableFormat != null ? tableFormat.DefaultCellPadding : Padding.None);
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(() => RtfReaderHelper.IsTableCellBorderKey(this.reader.CurrentToken.Key), () => this.ReadTableCellBorders(tableCellFormat.Borders), RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.TableCellFormat), () =>
            {
                RtfReaderHelper.ReadTableCellFormat(this.reader.CurrentToken, tableCellFormat, this.GetColorFromTable);
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddSkipBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.TableCellFormat));
            iterator.AddUnconditionalBreakBranch();

            iterator.Iterate();

            return new RtfCellInfo(cellOffset, mergeType);
        }

        /// <summary>
        /// Reads cell words of a table style definition. There is no \cellx, so the loop ends at
        /// the first unrelated token, and padding starts from zero instead of table defaults.
        /// </summary>
        protected void ReadTableStyleCellFormat(TableCellFormat tableCellFormat)
        {
            if (tableCellFormat == null)
            {
                throw new ArgumentNullException("tableCellFormat");
            }

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("tscellwidth", "tscellwidthfts"), () =>
            {
                tableCellFormat.PreferredWidth = this.ReadTableOrCellPreferredWidth("tscellwidthfts", "tscellwidth");
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(() => RtfReaderHelper.IsTableStyleCellPaddingKey(this.reader.CurrentToken.Key), () => { tableCellFormat.Padding = this.ReadTableStyleCellPadding(); }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(() => RtfReaderHelper.IsTableStyleCellBorderKey(this.reader.CurrentToken.Key), () => this.ReadTableStyleCellBorders(tableCellFormat.Borders), RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.TableCellFormat), () =>
            {
                RtfReaderHelper.ReadTableStyleCellFormat(this.reader.CurrentToken, tableCellFormat, this.GetColorFromTable);
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddUnconditionalBreakBranch();

            iterator.Iterate();
        }

        /// <summary>
        /// Reads a unit word and a value word into a TableWidth. The unit must come first: a value
        /// read while the unit is still Auto is stored as 0. Percentages are in fiftieths, so 5000
        /// becomes 100; point widths are converted from twips. A unit number of zero or below keeps
        /// Auto.
        /// </summary>
        private TableWidth ReadTableOrCellPreferredWidth(string unitTokenKey, string valueTokenKey)
        {
            double widthValue = 0;
            TableWidthUnit widthUnit = TableWidthUnit.Auto;

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition(unitTokenKey), () =>
            {
                if (this.reader.CurrentToken.NumericParameter.HasValue)
                {
                    if (this.reader.CurrentToken.NumericParameter.Value > 0)
                    {
                        widthUnit = RtfConvert.ToTableWidthUnit(this.reader.CurrentToken.NumericParameter.Value);
                    }
                }

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition(valueTokenKey), () =>
            {
                switch (widthUnit)
                {
                    case TableWidthUnit.Auto:
                        widthValue = 0;
                        break;
                    case TableWidthUnit.Percentage:
                        widthValue = this.reader.CurrentToken.NumericParameter.GetValueOrDefault() / 50d;
                        break;
                    case TableWidthUnit.Point:
                        widthValue = RtfUtilities.FromRtfUnit(this.reader.CurrentToken.NumericParameter.GetValueOrDefault(), RtfUnit.Twips);
                        break;
                }

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddUnconditionalBreakBranch();

            iterator.Iterate();

            return new TableWidth(widthValue, widthUnit);
        }

        /// <summary>
        /// Reads table border sides. Each side's border words are always consumed, but the border
        /// is stored only when reading a table style.
        /// </summary>
        private void ReadTableBorders(MultipleBorders borders, bool isTableStyle)
        {
            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            iterator.AddConditionalBranch(() => RtfReaderHelper.IsTableBorderKey(this.reader.CurrentToken.Key), () =>
            {
                SingleBorderType type = RtfConvert.ToTableSingleBorderType(this.reader.CurrentToken.Key);

                this.reader.ReadToken();
                SingleBorder border = this.ReadBorder();

                if (isTableStyle)
                {
                    borders.SetBorder(type, border);
                }
            }, RtfIteratorFlowAction.Continue);

            iterator.AddUnconditionalBreakBranch();

            iterator.Iterate();
        }

        /// <summary>
        /// Reads floating-table positioning words, then always overwrites the positioning with the
        /// result. Words the definition omits fall back to the defaults here: column anchor, left,
        /// margin anchor, top, zero offsets and zero distance from text. A \tposx or \tposy value
        /// switches that axis to absolute placement at the offset.
        /// </summary>
        private void ReadTablePositioning(TablePositioning tablePositioning)
        {
            HorizontalPositionAnchor horizontalPositionRelativeTo = HorizontalPositionAnchor.Column;
            HorizontalPositionType horizontalPositionType = HorizontalPositionType.Left;
            double horizontalPositionValue = 0;

            VerticalPositionAnchor verticalPositionRelativeTo = VerticalPositionAnchor.Margin;
            VerticalPositionType verticalPositionType = VerticalPositionType.Top;
            double verticalPositionValue = 0;

            double paddingLeft = 0;
            double paddingTop = 0;
            double paddingRight = 0;
            double paddingBottom = 0;

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("tphmrg", "tphpg", "tphcol"), () =>
            {
                horizontalPositionRelativeTo = RtfConvert.ToHorizontalPositionAnchor(this.reader.CurrentToken.Key);

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("tposxl", "tposxc", "tposxr", "tposxi", "tposxo"), () =>
            {
                horizontalPositionType = RtfConvert.ToHorizontalPositionType(this.reader.CurrentToken.Key);

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("tposx", "tposnegx"), () =>
            {
                horizontalPositionValue = RtfUtilities.FromRtfUnit(this.reader.CurrentToken.NumericParameter.GetValueOrDefault(), RtfUnit.Twips);
                horizontalPositionType = HorizontalPositionType.Absolute;

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("tpvmrg", "tpvpg", "tpvpara"), () =>
            {
                verticalPositionRelativeTo = RtfConvert.ToVerticalPositionAnchor(this.reader.CurrentToken.Key);

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("tposyt", "tposyc", "tposyb", "tposyin", "tposyout"), () =>
            {
                verticalPositionType = RtfConvert.ToVerticalPositionType(this.reader.CurrentToken.Key);

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("tposy", "tposnegy"), () =>
            {
                verticalPositionValue = RtfUtilities.FromRtfUnit(this.reader.CurrentToken.NumericParameter.GetValueOrDefault(), RtfUnit.Twips);
                verticalPositionType = VerticalPositionType.Absolute;

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("tdfrmtxtLeft"), () =>
            {
                paddingLeft = RtfUtilities.FromRtfUnit(this.reader.CurrentToken.NumericParameter.GetValueOrDefault(), RtfUnit.Twips);

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("tdfrmtxtRight"), () =>
            {
                paddingRight = RtfUtilities.FromRtfUnit(this.reader.CurrentToken.NumericParameter.GetValueOrDefault(), RtfUnit.Twips);

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("tdfrmtxtTop"), () =>
            {
                paddingTop = RtfUtilities.FromRtfUnit(this.reader.CurrentToken.NumericParameter.GetValueOrDefault(), RtfUnit.Twips);

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("tdfrmtxtBottom"), () =>
            {
                paddingBottom = RtfUtilities.FromRtfUnit(this.reader.CurrentToken.NumericParameter.GetValueOrDefault(), RtfUnit.Twips);

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddUnconditionalBreakBranch();

            iterator.Iterate();

            tablePositioning.HorizontalPosition = new HorizontalPosition(horizontalPositionRelativeTo, horizontalPositionValue, horizontalPositionType);
            tablePositioning.VerticalPosition = new VerticalPosition(verticalPositionRelativeTo, verticalPositionValue, verticalPositionType);
            tablePositioning.DistanceFromSurroundingText = new Padding(paddingLeft, paddingTop, paddingRight, paddingBottom);
        }

        /// <summary>
        /// Reads the row's default cell padding in twips. Sides not given are zero. Unit words must
        /// carry 0 or 3; any other value throws InvalidOperationException, and the side values are
        /// converted as twips either way.
        /// </summary>
        private Padding ReadTableDefaultCellPadding()
        {
            double paddingLeft = 0;
            double paddingTop = 0;
            double paddingRight = 0;
            double paddingBottom = 0;

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("trpaddl"), () =>
            {
                paddingLeft = RtfUtilities.FromRtfUnit(this.reader.CurrentToken.NumericParameter.GetValueOrDefault(), RtfUnit.Twips);

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("trpaddr"), () =>
            {
                paddingRight = RtfUtilities.FromRtfUnit(this.reader.CurrentToken.NumericParameter.GetValueOrDefault(), RtfUnit.Twips);

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("trpaddt"), () =>
            {
                paddingTop = RtfUtilities.FromRtfUnit(this.reader.CurrentToken.NumericParameter.GetValueOrDefault(), RtfUnit.Twips);

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("trpaddb"), () =>
            {
                paddingBottom = RtfUtilities.FromRtfUnit(this.reader.CurrentToken.NumericParameter.GetValueOrDefault(), RtfUnit.Twips);

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("trpaddfl", "trpaddfr", "trpaddft", "trpaddfb"), () =>
            {
                if (this.reader.CurrentToken.NumericParameter.GetValueOrDefault() != 0 && this.reader.CurrentToken.NumericParameter.GetValueOrDefault() != 3)
                {
                    throw new InvalidOperationException("Invalid padding unit identifier (0 = Null, 3 = Twips).");
                }

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddUnconditionalBreakBranch();

            iterator.Iterate();

            return new Padding(paddingLeft, paddingTop, paddingRight, paddingBottom);
        }

        /// <summary>
        /// All four side words set the same DefaultCellSpacing, so the last one read wins. Unit
        /// words are checked as for padding.
        /// </summary>
        private void ReadTableDefaultCellSpacing(TableFormat tableFormat)
        {
            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("trspdl", "trspdr", "trspdt", "trspdb"), () =>
            {
                tableFormat.DefaultCellSpacing = RtfUtilities.FromRtfUnit(this.reader.CurrentToken.NumericParameter.GetValueOrDefault(), RtfUnit.Twips);

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("trspdfl", "trspdfr", "trspdft", "trspdfb"), () =>
            {
                if (this.reader.CurrentToken.NumericParameter.GetValueOrDefault() != 0 && this.reader.CurrentToken.NumericParameter.GetValueOrDefault() != 3)
                {
                    throw new InvalidOperationException("Invalid spacing unit identifier (0 = Null, 3 = Twips).");
                }

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddUnconditionalBreakBranch();

            iterator.Iterate();
        }

        /// <summary>
        /// Starts from the table's default padding and replaces the sides given by cell padding
        /// words. Unit words are checked as in ReadTableDefaultCellPadding.
        /// </summary>
        private Padding ReadTableCellPadding(Padding defaultCellPadding)
        {
            double paddingLeft = defaultCellPadding.Left;
            double paddingTop = defaultCellPadding.Top;
            double paddingRight = defaultCellPadding.Right;
            double paddingBottom = defaultCellPadding.Bottom;

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("clpadl"), () =>
            {
                paddingTop = RtfUtilities.FromRtfUnit(this.reader.CurrentToken.NumericParameter.GetValueOrDefault(), RtfUnit.Twips);

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("clpadr"), () =>
            {
                paddingRight = RtfUtilities.FromRtfUnit(this.reader.CurrentToken.NumericParameter.GetValueOrDefault(), RtfUnit.Twips);

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("clpadt"), () =>
            {
                paddingLeft = RtfUtilities.FromRtfUnit(this.reader.CurrentToken.NumericParameter.GetValueOrDefault(), RtfUnit.Twips);

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("clpadb"), () =>
            {
                paddingBottom = RtfUtilities.FromRtfUnit(this.reader.CurrentToken.NumericParameter.GetValueOrDefault(), RtfUnit.Twips);

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("clpadfl", "clpadfr", "clpadft", "clpadfb"), () =>
            {
                if (this.reader.CurrentToken.NumericParameter.GetValueOrDefault() != 0 && this.reader.CurrentToken.NumericParameter.GetValueOrDefault() != 3)
                {
                    throw new InvalidOperationException("Invalid padding unit identifier (0 = Null, 3 = Twips).");
                }

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddUnconditionalBreakBranch();

            iterator.Iterate();

            return new Padding(paddingLeft, paddingTop, paddingRight, paddingBottom);
        }

        /// <summary>
        /// Reads table-style cell padding in twips starting from zero on every side. Unit words are
        /// checked the same way as the other padding readers.
        /// </summary>
        private Padding ReadTableStyleCellPadding()
        {
            double paddingLeft = 0;
            double paddingTop = 0;
            double paddingRight = 0;
            double paddingBottom = 0;

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("tscellpaddl"), () =>
            {
                paddingLeft = RtfUtilities.FromRtfUnit(this.reader.CurrentToken.NumericParameter.GetValueOrDefault(), RtfUnit.Twips);

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("tscellpaddr"), () =>
            {
                paddingRight = RtfUtilities.FromRtfUnit(this.reader.CurrentToken.NumericParameter.GetValueOrDefault(), RtfUnit.Twips);

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("tscellpaddt"), () =>
            {
                paddingTop = RtfUtilities.FromRtfUnit(this.reader.CurrentToken.NumericParameter.GetValueOrDefault(), RtfUnit.Twips);

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("tscellpaddb"), () =>
            {
                paddingBottom = RtfUtilities.FromRtfUnit(this.reader.CurrentToken.NumericParameter.GetValueOrDefault(), RtfUnit.Twips);

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("tscellpaddfl", "tscellpaddfr", "tscellpaddft", "tscellpaddfb"), () =>
            {
                if (this.reader.CurrentToken.NumericParameter.GetValueOrDefault() != 0 && this.reader.CurrentToken.NumericParameter.GetValueOrDefault() != 3)
                {
                    throw new InvalidOperationException("Invalid padding unit identifier (0 = Null, 3 = Twips).");
                }

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddUnconditionalBreakBranch();

            iterator.Iterate();

            return new Padding(paddingLeft, paddingTop, paddingRight, paddingBottom);
        }

        /// <summary>
        /// Each cell border side word is consumed and followed by its border definition, which is
        /// stored for that side.
        /// </summary>
        private void ReadTableCellBorders(MultipleBorders borders)
        {
            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            iterator.AddConditionalBranch(() => RtfReaderHelper.IsTableCellBorderKey(this.reader.CurrentToken.Key), () =>
            {
                SingleBorderType type = RtfConvert.ToTableCellSingleBorderType(this.reader.CurrentToken.Key);

                this.reader.ReadToken();
                borders.SetBorder(type, this.ReadBorder());
            }, RtfIteratorFlowAction.Continue);

            iterator.AddUnconditionalBreakBranch();

            iterator.Iterate();
        }

        /// <summary>
        /// Only the six listed side types are stored. Other side types from table-style cell border
        /// words are read and discarded.
        /// </summary>
        private void ReadTableStyleCellBorders(MultipleBorders borders)
        {
            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            iterator.AddConditionalBranch(() => RtfReaderHelper.IsTableStyleCellBorderKey(this.reader.CurrentToken.Key), () =>
            {
                SingleBorderType type = RtfConvert.ToTableStyleCellSingleBorderType(this.reader.CurrentToken.Key);

                this.reader.ReadToken();
                SingleBorder border = this.ReadBorder();

                switch (type)
                {
                    case SingleBorderType.Left:
                    case SingleBorderType.Right:
                    case SingleBorderType.Top:
                    case SingleBorderType.Bottom:
                    case SingleBorderType.Vertical:
                    case SingleBorderType.Horizontal:
                        borders.SetBorder(type, border);
                        break;
                }
            }, RtfIteratorFlowAction.Continue);

            iterator.AddUnconditionalBreakBranch();

            iterator.Iterate();
        }

        /// <summary>
        /// Reads inline content into the open paragraph until a token that belongs to a higher
        /// level: section or paragraph format, table definitions, document format, or the container
        /// terminator. Pending spaces are flushed as their own run before each content element, so
        /// they keep their place relative to what follows.
        /// </summary>
        private void ReadInlines(ElementType blockContainerType)
        {
            Picture picture;
            Inline inline;

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            iterator.AddConditionalBranch(() => RtfReaderHelper.CheckTokenIsText(this.reader.CurrentToken), () =>
            {
                this.CreateSpaceCharactersInline();
                this.ReadRun();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.SpecialCharacter), () =>
            {
                this.CreateSpaceCharactersInline();
                this.ReadSpecialCharacter();
            }, RtfIteratorFlowAction.Continue);

            // ReadPicture returns null for bitmap formats and for pictures without data, and then
            // nothing is added.
            iterator.AddConditionalBranch(this.GetTokenKeyCondition("pict"), () =>
            {
                this.CreateSpaceCharactersInline();

                picture = this.ReadPicture();

                if (picture != null)
                {
                    this.inlineContext.AddInline(picture);
                }
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("shppict"), () =>
            {
                this.CreateSpaceCharactersInline();

                picture = this.ReadShapePicture();

                if (picture != null)
                {
                    this.inlineContext.AddInline(picture);
                }
            }, RtfIteratorFlowAction.Continue);

            // A shape group becomes a text box or picture when its content was read. If that
            // content is missing, or the shape is of another kind, it becomes a PreservedInline
            // that carries the raw shape content, but only when PreserveUnsupportedFeatures is
            // set; otherwise it is dropped.
            iterator.AddConditionalBranch(this.GetTokenKeyCondition("shp"), () =>
            {
                this.CreateSpaceCharactersInline();

                RtfPreservedShapeContent shapeContent = this.ReadPreservedShapeContent();
                if (shapeContent != null)
                {
                    switch (shapeContent.ShapeInstruction.GetElementType())
                    {
                        case ElementType.TextBox:
                            if (shapeContent.ShapeInstruction.TextBox != null)
                            {
                                this.inlineContext.AddInline(GetTextBoxFromPreservedShapeContent(shapeContent.ShapeInstruction));
                                break;
                            }

                            goto case ElementType.Shape;
                        case ElementType.Picture:
                            if (shapeContent.ShapeInstruction.Picture != null)
                            {
                                this.inlineContext.AddInline(GetPictureFromPreservedShapeContent(shapeContent.ShapeInstruction));
                                break;
                            }

                            goto case ElementType.Shape;
                        case ElementType.Shape:
                            if (this.loadOptions != null && this.loadOptions.PreserveUnsupportedFeatures)
                            {
                                this.inlineContext.AddInline(new PreservedInline(this.document) { Tag = shapeContent });
                            }

                            break;
                    }
                }
            }, RtfIteratorFlowAction.Continue);

            // Fields are read in place. ReadField opens, separates and closes the field on the
            // inline context, and a bare \formfield attaches form data to the current field.
            iterator.AddConditionalBranch(this.GetTokenKeyCondition("field", "formfield"), () =>
            {
                this.CreateSpaceCharactersInline();

                switch (this.reader.CurrentToken.Key)
                {
                    case "field":
                        this.ReadField();
                        break;
                    case "formfield":
                        this.ReadFormFieldData();
                        break;
                }
            }, RtfIteratorFlowAction.Continue);

            // Bookmark starts and ends are inline markers that carry the name read from their
            // group.
            iterator.AddConditionalBranch(this.GetTokenKeyCondition("bkmkstart", "bkmkend"), () =>
            {
                switch (this.reader.CurrentToken.Key)
                {
                    case "bkmkstart":
                        this.inlineContext.AddInline(this.ReadBookmarkStart());
                        break;
                    case "bkmkend":
                        this.inlineContext.AddInline(this.ReadBookmarkEnd());
                        break;
                }
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("footnote"), () =>
            {
                this.inlineContext.AddInline(this.ReadFootnote());
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("object"), () =>
            {
                this.CreateSpaceCharactersInline();

                inline = this.ReadObjectInline();

                if (inline != null)
                {
                    this.inlineContext.AddInline(inline);
                }
            }, RtfIteratorFlowAction.Continue);

            // Words kept only for round-tripping are always read, so their tokens are consumed,
            // but they are added only when preservation is enabled.
            iterator.AddConditionalBranch(() => RtfReaderHelper.IsPreservedInlineGroupKey(this.reader.CurrentToken.Key) || RtfReaderHelper.IsPreservedInlineControlKey(this.reader.CurrentToken.Key), () =>
            {
                PreservedInline preservedInline = this.ReadPreservedInline();
                if (this.loadOptions != null && this.loadOptions.PreserveUnsupportedFeatures)
                    this.inlineContext.AddInline(preservedInline);
            }, RtfIteratorFlowAction.Continue);

            AddCharacterFormatConditionalBranch(iterator);

            // Header table keys found among inlines go to ReadEmbeddedToken; other header table
            // words are skipped.
            AddEmbeddedHeaderTablesConditionalBranch(iterator);

            iterator.AddSkipBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.HeaderTables));

            // These breaks return control to ReadParagraph or the table readers without consuming
            // the token.
            iterator.AddBreakBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.SectionOrParagraphFormat));
            iterator.AddBreakBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.TableDefinitions));
            iterator.AddBreakBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.DocumentFormat));
            iterator.AddBreakBranch(this.GetBlockContainerTypeCondition(blockContainerType));

            iterator.Iterate();
        }

        /// <summary>
        /// Reads consecutive text pieces into the inline context's text buffer. Each branch calls
        /// AddRun once the next token is no longer text, so a run is closed before format words
        /// change the format for the next run.
        /// </summary>
        private void ReadRun()
        {
            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            this.AddCharacterFormatConditionalBranch(iterator);

            iterator.AddConditionalBranch(() => RtfReaderHelper.CheckTokenIsUnicodeCharacter(this.reader.CurrentToken), () =>
            {
                this.CreateSpaceCharactersInline();
                this.ReadUnicodeCharacter(this.inlineContext.AppendText);
                if (!RtfReaderHelper.CheckTokenIsText(this.reader.CurrentToken))
                {
                    this.inlineContext.AddRun();
                }
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenTypeCondition(RtfTokenType.Text), () =>
            {
                this.CreateSpaceCharactersInline();
                this.inlineContext.AppendText(this.reader.CurrentToken.Key);
                this.reader.ReadToken();

                if (!RtfReaderHelper.CheckTokenIsText(this.reader.CurrentToken))
                {
                    this.inlineContext.AddRun();
                }
            }, RtfIteratorFlowAction.Continue);

            // A \'hh symbol is decoded with the code page of the current character set.
            // Single-byte code pages decode one byte. Otherwise the next token is read: if it is
            // another \'hh, both bytes are decoded together as one character. If not, only the
            // first byte is decoded, and breakBranchReached skips the extra ReadToken so the token
            // just read is left for the next branch.
            iterator.AddConditionalBranch(this.GetTokenTypeCondition(RtfTokenType.ControlSymbol), () =>
            {
                this.CreateSpaceCharactersInline();
                bool breakBranchReached = false;
                if (this.reader.CurrentToken.NumericParameter.HasValue)
                {
                    //// It is important to set string size correctly i.e
                    //// there is no NULL character appended at the end.
                    Encoding encoding = Encoding.GetEncoding(RtfReaderHelper.ConvertToCodePage(this.formatContext.CharSet));

                    string value = null;
                    if (encoding.IsSingleByte)
                    {
                        value = encoding.GetString(new byte[] { (byte)this.reader.CurrentToken.NumericParameter.Value });
                    }
                    else
                    {
                        this.reader.ReadToken();

                        breakBranchReached = this.reader.CurrentToken.Type != RtfTokenType.ControlSymbol;
                        byte[] bytes = breakBranchReached ? new[] { (byte)this.reader.PreviousToken.NumericParameter.Value }
                        : new[] { (byte)this.reader.PreviousToken.NumericParameter.Value, (byte)this.reader.CurrentToken.NumericParameter.Value };

                        value = encoding.GetString(bytes);
                    }

                    if (value.Length > 0)
                    {
                        char character = value[0];
                        // Decoded control characters: CR or LF close the current run and become a
                        // line break, and any other character below space is written as "_". Only
                        // the first decoded character is tested, and for printable characters the
                        // whole decoded string is appended.
                        if (character < ' ')
                        {
                            if (character == '\n' || character == '\r')
                            {
                                this.inlineContext.AddRun();

                                this.inlineContext.AddInline(new SpecialCharacter(this.document, SpecialCharacterType.LineBreak));
                            }
                            else
                            {
                                this.inlineContext.AppendText("_");
                            }
                        }
                        else
                        {
                            this.inlineContext.AppendText(value);
                        }
                    }
                }

                if (!breakBranchReached)
                {
                    this.reader.ReadToken();
                }

                if (!RtfReaderHelper.CheckTokenIsText(this.reader.CurrentToken))
                {
                    this.inlineContext.AddRun();
                }
            }, RtfIteratorFlowAction.Continue);

            // A ';' separator inside running text is literal text.
            iterator.AddConditionalBranch(this.GetTokenTypeCondition(RtfTokenType.Separator), () =>
            {
                this.CreateSpaceCharactersInline();
                this.inlineContext.AppendText(";");
                this.reader.ReadToken();

                if (!RtfReaderHelper.CheckTokenIsText(this.reader.CurrentToken))
                {
                    this.inlineContext.AddRun();
                }
            }, RtfIteratorFlowAction.Continue);

            // Typographic words map to characters. Both single quotes become an apostrophe and
            // both double quotes a straight double quote.
            iterator.AddConditionalBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.TextSpecialCharacter), () =>
            {
                this.CreateSpaceCharactersInline();
                switch (this.reader.CurrentToken.Key)
                {
                    case "bullet":
                        this.inlineContext.AppendText('•'.ToString());
                        break;
                    case "emdash":
                        this.inlineContext.AppendText('—'.ToString());
                        break;
                    case "endash":
                        this.inlineContext.AppendText('–'.ToString());
                        break;
                    case "lquote":
                    case "rquote":
                        this.inlineContext.AppendText("'");
                        break;
                    case "ldblquote":
                    case "rdblquote":
                        this.inlineContext.AppendText("\"");
                        break;
                }

                this.reader.ReadToken();

                if (!RtfReaderHelper.CheckTokenIsText(this.reader.CurrentToken))
                {
                    this.inlineContext.AddRun();
                }
            }, RtfIteratorFlowAction.Continue);

            iterator.AddUnconditionalBreakBranch();

            iterator.Iterate();
        }

        /// <summary>
        /// Turns break, tab and note-mark words into special characters. Tabs take a clone of the
        /// current character format. \chftn produces a note mark only while footnote content is
        /// being read and is otherwise consumed and dropped.
        /// </summary>
        private void ReadSpecialCharacter()
        {
            switch (this.reader.CurrentToken.Key)
            {
                case "line":
                    this.inlineContext.AddInline(new SpecialCharacter(this.document, SpecialCharacterType.LineBreak));
                    break;
                case "page":
                    this.inlineContext.AddInline(new SpecialCharacter(this.document, SpecialCharacterType.PageBreak));
                    break;
                case "column":
                    this.inlineContext.AddInline(new SpecialCharacter(this.document, SpecialCharacterType.ColumnBreak));
                    break;
                case "tab":
                    this.inlineContext.AddInline(new SpecialCharacter(this.document, SpecialCharacterType.Tab) { CharacterFormat = this.formatContext.CharacterFormat.Clone() });
                    break;
                case "chftn":
                    if (this.blockContext.IsReadingFootnoteElements)
                    {
                        this.inlineContext.AddInline(new SpecialCharacter(this.document, SpecialCharacterType.NoteMark) { CharacterFormat = this.formatContext.CharacterFormat.Clone() });
                    }

                    break;
            }

            this.reader.ReadToken();
        }

        /// <summary>
        /// Reads a run of character format words into formatContext.CharacterFormat. flowAction is
        /// the flow for each handled word, and a ';' separator or any other token ends the run.
        /// </summary>
        protected void ReadCharacterFormat(RtfIteratorFlowAction flowAction)
        {
            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("plain"),
                () =>
                {
                    this.ResetCharacterFormat();
                    this.reader.ReadToken();
                },
                flowAction);

            // \cs selects a character style by number; unknown numbers leave the current style.
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("cs"),
                () =>
                {
                    int styleNumber = this.reader.CurrentToken.NumericParameter.GetValueOrDefault();
                    CharacterStyle style;
                    if (this.characterStyles.TryGetValue(styleNumber, out style))
                    {
                        this.formatContext.CharacterFormat.Style = style;
                    }

                    this.reader.ReadToken();
                },
                flowAction);

            // \chbrdr is consumed first, then its border words are read.
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("chbrdr"),
                () =>
                {
                    this.reader.ReadToken();
                    this.formatContext.CharacterFormat.Border = this.ReadBorder();
                },
                flowAction);

            iterator.AddConditionalBranch(
                this.GetControlWordTypeCondition(RtfControlWordTypes.UnderlineStyle),
                () =>
                {
                    this.formatContext.CharacterFormat.UnderlineStyle = RtfConvert.ToUnderlineType(this.reader.CurrentToken.Key);
                    this.reader.ReadToken();
                },
                flowAction);

            iterator.AddConditionalBranch(
                this.GetControlWordTypeCondition(RtfControlWordTypes.FontFormat),
                () =>
                {
                    // Font, size, color and effect words go through RtfReaderHelper, which
                    // receives the font and color lookups and the format context.
                    RtfReaderHelper.ReadCharacterFormat(this.reader.CurrentToken, this.formatContext.CharacterFormat, this.GetFontDefinitionFromTable, this.GetColorFromTable, this.formatContext);
                    this.reader.ReadToken();
                },
                flowAction);

            iterator.AddBreakBranch(this.GetTokenTypeCondition(RtfTokenType.Separator));
            iterator.AddUnconditionalBreakBranch();

            iterator.Iterate();
        }

        /// <summary>
        /// Implements \plain. With setDefaultValues false only direct formatting is cleared. With
        /// true, explicit defaults are also written: no style, no effects, size 12, scaling 100, no
        /// border, the default font and its character set when DefaultFontIndex is set and present
        /// in the table, and the default language when DefaultLanguageID is positive.
        /// </summary>
        protected void ResetCharacterFormat(bool setDefaultValues = true)
        {
            CharacterFormat format = this.formatContext.CharacterFormat;

            format.ClearFormatting();

            if (setDefaultValues)
            {
                format.Style = null;

                format.Strikethrough = false;
                format.DoubleStrikethrough = false;
                format.Superscript = false;
                format.Subscript = false;
                format.SmallCaps = false;
                format.AllCaps = false;
                format.Hidden = false;

                format.Bold = false;
                format.Italic = false;
                format.RightToLeft = false;

                RtfFontDefinition fontDefinition;
                if (this.DefaultFontIndex >= 0 && this.TryGetFontDefinitionFromTable(this.DefaultFontIndex, out fontDefinition))
                {
                    format.FontName = fontDefinition.FontName;
                    this.formatContext.CharSet = fontDefinition.CharSet;
                }

                format.Size = 12;
                format.UnderlineStyle = UnderlineType.None;
                format.Kerning = 0;
                format.Spacing = 0;
                format.Position = 0;
                format.Scaling = 100;

                format.Border = SingleBorder.None;
                if (this.DefaultLanguageID > 0)
                {
                    format.Language = CultureInfoProvider.GetCultureInfo(this.DefaultLanguageID);
                }
            }
        }

        /// <summary>
        /// Reads a \pict group. Picture bytes come from \bin binary data or from hex text with
        /// spaces removed. \dibitmap and \wbitmap mark formats that are not loaded, and for them
        /// null is returned. At the closing brace the size goals are scaled by the \picscalex and
        /// \picscaley percentages, so \picscalex50 halves the width. Rotation and hidden state are
        /// taken out of the \picprop properties and the rest stay on the picture's Tag.
        /// </summary>
        protected Picture ReadPicture()
        {
            Picture picture = null;
            RtfPreservedShapeProperties preservedProperties = null;
            MemoryStream pictureStream = null;
            double pictureWidth = 0;
            double pictureHeight = 0;
            int pictureScaleX = 100;
            int pictureScaleY = 100;
            bool isBitmap = false;
            bool pictureInBinaryFormat = false;
            int pictureNumberOfBytes = 0;

            // Verifies that the group opens with \pict and consumes that word.
            this.CheckFirstTokenInGroup("pict", "Picture", "pict");

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("dibitmap", "wbitmap"), () =>
            {
                isBitmap = true;
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("picscalex"), () =>
            {
                pictureScaleX = this.reader.CurrentToken.NumericParameter ?? 100;
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("picscaley"), () =>
            {
                pictureScaleY = this.reader.CurrentToken.NumericParameter ?? 100;
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("picwgoal"), () =>
            {
                pictureWidth = RtfUtilities.FromRtfUnit(this.reader.CurrentToken.NumericParameter.GetValueOrDefault(), RtfUnit.Twips);
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("pichgoal"), () =>
            {
                pictureHeight = RtfUtilities.FromRtfUnit(this.reader.CurrentToken.NumericParameter.GetValueOrDefault(), RtfUnit.Twips);
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("picprop"), () =>
            {
                preservedProperties = this.ReadPictureProperties();
            }, RtfIteratorFlowAction.Continue);

            // \bin counts only with a byte count. The binary data token after it then supplies the
            // picture bytes.
            iterator.AddConditionalBranch(this.GetTokenKeyCondition("bin"), () =>
            {
                if (this.reader.CurrentToken.NumericParameter.HasValue)
                {
                    pictureInBinaryFormat = true;
                    pictureNumberOfBytes = this.reader.CurrentToken.NumericParameter.Value;
                }

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenTypeCondition(RtfTokenType.BinaryData), () =>
            {
                if (!isBitmap && pictureInBinaryFormat)
                {
                    pictureStream = new MemoryStream(((RtfBinaryDataToken)this.reader.CurrentToken).Value);
                    pictureStream.Seek(0, SeekOrigin.Begin);
                }

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            // Hex text is used only when no \bin was seen.
            iterator.AddConditionalBranch(this.GetTokenTypeCondition(RtfTokenType.Text), () =>
            {
                if (!isBitmap && !pictureInBinaryFormat)
                {
                    pictureStream = new MemoryStream(RtfReaderHelper.ConvertHexStringToByteArray(this.reader.CurrentToken.Key.Replace(" ", string.Empty)));
                    pictureStream.Seek(0, SeekOrigin.Begin);
                }

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.ParagraphBorders), () => this.ReadPictureBorders(), RtfIteratorFlowAction.Continue);

            iterator.AddGroupEndBranch(() =>
            {
                if (!isBitmap && pictureStream != null)
                {
                    // Scale percentages apply only here, after all words are read, so their order
                    // relative to \picwgoal and \pichgoal does not matter.
                    pictureWidth = pictureWidth * pictureScaleX / 100d;
                    pictureHeight = pictureHeight * pictureScaleY / 100d;

                    PictureData stream = PictureData.Create(pictureStream, null, false, null, false, true, null).Item1;

                    picture = new Picture(this.document, stream, new Size(pictureWidth, pictureHeight)) { Tag = preservedProperties };

                    if (preservedProperties != null && preservedProperties.ShapeProperties.ContainsKey("rotation"))
                    {
                        // The rotation value is divided by 65536 with integer division, so 5898240
                        // becomes 90. The key is then removed so it is not kept in the preserved
                        // properties as well.
                        picture.Layout.Transform.Rotation = int.Parse(preservedProperties.ShapeProperties["rotation"].ToString()) / 65536;
                        preservedProperties.ShapeProperties.Remove("rotation");
                    }

                    if (preservedProperties != null && preservedProperties.ShapeProperties.ContainsKey("fHidden"))
                    {
                        // Only the text "1" makes the picture hidden. The key is removed
                        // afterwards.
                        picture.Hidden = preservedProperties.ShapeProperties["fHidden"].ToString() == "1";
                        preservedProperties.ShapeProperties.Remove("fHidden");
                    }
                }

                // The closing brace is consumed whether or not a picture was built.
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Break);

            iterator.AddSkipBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.Pictures));

            iterator.Iterate();

            return picture;
        }

        /// <summary>
        /// Collects the \sp properties of a \picprop group into a new preserved-properties object.
        /// \shplid is skipped and the closing brace is consumed.
        /// </summary>
        private RtfPreservedShapeProperties ReadPictureProperties()
        {
            RtfPreservedShapeProperties shapeProperties = new RtfPreservedShapeProperties();

            this.CheckFirstTokenInGroup("picprop", "Picture properties", "picprop");

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("sp"), () => this.ReadShapeProperty(shapeProperties.ShapeProperties), RtfIteratorFlowAction.Continue);

            iterator.AddSkipBranch(this.GetTokenKeyCondition("shplid"));

            iterator.AddGroupEndBranch(() => { this.reader.ReadToken(); }, RtfIteratorFlowAction.Break);

            iterator.Iterate();

            return shapeProperties;
        }

        /// <summary>
        /// Reads a \shppict wrapper and returns the picture of the last \pict inside it, or null
        /// when there is none or it is a bitmap.
        /// </summary>
        protected Picture ReadShapePicture()
        {
            Picture picture = null;

            this.CheckFirstTokenInGroup("shppict", "Word 97 through Word 2002 picture", "shppict");

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("pict"), () => { picture = this.ReadPicture(); }, RtfIteratorFlowAction.Continue);

            iterator.AddGroupEndBranch(() => { this.reader.ReadToken(); }, RtfIteratorFlowAction.Break);

            iterator.Iterate();

            return picture;
        }

        /// <summary>
        /// Consumes border words that follow picture data. The borders are not applied to the
        /// picture.
        /// </summary>
        private void ReadPictureBorders()
        {
            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            iterator.AddConditionalBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.ParagraphBorders | RtfControlWordTypes.Borders), () =>
            {
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddUnconditionalBreakBranch();

            iterator.Iterate();
        }

        /// <summary>
        /// Reads a \shp group and keeps only its \shpinst part on the returned content.
        /// </summary>
        protected RtfPreservedShapeContent ReadPreservedShapeContent()
        {
            RtfPreservedShapeContent shapeContent = new RtfPreservedShapeContent();

            this.CheckFirstTokenInGroup("shp", "Shape", "shp");

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("shpinst"), () =>
            {
                shapeContent.ShapeInstruction = this.ReadPreservedShapeInstruction();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddGroupEndBranch(() => { this.reader.ReadToken(); }, RtfIteratorFlowAction.Break);

            iterator.Iterate();

            return shapeContent;
        }

        /// <summary>
        /// Collects shape instruction words, named properties and shape text. A \shptxt group
        /// becomes the text box on the instruction, and other shape words are skipped.
        /// </summary>
        private RtfPreservedShapeInstruction ReadPreservedShapeInstruction()
        {
            RtfPreservedShapeInstruction shapeInstruction = new RtfPreservedShapeInstruction();

            this.CheckFirstTokenInGroup("shpinst", "Shape instruction", "shpinst");

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            iterator.AddConditionalBranch(() => RtfReaderHelper.IsPreservedShapeInstructionKey(this.reader.CurrentToken.Key), () =>
            {
                RtfReaderHelper.ReadPreservedShapeInstruction(this.reader.CurrentToken, shapeInstruction);
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("sp"), () => this.ReadShapeProperty(shapeInstruction.ShapeProperties), RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("shptxt"), () => { shapeInstruction.TextBox = this.ReadShapeText(); }, RtfIteratorFlowAction.Continue);

            iterator.AddSkipBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.Shapes));

            iterator.AddGroupEndBranch(() => { this.reader.ReadToken(); }, RtfIteratorFlowAction.Break);

            iterator.Iterate();

            return shapeInstruction;
        }

        /// <summary>
        /// Reads an \sp group made of an \sn name and an \sv value and stores the pair. The name
        /// has to be read before the value because ReadShapePropertyValue chooses how to read the
        /// value from it.
        /// </summary>
        private void ReadShapeProperty(RtfShapeProperties shapeProperties)
        {
            string propName = null;
            object propValue = null;

            this.CheckFirstTokenInGroup("sp", "Shape property", "sp");

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("sn"), () => { propName = this.ReadShapePropertyName(); }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("sv"), () => { propValue = this.ReadShapePropertyValue(propName); }, RtfIteratorFlowAction.Continue);

            iterator.AddGroupEndBranch(() => { this.reader.ReadToken(); }, RtfIteratorFlowAction.Break);

            iterator.Iterate();

            shapeProperties[propName] = propValue;
        }

        private string ReadShapePropertyName()
        {
            string name = null;

            this.CheckFirstTokenInGroup("sn", "Shape property name", "sn");

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            iterator.AddConditionalBranch(this.GetTokenTypeCondition(RtfTokenType.Text), () =>
            {
                name = this.reader.CurrentToken.Key;
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddGroupEndBranch(() => { this.reader.ReadToken(); }, RtfIteratorFlowAction.Break);

            iterator.Iterate();

            return name;
        }

        /// <summary>
        /// The value for "pib" is read as a picture. A nested group becomes its raw token text. An
        /// immediate closing brace gives null through the string reader. Text gives a string, and
        /// any other token throws InvalidOperationException.
        /// </summary>
        private object ReadShapePropertyValue(string propertyName)
        {
            this.CheckFirstTokenInGroup("sv", "Shape property value", "sv");

            if (propertyName == "pib")
            {
                return this.ReadShapePropertyPictureValue();
            }

            switch (this.reader.CurrentToken.Type)
            {
                case RtfTokenType.GroupStart:
                    return this.ReadShapePropertyPreservedValue();
                case RtfTokenType.GroupEnd:
                    return this.ReadShapePropertyStringValue();
                default:
                    if (RtfReaderHelper.CheckTokenIsText(this.reader.CurrentToken))
                    {
                        return this.ReadShapePropertyStringValue();
                    }

                    throw new InvalidOperationException("Invalid type of shape property value. Only text and groups are supported.");
            }
        }

        /// <summary>
        /// Joins the value's text, with ';' kept, and consumes the closing brace.
        /// </summary>
        private string ReadShapePropertyStringValue()
        {
            string value = null;

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            iterator.AddConditionalBranch(() => RtfReaderHelper.CheckTokenIsText(this.reader.CurrentToken), () => { value = this.ReadTextValue(true); }, RtfIteratorFlowAction.Continue);

            iterator.AddGroupEndBranch(() =>
            {
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Break);

            iterator.Iterate();

            return value;
        }

        /// <summary>
        /// Reads a picture value given as a nested \pict or \shppict group inside \sv, consuming
        /// that group's braces.
        /// </summary>
        private Picture ReadShapePropertyPictureValue()
        {
            Picture value = null;

            this.CheckTokenIsGroupStart("Shape property value");

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("pict"), () => { value = this.ReadPicture(); }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("shppict"), () => { value = this.ReadShapePicture(); }, RtfIteratorFlowAction.Continue);

            iterator.AddGroupEndBranch(() =>
            {
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Break);

            iterator.Iterate();

            return value;
        }

        /// <summary>
        /// Captures a grouped value as raw text. The opening brace is recorded before
        /// CheckTokenIsGroupStart consumes it and enters a format scope. Then every token,
        /// unsupported ones included, is appended up to and including the matching group end.
        /// </summary>
        private string ReadShapePropertyPreservedValue()
        {
            StringBuilder value = new StringBuilder();

            AppendTokenToString(this.reader.CurrentToken, value);

            this.CheckTokenIsGroupStart("Shape property value");

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext)
            {
                SkipUnsupportedTokens = false
            };

            iterator.AddGroupEndBranch(() =>
            {
                AppendTokenToString(this.reader.CurrentToken, value);
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Break);

            iterator.AddConditionalBranch(() => true, () =>
            {
                AppendTokenToString(this.reader.CurrentToken, value);
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.Iterate();

            return value.ToString();
        }

        /// <summary>
        /// Text tokens get a leading space and are split into lines of 100 characters. For example,
        /// 250 characters become two 100-character lines followed by the last 50. Other tokens
        /// append their string form.
        /// </summary>
        private static void AppendTokenToString(RtfToken token, StringBuilder builder)
        {
            if (token.Type == RtfTokenType.Text)
            {
                builder.Append(" ");

                if (token.Key.Length > 100)
                {
                    //// do not make one long line
                    int count = token.Key.Length / 100;
                    int i;
                    for (i = 0; i < count; i++)
                    {
                        builder.Append(token.Key.Substring(i * 100, 100));
                        builder.AppendLine();
                    }

                    builder.Append(token.Key.Substring(i * 100));
                }
                else
                {
                    builder.Append(token.Key);
                }
            }
            else
            {
                builder.Append(token.ToString());
            }
        }

        /// <summary>
        /// Reads a \shptxt group into a new text box, reading blocks with the text box as container
        /// until the group's closing brace.
        /// </summary>
        private TextBox ReadShapeText()
        {
            this.CheckFirstTokenInGroup("shptxt", "Shape text", "shptxt");

            TextBox textBox = new TextBox(this.document);
            textBox.AdjustValues = new Dictionary<string, double>();

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            iterator.AddGroupEndBranch(() => { this.reader.ReadToken(); }, RtfIteratorFlowAction.Break);

            iterator.AddConditionalBranch(() => true, () => { this.ReadBlocks(() => textBox.Blocks, ElementType.TextBox); }, RtfIteratorFlowAction.Continue);

            iterator.Iterate();

            return textBox;
        }

        /// <summary>
        /// Returns the picture read into the instruction after giving it a layout and preserved
        /// properties. A missing picture throws InvalidOperationException.
        /// </summary>
        private static Picture GetPictureFromPreservedShapeContent(RtfPreservedShapeInstruction shapeInstruction)
        {
            Picture picture = shapeInstruction.Picture;
            if (picture == null)
            {
                throw new InvalidOperationException("Unable to find picture stream data inside shape element.");
            }

            FillLayoutAndPreservedShapeProperties(shapeInstruction, picture);

            return picture;
        }

        /// <summary>
        /// Returns the text box read from \shptxt after giving it a layout and preserved
        /// properties. A missing text box throws InvalidOperationException.
        /// </summary>
        private static TextBox GetTextBoxFromPreservedShapeContent(RtfPreservedShapeInstruction shapeInstruction)
        {
            TextBox textBox = shapeInstruction.TextBox;
            if (textBox == null)
            {
                throw new InvalidOperationException("Unable to find textbox data inside shape element.");
            }

            FillLayoutAndPreservedShapeProperties(shapeInstruction, textBox);

            return textBox;
        }

        /// <summary>
        /// Turns shape instruction values into a layout for the element. Position and size come
        /// from the instruction's bounds in twips. Known shape properties set wrapping, distances,
        /// padding, fill and outline, and every other property is copied into a new
        /// preserved-properties object that becomes the element's Tag. A floating layout is built
        /// only when a wrapping style can be determined; otherwise the element is laid out inline.
        /// A size already on the element's layout takes precedence over the computed one.
        /// </summary>
        private static void FillLayoutAndPreservedShapeProperties(RtfPreservedShapeInstruction shapeInstruction, RalsaLin.Document.Drawing.DrawingElement drawingElement)
        {
            RtfPreservedShapeProperties preservedShapeProperties = new RtfPreservedShapeProperties();
            drawingElement.Tag = preservedShapeProperties;

            HorizontalPositionAnchor horizontalPositionRelativeTo = HorizontalPositionAnchor.Column;
            HorizontalPositionType horizontalPositionType = HorizontalPositionType.Absolute;

            VerticalPositionAnchor verticalPositionRelativeTo = VerticalPositionAnchor.Paragraph;
            VerticalPositionType verticalPositionType = VerticalPositionType.Absolute;

            double left = RtfUtilities.FromRtfUnit(shapeInstruction.Left.GetValueOrDefault(), RtfUnit.Twips);
            double top = RtfUtilities.FromRtfUnit(shapeInstruction.Top.GetValueOrDefault(), RtfUnit.Twips);

            // The subtraction binds tighter than ??, so a missing left or right edge gives 100
            // twips; left 1000 and right 3000 give 2000. The height falls back to 50 in the same
            // way.
            double width = RtfUtilities.FromRtfUnit(shapeInstruction.Right - shapeInstruction.Left ?? 100, RtfUnit.Twips);
            double height = RtfUtilities.FromRtfUnit(shapeInstruction.Bottom - shapeInstruction.Top ?? 50, RtfUnit.Twips);

            TextWrappingStyle? textWrappingStyle = null;
            WrapTextType? wrapText = null;
            bool? behindText = null;

            // A positive relative z-order puts the shape behind the text.
            if (shapeInstruction.RelativeZOrder.HasValue)
            {
                behindText = shapeInstruction.RelativeZOrder.Value > 0;
            }

            // A wrapping style other than 3 is converted directly. With 3 or no style, the z-order
            // chooses behind or in front of text. With neither, textWrappingStyle stays null and
            // the element gets an inline layout below.
            if ((shapeInstruction.WrappingStyle ?? 3) != 3)
            {
                textWrappingStyle = RtfConvert.ToTextWrappingStyle(shapeInstruction.WrappingStyle.Value);
            }
            else if (behindText.HasValue)
            {
                textWrappingStyle = behindText.Value ? TextWrappingStyle.Back : TextWrappingStyle.Front;
            }

            if (shapeInstruction.WrapText.HasValue)
            {
                wrapText = RtfConvert.ToWrapTextType(shapeInstruction.WrapText.Value);
            }

            // Default wrap distances and text-box padding, given in EMU. Each is replaced only
            // when the matching shape property is present.
            double distanceLeft = RtfUtilities.FromRtfUnit(114305, RtfUnit.EMU);
            double distanceTop = 0;
            double distanceRight = RtfUtilities.FromRtfUnit(114305, RtfUnit.EMU);
            double distanceBottom = 0;

            double paddingLeft = RtfUtilities.FromRtfUnit(91440, RtfUnit.EMU);
            double paddingTop = RtfUtilities.FromRtfUnit(45720, RtfUnit.EMU);
            double paddingRight = RtfUtilities.FromRtfUnit(91440, RtfUnit.EMU);
            double paddingBottom = RtfUtilities.FromRtfUnit(45720, RtfUnit.EMU);

            TextDirection textRotation = TextDirection.Horizontal;

            bool? layoutInCell = null;

            bool filled = false;
            Color? fillColor = null;
            bool stroke = false;
            Color? strokeColor = null;
            double strokeWeight = 0;

            // Each property is consumed at most once. Recognised keys update the locals above, and
            // all other keys are preserved.
            foreach (KeyValuePair<string, object> value in shapeInstruction.ShapeProperties)
            {
                switch (value.Key)
                {
                    case "posh":
                        horizontalPositionType = RtfConvert.ToShapeHorizontalPositionType(RtfReaderHelper.GetShapePropertyValueAsInt(value.Value, value.Key));
                        break;
                    case "posrelh":
                        horizontalPositionRelativeTo = RtfConvert.ToShapeHorizontalPositionAnchor(RtfReaderHelper.GetShapePropertyValueAsInt(value.Value, value.Key));
                        break;
                    case "posv":
                        verticalPositionType = RtfConvert.ToShapeVerticalPositionType(RtfReaderHelper.GetShapePropertyValueAsInt(value.Value, value.Key));
                        break;
                    case "posrelv":
                        verticalPositionRelativeTo = RtfConvert.ToShapeVerticalPositionAnchor(RtfReaderHelper.GetShapePropertyValueAsInt(value.Value, value.Key));
                        break;
                    case "dxWrapDistLeft":
                        distanceLeft = RtfUtilities.FromRtfUnit(RtfReaderHelper.GetShapePropertyValueAsInt(value.Value, value.Key), RtfUnit.EMU);
                        break;
                    case "dyWrapDistTop":
                        distanceTop = RtfUtilities.FromRtfUnit(RtfReaderHelper.GetShapePropertyValueAsInt(value.Value, value.Key), RtfUnit.EMU);
                        break;
                    case "dxWrapDistRight":
                        distanceRight = RtfUtilities.FromRtfUnit(RtfReaderHelper.GetShapePropertyValueAsInt(value.Value, value.Key), RtfUnit.EMU);
                        break;
                    case "dyWrapDistBottom":
                        distanceBottom = RtfUtilities.FromRtfUnit(RtfReaderHelper.GetShapePropertyValueAsInt(value.Value, value.Key), RtfUnit.EMU);
                        break;
                    case "dxTextLeft":
                        paddingLeft = RtfUtilities.FromRtfUnit(RtfReaderHelper.GetShapePropertyValueAsInt(value.Value, value.Key), RtfUnit.EMU);
                        break;
                    case "dyTextTop":
                        paddingTop = RtfUtilities.FromRtfUnit(RtfReaderHelper.GetShapePropertyValueAsInt(value.Value, value.Key), RtfUnit.EMU);
                        break;
                    case "dxTextRight":
                        paddingRight = RtfUtilities.FromRtfUnit(RtfReaderHelper.GetShapePropertyValueAsInt(value.Value, value.Key), RtfUnit.EMU);
                        break;
                    case "dyTextBottom":
                        paddingBottom = RtfUtilities.FromRtfUnit(RtfReaderHelper.GetShapePropertyValueAsInt(value.Value, value.Key), RtfUnit.EMU);
                        break;
                    case "txflTextFlow":
                        textRotation = RtfConvert.ToTextBoxRotation(RtfReaderHelper.GetShapePropertyValueAsInt(value.Value, value.Key));
                        break;
                    case "fLayoutInCell":
                        layoutInCell = RtfReaderHelper.GetShapePropertyValueAsInt(value.Value, value.Key) > 0;
                        break;
                    case "fFilled":
                        filled = RtfReaderHelper.GetShapePropertyValueAsInt(value.Value, value.Key) > 0;
                        break;
                    case "fillColor":
                        fillColor = RtfConvert.ToShapeColor(RtfReaderHelper.GetShapePropertyValueAsInt(value.Value, value.Key));
                        break;
                    case "fLine":
                        stroke = RtfReaderHelper.GetShapePropertyValueAsInt(value.Value, value.Key) > 0;
                        break;
                    case "lineColor":
                        strokeColor = RtfConvert.ToShapeColor(RtfReaderHelper.GetShapePropertyValueAsInt(value.Value, value.Key));
                        break;
                    case "lineWidth":
                        strokeWeight = RtfUtilities.FromRtfUnit(RtfReaderHelper.GetShapePropertyValueAsInt(value.Value, value.Key), RtfUnit.EMU);
                        break;
                    case "lineStyle":
                        RtfConvert.ToShapeLineStyle(RtfReaderHelper.GetShapePropertyValueAsInt(value.Value, value.Key));
                        break;
                    case "lineDashing":
                        RtfConvert.ToShapeLineDashing(RtfReaderHelper.GetShapePropertyValueAsInt(value.Value, value.Key));
                        break;
                    case "shapeType":
                        break;
                    // The Word97-2003 picture data is neither applied nor preserved here.
                    case "pib":

                        //// picture preserved in Word97-2003 format
                        break;
                    default:
                        preservedShapeProperties.ShapeProperties.Add(value.Key, value.Value);
                        break;
                }
            }

            if (textWrappingStyle != null)
            {
                drawingElement.Layout = new FloatingLayout(new HorizontalPosition(horizontalPositionRelativeTo, left, horizontalPositionType), new VerticalPosition(verticalPositionRelativeTo, top, verticalPositionType), drawingElement.Layout?.Size ?? new Size(width, height))
                {
                    WrappingStyle = textWrappingStyle.Value,
                    DistanceFromText = new Padding(distanceLeft, distanceTop, distanceRight, distanceBottom)
                };

                if (wrapText != null)
                {
                    ((FloatingLayout)drawingElement.Layout).WrapText = wrapText.Value;
                }

                if (behindText != null)
                {
                    ((FloatingLayout)drawingElement.Layout).BehindText = behindText.Value;
                }

                if (layoutInCell != null)
                {
                    ((FloatingLayout)drawingElement.Layout).LayoutInCell = layoutInCell.Value;
                }
            }
            else
            {
                // Inline layout keeps only the size; position, wrap distances and z-order are not
                // used.
                drawingElement.Layout = Layout.Inline(drawingElement.Layout?.Size ?? new Size(width, height));
            }

            // Padding, text direction, fill and outline apply only to text boxes; for pictures
            // these properties are read but have no effect.
            TextBox textBox = drawingElement as TextBox;
            if (textBox != null)
            {
                RalsaLin.Document.Drawing.TextBoxFormat textDrawingTextBoxFormat = textBox.TextBoxFormat;
                textDrawingTextBoxFormat.InternalMargin = new Padding(paddingLeft, paddingTop, paddingRight, paddingBottom);
                textDrawingTextBoxFormat.TextDirection = textRotation;

                if (filled)
                {
                    Color backgroundColor = fillColor ?? Color.White;
                    textBox.Fill = new RalsaLin.Document.Drawing.SolidColorBrush() { Color = backgroundColor };
                }

                if (stroke)
                {
                    // The outline width defaults to 0.75 when no positive line width was given.
                    // The color defaults to black, including when the converted color is
                    // Color.Empty.
                    double strokeWidth = strokeWeight > 0 ? strokeWeight : 0.75;
                    Color borderColor = strokeColor ?? Color.Black;

                    textBox.Outline = new RalsaLin.Document.Drawing.Pen
                    {
                        Width = strokeWidth,
                        Fill = new RalsaLin.Document.Drawing.SolidColorBrush() { Color = borderColor != Color.Empty ? borderColor : Color.Black }
                    };
                }
                else
                {
                    // Without \fLine set, any outline is removed.
                    textBox.Outline = null;
                }
            }
        }

        /// <summary>
        /// Reads a \field group. Flags are collected first, \fldinst opens the field and reads its
        /// code, and \fldrslt, or result content found directly in the group, separates the field
        /// and reads the result. SeparateField's return value says whether the result is read as
        /// blocks for a table of entries instead of as inlines. The closing brace ends the field.
        /// </summary>
        private void ReadField()
        {
            bool isDirty = false;
            bool isLocked = false;

            // Consumes the \field word.
            this.reader.ReadToken();

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("flddirty"), () =>
            {
                isDirty = true;
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("fldlock"), () =>
            {
                isLocked = true;
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            // Flags must come before \fldinst, since they are passed when the field is opened.
            iterator.AddConditionalBranch(this.GetTokenKeyCondition("fldinst"), () =>
            {
                this.inlineContext.BeginField(isDirty, isLocked);
                this.ReadFieldInstructions();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("fldrslt"), () =>
            {
                this.ReadFieldResults(this.inlineContext.SeparateField());
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetInlineCondition(), () =>
            {
                this.ReadUnspecifiedFieldResults(this.inlineContext.SeparateField());
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("par"), () =>
            {
                this.ReadUnspecifiedFieldResults(this.inlineContext.SeparateField());
            }, RtfIteratorFlowAction.Continue);

            iterator.AddGroupEndBranch(() =>
            {
                this.inlineContext.EndField();
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Break);

            iterator.AddSkipBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.Fields));

            iterator.Iterate();
        }

        /// <summary>
        /// Reads the instruction group. \par inside it becomes a line break inline and paragraph
        /// format words are skipped. Nested form field and data field groups are handled, and the
        /// closing brace is consumed.
        /// </summary>
        private void ReadFieldInstructions()
        {
            this.CheckFirstTokenInGroup("fldinst", "Field instruction", "fldinst");

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("par"), () =>
            {
                this.inlineContext.AddInline(new SpecialCharacter(this.document, SpecialCharacterType.LineBreak));
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            this.AddEmbeddedHeadersAndFootersConditionalBranch(iterator);
            this.AddEmbeddedSectionFormatConditionalBranch(iterator);
            iterator.AddSkipBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.ParagraphFormat));
            this.AddCharacterFormatConditionalBranch(iterator);
            this.AddFieldInlinesConditionalBranch(iterator);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("formfield"), () => this.ReadFormFieldData(), RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("datafield"), () => this.ReadFieldCustomData(), RtfIteratorFlowAction.Continue);

            iterator.AddGroupEndBranch(() =>
            {
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Break);

            iterator.AddSkipBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.Fields));

            iterator.Iterate();
        }

        /// <summary>
        /// Reads the \fldrslt group. \par becomes a line break and paragraph format words are
        /// skipped. A table of entries reads paragraphs into the open block collection; other
        /// results read inlines into the field. The closing brace is consumed.
        /// </summary>
        private void ReadFieldResults(bool isTableOfEntries)
        {
            this.CheckFirstTokenInGroup("fldrslt", "Field result", "fldrslt");

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("par"), () =>
            {
                this.inlineContext.AddInline(new SpecialCharacter(this.document, SpecialCharacterType.LineBreak));
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            this.AddEmbeddedHeadersAndFootersConditionalBranch(iterator);
            this.AddEmbeddedSectionFormatConditionalBranch(iterator);
            iterator.AddSkipBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.ParagraphFormat));
            this.AddCharacterFormatConditionalBranch(iterator);

            iterator.AddGroupEndBranch(() =>
            {
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Break);

            if (isTableOfEntries)
            {
                iterator.AddConditionalBranch(() => true, () =>
                {
                    this.ReadBlocks(null, ElementType.TableOfEntries);
                }, RtfIteratorFlowAction.Continue);
            }
            else
            {
                this.AddFieldInlinesConditionalBranch(iterator);
            }

            iterator.AddSkipBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.Fields));

            iterator.Iterate();
        }

        /// <summary>
        /// Like ReadFieldResults but for result content not wrapped in \fldrslt, so there is no
        /// group word to verify and no group-end branch. Any closing brace is left to ReadField.
        /// </summary>
        private void ReadUnspecifiedFieldResults(bool isTableOfEntries)
        {
            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("par"), () =>
            {
                this.inlineContext.AddInline(new SpecialCharacter(this.document, SpecialCharacterType.LineBreak));
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            this.AddEmbeddedSectionFormatConditionalBranch(iterator);
            iterator.AddSkipBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.ParagraphFormat));
            this.AddCharacterFormatConditionalBranch(iterator);

            if (isTableOfEntries)
            {
                iterator.AddConditionalBranch(() => true, () =>
                {
                    this.ReadBlocks(null, ElementType.TableOfEntries);
                }, RtfIteratorFlowAction.Continue);
            }
            else
            {
                this.AddFieldInlinesConditionalBranch(iterator);
            }

            iterator.AddSkipBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.Fields));

            iterator.Iterate();
        }

        /// <summary>
        /// Reads a \formfield group into data attached to the field being read. \fftype creates the
        /// typed data object that the shared words write to, and type-specific words are ignored
        /// when the type differs. \ffres is applied after the loop, so a drop-down index is checked
        /// against the full item list: three \ffl items and \ffres2 select the third item, while
        /// \ffres3 is ignored.
        /// </summary>
        private void ReadFormFieldData()
        {
            FormFieldData formFieldData = null;
            FormTextData formTextData = null;
            FormCheckBoxData formCheckBoxData = null;
            FormDropDownData formDropDownData = null;
            int formFieldResultValue = -1;
            bool checkBoxExactSize = false;

            this.CheckFirstTokenInGroup("formfield", "Form field", "formfield");

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            // Form field types are 0 for text, 1 for check box and 2 for drop-down. Any other
            // value throws InvalidOperationException.
            iterator.AddConditionalBranch(this.GetTokenKeyCondition("fftype"), () =>
            {
                switch (this.reader.CurrentToken.NumericParameter.GetValueOrDefault())
                {
                    case 0:
                        formFieldData = formTextData = new FormTextData();
                        break;
                    case 1:
                        formFieldData = formCheckBoxData = new FormCheckBoxData();
                        break;
                    case 2:
                        formFieldData = formDropDownData = new FormDropDownData();
                        break;
                    default:
                        throw new InvalidOperationException(string.Format(CultureInfo.CurrentCulture, "Invalid form field type. Expected value between 0 and 2."));
                }

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("ffname"), () =>
            {
                this.reader.ReadToken();
                formFieldData.Name = this.ReadGroupTextValue();
            }, RtfIteratorFlowAction.Continue);

            // \ffprot with 0 or no number leaves the field enabled. Any other value disables it.
            iterator.AddConditionalBranch(this.GetTokenKeyCondition("ffprot"), () =>
            {
                formFieldData.Enabled = this.reader.CurrentToken.NumericParameter.GetValueOrDefault() == 0;
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("ffrecalc"), () =>
            {
                formFieldData.CalculateOnExit = this.reader.CurrentToken.NumericParameter.GetValueOrDefault() > 0;
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("ffentrymcr"), () =>
            {
                this.reader.ReadToken();
                formFieldData.EntryMacro = this.ReadGroupTextValue();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("ffexitmcr"), () =>
            {
                this.reader.ReadToken();
                formFieldData.ExitMacro = this.ReadGroupTextValue();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("ffhelptext"), () =>
            {
                this.reader.ReadToken();
                formFieldData.HelpText = this.ReadGroupTextValue();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("ffstattext"), () =>
            {
                this.reader.ReadToken();
                formFieldData.StatusText = this.ReadGroupTextValue();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("ffres"), () =>
            {
                formFieldResultValue = this.reader.CurrentToken.NumericParameter.GetValueOrDefault();
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("ffdefres"), () =>
            {
                if (formCheckBoxData != null)
                {
                    formCheckBoxData.DefaultValue = this.reader.CurrentToken.NumericParameter.GetValueOrDefault() > 0;
                }

                if (formDropDownData != null)
                {
                    formDropDownData.DefaultItemIndex = this.reader.CurrentToken.NumericParameter.GetValueOrDefault();
                }

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            // \ffhps sets the check box size, in half-points, only after a positive \ffsize.
            iterator.AddConditionalBranch(this.GetTokenKeyCondition("ffsize"), () =>
            {
                checkBoxExactSize = this.reader.CurrentToken.NumericParameter.GetValueOrDefault() > 0;
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("ffhps"), () =>
            {
                if (formCheckBoxData != null && checkBoxExactSize)
                {
                    formCheckBoxData.Size = RtfUtilities.FromRtfUnit(this.reader.CurrentToken.NumericParameter.GetValueOrDefault(), RtfUnit.HalfPts);
                }

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("ffl"), () =>
            {
                this.reader.ReadToken();

                string item = this.ReadGroupTextValue();
                if (formDropDownData != null)
                {
                    formDropDownData.Items.Add(item);
                }
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("fftypetxt"), () =>
            {
                if (formTextData != null)
                {
                    formTextData.TextType = RtfConvert.ToFormFieldTextType(this.reader.CurrentToken.NumericParameter.GetValueOrDefault());
                }

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("ffdeftext"), () =>
            {
                this.reader.ReadToken();

                string item = this.ReadGroupTextValue();
                if (formTextData != null)
                {
                    formTextData.DefaultValue = item;
                }
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("ffformat"), () =>
            {
                this.reader.ReadToken();

                string item = this.ReadGroupTextValue();
                if (formTextData != null)
                {
                    formTextData.ValueFormat = item;
                }
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("ffmaxlen"), () =>
            {
                if (formTextData != null)
                {
                    formTextData.MaximumLength = this.reader.CurrentToken.NumericParameter.GetValueOrDefault();
                }

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddGroupEndBranch(() =>
            {
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Break);

            iterator.AddSkipBranch(() => true);

            iterator.Iterate();

            // A check box takes only 0 or 1 as its result value; other values leave it unchanged.
            if (formCheckBoxData != null && (formFieldResultValue == 0 || formFieldResultValue == 1))
            {
                formCheckBoxData.Value = formFieldResultValue == 1;
            }

            if (formDropDownData != null && formFieldResultValue >= 0 && formFieldResultValue < formDropDownData.Items.Count)
            {
                formDropDownData.SelectedItemIndex = formFieldResultValue;
            }

            // Nothing is attached when the group had no \fftype.
            if (formFieldData != null)
            {
                this.inlineContext.SetFormFieldData(formFieldData);
            }
        }

        /// <summary>
        /// Consumes a \datafield group with all of its content, which is not kept.
        /// </summary>
        private void ReadFieldCustomData()
        {
            this.CheckFirstTokenInGroup("datafield", "Data field", "datafield");

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            iterator.AddGroupEndBranch(() => { this.reader.ReadToken(); }, RtfIteratorFlowAction.Break);

            iterator.AddSkipBranch(() => true);

            iterator.Iterate();
        }

        /// <summary>
        /// Reads the bookmark name from the \bkmkstart group, with ';' kept as text, and consumes
        /// the closing brace.
        /// </summary>
        private BookmarkStart ReadBookmarkStart()
        {
            this.CheckFirstTokenInGroup("bkmkstart", "Bkmkstart", "bkmkstart");

            string bookmarkName = null;

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            iterator.AddConditionalBranch(this.GetTokenTypeCondition(RtfTokenType.Text), () =>
            {
                bookmarkName = this.ReadTextValue(true);
            }, RtfIteratorFlowAction.Continue);

            iterator.AddGroupEndBranch(() => { this.reader.ReadToken(); }, RtfIteratorFlowAction.Break);

            iterator.Iterate();

            return new BookmarkStart(this.document, bookmarkName);
        }

        /// <summary>
        /// Reads the bookmark name from the \bkmkend group, with ';' kept as text, and consumes the
        /// closing brace.
        /// </summary>
        private BookmarkEnd ReadBookmarkEnd()
        {
            this.CheckFirstTokenInGroup("bkmkend", "Bkmkend", "bkmkend");

            string bookmarkName = null;

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            iterator.AddConditionalBranch(this.GetTokenTypeCondition(RtfTokenType.Text), () =>
            {
                bookmarkName = this.ReadTextValue(true);
            }, RtfIteratorFlowAction.Continue);

            iterator.AddGroupEndBranch(() => { this.reader.ReadToken(); }, RtfIteratorFlowAction.Break);

            iterator.Iterate();

            return new BookmarkEnd(this.document, bookmarkName);
        }

        /// <summary>
        /// \ftnalt turns the note into an endnote. It takes effect only before the first content
        /// token, because the note is created with its type at that point. An empty group still
        /// returns a note.
        /// </summary>
        private Note ReadFootnote()
        {
            this.CheckFirstTokenInGroup("footnote", "Footnote", "footnote");

            Note note = null;
            NoteType noteType = NoteType.Footnote;

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);
            iterator.AddConditionalBranch(this.GetTokenKeyCondition("ftnalt"), () =>
            {
                noteType = NoteType.Endnote;
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddGroupEndBranch(
                () =>
                {
                    this.reader.ReadToken();
                },
                RtfIteratorFlowAction.Break);

            iterator.AddConditionalBranch(
                () => true,
                () =>
                {
                    if (note == null)
                    {
                        note = new Note(this.document, noteType, false);
                    }

                    this.ReadBlocks(() => note.Blocks, ElementType.Note);
                },
                RtfIteratorFlowAction.Continue);

            iterator.Iterate();

            return note != null ? note : new Note(this.document, noteType, false);
        }

        /// <summary>
        /// Only the \result part of an \object is used; the other object words are skipped.
        /// </summary>
        private Inline ReadObjectInline()
        {
            Inline inline = null;

            this.CheckFirstTokenInGroup("object", "Objects", "object");

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("result"), () =>
            {
                inline = this.ReadObjectResult();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddGroupEndBranch(() => { this.reader.ReadToken(); }, RtfIteratorFlowAction.Break);

            iterator.AddSkipBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.Objects));

            iterator.Iterate();

            return inline;
        }

        /// <summary>
        /// Reads the result into a temporary section, then detaches and returns the first inline of
        /// its first paragraph. Other content is dropped, and null is returned when there is no
        /// such inline.
        /// </summary>
        private Inline ReadObjectResult()
        {
            Section section = new Section(this.document);

            this.CheckFirstTokenInGroup("result", "Objects", "result");

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);
            iterator.AddGroupEndBranch(() => { this.reader.ReadToken(); }, RtfIteratorFlowAction.Break);
            iterator.AddConditionalBranch(() => true, () =>
            {
                this.ReadBlocks(() => section.Blocks, ElementType.PreservedInline);
            }, RtfIteratorFlowAction.Continue);

            iterator.Iterate();

            if (section.Blocks.Count > 0)
            {
                Paragraph paragraph = section.Blocks[0] as Paragraph;
                if (paragraph != null && paragraph.Inlines.Count > 0)
                {
                    Inline inline = paragraph.Inlines[0];
                    inline.ParentCollection.Remove(inline);
                    return inline;
                }
            }

            return null;
        }

        /// <summary>
        /// A group key keeps the whole group as raw text. A single control word keeps its own
        /// string form and is consumed.
        /// </summary>
        private PreservedInline ReadPreservedInline()
        {
            PreservedInline preservedInline = new PreservedInline(this.document);

            if (RtfReaderHelper.IsPreservedInlineGroupKey(this.reader.CurrentToken.Key))
            {
                preservedInline.Tag = this.ReadPreservedInlineGroupContent();
            }
            else
            {
                preservedInline.Tag = new RtfPreservedInlineContent() { Content = this.reader.CurrentToken.ToString() };
                this.reader.ReadToken();
            }

            return preservedInline;
        }

        /// <summary>
        /// Starts the builder with "{" and then appends every token, unsupported ones included, up
        /// to and including the group end.
        /// </summary>
        private RtfPreservedInlineContent ReadPreservedInlineGroupContent()
        {
            RtfPreservedInlineContent groupContent = new RtfPreservedInlineContent();
            StringBuilder value = new StringBuilder("{");

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext)
            {
                SkipUnsupportedTokens = false
            };

            iterator.AddGroupEndBranch(() =>
            {
                AppendTokenToString(this.reader.CurrentToken, value);
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Break);

            iterator.AddConditionalBranch(() => true, () =>
            {
                AppendTokenToString(this.reader.CurrentToken, value);
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.Iterate();

            groupContent.Content = value.ToString();

            return groupContent;
        }

        /// <summary>
        /// Reads the words after a border side key. A border exists only with a positive width, so
        /// \brdrs without \brdrw gives SingleBorder.None. An unknown color index gives Color.Empty.
        /// </summary>
        protected SingleBorder ReadBorder()
        {
            BorderStyle style = BorderStyle.None;
            Color color = Color.Empty;
            double width = 0;

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("brdrcf"), () =>
            {
                if (this.reader.CurrentToken.NumericParameter.HasValue)
                {
                    color = this.GetColorFromTable(this.reader.CurrentToken.NumericParameter.Value);
                }

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("brdrw"), () =>
            {
                if (this.reader.CurrentToken.NumericParameter.HasValue)
                {
                    width = RtfUtilities.FromRtfUnit(this.reader.CurrentToken.NumericParameter.Value, RtfUnit.Twips);
                }

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(() => RtfReaderHelper.IsBorderStyleKey(this.reader.CurrentToken.Key), () =>
            {
                style = RtfConvert.ToBorderStyle(this.reader.CurrentToken.Key);

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddUnconditionalBreakBranch();

            iterator.Iterate();

            return width > 0 ? new SingleBorder(style, color, width) : SingleBorder.None;
        }

        /// <summary>
        /// Reads tab stops one after another for as long as tab words continue, adding each to the
        /// current paragraph format.
        /// </summary>
        private void ReadParagraphTabs()
        {
            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            iterator.AddConditionalBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.ParagraphTabs), () =>
            {
                this.formatContext.ParagraphFormat.Tabs.Add(this.ReadParagraphTab());
            }, RtfIteratorFlowAction.Continue);

            iterator.AddUnconditionalBreakBranch();

            iterator.Iterate();
        }

        /// <summary>
        /// Reads one tab stop. Alignment and leader words come first, and the position word ends
        /// the stop, so they apply to the next \tx or \tb. \tb makes a bar tab and overrides any
        /// alignment read before it.
        /// </summary>
        private TabStop ReadParagraphTab()
        {
            double position = 0;
            TabStopAlignment alignment = TabStopAlignment.Left;
            TabStopLeader leader = TabStopLeader.None;

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.formatContext);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("tqr", "tqc", "tqdec"), () =>
            {
                alignment = RtfConvert.ToTabStopAlignment(this.reader.CurrentToken.Key);

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("tldot", "tlhyph", "tlul"), () =>
            {
                leader = RtfConvert.ToTabStopLeader(this.reader.CurrentToken.Key);

                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("tx"), () =>
            {
                position = RtfUtilities.FromRtfUnit(this.reader.CurrentToken.NumericParameter.GetValueOrDefault(), RtfUnit.Twips);
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Break);

            iterator.AddConditionalBranch(this.GetTokenKeyCondition("tb"), () =>
            {
                alignment = TabStopAlignment.Bar;
                position = RtfUtilities.FromRtfUnit(this.reader.CurrentToken.NumericParameter.GetValueOrDefault(), RtfUnit.Twips);
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Break);

            iterator.AddUnconditionalBreakBranch();

            iterator.Iterate();

            return new TabStop(position, alignment, leader);
        }

        /// <summary>
        /// Returns null for a font number that is not in the table.
        /// </summary>
        protected RtfFontDefinition GetFontDefinitionFromTable(int fontIndex)
        {
            RtfFontDefinition font;

            return this.fontTable.TryGetValue(fontIndex, out font) ? font : null;
        }

        protected bool TryGetFontDefinitionFromTable(int fontIndex, out RtfFontDefinition fontDefinition)
        {
            return this.fontTable.TryGetValue(fontIndex, out fontDefinition);
        }

        /// <summary>
        /// Returns Color.Empty for a color index that is not in the table.
        /// </summary>
        protected Color GetColorFromTable(int colorIndex)
        {
            Color color;

            return this.colorTable.TryGetValue(colorIndex, out color) ? color : Color.Empty;
        }

        /// <summary>
        /// Verifies that the current token is the group's opening word and consumes it. Otherwise
        /// InvalidOperationException names the group. Callers rely on the word being consumed.
        /// </summary>
        protected void CheckFirstTokenInGroup(string tokenKey, string groupName, string tokenName)
        {
            if (this.reader.CurrentToken.Key != tokenKey)
            {
                throw new InvalidOperationException(string.Format(CultureInfo.InvariantCulture, "{0} group has to start with \\{1} token.", groupName, tokenName));
            }

            this.reader.ReadToken();
        }

        /// <summary>
        /// Consumes an opening brace and enters a new format scope. Otherwise
        /// InvalidOperationException names the group.
        /// </summary>
        protected void CheckTokenIsGroupStart(string groupName)
        {
            if (this.reader.CurrentToken.Type != RtfTokenType.GroupStart)
            {
                throw new InvalidOperationException(string.Format(CultureInfo.InvariantCulture, "{0} group has to start with open brace ({{).", groupName));
            }

            this.reader.ReadToken();
            this.formatContext.EnterScope();
        }

        /// <summary>
        /// Reads consecutive text-like tokens into one string and stops at the first other token,
        /// group boundaries included. \'hh bytes are decoded with DefaultANSICodepage.
        /// includeSeparator decides whether ';' belongs to the value; when false, a ';' ends it.
        /// </summary>
        protected string ReadTextValue(bool includeSeparator)
        {
            StringBuilder textValue = new StringBuilder();

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.FormatContext);

            iterator.AddConditionalBranch(
                () => RtfReaderHelper.CheckTokenIsUnicodeCharacter(this.reader.CurrentToken),
                () =>
                {
                    this.ReadUnicodeCharacter(s => textValue.Append(s));
                },
                RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(
                this.GetTokenTypeCondition(RtfTokenType.Text),
                () =>
                {
                    textValue.Append(this.reader.CurrentToken.Key);
                    this.reader.ReadToken();
                },
                RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(
                this.GetTokenTypeCondition(RtfTokenType.ControlSymbol),
                () =>
                {
                    if (this.reader.CurrentToken.NumericParameter.HasValue)
                    {
                        textValue.Append(Encoding.GetEncoding(this.DefaultANSICodepage).GetString(new byte[] { (byte)this.reader.CurrentToken.NumericParameter.Value }));
                    }

                    this.reader.ReadToken();
                },
                RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(
                this.GetControlWordTypeCondition(RtfControlWordTypes.TextSpecialCharacter),
                () =>
                {
                    switch (this.reader.CurrentToken.Key)
                    {
                        case "bullet":
                            textValue.Append('•');
                            break;
                        case "emdash":
                            textValue.Append('—');
                            break;
                        case "endash":
                            textValue.Append('–');
                            break;
                        case "lquote":
                        case "rquote":
                            textValue.Append("'");
                            break;
                        case "ldblquote":
                        case "rdblquote":
                            textValue.Append("\"");
                            break;
                    }

                    this.reader.ReadToken();
                },
                RtfIteratorFlowAction.Continue);

            if (includeSeparator)
            {
                iterator.AddConditionalBranch(
                    this.GetTokenTypeCondition(RtfTokenType.Separator),
                    () =>
                    {
                        textValue.Append(";");
                        this.reader.ReadToken();
                    },
                    RtfIteratorFlowAction.Continue);
            }

            iterator.AddUnconditionalBreakBranch();

            iterator.Iterate();

            return textValue.ToString();
        }

        /// <summary>
        /// Reads text up to and including the current group's closing brace and skips every other
        /// token, so format words inside the group do not end the value.
        /// </summary>
        protected string ReadGroupTextValue()
        {
            StringBuilder textValue = new StringBuilder();

            RtfReaderIterator iterator = new RtfReaderIterator(this.reader, this.FormatContext);

            iterator.AddConditionalBranch(
                () => RtfReaderHelper.CheckTokenIsUnicodeCharacter(this.reader.CurrentToken),
                () =>
                {
                    this.ReadUnicodeCharacter(s => textValue.Append(s));
                },
                RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(
                this.GetTokenTypeCondition(RtfTokenType.Text),
                () =>
                {
                    textValue.Append(this.reader.CurrentToken.Key);
                    this.reader.ReadToken();
                },
                RtfIteratorFlowAction.Continue);

            iterator.AddConditionalBranch(
                this.GetTokenTypeCondition(RtfTokenType.ControlSymbol),
                () =>
                {
                    if (this.reader.CurrentToken.NumericParameter.HasValue)
                    {
                        textValue.Append(Encoding.GetEncoding(this.DefaultANSICodepage).GetString(new byte[] { (byte)this.reader.CurrentToken.NumericParameter.Value }));
                    }

                    this.reader.ReadToken();
                },
                RtfIteratorFlowAction.Continue);

            iterator.AddGroupEndBranch(() =>
            {
                this.reader.ReadToken();
            }, RtfIteratorFlowAction.Break);

            iterator.AddSkipBranch(() => true);

            iterator.Iterate();

            return textValue.ToString();
        }

        protected void ReadUnicodeCharacter(Action<string> appendAction)
        {
            char? previousCharacter = GetUnicodeCharacter(this.reader.PreviousToken);
            char? currentCharacter = GetUnicodeCharacter(this.reader.CurrentToken);

            this.reader.ReadToken();

            char? nextCharacter = GetUnicodeCharacter(this.reader.CurrentToken);

            if (currentCharacter.HasValue && !IsIncorrectSurrogatePosition(previousCharacter, currentCharacter.Value, nextCharacter))
            {
                appendAction(currentCharacter.ToString());
            }

            bool replacementCharReachable = false;

            if (this.reader.CurrentToken.Type == RtfTokenType.Text)
            {
                string text = this.reader.CurrentToken.Key.TrimStart(' ');
                if (!string.IsNullOrEmpty(text))
                {
                    if (text.Length > this.formatContext.NumberOfBytesAfterUnicodeChar)
                    {
                        appendAction(text.Substring(this.formatContext.NumberOfBytesAfterUnicodeChar));
                    }

                    replacementCharReachable = true;
                }

                this.reader.ReadToken();
            }

            int numberOfReplacementCharRemaining = this.formatContext.NumberOfBytesAfterUnicodeChar;
            while (!replacementCharReachable && this.reader.CurrentToken.Type == RtfTokenType.ControlSymbol && numberOfReplacementCharRemaining-- > 0)
            {
                this.reader.ReadToken();
            }
        }

        private static bool IsIncorrectSurrogatePosition(char? previousCharacter, char currentCharacter, char? nextCharacter)
        {
            if (char.IsHighSurrogate(currentCharacter) && (!nextCharacter.HasValue || !char.IsLowSurrogate(nextCharacter.Value)))
            {
                return true;
            }

            if (char.IsLowSurrogate(currentCharacter) && (!previousCharacter.HasValue || !char.IsHighSurrogate(previousCharacter.Value)))
            {
                return true;
            }

            return false;
        }

        private static char? GetUnicodeCharacter(RtfToken token)
        {
            if (!RtfReaderHelper.CheckTokenIsUnicodeCharacter(token))
            {
                return null;
            }

            if (!token.NumericParameter.HasValue)
            {
                return null;
            }

            int charValue = token.NumericParameter.Value;

            return charValue >= 0 ? (char)charValue : (char)(charValue + 65536);
        }

        /// <summary>
        /// Flushes spaces the reader held back as a run of their own ahead of the next content.
        /// Nothing happens when none are pending.
        /// </summary>
        internal void CreateSpaceCharactersInline()
        {
            string spaceCharacters = this.reader.GetSpaceCharacters();
            if (!string.IsNullOrEmpty(spaceCharacters))
            {
                this.inlineContext.AppendText(spaceCharacters);
                this.inlineContext.AddRun();
            }
        }

        protected void AddParagraphFormatConditionalBranch(RtfReaderIterator iterator)
        {
            this.AddParagraphFormatConditionalBranch(iterator, RtfIteratorFlowAction.Continue);
        }

        /// <summary>
        /// The chosen flowAction is passed to ReadParagraphFormat, while the branch that calls it
        /// always continues the caller's loop.
        /// </summary>
        protected void AddParagraphFormatConditionalBranch(RtfReaderIterator iterator, RtfIteratorFlowAction flowAction)
        {
            iterator.AddConditionalBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.ParagraphFormat), () => this.ReadParagraphFormat(flowAction), RtfIteratorFlowAction.Continue);
        }

        protected void AddCharacterFormatConditionalBranch(RtfReaderIterator iterator)
        {
            iterator.AddConditionalBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.CharacterFormat), () => this.ReadCharacterFormat(RtfIteratorFlowAction.Continue), RtfIteratorFlowAction.Continue);
        }

        /// <summary>
        /// Inlines read this way use the Field container, so \datafield and \formfield end them.
        /// </summary>
        protected void AddFieldInlinesConditionalBranch(RtfReaderIterator iterator)
        {
            iterator.AddConditionalBranch(this.GetInlineCondition(), () => this.ReadInlines(ElementType.Field), RtfIteratorFlowAction.Continue);
        }

        private void AddEmbeddedHeaderTablesConditionalBranch(RtfReaderIterator iterator)
        {
            iterator.AddConditionalBranch(() => RtfReaderHelper.IsHeaderTableKey(this.reader.CurrentToken.Key), () => this.ReadEmbeddedToken(RtfControlWordTypes.HeaderTables), RtfIteratorFlowAction.Continue);
        }

        private void AddEmbeddedHeadersAndFootersConditionalBranch(RtfReaderIterator iterator)
        {
            iterator.AddConditionalBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.HeadersAndFooters), () => this.ReadEmbeddedToken(RtfControlWordTypes.HeadersAndFooters), RtfIteratorFlowAction.Continue);
        }

        private void AddEmbeddedDocumentFormatConditionalBranch(RtfReaderIterator iterator)
        {
            iterator.AddConditionalBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.DocumentFormat), () => this.ReadEmbeddedToken(RtfControlWordTypes.DocumentFormat), RtfIteratorFlowAction.Continue);
        }

        private void AddEmbeddedSectionFormatConditionalBranch(RtfReaderIterator iterator)
        {
            iterator.AddConditionalBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.SectionFormat), () => this.ReadEmbeddedToken(RtfControlWordTypes.SectionFormat), RtfIteratorFlowAction.Continue);
        }

        /// <summary>
        /// Returns the predicate that ends reading for a container type: \sect for sections, \cell
        /// or \nestcell for table cells, \datafield or \formfield for fields. Headers, footers,
        /// tables of entries, text boxes, preserved inlines and notes never match a token and end
        /// only through their group's closing brace. Any other type throws NotSupportedException
        /// when the predicate is requested.
        /// </summary>
        protected Func<bool> GetBlockContainerTypeCondition(ElementType type)
        {
            switch (type)
            {
                case ElementType.Section:
                    return () => this.reader.CurrentToken.Key == "sect";
                case ElementType.TableCell:
                    return () => this.reader.CurrentToken.Key == "cell" || this.reader.CurrentToken.Key == "nestcell";
                case ElementType.Field:
                    return () => this.reader.CurrentToken.Key == "datafield" || this.reader.CurrentToken.Key == "formfield";
                case ElementType.HeaderFooter:
                case ElementType.TableOfEntries:
                case ElementType.TextBox:
                case ElementType.PreservedInline:
                case ElementType.Note:
                    return () => false;
                default:
                    throw new NotSupportedException();
            }
        }

        /// <summary>
        /// Matches any token that starts inline content. ReadBlocks and ReadParagraph use it to
        /// start reading a paragraph, and ReadField uses it to detect results outside \fldrslt.
        /// </summary>
        protected Func<bool> GetInlineCondition()
        {
            return () => this.reader.CurrentToken.Key == "pict" || this.reader.CurrentToken.Key == "shpgrp" || this.reader.CurrentToken.Key == "shppict" || this.reader.CurrentToken.Key == "shp"
                         || this.reader.CurrentToken.Key == "field" || this.reader.CurrentToken.Key == "formfield" || this.reader.CurrentToken.Key == "object"
                                     || RtfReaderHelper.CheckTokenControlWordType(this.reader.CurrentToken, RtfControlWordTypes.Bookmarks)
                                     || RtfReaderHelper.CheckTokenControlWordType(this.reader.CurrentToken, RtfControlWordTypes.Footnotes)
                                     || RtfReaderHelper.CheckTokenControlWordType(this.reader.CurrentToken, RtfControlWordTypes.PreservedInline)
                                     || RtfReaderHelper.CheckTokenIsTextOrSpecialCharacter(this.reader.CurrentToken);
        }

        protected Func<bool> GetControlWordTypeCondition(RtfControlWordTypes controlWordTypes)
        {
            return () => RtfReaderHelper.CheckTokenControlWordType(this.reader.CurrentToken, controlWordTypes);
        }

        protected Func<bool> GetTokenTypeAndKeyCondition(RtfTokenType tokenType, string tokenKey)
        {
            return () => this.reader.CurrentToken.Type == tokenType && this.reader.CurrentToken.Key == tokenKey;
        }

        protected Func<bool> GetTokenTypeCondition(RtfTokenType tokenType)
        {
            return () => this.reader.CurrentToken.Type == tokenType;
        }

        protected Func<bool> GetTokenKeyCondition(string tokenKey)
        {
            return () => this.reader.CurrentToken.Key == tokenKey;
        }

        protected Func<bool> GetTokenKeyCondition(string tokenKey0, string tokenKey1)
        {
            return () => this.reader.CurrentToken.Key == tokenKey0 || this.reader.CurrentToken.Key == tokenKey1;
        }

        protected Func<bool> GetTokenKeyCondition(string tokenKey0, string tokenKey1, string tokenKey2)
        {
            return () => this.reader.CurrentToken.Key == tokenKey0 || this.reader.CurrentToken.Key == tokenKey1 || this.reader.CurrentToken.Key == tokenKey2;
        }

        protected Func<bool> GetTokenKeyCondition(string tokenKey0, string tokenKey1, string tokenKey2, string tokenKey3)
        {
            return () => this.reader.CurrentToken.Key == tokenKey0 || this.reader.CurrentToken.Key == tokenKey1 || this.reader.CurrentToken.Key == tokenKey2 || this.reader.CurrentToken.Key == tokenKey3;
        }

        /// <summary>
        /// Handles key lists the fixed-arity overloads do not cover. A null array throws when the
        /// condition is built rather than when it is first tested.
        /// </summary>
        protected Func<bool> GetTokenKeyCondition(params string[] tokenKeys)
        {
            if (tokenKeys == null)
            {
                throw new ArgumentNullException("tokenKeys");
            }

            return () =>
            {
                bool matched = false;
                string currentTokenKey = this.reader.CurrentToken.Key;

                foreach (string tokenKey in tokenKeys)
                {
                    if (currentTokenKey == tokenKey)
                    {
                        matched = true;
                        break;
                    }
                }

                return matched;
            };
        }
        #endregion

        protected enum RtfConditionType
        {
            None,
            TokenIsTextOrSpecialCharacter
        }

        /// <summary>
        /// Carries what ReadTableCellFormat learned about one cell definition, the \cellx right
        /// edge and the vertical merge type, back to ReadTableRow and SkipTableRow.
        /// </summary>
        private class RtfCellInfo
        {
            public RtfCellInfo(int cellOffset, RtfTableVerticalMergeType mergeType)
            {
                this.CellOffset = cellOffset;
                this.MergeType = mergeType;
            }

            public int CellOffset { get; private set; }

            public RtfTableVerticalMergeType MergeType { get; private set; }
        }
    }
}
