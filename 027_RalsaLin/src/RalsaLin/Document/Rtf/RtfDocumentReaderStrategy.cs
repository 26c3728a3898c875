/*
 * Reads an RTF token stream into a DocumentModel. Read checks the opening brace and the \rtf word,
 * then ReadDocument loops over top-level tokens. Header information and the font, color, style,
 * list and list-override tables fill lookup tables by RTF index. Later content refers to those
 * tables by number, so they have to be read before anything that uses them. Sections are created
 * only when content or formatting needs one, and are closed on \sect or at the end of input, where
 * header/footer inheritance between sections is settled. Paragraphs, tables and inline content go
 * to ReadBlocks, while documentFormat, currentSection and the shared FormatContext carry state
 * from one handler to the next.
 */
using RalsaLin.Document.Tables;
using System;
using System.Collections.Generic;
using System.Globalization;
using System.IO;
using System.Text;

namespace RalsaLin.Document.Rtf
{
    /// <summary>
    /// Top-level RTF reader. It owns section boundaries, document-wide settings, the header tables
    /// and header/footer groups. Body content goes to ReadBlocks, and the ReadEmbeddedToken
    /// override gives the base class's token hook handlers for tables, document format, section
    /// format and headers/footers.
    /// </summary>
    internal sealed class RtfDocumentReaderStrategy : RtfBlockReaderStrategyBase
    {
        #region private nested classes

        /// <summary>
        /// Holds a style that has already been created together with the raw stylesheet numbers of
        /// its base and linked styles. Those numbers can refer to entries that appear later in the
        /// stylesheet, so they are kept here and resolved by FixStyles only after the whole
        /// stylesheet group has been read.
        /// </summary>
        private class RtfStyleInternal
        {
            /// <summary>
            /// Used for paragraph and table styles, which carry no link index and are never
            /// additive.
            /// </summary>
            public RtfStyleInternal(Style style, int? basedOnIndex)
                : this(style, basedOnIndex, null, false)
            {}

            /// <summary>
            /// Used for character styles, which can also name a linked paragraph style (\slink) and
            /// be flagged \additive.
            /// </summary>
            public RtfStyleInternal(Style style, int? basedOnIndex, int? linkIndex, bool addToParagraphStyle)
            {
                this.Style = style;
                this.BasedOnIndex = basedOnIndex;
                this.LinkIndex = linkIndex;
                this.AddToParagraphStyle = addToParagraphStyle;
            }

            public Style Style { get; private set; }
            public int? BasedOnIndex { get; private set; }
            public int? LinkIndex { get; private set; }
            public bool AddToParagraphStyle { get; private set; }
        }

        #endregion

        #region Variables

        /// <summary>
        /// Section that receives content. It is null until CreateSectionIfNeeded runs and is set
        /// back to null by CloseSection, so the next piece of content or formatting starts a new
        /// section. Most section-format handlers write to it directly.
        /// </summary>
        private Section currentSection;
        /// <summary>
        /// First-page header/footer pair carried from section to section; either item may be null.
        /// OrganizeHeaderFooters reads it to fill gaps and replaces it at the end of each section,
        /// and GetPreviousHeaderFooter reads it for the first-page types.
        /// </summary>
        private Tuple<HeaderFooter, HeaderFooter> previousFirstHeaderAndFooter;

        /// <summary>
        /// Document-wide paper size, default margins, page colour and hyphenation gathered from
        /// document-format words. ResetSectionFormat copies paper size and margins into a section
        /// only when the section is created or reset by \sectd, so values read later reach only
        /// later sections or resets.
        /// </summary>
        private readonly RtfDocumentFormat documentFormat = new RtfDocumentFormat();

        #endregion

        #region Constructors (1)

        /// <summary>
        /// Adds no state beyond the field initialisers; the reader, document and options are held
        /// by the base class.
        /// </summary>
        public RtfDocumentReaderStrategy(RtfReader reader, DocumentModel document, RtfLoadOptions loadOptions)
            : base(reader, document, loadOptions)
        {}

        #endregion

        #region Public Methods (2)

        /// <summary>
        /// The order is needed: VerifyRtf consumes the outer brace and enters one scope, the
        /// defaults and reset formats must exist before the first token is handled, and
        /// ReadDocument then runs to the end.
        /// </summary>
        public override void Read()
        {
            this.VerifyRtf();
            this.SetDefaultSettings();
            this.ResetAllFormattings();
            this.ReadDocument();

            // If FormatContext still reports an open group after reading, the braces did not
            // balance (for example, closing braces are missing), and the read fails instead of
            // returning a partial document.
            if (this.FormatContext.GroupLevel > 0)
            {
                throw new InvalidOperationException("Provided RTF file appears to be corrupted.");
            }
        }

        /// <summary>
        /// Converts the given text to equivalent element sequence.
        /// </summary>
        /// <param name="text">The text from which to create (common) document model elements.</param>
        /// <param name="options">The RTF load options.</param>
        /// <returns>The converted sequence of elements.</returns>
        public static IList<Element> ReadElements(string text, RtfLoadOptions options)
        {
            // Parses into a temporary DocumentModel and then unwraps its content, so callers get
            // plain elements instead of a whole document.
            var document = new DocumentModel();
            using (var stream = new MemoryStream())
            {
                // StreamWriter(Stream) encodes as UTF-8. Flush is needed so the text actually
                // reaches the MemoryStream, and the position is reset to 0 so RtfReader starts at
                // the first byte instead of the end.
                var writer = new StreamWriter(stream);
                writer.Write(text);
                writer.Flush();
                stream.Position = 0;

                // RtfReader decodes with options.Encoding, not with the writer's UTF-8.
                new RtfDocumentReaderStrategy(new RtfReader(stream, options.Encoding), document, options).Read();
            }

            var elements = new List<Element>();
            // One section with no headers or footers carries nothing beyond its blocks, so the
            // blocks are returned. Any other result returns whole Section elements so that page
            // setup and headers are kept. For example, input with a \sect yields two Section
            // elements.
            if (document.Sections.Count == 1 && document.Sections[0].HeadersFooters.Count == 0)
            {
                foreach(Block block in document.Sections[0].Blocks)
                {
                    elements.Add(block);
                }
            }
            else
            {
                foreach(Section section in document.Sections)
                {
                    elements.Add(section);
                }
            }

            return elements;
        }

        #endregion

        #region Private Methods (58)

        /// <summary>
        /// Accepts input only if it begins with a group start immediately followed by the control
        /// word \rtf. Anything else throws InvalidOperationException before any document state is
        /// touched.
        /// </summary>
        private void VerifyRtf()
        {
            RtfToken token = this.Reader.ReadToken();
            if (token.Type != RtfTokenType.GroupStart)
            {
                throw new InvalidOperationException("Provided file is not a valid RTF file.");
            }
            // Counts the outer brace as an open group; Read later checks that this group was
            // closed again.
            this.FormatContext.EnterScope();
            token = this.Reader.ReadToken();
            if (token.Type != RtfTokenType.ControlWord || token.Key != "rtf")
            {
                throw new InvalidOperationException("Provided file is not a valid RTF file.");
            }
            // Moves past \rtf, so ReadDocument starts on the token that follows it.
            this.Reader.ReadToken();
        }

        /// <summary>
        /// DoNotExpandShiftReturn starts as true and stays true unless ReadDocumentFormat later
        /// meets \expshrtn and clears it.
        /// </summary>
        private void SetDefaultSettings()
        {
            this.Document.Settings.DoNotExpandShiftReturn = true;
        }

        /// <summary>
        /// Each case checks the current token again against the expected key or control-word type
        /// before reading. A token that fails its check is left alone (the case simply breaks) and
        /// is not passed to the base class. Only types not listed here reach
        /// base.ReadEmbeddedToken.
        /// </summary>
        protected override void ReadEmbeddedToken(RtfControlWordTypes type)
        {
            switch (type)
            {
                case RtfControlWordTypes.HeaderTables:
                    if (RtfReaderHelper.IsHeaderTableKey(this.Reader.CurrentToken.Key))
                    {
                        this.ReadHeaderTables();
                    }
                    break;
                case RtfControlWordTypes.DocumentFormat:
                    if (RtfReaderHelper.CheckTokenControlWordType(this.Reader.CurrentToken, RtfControlWordTypes.DocumentFormat))
                    {
                        this.ReadDocumentFormat();
                    }
                    break;
                case RtfControlWordTypes.SectionFormat:
                    if (RtfReaderHelper.CheckTokenControlWordType(this.Reader.CurrentToken, RtfControlWordTypes.SectionFormat))
                    {
                        this.ReadSectionFormat();
                    }
                    break;
                case RtfControlWordTypes.HeadersAndFooters:
                    if (RtfReaderHelper.CheckTokenControlWordType(this.Reader.CurrentToken, RtfControlWordTypes.HeadersAndFooters))
                    {
                        // CreateHeaderFooter stores into currentSection, so this path relies on a
                        // section already being open.
                        this.CreateHeaderFooter();
                    }
                    break;
                default:
                    base.ReadEmbeddedToken(type);
                    break;
            }
        }

        /// <summary>
        /// Clears paragraph, list and character formatting before the first token, so the first
        /// content and the first style entries start from reset state.
        /// </summary>
        private void ResetAllFormattings()
        {
            this.ResetParagraphFormat();
            this.ResetListFormat();
            this.ResetCharacterFormat(true);
        }

        /// <summary>
        /// Runs when a section is created. If no font has been chosen yet and \deff names an index
        /// present in the font table, that font's name and charset become current. For example,
        /// \deff0 with font 0 named "Serif" and charset 0 sets FontName to "Serif" and CharSet to
        /// 0. A positive \deflang sets the language.
        /// </summary>
        private void SetFormatDefaultValues()
        {
            var formatting = this.FormatContext.CharacterFormat;
            RtfFontDefinition fontDefinition;
            if (string.IsNullOrEmpty(formatting.FontName)
                && this.DefaultFontIndex >= 0
                && this.TryGetFontDefinitionFromTable(this.DefaultFontIndex, out fontDefinition))
            {
                formatting.FontName = fontDefinition.FontName;
                this.FormatContext.CharSet = fontDefinition.CharSet;
            }
            if (this.DefaultLanguageID > 0)
            {
                // DefaultLanguageID holds the numeric language identifier from \deflang;
                // CultureInfoProvider turns it into a culture.
                formatting.Language = CultureInfoProvider.GetCultureInfo(this.DefaultLanguageID);
            }
        }

        /// <summary>
        /// Consumes consecutive header-information words. \ansicpg, \deff and \deflang are stored
        /// only when they carry a number, other words of that type are skipped, and the loop ends
        /// at the first token that no branch claims. That token is left for ReadDocument.
        /// </summary>
        private void ReadHeaderInformation()
        {
            var iterator = new RtfReaderIterator(this.Reader, this.FormatContext);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("ansicpg"),
                () =>
                {
                    if (this.Reader.CurrentToken.NumericParameter.HasValue)
                    {
                        this.DefaultANSICodepage = this.Reader.CurrentToken.NumericParameter.Value;
                    }
                    this.Reader.ReadToken();
                },
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("deff"),
                () =>
                {
                    if (this.Reader.CurrentToken.NumericParameter.HasValue)
                    {
                        this.DefaultFontIndex = this.Reader.CurrentToken.NumericParameter.Value;
                    }
                    this.Reader.ReadToken();
                },
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("deflang"),
                () =>
                {
                    if (this.Reader.CurrentToken.NumericParameter.HasValue)
                    {
                        this.DefaultLanguageID = this.Reader.CurrentToken.NumericParameter.Value;
                    }
                    this.Reader.ReadToken();
                },
                RtfIteratorFlowAction.Continue);
            // Header-information words that are not stored are still consumed here, so they do not
            // end the loop early.
            iterator.AddSkipBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.HeaderInformation));
            iterator.AddUnconditionalBreakBranch();

            iterator.Iterate();
        }

        /// <summary>
        /// Dispatches on the table's control word. IsHeaderTableKey has already accepted the key,
        /// so the default throws only if that helper accepts a word that this switch does not list.
        /// </summary>
        private void ReadHeaderTables()
        {
            switch (this.Reader.CurrentToken.Key)
            {
                case "fonttbl":
                    this.ReadFontTable();
                    break;
                case "colortbl":
                    this.ReadColorTable();
                    break;
                case "stylesheet":
                    this.ReadStyleSheet();
                    break;
                case "listtable":
                    this.ReadListTable();
                    break;
                case "listoverridetable":
                    this.ReadListOverrideTable();
                    break;
                default:
                    throw new InvalidOperationException("Unknown table token.");
            }
        }

        /// <summary>
        /// The first ReadToken moves past \fonttbl. The group level is captured after that step, so
        /// an entry wrapped in its own braces, such as {\f1 ...;}, is seen at a deeper level and is
        /// read with insideGroup true, while a bare entry such as \f1 ...; ends at its ';'. The
        /// table's own closing brace ends the loop.
        /// </summary>
        private void ReadFontTable()
        {
            this.Reader.ReadToken();
            int currentLevel = this.FormatContext.GroupLevel;
            var iterator = new RtfReaderIterator(this.Reader, this.FormatContext);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("f"),
                () => this.ReadFontDefinition(this.FormatContext.GroupLevel > currentLevel),
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                () => RtfReaderHelper.IsThemeFontControlKey(this.Reader.CurrentToken.Key),
                () => this.ReadFontDefinition(this.FormatContext.GroupLevel > currentLevel),
                RtfIteratorFlowAction.Continue);
            iterator.AddGroupEndBranch(
                () => this.Reader.ReadToken(),
                RtfIteratorFlowAction.Break);
            // A separator right after \fonttbl is consumed before the loop, so it is not taken for
            // the end of an empty first entry.
            if (this.Reader.CurrentToken.Type == RtfTokenType.Separator)
            {
                this.Reader.ReadToken();
            }
            iterator.Iterate();
        }

        /// <summary>
        /// Collects one font entry: \f gives the index, \fcharset the charset, and text tokens the
        /// name. A missing parameter defaults to 0 and a missing name to an empty string. Other
        /// font-table words are skipped.
        /// </summary>
        private void ReadFontDefinition(bool insideGroup)
        {
            int fontIndex = 0;
            int charSet = 0;
            string fontName = "";
            var iterator = new RtfReaderIterator(this.Reader, this.FormatContext);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("f"),
                () =>
                {
                    fontIndex = this.Reader.CurrentToken.NumericParameter ?? 0;
                    this.Reader.ReadToken();
                },
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("fcharset"),
                () =>
                {
                    charSet = this.Reader.CurrentToken.NumericParameter ?? 0;
                    this.Reader.ReadToken();
                },
                RtfIteratorFlowAction.Continue);
            iterator.AddSkipBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.FontTable));
            // The end marker depends on the wrapping. Braced entries run until their closing
            // brace, and a ';' inside them is only consumed. Bare entries stop at their ';',
            // because no closing brace of their own follows.
            if (insideGroup)
            {
                iterator.AddConditionalBranch(
                    this.GetTokenTypeCondition(RtfTokenType.Separator),
                    () => this.Reader.ReadToken(),
                    RtfIteratorFlowAction.Continue);
                iterator.AddGroupEndBranch(
                    () => this.Reader.ReadToken(),
                    RtfIteratorFlowAction.Break);
            }
            else
            {
                iterator.AddConditionalBranch(
                    this.GetTokenTypeCondition(RtfTokenType.Separator),
                    () => this.Reader.ReadToken(),
                    RtfIteratorFlowAction.Break);
            }
            // ReadTextValue collects the name. If more than one text run appears, the later one
            // replaces the earlier.
            iterator.AddConditionalBranch(
                () => RtfReaderHelper.CheckTokenIsText(this.Reader.CurrentToken),
                () => fontName = this.ReadTextValue(false),
                RtfIteratorFlowAction.Continue);
            iterator.Iterate();

            // Only the first definition seen for an index is kept; later entries with the same \f
            // number are dropped without error.
            if (!this.FontTable.ContainsKey(fontIndex))
            {
                // For a charset other than 0 and 238, the last space-separated word is removed and
                // the rest trimmed. For example, "Sans Xyz" with charset 204 becomes "Sans". A
                // name without a space is left unchanged.
                if (charSet != 0 && charSet != 238)
                {
                    int lastIndexOf;
                    if ((lastIndexOf = fontName.LastIndexOf(" ", System.StringComparison.Ordinal)) != -1)
                    {
                        fontName = fontName.Substring(0, lastIndexOf).Trim();
                    }
                }
                this.FontTable.Add(fontIndex, new RtfFontDefinition(charSet, fontName));
            }
        }

        /// <summary>
        /// Each ';' adds one entry under the key ColorTable.Count, so entries are numbered 0, 1, 2
        /// in the order they appear. For example, "{\colortbl;\red255\green0\blue0;}" gives entry 0
        /// as Color.Auto and entry 1 as (255,0,0). A component value of -1 means it has not been
        /// seen yet.
        /// </summary>
        private void ReadColorTable()
        {
            int red = -1;
            int green = -1;
            int blue = -1;
            int detachedValue = -1;
            // Moves past \colortbl so the loop starts on the first entry.
            this.Reader.ReadToken();
            var iterator = new RtfReaderIterator(this.Reader, this.FormatContext);
            iterator.AddGroupEndBranch(
                () => this.Reader.ReadToken(),
                RtfIteratorFlowAction.Break);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("red", "green", "blue"),
                () =>
                {
                    if (this.Reader.CurrentToken.NumericParameter.HasValue)
                    {
                        switch (this.Reader.CurrentToken.Key)
                        {
                            case "red":
                                red = this.Reader.CurrentToken.NumericParameter.Value;
                                break;
                            case "green":
                                green = this.Reader.CurrentToken.NumericParameter.Value;
                                break;
                            case "blue":
                                blue = this.Reader.CurrentToken.NumericParameter.Value;
                                break;
                        }
                    }
                    this.Reader.ReadToken();
                },
                RtfIteratorFlowAction.Continue);
            // Handles digits that arrive as a separate text token after a colour word. The
            // condition stores the parsed number in detachedValue, and the action appends it as
            // text. For example, \red12 followed by text "8" gives "128", so red becomes 128.
            iterator.AddConditionalBranch(
                () =>
                {
                    if (this.Reader.PreviousToken.Key == "red" || this.Reader.PreviousToken.Key == "green" || this.Reader.PreviousToken.Key == "blue")
                        if (this.Reader.CurrentToken.Type == RtfTokenType.Text)
                            return int.TryParse(this.Reader.CurrentToken.Key, out detachedValue);

                    return false;
                },
                () =>
                {
                    switch (this.Reader.PreviousToken.Key)
                    {
                        case "red":
                            red = int.Parse(red.ToString() + detachedValue);
                            break;
                        case "green":
                            green = int.Parse(green.ToString() + detachedValue);
                            break;
                        case "blue":
                            blue = int.Parse(blue.ToString() + detachedValue);
                            break;
                    }

                    // Resets detachedValue so that a stale number cannot be appended to the next
                    // component.
                    detachedValue = -1;
                    this.Reader.ReadToken();
                },
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenTypeCondition(RtfTokenType.Separator),
                () =>
                {
                    // All three components must be present. An entry with only \red255, or an
                    // empty entry, becomes Color.Auto. Convert.ToByte throws OverflowException
                    // when a component is above 255.
                    if (red >= 0 && green >= 0 && blue >= 0)
                    {
                        this.ColorTable.Add(this.ColorTable.Count, new Color(Convert.ToByte(red), Convert.ToByte(green), Convert.ToByte(blue)));
                    }
                    else
                    {
                        this.ColorTable.Add(this.ColorTable.Count, Color.Auto);
                    }

                    // Clears the components so the next entry starts from "not seen".
                    red = -1;
                    green = -1;
                    blue = -1;
                    this.Reader.ReadToken();
                },
                RtfIteratorFlowAction.Continue);
            iterator.Iterate();
        }

        /// <summary>
        /// Sorts entries into three lists by their leading word: \s for paragraph, \cs for
        /// character and \ts for table styles. After the stylesheet's closing brace, FixStyles
        /// resolves base and link numbers across all entries, including references to entries that
        /// come later.
        /// </summary>
        private void ReadStyleSheet()
        {
            List<RtfStyleInternal> paragraphStyles = new List<RtfStyleInternal>();
            List<RtfStyleInternal> characterStyles = new List<RtfStyleInternal>();
            List<RtfStyleInternal> tableStyles = new List<RtfStyleInternal>();
            this.Reader.ReadToken();
            RtfReaderIterator iterator = new RtfReaderIterator(this.Reader, this.FormatContext);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("s"),
                () => this.ReadParagraphStyle(paragraphStyles),
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("cs"),
                () => this.ReadCharacterStyle(characterStyles),
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("ts"),
                () => this.ReadTableStyle(tableStyles),
                RtfIteratorFlowAction.Continue);
            // An entry that starts with a format word instead of \s is read as a paragraph style,
            // and its index stays at the default 0.
            iterator.AddConditionalBranch(
                this.GetControlWordTypeCondition(RtfControlWordTypes.ParagraphOrCharacterFormat),
                () => this.ReadParagraphStyle(paragraphStyles),
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenTypeCondition(RtfTokenType.Text),
                () => this.ReadParagraphStyle(paragraphStyles), // handles the default style where name is ommited 'Normal;'
                RtfIteratorFlowAction.Continue);
            // Any other stylesheet-type word causes the rest of the current group to be discarded
            // through ReadToGroupEnd.
            iterator.AddConditionalBranch(
                this.GetControlWordTypeCondition(RtfControlWordTypes.StyleSheet),
                () => RtfReaderHelper.ReadToGroupEnd(this.Reader, this.FormatContext),
                RtfIteratorFlowAction.Continue);
            iterator.AddGroupEndBranch(
                () => this.Reader.ReadToken(), 
                RtfIteratorFlowAction.Break);
            iterator.Iterate();
            this.FixStyles(paragraphStyles, characterStyles, tableStyles);
        }

        /// <summary>
        /// Resolves \sbasedon and \slink numbers through the index dictionaries filled while the
        /// entries were read. A number that is not found, or that maps to null, is ignored, and the
        /// style keeps no base or link.
        /// </summary>
        private void FixStyles(List<RtfStyleInternal> paragraphStyles, List<RtfStyleInternal> characterStyles, List<RtfStyleInternal> tableStyles)
        {
            foreach (RtfStyleInternal pair in paragraphStyles)
            {
                if (pair.BasedOnIndex.HasValue)
                {
                    ParagraphStyle baseStyle;
                    if (this.ParagraphStyles.TryGetValue(pair.BasedOnIndex.Value, out baseStyle) && baseStyle != null)
                    {
                        ((ParagraphStyle)pair.Style).BaseStyle = baseStyle;
                    }
                }
            }
            foreach (RtfStyleInternal pair in characterStyles)
            {
                if (pair.BasedOnIndex.HasValue)
                {
                    CharacterStyle baseStyle;
                    if (this.CharacterStyles.TryGetValue(pair.BasedOnIndex.Value, out baseStyle) && baseStyle != null)
                    {
                        ((CharacterStyle)pair.Style).BaseStyle = baseStyle;
                    }
                }
                // A link is two-way: each style gets the other's name. When the character style
                // was marked \additive, its character format is first replaced by a clone of the
                // linked paragraph style's character format, which discards what its own entry
                // defined.
                if (pair.LinkIndex.HasValue)
                {
                    ParagraphStyle linkedStyle;
                    if (this.ParagraphStyles.TryGetValue(pair.LinkIndex.Value, out linkedStyle) && linkedStyle != null)
                    {
                        if (pair.AddToParagraphStyle)
                        {
                            ((CharacterStyle)pair.Style).CharacterFormat = linkedStyle.CharacterFormat.Clone();
                        }
                        linkedStyle.Link = ((CharacterStyle)pair.Style).Name;
                        ((CharacterStyle)pair.Style).Link = linkedStyle.Name;
                    }
                }
            }
            foreach (RtfStyleInternal pair in tableStyles)
            {
                if (pair.BasedOnIndex.HasValue)
                {
                    TableStyle baseStyle;
                    if (this.TableStyles.TryGetValue(pair.BasedOnIndex.Value, out baseStyle) && baseStyle != null)
                    {
                        ((TableStyle)pair.Style).BaseStyle = baseStyle;
                    }
                }
            }
        }

        /// <summary>
        /// Reads one paragraph-style entry. Format words go through the shared paragraph and
        /// character branches into FormatContext, and at the ';' that state is cloned into the
        /// style. The entry's closing brace ends the loop.
        /// </summary>
        private void ReadParagraphStyle(List<RtfStyleInternal> styleLookup)
        {
            int styleIndex = 0;
            string styleName = null;
            int? baseStyleIndex = null;

            // Only paragraph formatting is reset here. The character formatting in FormatContext
            // is cloned as it stands when the ';' is reached.
            this.ResetParagraphFormat();
            var iterator = new RtfReaderIterator(this.Reader, this.FormatContext);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("s"),
                () => { styleIndex = this.Reader.CurrentToken.NumericParameter ?? 0; this.Reader.ReadToken(); },
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("sbasedon"),
                () => { baseStyleIndex = this.Reader.CurrentToken.NumericParameter; this.Reader.ReadToken(); },
                RtfIteratorFlowAction.Continue);
            iterator.AddSkipBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.StyleSheet));
            // A \par inside an entry is skipped so it does not end the entry or start block
            // reading.
            iterator.AddSkipBranch(this.GetTokenKeyCondition("par"));
            this.AddParagraphFormatConditionalBranch(iterator);
            this.AddCharacterFormatConditionalBranch(iterator);
            iterator.AddConditionalBranch(
                this.GetTokenTypeCondition(RtfTokenType.Text),
                () => { styleName += this.Reader.CurrentToken.Key; this.Reader.ReadToken(); },
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                () => RtfReaderHelper.CheckTokenIsUnicodeCharacter(this.Reader.CurrentToken),
                () => this.ReadUnicodeCharacter(s => styleName += s),
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenTypeCondition(RtfTokenType.ControlSymbol),
                () =>
                {
                    if (this.Reader.CurrentToken.NumericParameter.HasValue)
                    {
                        // A \'hh byte is decoded with the code page that matches
                        // FormatContext.CharSet at that point, so the same byte can give different
                        // characters under different charsets.
                        styleName += Encoding.GetEncoding(RtfReaderHelper.ConvertToCodePage(this.FormatContext.CharSet)).GetString(new byte[] { (byte)this.Reader.CurrentToken.NumericParameter.Value });
                    }
                    this.Reader.ReadToken();
                },
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenTypeCondition(RtfTokenType.Separator),
                () =>
                {
                    var styles = this.Document.Styles;
                    // If stylename is absent name it 'Paragraph Style X' where 'X' is the style number.
                    if (styleName == null)
                    {
                        // Example: index 3 with "Paragraph Style 3" already taken tries "Paragraph
                        // Style 4", then 5, and so on, until an unused name is found.
                        int baseNumber = styleIndex;
                        styleName = string.Format(CultureInfo.InvariantCulture, "Paragraph Style {0}", baseNumber);
                        while (styles.Contains(styleName))
                            styleName = string.Format(CultureInfo.InvariantCulture, "Paragraph Style {0}", ++baseNumber);
                    }                    
                    // if stylecollection contains a style allready collection returns the matching style
                    ParagraphStyle newStyle = null;
                    // A style with the same name already in the document is reused and its formats
                    // overwritten, which lets a built-in or earlier style be redefined. The same
                    // name on a style of another type is an error.
                    if (styles.Contains(styleName)) 
                    { 
                        var style = styles[styleName];
                        if (style.StyleType != StyleType.Paragraph)
                        {
                            throw new InvalidOperationException("Stylesheet table defines multiple styles of different type with equal name.");
                        }
                        newStyle = (ParagraphStyle)style;
                    }
                    else
                    { // No, create a new style
                       styles.Add(newStyle = new ParagraphStyle(styleName));
                    }
                    // Clones are stored, so formatting read for later entries cannot change this
                    // style.
                    newStyle.ParagraphFormat = this.FormatContext.ParagraphFormat.Clone();
                    newStyle.CharacterFormat = this.FormatContext.CharacterFormat.Clone();
                    styleLookup.Add(new RtfStyleInternal(newStyle, baseStyleIndex));
                    // Stylesheet numbers must be unique per kind. A second \s5 throws even if its
                    // name differs from the first.
                    if (!this.ParagraphStyles.ContainsKey(styleIndex))
                    {
                        this.ParagraphStyles.Add(styleIndex, newStyle);
                    }
                    else
                    {
                        throw new InvalidOperationException("Stylesheet table defines multiple paragraph styles with same identifier.");
                    }
                    // Consumes the ';', so a following entry or the closing brace is next.
                    this.Reader.ReadToken();
                },
                RtfIteratorFlowAction.Continue);
            iterator.AddGroupEndBranch(
                () => this.Reader.ReadToken(), 
                RtfIteratorFlowAction.Break);
            iterator.Iterate();
        }

        /// <summary>
        /// Same flow as ReadParagraphStyle, but only character formatting is reset and cloned.
        /// \slink and \additive are recorded for FixStyles, and the entry is registered under its
        /// \cs number.
        /// </summary>
        private void ReadCharacterStyle(List<RtfStyleInternal> styleLookup)
        {
            int styleIndex = 0;
            string styleName = null;
            int? baseStyleIndex = null, linkedStyleIndex = null;
            bool addToParagraphStyle = false;

            // Character formatting is reset so properties from the previous entry do not carry
            // into this one.
            this.ResetCharacterFormat(true);
            var iterator = new RtfReaderIterator(this.Reader, this.FormatContext);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("cs"),
                () => { styleIndex = this.Reader.CurrentToken.NumericParameter ?? 0; this.Reader.ReadToken(); },
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("sbasedon"),
                () => { baseStyleIndex = this.Reader.CurrentToken.NumericParameter; this.Reader.ReadToken(); },
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("slink"),
                () => { linkedStyleIndex = this.Reader.CurrentToken.NumericParameter; this.Reader.ReadToken(); },
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("additive"),
                () => { addToParagraphStyle = true; this.Reader.ReadToken(); },
                RtfIteratorFlowAction.Continue);
            iterator.AddSkipBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.StyleSheet));
            this.AddCharacterFormatConditionalBranch(iterator);
            iterator.AddConditionalBranch(
                this.GetTokenTypeCondition(RtfTokenType.Text),
                () => { styleName += this.Reader.CurrentToken.Key; this.Reader.ReadToken(); },
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                () => RtfReaderHelper.CheckTokenIsUnicodeCharacter(this.Reader.CurrentToken),
                () => this.ReadUnicodeCharacter(s => styleName += s),
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenTypeCondition(RtfTokenType.ControlSymbol),
                () =>
                {
                    if (this.Reader.CurrentToken.NumericParameter.HasValue)
                    {
                        styleName += Encoding.GetEncoding(RtfReaderHelper.ConvertToCodePage(this.FormatContext.CharSet)).GetString(new byte[] { (byte)this.Reader.CurrentToken.NumericParameter.Value });
                    }
                    this.Reader.ReadToken(); 
                },
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenTypeCondition(RtfTokenType.Separator),
                () =>
                {
                    var styles = this.Document.Styles;
                    // If stylename is absent name it 'Character Style X' where 'X' is the style number.
                    if (styleName == null)
                    {
                        int baseNumber = styleIndex;
                        styleName = string.Format(CultureInfo.InvariantCulture, "Character Style {0}", baseNumber);
                        // Example: "Character Style 2" taken and "Character Style 3" free gives
                        // "Character Style 3".
                        while (styles.Contains(styleName))
                            styleName = string.Format(CultureInfo.InvariantCulture, "Character Style {0}", ++baseNumber);
                    }
                    // if stylecollection contains a style with equal already collection returns the matching style
                    CharacterStyle newStyle = null;
                    if (styles.Contains(styleName))
                    {
                        var style = styles[styleName];
                        if (style.StyleType != StyleType.Character)
                        {
                            throw new InvalidOperationException("Stylesheet table defines multiple styles of different type with equal name.");
                        }
                        newStyle = (CharacterStyle)style;
                    } 
                    else
                    { // create a new style
                        styles.Add(newStyle = new CharacterStyle(styleName));
                    }
                    
                    newStyle.CharacterFormat = this.FormatContext.CharacterFormat.Clone();
                    styleLookup.Add(new RtfStyleInternal(newStyle, baseStyleIndex, linkedStyleIndex, addToParagraphStyle));
                    // A repeated \cs number throws, even when the names differ.
                    if (!this.CharacterStyles.ContainsKey(styleIndex))
                    {
                        this.CharacterStyles.Add(styleIndex, newStyle);
                    }
                    else
                    {
                        throw new InvalidOperationException("Stylesheet table defines multiple character styles with same identifier.");
                    }
                    this.Reader.ReadToken();
                },
                RtfIteratorFlowAction.Continue);
            iterator.AddGroupEndBranch(
                () => this.Reader.ReadToken(), 
                RtfIteratorFlowAction.Break);
            iterator.Iterate();
        }

        /// <summary>
        /// Reads one table-style entry into fresh table, row and cell formats. A conditional-format
        /// key switches the entry from defining a style to filling one conditional format of an
        /// existing style. Paragraph and character formats are taken from FormatContext, which this
        /// method does not reset.
        /// </summary>
        private void ReadTableStyle(List<RtfStyleInternal> styleLookup)
        {
            int styleIndex = 0;
            string styleName = null;
            int? baseStyleIndex = null;
            TableFormat tableFormat = new TableFormat();
            TableRowFormat rowFormat = new TableRowFormat();
            TableCellFormat cellFormat = new TableCellFormat();
            bool fConditionalFormat = false;
            TableStyleFormatType formatType = TableStyleFormatType.WholeTable;
            // These receive the out values of ReadTableRowFormat and are not used when reading
            // styles.
            int dummyVal = 0;
            bool dummyLastRowFound = false;

            var iterator = new RtfReaderIterator(this.Reader, this.FormatContext);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("ts"),
                () => { styleIndex = this.Reader.CurrentToken.NumericParameter ?? 0; this.Reader.ReadToken(); },
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("sbasedon"),
                () => { baseStyleIndex = this.Reader.CurrentToken.NumericParameter; this.Reader.ReadToken(); },
                RtfIteratorFlowAction.Continue);
            // formatType records which conditional slot is filled. If several conditional keys
            // appear, the last one read is used.
            iterator.AddConditionalBranch(
                () => RtfReaderHelper.IsTableStyleConditionalFormatKey(this.Reader.CurrentToken.Key),
                () =>
                {
                    fConditionalFormat = true;
                    formatType = RtfConvert.ToTableStyleFormatType(this.Reader.CurrentToken.Key);
                    this.Reader.ReadToken();
                },
                RtfIteratorFlowAction.Continue);
            iterator.AddSkipBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.StyleSheet));
            iterator.AddConditionalBranch(
                this.GetControlWordTypeCondition(RtfControlWordTypes.TableFormatOrPositioning),
                () => this.ReadTableFormat(tableFormat, true),
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetControlWordTypeCondition(RtfControlWordTypes.TableRowFormat),
                () => this.ReadTableRowFormat(rowFormat, tableFormat, true, out dummyVal, out dummyLastRowFound),
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetControlWordTypeCondition(RtfControlWordTypes.TableCellFormat),
                () => this.ReadTableStyleCellFormat(cellFormat),
                RtfIteratorFlowAction.Continue);
            this.AddParagraphFormatConditionalBranch(iterator);
            this.AddCharacterFormatConditionalBranch(iterator);
            iterator.AddConditionalBranch(
                this.GetTokenTypeCondition(RtfTokenType.Text),
                () => { styleName = this.Reader.CurrentToken.Key; this.Reader.ReadToken(); },
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenTypeCondition(RtfTokenType.Separator),
                () =>
                {
                    var styles = this.Document.Styles;
                    // If stylename is absent name it 'Table Style X' where 'X' is the style number.
                    if (styleName == null)
                    {
                        int baseNumber = styleIndex;
                        styleName = string.Format(CultureInfo.InvariantCulture, "Table Style {0}", baseNumber);
                        while (styles.Contains(styleName))
                            styleName = string.Format(CultureInfo.InvariantCulture, "Table Style {0}", ++baseNumber);
                    }
                    // A conditional entry has to come after the plain entry with the same \ts
                    // number, because it looks that style up by index. If the style is missing,
                    // the read throws. The cloned formats replace the existing
                    // ConditionalFormats[formatType] contents.
                    if (fConditionalFormat) // Style contains conditional formatting
                    {
                        TableStyle styleToBeFormatted;
                        if (!this.TableStyles.TryGetValue(styleIndex, out styleToBeFormatted) || styleToBeFormatted == null)
                        {
                            throw new InvalidOperationException("Stylesheet table defines conditional format for undefined table style.");
                        }
                        var conditionalFormat = styleToBeFormatted.ConditionalFormats[formatType];
                        conditionalFormat.TableFormat = tableFormat.Clone();
                        conditionalFormat.RowFormat = rowFormat.Clone();
                        conditionalFormat.CellFormat = cellFormat.Clone();
                        conditionalFormat.ParagraphFormat = this.FormatContext.ParagraphFormat.Clone();
                        conditionalFormat.CharacterFormat = this.FormatContext.CharacterFormat.Clone();
                    } 
                    else // Style containts no conditional formatting
                    {
                        // if stylecollection contains a style with equal already collection returns the matching style
                        TableStyle newStyle = null;
                        // The same reuse rule as for paragraph styles applies: a same-named table
                        // style is updated, while a same-named style of another type throws.
                        if (styles.Contains(styleName)) 
                        { 
                            var style = styles[styleName];
                            if (style.StyleType != StyleType.Table)
                            {
                                throw new InvalidOperationException("Stylesheet table defines multiple styles of different type with equal name.");
                            }
                            newStyle = (TableStyle)style;
                        }
                        else
                        { // create a new style
                           styles.Add(newStyle = new TableStyle(styleName));
                        }
                        newStyle.TableFormat = tableFormat.Clone();
                        newStyle.RowFormat = rowFormat.Clone();
                        newStyle.CellFormat = cellFormat.Clone();
                        newStyle.ParagraphFormat = this.FormatContext.ParagraphFormat.Clone();
                        newStyle.CharacterFormat = this.FormatContext.CharacterFormat.Clone();
                        styleLookup.Add(new RtfStyleInternal(newStyle, baseStyleIndex));
                        // Only non-conditional entries are registered, so a conditional entry that
                        // reuses the \ts number does not trip this duplicate check.
                        if (!this.TableStyles.ContainsKey(styleIndex))
                        {
                            this.TableStyles.Add(styleIndex, newStyle);
                        }
                        else
                        {
                            throw new InvalidOperationException("Stylesheet table defines multiple table styles with same identifier.");
                        }
                    }
                    this.Reader.ReadToken();
                },
                RtfIteratorFlowAction.Continue);
            iterator.AddGroupEndBranch(
                () => this.Reader.ReadToken(),
                RtfIteratorFlowAction.Break);
            iterator.Iterate();
        }

        /// <summary>
        /// Reads list and list-picture groups until the table's closing brace. Each \list becomes a
        /// ListStyle keyed by its \listid.
        /// </summary>
        private void ReadListTable()
        {
            this.Reader.ReadToken();
            RtfReaderIterator iterator = new RtfReaderIterator(this.Reader, this.FormatContext);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("list"),
                () => this.ReadListDefinition(),
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("listpicture"),
                () => this.ReadListPicture(),
                RtfIteratorFlowAction.Continue);
            iterator.AddGroupEndBranch(
                () => this.Reader.ReadToken(),
                RtfIteratorFlowAction.Break);
            iterator.Iterate();
        }

        /// <summary>
        /// Pictures are added to ListPictures in the order they appear, and \levelpictureN later
        /// picks entry N. A list picture group must therefore come before the levels that refer to
        /// it.
        /// </summary>
        private void ReadListPicture()
        {
            this.Reader.ReadToken();
            RtfReaderIterator iterator = new RtfReaderIterator(this.Reader, this.FormatContext);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("pict"),
                () => this.ListPictures.Add(this.ReadPicture()),
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("shppict"),
                () =>
                {
                    var picture = this.ReadShapePicture();
                    this.ListPictures.Add(picture);
                },
                RtfIteratorFlowAction.Continue);
            iterator.AddGroupEndBranch(
                () => this.Reader.ReadToken(),
                RtfIteratorFlowAction.Break);
            iterator.Iterate();
        }

        /// <summary>
        /// \listlevel groups fill ListLevelFormats slots 0, 1, 2 in the order they appear. The
        /// style is registered at the list's closing brace, so \listid may appear before or after
        /// the levels. Without \listid the key is 0.
        /// </summary>
        private void ReadListDefinition()
        {
            this.Reader.ReadToken();
            var listStyle = new ListStyle();
            var listLevels = listStyle.ListLevelFormats;
            int listId = 0;
            int listLevelIndex = 0;
            var iterator = new RtfReaderIterator(this.Reader, this.FormatContext);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("listlevel"),
                () => { this.ReadListLevelFormat(listLevels[listLevelIndex], listLevelIndex); listLevelIndex++; },
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("listid"),
                () =>
                {
                    if (this.Reader.CurrentToken.NumericParameter.HasValue)
                    {
                        listId = this.Reader.CurrentToken.NumericParameter.Value;
                    }
                    this.Reader.ReadToken();
                },
                RtfIteratorFlowAction.Continue);
            iterator.AddGroupEndBranch(
                () =>
                {
                    this.ListStyles.Add(listId, listStyle);
                    this.Reader.ReadToken();
                },
                RtfIteratorFlowAction.Break);
            // Other list-table words, and \spriority, are skipped.
            iterator.AddSkipBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.ListTable));
            iterator.AddSkipBranch(this.GetTokenKeyCondition("spriority"));

            iterator.Iterate();
        }

        /// <summary>
        /// Reads one \listlevel group into an existing ListLevelFormat. The indents and the level
        /// text are gathered first and applied after the loop, because the number format needs both
        /// \leveltext and \levelnumbers.
        /// </summary>
        private void ReadListLevelFormat(ListLevelFormat listLevelFormat, int listLevelIndex)
        {
            this.Reader.ReadToken();
            // Each level starts from reset character formatting; whatever the level sets is cloned
            // at its closing brace.
            this.ResetCharacterFormat(false);
            double leftIndent = 0, firstLineIndent = 0;
            RtfToken[] levelTextTokens = null;
            ICollection<int> levelNumbers = null;

            var iterator = new RtfReaderIterator(this.Reader, this.FormatContext);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("levelnfc", "levelnfcn"),
                () => { listLevelFormat.NumberStyle = RtfConvert.ToNumberStyle(this.Reader.CurrentToken.NumericParameter ?? 0); this.Reader.ReadToken(); },
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("leveljc", "leveljcn"),
                () => { listLevelFormat.Alignment = RtfConvert.ToListLevelHorizontalAlignment(this.Reader.CurrentToken.NumericParameter ?? 0); this.Reader.ReadToken(); },
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("levelstartat"),
                () => { listLevelFormat.StartAt = this.Reader.CurrentToken.NumericParameter ?? 0; this.Reader.ReadToken(); },
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("levelnorestart"),
                () =>
                {
                    // With no parameter or a parameter of 1, numbering restarts after the level
                    // above this one. For example, level index 2 gets RestartAfterLevel 1, and
                    // level 0 gets 0.
                    if (!this.Reader.CurrentToken.NumericParameter.HasValue || this.Reader.CurrentToken.NumericParameter.Value == 1)
                    {
                        listLevelFormat.RestartAfterLevel = listLevelIndex > 0 ? listLevelIndex - 1 : 0;
                    }
                    this.Reader.ReadToken();
                },
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("levelfollow"),
                () => { listLevelFormat.TrailingCharacter = RtfConvert.ToListTrailingCharacter(this.Reader.CurrentToken.NumericParameter ?? 0); this.Reader.ReadToken(); },
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("levellegal"),
                () => { listLevelFormat.IsLegal = (this.Reader.CurrentToken.NumericParameter ?? 0) > 0; this.Reader.ReadToken(); },
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("leveltext"),
                () => levelTextTokens = this.ReadLevelTextTokens(),
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("levelnumbers"),
                () => levelNumbers = this.ReadLevelNumbers(),
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("levelpicture"),
                () =>
                {
                    if (this.Reader.CurrentToken.NumericParameter.HasValue)
                    {
                        // The parameter indexes ListPictures directly, so it depends on the order
                        // of the list picture group.
                        listLevelFormat.BulletPicture = this.ListPictures[this.Reader.CurrentToken.NumericParameter.Value];
                    }
                    this.Reader.ReadToken();
                },
                RtfIteratorFlowAction.Continue);
            // A style number inside the level is ignored.
            iterator.AddSkipBranch(this.GetTokenKeyCondition("s"));
            iterator.AddConditionalBranch(
                this.GetControlWordTypeCondition(RtfControlWordTypes.CharacterFormat),
                () => this.ReadCharacterFormat(RtfIteratorFlowAction.Break),
                RtfIteratorFlowAction.Continue);
            // Note: We only support left indentation and "current location" first line indentation!
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("li", "lin"),
                () => { leftIndent = RtfUtilities.FromRtfUnit(this.Reader.CurrentToken.NumericParameter ?? 0, RtfUnit.Twips); this.Reader.ReadToken(); },
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("fi"),
                () => { firstLineIndent = RtfUtilities.FromRtfUnit(this.Reader.CurrentToken.NumericParameter ?? 0, RtfUnit.Twips) * -1.0; this.Reader.ReadToken(); },
                RtfIteratorFlowAction.Continue);
            iterator.AddSkipBranch(this.GetTokenKeyCondition("tx"));
            iterator.AddSkipBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.ListTable));
            // At the level's closing brace the current character formatting becomes the level's
            // formatting, with its background cleared. A bullet level that did not set a font
            // explicitly gets the font name "Symbol".
            iterator.AddGroupEndBranch(
                () =>
                {
                    listLevelFormat.CharacterFormat = this.FormatContext.CharacterFormat.Clone();
                    listLevelFormat.CharacterFormat.BackgroundColor = Color.Empty;
                    if (listLevelFormat.NumberStyle == NumberStyle.Bullet)
                    {
                        if (!listLevelFormat.CharacterFormat.Data.Fonts.HasValue)
                        {
                            listLevelFormat.CharacterFormat.FontName = "Symbol";
                        }
                    }
                    this.Reader.ReadToken();
                },
                RtfIteratorFlowAction.Break);

            iterator.Iterate();

            // Setting positioning (NumberPosition = left indentation, TextPosition = reduction from left indentation)
            listLevelFormat.NumberPosition = leftIndent;
            listLevelFormat.TextPosition = firstLineIndent;

            // NumberFormat is built only when both \leveltext and \levelnumbers were read;
            // otherwise it keeps its existing value.
            if (levelTextTokens != null && levelNumbers != null)
            {
                StringBuilder sb = new StringBuilder();
                int totalOffset = 0;
                // totalOffset counts characters of the level text. A token whose offset is listed
                // in levelNumbers must be a \'hh symbol and becomes "%n" with n = value + 1. For
                // example, tokens [\'00, "."] with levelNumbers [0] give "%1.".
                foreach (RtfToken token in levelTextTokens)
                {
                    if (levelNumbers.Contains(totalOffset))
                    {
                        if (token.Type == RtfTokenType.ControlSymbol && token.NumericParameter.HasValue)
                        {
                            sb.Append(string.Format(CultureInfo.InvariantCulture, "%{0}", token.NumericParameter.Value + 1));
                            totalOffset++;
                        }
                        else
                        {
                            // A placeholder offset that lands on anything other than a \'hh symbol
                            // with a value means the two groups disagree, and reading stops.
                            throw new InvalidOperationException("Invalid list level text format. Placeholder index mismatch.");
                        }
                    }
                    else
                    {
                        if (RtfReaderHelper.CheckTokenIsUnicodeCharacter(token))
                        {
                            var unicodeCharacter = token.NumericParameter.Value;
                            sb.Append((char)(unicodeCharacter >= 0 ? unicodeCharacter : (unicodeCharacter + 65536)));
                            totalOffset++;
                        }
                        else
                        {
                            string tokenKey = token.Key;
                            sb.Append(tokenKey);
                            // Literal text advances the offset by its length, which keeps later
                            // placeholder offsets aligned.
                            totalOffset += tokenKey.Length;
                        }
                    }
                }
                listLevelFormat.NumberFormat = sb.ToString();
            }
        }

        private RtfToken[] ReadLevelTextTokens()
        {
            this.Reader.ReadToken();
            var numberFormatTokens = new List<RtfToken>();
            int numberFormatLength = 0;
            bool numberFormatLengthFound = false;
            // Note: We only support placeholders '%d', i.e. 'control-symbol + delimiter'!
            RtfReaderIterator iterator = new RtfReaderIterator(this.Reader, this.FormatContext);
            iterator.AddConditionalBranch(
                this.GetTokenTypeCondition(RtfTokenType.ControlSymbol),
                () => 
                {
                    if (!numberFormatLengthFound)
                    {
                        numberFormatLength = this.Reader.CurrentToken.NumericParameter ?? 0;
                        numberFormatLengthFound = true;
                    }
                    else
                    {
                        numberFormatTokens.Add(this.Reader.CurrentToken);
                        if (--numberFormatLength < 0)
                        {
                            throw new InvalidOperationException("Invalid list level text format. Too many format characters.");
                        }
                    }
                    this.Reader.ReadToken(); 
                },
                RtfIteratorFlowAction.Continue);
            // The ';' that ends the level text is not counted.
            iterator.AddSkipBranch(this.GetTokenTypeCondition(RtfTokenType.Separator));
            iterator.AddConditionalBranch(
                this.GetTokenTypeCondition(RtfTokenType.Text),
                () => 
                {
                    if (!numberFormatLengthFound)
                    {
                        throw new InvalidOperationException("Invalid list level text format. First character must be the length of the string.");
                    }
                    numberFormatTokens.Add(this.Reader.CurrentToken);
                    if ((numberFormatLength -= this.Reader.CurrentToken.Key.Length) < 0)
                    {
                        throw new InvalidOperationException("Invalid list level text format. Too many format characters.");
                    }
                    this.Reader.ReadToken(); 
                },
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("u"),
                () =>
                {
                    if (!numberFormatLengthFound)
                    {
                        throw new InvalidOperationException("Invalid list level text format. First character must be the length of the string.");
                    }
                    numberFormatTokens.Add(this.Reader.CurrentToken);
                    if (--numberFormatLength < 0)
                    {
                        throw new InvalidOperationException("Invalid list level text format. Too many format characters.");
                    }
                    this.Reader.ReadToken();
                    bool isFound = false;
                    if (this.Reader.CurrentToken.Type == RtfTokenType.Text)
                    {
                        if (!string.IsNullOrEmpty(this.Reader.CurrentToken.Key.TrimStart(' ')))
                        {
                            isFound = true;
                        }
                        this.Reader.ReadToken();
                    }
                    var numberOfBytes = this.FormatContext.NumberOfBytesAfterUnicodeChar;
                    while (!isFound && this.Reader.CurrentToken.Type == RtfTokenType.ControlSymbol && numberOfBytes-- > 0)
                    {
                        this.Reader.ReadToken();
                    }
                },
                RtfIteratorFlowAction.Continue);
            iterator.AddGroupEndBranch(
                () => 
                {
                    if (numberFormatLength > 0)
                    {
                        throw new InvalidOperationException("Invalid list level text format. Too few format characters.");
                    }
                    this.Reader.ReadToken(); 
                },
                RtfIteratorFlowAction.Break);
            // The condition is always true, so any token not handled by the branches above is
            // skipped instead of ending the loop.
            iterator.AddSkipBranch(() => true);

            iterator.Iterate();

            return numberFormatTokens.ToArray();
        }

        /// <summary>
        /// Each \'hh in \levelnumbers is an offset that counts the length character.
        /// ReadLevelTextTokens does not keep that character, so 1 is subtracted. For example,
        /// {\levelnumbers\'01;} gives [0].
        /// </summary>
        private List<int> ReadLevelNumbers()
        {
            this.Reader.ReadToken();
            var indices = new List<int>();
            RtfReaderIterator iterator = new RtfReaderIterator(this.Reader, this.FormatContext);
            iterator.AddConditionalBranch(
                this.GetTokenTypeCondition(RtfTokenType.ControlSymbol),
                () => { if (this.Reader.CurrentToken.NumericParameter.HasValue) { indices.Add(this.Reader.CurrentToken.NumericParameter.Value - 1); } this.Reader.ReadToken(); },
                RtfIteratorFlowAction.Continue);
            iterator.AddSkipBranch(this.GetTokenTypeCondition(RtfTokenType.Separator));
            iterator.AddGroupEndBranch(
                () => this.Reader.ReadToken(),
                RtfIteratorFlowAction.Break);
            iterator.AddSkipBranch(() => true);

            iterator.Iterate();
            return indices;
        }

        /// <summary>
        /// Reads \listoverride groups until the table's closing brace; each one becomes a list
        /// instance keyed by its \ls number.
        /// </summary>
        private void ReadListOverrideTable()
        {
            this.Reader.ReadToken();
            RtfReaderIterator iterator = new RtfReaderIterator(this.Reader, this.FormatContext);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("listoverride"),
                () => this.ReadListOverrideDefinition(),
                RtfIteratorFlowAction.Continue);
            iterator.AddGroupEndBranch(
                () => this.Reader.ReadToken(),
                RtfIteratorFlowAction.Break);
            iterator.Iterate();
        }

        /// <summary>
        /// The instance is created at the group's closing brace, so \listid and \ls may appear in
        /// either order. ListStyles must already hold the referenced \listid, which means the list
        /// table must come first.
        /// </summary>
        private void ReadListOverrideDefinition()
        {
            this.Reader.ReadToken();
            int listId = 0, listOverrideIndex = 0;
            var iterator = new RtfReaderIterator(this.Reader, this.FormatContext);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("listid"),
                () => { listId = this.Reader.CurrentToken.NumericParameter ?? 0; this.Reader.ReadToken(); },
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("ls"),
                () => { listOverrideIndex = this.Reader.CurrentToken.NumericParameter ?? 0; this.Reader.ReadToken(); },
                RtfIteratorFlowAction.Continue);
            iterator.AddSkipBranch(this.GetTokenKeyCondition("listoverridecount"));
            iterator.AddGroupEndBranch(
                () => 
                {
                    // A repeated \ls number throws, naming the index in the message.
                    if (this.ListStyleInstances.ContainsKey(listOverrideIndex))
                    {
                        throw new InvalidOperationException(string.Format(CultureInfo.InvariantCulture, "List override table error: Redefinition of override with index = {0}.", listOverrideIndex.ToString(CultureInfo.InvariantCulture)));
                    }
                    ListStyleInstances.Add(listOverrideIndex, new StyleImplementation.ListStyleInstance(this.ListStyles[listId]));
                    this.Reader.ReadToken();
                },
                RtfIteratorFlowAction.Break);
            iterator.Iterate();
        }

        /// <summary>
        /// Main loop over top-level tokens. Header information and tables fill the lookups, format
        /// words update FormatContext or the current section, and content goes to ReadBlocks once a
        /// section exists. Because branches create sections lazily, formatting can run before the
        /// first section is opened.
        /// </summary>
        private void ReadDocument()
        {
            var iterator = new RtfReaderIterator(this.Reader, this.FormatContext);
            iterator.AddConditionalBranch(
                this.GetControlWordTypeCondition(RtfControlWordTypes.HeaderInformation),
                () => this.ReadHeaderInformation(),
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                () => RtfReaderHelper.IsHeaderTableKey(this.Reader.CurrentToken.Key),
                () => { this.ReadHeaderTables(); this.Reader.ResetSpaceCharacters(); },
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("sect"),
                () =>
                {
                    // The section is created before it is closed, so a \sect with no content
                    // before it still produces an empty section. After CloseSection, the next
                    // content opens a fresh one.
                    this.CreateSectionIfNeeded();
                    this.CloseSection();
                    this.Reader.ReadToken();
                },
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetControlWordTypeCondition(RtfControlWordTypes.HeadersAndFooters),
                () =>
                {
                    // Headers and footers need a section to attach to, even when they are the
                    // first thing after the header tables.
                    this.CreateSectionIfNeeded();
                    this.CreateHeaderFooter();
                },
                RtfIteratorFlowAction.Continue);
           iterator.AddConditionalBranch(
               this.GetInlineCondition(),
               () =>
                   {
                       // Text that is only whitespace between top-level tokens is consumed without
                       // opening a section. Any other inline content opens the section and is read
                       // by ReadBlocks with no block supplier; the section's blocks were already
                       // registered with BlockContext when it was created.
                       if (this.Reader.CurrentToken.Type == RtfTokenType.Text && string.IsNullOrEmpty(this.Reader.CurrentToken.Key.Trim()))
                       {
                           this.Reader.ReadToken();
                       }
                       else
                       {
                           this.CreateSectionIfNeeded();
                           this.ReadBlocks(null, ElementType.Section);
                       }
                   },
                RtfIteratorFlowAction.Continue);
           iterator.AddConditionalBranch(
               this.GetTokenKeyCondition("par"),
               () =>
               {
                   this.CreateSectionIfNeeded();
                   this.ReadBlocks(null,ElementType.Section); // handles empty/lower paragraphs.
               },
               RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
               this.GetTokenKeyCondition("trowd", "cell", "nestcell"),
               () => 
               {
                   this.CreateSectionIfNeeded();
                   this.ReadBlocks(null, ElementType.Section); // handles tables.
               },
               RtfIteratorFlowAction.Continue);
            // These shared branches let document, section, paragraph and character format words
            // appear at top level between content.
            this.AddDocumentFormatConditionalBranch(iterator);
            this.AddSectionFormatConditionalBranch(iterator);
            this.AddParagraphFormatConditionalBranch(iterator);
            this.AddCharacterFormatConditionalBranch(iterator);
            // Shape groups at top level are skipped.
            iterator.AddSkipBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.Shapes));

            iterator.Iterate();
            // Do we have any "lost" section?
            if (this.currentSection != null)
            {
                this.CloseSection();
            }
        }

        /// <summary>
        /// Consumes consecutive document-format words and stops at the first token of another kind.
        /// Most values go to documentFormat or Document.Settings/Protection, and only \info and
        /// \background read whole groups.
        /// </summary>
        private void ReadDocumentFormat()
        {
            var iterator = new RtfReaderIterator(this.Reader, this.FormatContext);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("info"),
                () => this.ReadDocumentInformation(),
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("paperw"),
                () =>
                {
                    int val;
                    // A missing, zero or negative width is ignored and the earlier value kept. A
                    // later \paperw assigns directly, replacing any width enlarged by
                    // ReadDocumentDefaultMargin.
                    if ((val = this.Reader.CurrentToken.NumericParameter ?? 0) > 0)
                    {
                        this.documentFormat.PaperWidth = RtfUtilities.FromRtfUnit(val, RtfUnit.Twips);
                    }
                    this.Reader.ReadToken();
                },
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("paperh"),
                () =>
                {
                    int val;
                    if ((val = this.Reader.CurrentToken.NumericParameter ?? 0) > 0)
                    {
                        this.documentFormat.PaperHeight = RtfUtilities.FromRtfUnit(val, RtfUnit.Twips);
                    }
                    this.Reader.ReadToken();
                },
                RtfIteratorFlowAction.Continue);
            // ReadDocumentDefaultMargin does not move the reader, so the token is consumed here.
            iterator.AddConditionalBranch(
                () => RtfReaderHelper.IsDocumentDefaultMarginsKey(this.Reader.CurrentToken.Key),
                () => { this.ReadDocumentDefaultMargin(); this.Reader.ReadToken(); },
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                () => RtfReaderHelper.IsDocumentProtectionKey(this.Reader.CurrentToken.Key),
                () => { this.Document.Protection.EditingRestriction = RtfConvert.ToEditingRestrictionType(this.Reader.CurrentToken.Key); this.Reader.ReadToken(); },
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("enforceprot"),
                () => { this.Document.Protection.EnforceEditingRestriction = (this.Reader.CurrentToken.NumericParameter ?? 0) > 0; this.Reader.ReadToken(); },
                RtfIteratorFlowAction.Continue);
            // \protlevel writes the same EditingRestriction as the protection keywords; whichever
            // comes last wins.
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("protlevel"),
                () => { this.Document.Protection.EditingRestriction = RtfConvert.ToEditingRestrictionTypeLevel(this.Reader.CurrentToken.NumericParameter ?? 0); this.Reader.ReadToken(); },
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("stylelock"),
                () => { this.Document.Protection.LimitFormatting = true; this.Reader.ReadToken(); },
                RtfIteratorFlowAction.Continue);
            // \stylelockenforced and \enforceprot both set EnforceEditingRestriction.
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("stylelockenforced"),
                () => { this.Document.Protection.EnforceEditingRestriction = true; this.Reader.ReadToken(); },
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("gutterprl"),
                () => { this.Document.Settings.GutterAtTop = true; this.Reader.ReadToken(); },
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("expshrtn"),
                () => { this.Document.Settings.DoNotExpandShiftReturn = false; this.Reader.ReadToken(); },
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("background"),
                () => this.ReadDocumentBackground(),
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                () => RtfReaderHelper.IsDocumentFootnoteKey(this.Reader.CurrentToken.Key),
                () => { ReadNoteSettings(this.Document.Settings.Footnote, this.Reader.CurrentToken); this.Reader.ReadToken(); },
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                () => RtfReaderHelper.IsDocumentEndnoteKey(this.Reader.CurrentToken.Key),
                () => { ReadNoteSettings(this.Document.Settings.Endnote, this.Reader.CurrentToken); this.Reader.ReadToken(); },
                RtfIteratorFlowAction.Continue);
            // Without a parameter, \hyphauto and \hyphcaps mean on (the default is 1); \hyphauto0
            // turns automatic hyphenation off.
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("hyphauto"),
                () => { this.documentFormat.HyphenationOptions.AutoHyphenation = (this.Reader.CurrentToken.NumericParameter ?? 1) > 0; this.Reader.ReadToken(); },
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("hyphcaps"),
                () => { this.documentFormat.HyphenationOptions.HyphenateCaps = (this.Reader.CurrentToken.NumericParameter ?? 1) > 0; this.Reader.ReadToken(); },
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("hyphconsec"),
                () => { this.documentFormat.HyphenationOptions.ConsecutiveHyphensLimit = this.Reader.CurrentToken.NumericParameter ?? 0; this.Reader.ReadToken(); },
                RtfIteratorFlowAction.Continue);
            // The hyphenation zone is converted from twips; a missing parameter gives 0.
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("hyphhotz"),
                () => { this.documentFormat.HyphenationOptions.HyphenationZone = RtfUtilities.FromRtfUnit(this.Reader.CurrentToken.NumericParameter ?? 0, RtfUnit.Twips); this.Reader.ReadToken(); },
                RtfIteratorFlowAction.Continue);
            iterator.AddSkipBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.DocumentFormat));
            iterator.AddUnconditionalBreakBranch();

            iterator.Iterate();
        }

        /// <summary>
        /// Reads the \background group. The fill colour of a shape group becomes the page colour,
        /// which CreateSectionIfNeeded copies into the first section only.
        /// </summary>
        private void ReadDocumentBackground()
        {
            this.CheckFirstTokenInGroup("background", "Background", "background");

            var iterator = new RtfReaderIterator(this.Reader, this.FormatContext);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("shp"),
                () =>
                {
                    var preservedShape = this.ReadPreservedShapeContent();
                    if (preservedShape != null)
                    {
                        var stringColor = preservedShape.ShapeInstruction.ShapeProperties.ContainsKey("fillColor")
                            ? preservedShape.ShapeInstruction.ShapeProperties["fillColor"] as string
                            : null;

                        int rgbColor;
                        // fillColor is a decimal integer with red in the low byte, green in the
                        // next and blue in the third. For example, 255 gives (255,0,0) and
                        // 16711680 gives (0,0,255). Missing, non-numeric or negative values leave
                        // the page colour unset.
                        if (stringColor != null && int.TryParse(stringColor, out rgbColor) && rgbColor >= 0)
                        {
                            this.documentFormat.PageColor = new Color((byte)rgbColor, (byte)(rgbColor >> 8), (byte)(rgbColor >> 16));
                        }
                    }
                },
                RtfIteratorFlowAction.Continue);
            iterator.AddGroupEndBranch(
                () => this.Reader.ReadToken(),
                RtfIteratorFlowAction.Break);

            iterator.Iterate();
        }

        /// <summary>
        /// Reads the \info group, handing each recognised item to ReadDocumentInformationItem until
        /// the group's closing brace.
        /// </summary>
        private void ReadDocumentInformation()
        {
            this.CheckFirstTokenInGroup("info", "Info", "info");

            var iterator = new RtfReaderIterator(this.Reader, this.FormatContext);
            iterator.AddConditionalBranch(
                () => RtfReaderHelper.IsDocumentInformationKey(this.Reader.CurrentToken.Key),
                () => this.ReadDocumentInformationItem(),
                RtfIteratorFlowAction.Continue);
            iterator.AddGroupEndBranch(
                () => this.Reader.ReadToken(),
                RtfIteratorFlowAction.Break);

            iterator.Iterate();
        }

        /// <summary>
        /// Reads one info item group. Date items are built from numeric sub-words and the others
        /// from text. key starts as Author, but it is only used when a value was read.
        /// </summary>
        private void ReadDocumentInformationItem()
        {
            BuiltInDocumentProperty key = BuiltInDocumentProperty.Author;
            string value = null;
            var iterator = new RtfReaderIterator(this.Reader, this.FormatContext);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("passwordhash"),
                () =>
                {
                    this.Reader.ReadToken();
                    // The password hash replaces whatever Document.Tag held, inside a new
                    // preservation object.
                    this.Document.Tag = new RtfDocumentPreservationData { PasswordHash = this.ReadTextValue(true) };
                },
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                () => RtfReaderHelper.IsDocumentInformationKey(this.Reader.CurrentToken.Key),
                () =>
                {
                    key = RtfConvert.ToBuiltInDocumentProperty(this.Reader.CurrentToken.Key);
                    this.Reader.ReadToken();
                    switch (key)
                    {
                        case BuiltInDocumentProperty.CreationDate:
                        case BuiltInDocumentProperty.LastSaveTime:
                        case BuiltInDocumentProperty.DateLastPrinted:
                            value = this.ReadDocumentInformationItemDateTimeValue();
                            break;
                        default:
                            value = this.ReadTextValue(true);
                            break;
                    }
                },
                RtfIteratorFlowAction.Continue);
            iterator.AddGroupEndBranch(
                () => this.Reader.ReadToken(),
                RtfIteratorFlowAction.Break);

            iterator.Iterate();
            // An empty or missing value is not stored, so a property read earlier keeps its value.
            if (!string.IsNullOrEmpty(value))
            {
                this.Document.DocumentProperties.BuiltIn[key] = value;
            }
        }

        /// <summary>
        /// Collects \yr, \mo, \dy, \hr, \min and \sec. A word without a number gives 0, a word that
        /// is absent stays 0, and the loop stops at the first other token.
        /// </summary>
        private string ReadDocumentInformationItemDateTimeValue()
        {
            int year = 0;
            int month = 0;
            int day = 0;
            int hour = 0;
            int minute = 0;
            int second = 0;
            var iterator = new RtfReaderIterator(this.Reader, this.FormatContext);

            iterator.AddConditionalBranch(
                () => RtfReaderHelper.IsDocumentDateTimeKey(Reader.CurrentToken.Key),
                () =>
                {
                    var val = Reader.CurrentToken.NumericParameter ?? 0;
                    switch (Reader.CurrentToken.Key)
                    {
                        case "yr":
                            year = val;
                            break;
                        case "mo":
                            month = val;
                            break;
                        case "dy":
                            day = val;
                            break;
                        case "hr":
                            hour = val;
                            break;
                        case "min":
                            minute = val;
                            break;
                        case "sec":
                            second = val;
                            break;
                    }
                    Reader.ReadToken();
                },
                RtfIteratorFlowAction.Continue);
            iterator.AddUnconditionalBreakBranch();

            iterator.Iterate();

            // Resolve dates
            if (year == 0 && month == 0 && day == 0 && hour == 0 && minute == 0 && second == 0)
            {
                return null;
            }
            if (year == 0)
            {
                // Only a zero year is replaced. DateTime rejects a month or day of 0 with
                // ArgumentOutOfRangeException.
                year = 2048;
            }

            var dateTime = new DateTime(year, month, day, hour, minute, second);
            // The DateTime has Kind Unspecified, which ToUniversalTime treats as local time, so
            // the result depends on the machine's time zone. "O" formats it in the round-trip ISO
            // 8601 form with a trailing Z.
            dateTime = dateTime.ToUniversalTime();
            return dateTime.ToString("O", CultureInfo.InvariantCulture);
        }

        /// <summary>
        /// Converts the margin from twips and stores it by key; a key not listed leaves all margins
        /// unchanged.
        /// </summary>
        private void ReadDocumentDefaultMargin()
        {
            double convertedValue = RtfUtilities.FromRtfUnit(Reader.CurrentToken.NumericParameter ?? 0, RtfUnit.Twips);
            switch (Reader.CurrentToken.Key)
            {
                case "margl": // left margin
                    this.documentFormat.PageMargins.Left = convertedValue;
                    break;
                case "margr": // right margin
                    this.documentFormat.PageMargins.Right = convertedValue;
                    break;
                case "margt": // top margin
                    this.documentFormat.PageMargins.Top = convertedValue;
                    break;
                case "margb": // bottom margin
                    this.documentFormat.PageMargins.Bottom = convertedValue;
                    break;
                case "gutter": // gutter
                    this.documentFormat.PageMargins.Gutter = convertedValue;
                    break;
            }
            // Ensure minimum size of content area if not defined explicitly by document (100 points)
            this.documentFormat.PaperWidth = Math.Max(this.documentFormat.PaperWidth, this.documentFormat.PageMargins.Left + this.documentFormat.PageMargins.Right + 100);
            // Example: PaperHeight 150 with top and bottom margins of 90 each becomes 280; a
            // height already at least 280 is kept.
            this.documentFormat.PaperHeight = Math.Max(this.documentFormat.PaperHeight, this.documentFormat.PageMargins.Top + this.documentFormat.PageMargins.Bottom + 100);
        }

        /// <summary>
        /// A section is created first, because every handler here writes to currentSection. The
        /// loop consumes consecutive section-format words and stops at the first other token.
        /// </summary>
        private void ReadSectionFormat()
        {
            CreateSectionIfNeeded();
            var iterator = new RtfReaderIterator(this.Reader, this.FormatContext);
            // \sectd brings the section back to the document defaults held in documentFormat and
            // clears per-section settings.
            iterator.AddConditionalBranch(
               this.GetTokenKeyCondition("sectd"),
               () => { this.ResetSectionFormat(); this.Reader.ReadToken(); },
               RtfIteratorFlowAction.Continue);
            // Section breaks
            iterator.AddConditionalBranch(
               () => RtfReaderHelper.IsSectionBreakKey(Reader.CurrentToken.Key),
               () => { this.currentSection.PageSetup.SectionStart = RtfConvert.ToSectionStart(Reader.CurrentToken.Key); Reader.ReadToken(); },
               RtfIteratorFlowAction.Continue);
           iterator.AddConditionalBranch(
               this.GetTokenKeyCondition("pgnstarts"),
               () =>
                   {
                       // Without a parameter the starting number becomes null. A number style of
                       // None is switched to Decimal, so restarted numbering is visible.
                       this.currentSection.PageSetup.PageStartingNumber = Reader.CurrentToken.NumericParameter;
                       if (this.currentSection.PageSetup.PageNumberStyle == NumberStyle.None)
                       {
                           this.currentSection.PageSetup.PageNumberStyle = NumberStyle.Decimal;
                       }
                       Reader.ReadToken();
                   },
               RtfIteratorFlowAction.Continue);
           iterator.AddConditionalBranch(
               () => RtfReaderHelper.IsPageNumberStyleKey(Reader.CurrentToken.Key),
               () => { this.currentSection.PageSetup.PageNumberStyle = RtfConvert.ToPageNumberStyle(Reader.CurrentToken.Key); Reader.ReadToken(); },
               RtfIteratorFlowAction.Continue);
           // Page size and orientation
           iterator.AddConditionalBranch(
               this.GetTokenKeyCondition("pgwsxn"),
               () => { this.SetPageSizeAndOrientation(RtfUtilities.FromRtfUnit(this.Reader.CurrentToken.NumericParameter ?? 0, RtfUnit.Twips), this.currentSection.PageSetup.PageHeight); this.Reader.ReadToken(); },
               RtfIteratorFlowAction.Continue);
           iterator.AddConditionalBranch(
               this.GetTokenKeyCondition("pghsxn"),
               () => { this.SetPageSizeAndOrientation(this.currentSection.PageSetup.PageWidth, RtfUtilities.FromRtfUnit(this.Reader.CurrentToken.NumericParameter ?? 0, RtfUnit.Twips)); this.Reader.ReadToken(); },
               RtfIteratorFlowAction.Continue);
           iterator.AddConditionalBranch(
               this.GetTokenKeyCondition("lndscpsxn"),
               () =>
               {
                   // \lndscpsxn sets Landscape only when the width is less than the height; the
                   // dimensions are not swapped. A later \pgwsxn or \pghsxn recomputes the
                   // orientation again.
                   var pageSetup = currentSection.PageSetup;
                   if (pageSetup.PageWidth < pageSetup.PageHeight)
                   {
                       pageSetup.Orientation = Orientation.Landscape;
                   }
                   Reader.ReadToken();
               },
               RtfIteratorFlowAction.Continue);
           iterator.AddConditionalBranch(
               this.GetTokenKeyCondition("psz"),
               () => { this.currentSection.PageSetup.paperType = Reader.CurrentToken.NumericParameter; this.Reader.ReadToken(); },
               RtfIteratorFlowAction.Continue);
           // Margins
            iterator.AddConditionalBranch(
               () => RtfReaderHelper.IsPageMarginsKey(this.Reader.CurrentToken.Key),
               () => { this.ReadPageMargin(); this.Reader.ReadToken(); },
               RtfIteratorFlowAction.Continue);
           // Page borders
            iterator.AddConditionalBranch(
               () => RtfReaderHelper.IsPageBorderKey(this.Reader.CurrentToken.Key),
               () => { this.ReadPageBorders(); },
               RtfIteratorFlowAction.Continue);
            // Section Line Numbering
           iterator.AddConditionalBranch(
               this.GetTokenKeyCondition("linemod"),
               () =>
               {
                    // Without a parameter the count is 1, and values below 1 are ignored. Turning
                    // line numbering on sets the restart rule to NewPage if none was chosen.
                    var val = Reader.CurrentToken.NumericParameter ?? 1;
                    if (val >= 1)
                    { 
                        this.currentSection.PageSetup.LineNumberCountBy = val;
                        if (this.currentSection.PageSetup.LineNumberRestartSetting == LineNumberRestartSetting.None)
                        {
                            this.currentSection.PageSetup.LineNumberRestartSetting = LineNumberRestartSetting.NewPage;
                        }
                    }
                    this.Reader.ReadToken();
               },
               RtfIteratorFlowAction.Continue);
           iterator.AddConditionalBranch(
               this.GetTokenKeyCondition("linex"),
               () => { this.currentSection.PageSetup.LineNumberDistanceFromText = RtfUtilities.FromRtfUnit(this.Reader.CurrentToken.NumericParameter ?? 360, RtfUnit.Twips); this.Reader.ReadToken(); },
               RtfIteratorFlowAction.Continue);
           iterator.AddConditionalBranch(
               this.GetTokenKeyCondition("linestarts"),
               () => { this.currentSection.PageSetup.LineStartingNumber = this.Reader.CurrentToken.NumericParameter ?? 1; this.Reader.ReadToken(); },
               RtfIteratorFlowAction.Continue);
           iterator.AddConditionalBranch(
               () => RtfReaderHelper.IsLineNumberRestartKey(this.Reader.CurrentToken.Key),
               () => { this.currentSection.PageSetup.LineNumberRestartSetting = RtfConvert.ToLineNumberRestartSetting(this.Reader.CurrentToken.Key); this.Reader.ReadToken(); },
               RtfIteratorFlowAction.Continue);
           // ReadTextColumns keeps reading the following column words (\colsx, \colno and others)
           // on its own.
           iterator.AddConditionalBranch(
               this.GetTokenKeyCondition("cols"),
               () => this.ReadTextColumns(),
               RtfIteratorFlowAction.Continue);
            // Title pages
           iterator.AddConditionalBranch(
               this.GetTokenKeyCondition("titlepg"),
               () => { this.FormatContext.TitlePage = true; this.Reader.ReadToken(); },
               RtfIteratorFlowAction.Continue);
           iterator.AddConditionalBranch(
               this.GetTokenKeyCondition("facingp"),
               () => { this.FormatContext.FacingPages = true; this.Reader.ReadToken(); },
               RtfIteratorFlowAction.Continue);
           // Notes
           iterator.AddConditionalBranch(
               () => RtfReaderHelper.IsSectionFootnoteKey(this.Reader.CurrentToken.Key),
               () => { ReadNoteSettings(this.currentSection.FootnoteSettings, this.Reader.CurrentToken); this.Reader.ReadToken(); },
               RtfIteratorFlowAction.Continue);
           iterator.AddConditionalBranch(
               () => RtfReaderHelper.IsSectionEndnoteKey(this.Reader.CurrentToken.Key),
               () => { ReadNoteSettings(this.currentSection.EndnoteSettings, this.Reader.CurrentToken); this.Reader.ReadToken(); },
               RtfIteratorFlowAction.Continue);
            // Skip all others as not yet supported
            iterator.AddSkipBranch(this.GetControlWordTypeCondition(RtfControlWordTypes.SectionFormat));
           iterator.AddUnconditionalBreakBranch();
            
           iterator.Iterate();
        }

        /// <summary>
        /// Consumes consecutive page-border words. Each word picks a side, and ReadBorder reads
        /// that side's properties from the tokens after it.
        /// </summary>
        private void ReadPageBorders()
        {
            var iterator = new RtfReaderIterator(this.Reader, this.FormatContext);
            iterator.AddConditionalBranch(
                () => RtfReaderHelper.IsPageBorderKey(this.Reader.CurrentToken.Key),
                () =>
                {
                    var type = RtfConvert.ToPageSingleBorderType(this.Reader.CurrentToken.Key);
                    this.Reader.ReadToken();
                    this.currentSection.PageSetup.PageBorders.SetBorder(type, this.ReadBorder());
                },
                RtfIteratorFlowAction.Continue);
            iterator.AddUnconditionalBreakBranch();
            iterator.Iterate();
        }

        /// <summary>
        /// Sets page setup back to document defaults. Page size and margins come from
        /// documentFormat, while line numbering, text columns and page numbering are cleared. The
        /// title-page and facing-pages flags are cleared as well.
        /// </summary>
        private void ResetSectionFormat()
        {
            this.FormatContext.TitlePage = false;
            this.FormatContext.FacingPages = false;

            var pageSetup = this.currentSection.PageSetup;
            pageSetup.SectionStart = SectionStart.NewPage;
            pageSetup.PageNumberStyle = NumberStyle.Decimal;

            this.SetPageSizeAndOrientation(this.documentFormat.PaperWidth, this.documentFormat.PaperHeight);
            // preserve header/footer margins within the first section...
            PageMargins margins = this.documentFormat.PageMargins.Clone();
            // When header or footer groups were already read into this section before a \sectd,
            // their header and footer distances are kept instead of being replaced by the document
            // defaults.
            if (this.currentSection.HeadersFooters.Count > 0)
            {
                margins.Header = pageSetup.PageMargins.Header;
                margins.Footer = pageSetup.PageMargins.Footer;
            }
            pageSetup.PageMargins = margins;

            // Line numbering (per section)
            pageSetup.LineNumberDistanceFromText = 0;
            pageSetup.LineNumberRestartSetting = LineNumberRestartSetting.None;
            pageSetup.LineStartingNumber = 1;

            // Text columns (per section)
            pageSetup.TextColumns = null;

            // Page numbering (per section)
            pageSetup.PageStartingNumber = null;
        }

        /// <summary>
        /// Orientation follows the numbers: width 842 and height 595 give Landscape, and equal
        /// sides give Portrait.
        /// </summary>
        private void SetPageSizeAndOrientation(double pageWidth, double pageHeight)
        {
            var pageSetup = this.currentSection.PageSetup;
            pageSetup.Orientation = pageWidth > pageHeight ? Orientation.Landscape : Orientation.Portrait;
            pageSetup.PageWidth = pageWidth;
            pageSetup.PageHeight = pageHeight;
        }

        /// <summary>
        /// Converts from twips and sets one margin of the current section. Besides the four sides
        /// and the gutter, this also covers the header (\headery) and footer (\footery) distances.
        /// </summary>
        private void ReadPageMargin()
        {
            double value = RtfUtilities.FromRtfUnit(Reader.CurrentToken.NumericParameter ?? 0, RtfUnit.Twips);
            switch (Reader.CurrentToken.Key)
            {
                case "marglsxn":
                    this.currentSection.PageSetup.PageMargins.Left = value;
                    break;
                case "margrsxn":
                    this.currentSection.PageSetup.PageMargins.Right = value;
                    break;
                case "margtsxn":
                    this.currentSection.PageSetup.PageMargins.Top = value;
                    break;
                case "margbsxn":
                    this.currentSection.PageSetup.PageMargins.Bottom = value;
                    break;
                case "guttersxn":
                    this.currentSection.PageSetup.PageMargins.Gutter = value;
                    break;
                case "headery":
                    this.currentSection.PageSetup.PageMargins.Header = value;
                    break;
                case "footery":
                    this.currentSection.PageSetup.PageMargins.Footer = value;
                    break;
            }
        }

        /// <summary>
        /// \cols creates the column collection (1 column when no number is given). \colsx and
        /// \linebetcol write to that collection, and each \colno selects one column whose own
        /// settings follow.
        /// </summary>
        private void ReadTextColumns()
        {
            var iterator = new RtfReaderIterator(this.Reader, this.FormatContext);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("cols"),
                () =>
                {
                    this.currentSection.PageSetup.TextColumns = new TextColumnCollection(this.Reader.CurrentToken.NumericParameter ?? 1);
                    this.Reader.ReadToken();
                },
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("colsx"),
                () => { this.currentSection.PageSetup.TextColumns.SpaceAfter = RtfUtilities.FromRtfUnit(this.Reader.CurrentToken.NumericParameter ?? 720, RtfUnit.Twips); this.Reader.ReadToken(); },
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("linebetcol"),
                () => { this.currentSection.PageSetup.TextColumns.LineBetween = true; this.Reader.ReadToken(); },
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("colno"),
                () =>
                {
                    var textColumns = this.currentSection.PageSetup.TextColumns;
                    int index = this.Reader.CurrentToken.NumericParameter ?? 1;
                    // Column numbers are 1-based and must lie within the collection. For example,
                    // \cols2 followed by \colno3 throws.
                    if (index < 1 || index > textColumns.Count)
                    {
                        throw new InvalidOperationException(string.Format(CultureInfo.InvariantCulture, "Text column number ({0}) is out of range.", index));
                    }
                    this.Reader.ReadToken();
                    // Any column with its own settings turns off even spacing for the whole
                    // collection.
                    textColumns.EvenlySpaced = false;
                    this.ReadTextColumn(textColumns[index - 1]);
                },
                RtfIteratorFlowAction.Continue);
            iterator.AddUnconditionalBreakBranch();
            iterator.Iterate();
        }

        /// <summary>
        /// Reads \colw and \colsr for one column; both are converted from twips, and a missing
        /// parameter gives 0.
        /// </summary>
        private void ReadTextColumn(TextColumn textColumn)
        {
            var iterator = new RtfReaderIterator(this.Reader, this.FormatContext);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("colw"),
                () => { textColumn.Width = RtfUtilities.FromRtfUnit(this.Reader.CurrentToken.NumericParameter ?? 0, RtfUnit.Twips); this.Reader.ReadToken(); },
                RtfIteratorFlowAction.Continue);
            iterator.AddConditionalBranch(
                this.GetTokenKeyCondition("colsr"),
                () => { textColumn.SpaceAfter = RtfUtilities.FromRtfUnit(this.Reader.CurrentToken.NumericParameter ?? 0, RtfUnit.Twips); this.Reader.ReadToken(); },
                RtfIteratorFlowAction.Continue);
            iterator.AddUnconditionalBreakBranch();
            iterator.Iterate();
        }

        /// <summary>
        /// The order is needed: the section is added and its block list registered before
        /// ResetSectionFormat, which writes to currentSection, and before the character defaults
        /// are set. Page colour from \background goes only to the first section.
        /// </summary>
        private void CreateSectionIfNeeded()
        {
            if (this.currentSection == null)
            {
                this.Document.Sections.Add(this.currentSection = new Section(this.Document));
                this.BlockContext.BeginBlockContent(this.currentSection.Blocks);
                this.ResetSectionFormat();
                this.SetFormatDefaultValues();

                if (this.Document.Sections.Count == 1)
                { // Background or watermark apply to whole document, not just one section!
                    if (!this.documentFormat.PageColor.IsEmpty)
                        this.currentSection.PageSetup.PageColor = this.documentFormat.PageColor;
                }
            }
        }

        /// <summary>
        /// Header/footer organisation runs before the section is dropped, because it compares this
        /// section with earlier ones. Block content is ended only if section content is still open.
        /// </summary>
        private void CloseSection()
        {
            this.OrganizeHeaderFooters(this.currentSection.HeadersFooters, this.FormatContext.TitlePage, this.FormatContext.FacingPages);
            if (this.BlockContext.IsReadingSectionElements)
            {
                this.BlockContext.EndBlockContent();
            }
            this.currentSection = null;
        }

        /// <summary>
        /// The header/footer is stored by its type, so a second group of the same type replaces the
        /// first.
        /// </summary>
        private void CreateHeaderFooter()
        {
            var headerFooter = ReadHeaderFooter();
            this.currentSection.HeadersFooters[headerFooter.HeaderFooterType] = headerFooter;
        }

        /// <summary>
        /// The first header/footer word creates the object, with its type taken from the key. All
        /// other tokens except shapes and the closing brace go to ReadBlocks, whose supplier reads
        /// headerFooter lazily, so it sees the object created here.
        /// </summary>
        private HeaderFooter ReadHeaderFooter()
        {
            HeaderFooter headerFooter = null;
            var iterator = new RtfReaderIterator(this.Reader, this.FormatContext);
            iterator.AddConditionalBranch(
                this.GetControlWordTypeCondition(RtfControlWordTypes.HeadersAndFooters),
                () =>
                {
                    headerFooter = new HeaderFooter(this.Document, RtfConvert.ToHeaderFooterType(Reader.CurrentToken.Key));
                    Reader.ReadToken();
                },
                RtfIteratorFlowAction.Continue);
            iterator.AddGroupEndBranch(
                () => Reader.ReadToken(),
                RtfIteratorFlowAction.Break);
            iterator.AddSkipBranch(GetControlWordTypeCondition(RtfControlWordTypes.Shapes));
            iterator.AddConditionalBranch(
                () => true,
                () => this.ReadBlocks(() => headerFooter.Blocks, ElementType.HeaderFooter),
                RtfIteratorFlowAction.Continue);

            iterator.Iterate();
            return headerFooter;
        }

        /// <summary>
        /// Settles which header/footer types a closed section keeps. First-page types follow the
        /// title-page flag, even types follow the facing-pages flag, and default types are always
        /// kept. A missing type that is kept is copied from the previous section or the remembered
        /// first pair.
        /// </summary>
        private void OrganizeHeaderFooters(HeaderFooterCollection headerFooterCollection, bool titlePg, bool evenAndOddHeaders)
        {
            
            var rtfSections = this.Document.Sections;
            
            // Store/update first header/footer pair for document (only one distinct header/footer pair per document)
            HeaderFooter header = headerFooterCollection[HeaderFooterType.HeaderFirst];
            HeaderFooter footer = headerFooterCollection[HeaderFooterType.FooterFirst];
            Tuple<HeaderFooter, HeaderFooter> sectionFirstHeaderAndFooter;
            // A section that defines only one first-page item takes the other from the previous
            // pair. For example, a new first header with no first footer keeps the earlier first
            // footer.
            if ((header != null) || (footer != null)) // section has new header definition
            {
                HeaderFooter firstHeader = header ?? this.previousFirstHeaderAndFooter?.Item1;
                HeaderFooter firstFooter = footer ?? this.previousFirstHeaderAndFooter?.Item2;
                sectionFirstHeaderAndFooter = Tuple.Create(firstHeader, firstFooter);
            }
            else // no new header section, use headers of previous section, so remember old group of first headers
            {
                // With no first-page definitions of its own, the section passes the earlier pair
                // on unchanged.
                sectionFirstHeaderAndFooter = this.previousFirstHeaderAndFooter;
            }

            this.OrganizeHeaderFooter(rtfSections, headerFooterCollection, HeaderFooterType.HeaderFirst, titlePg); // If Title page is needed add filler or remove
            this.OrganizeHeaderFooter(rtfSections, headerFooterCollection, HeaderFooterType.FooterFirst, titlePg); // If Title page is needed add filler or remove
            this.OrganizeHeaderFooter(rtfSections, headerFooterCollection, HeaderFooterType.HeaderEven, evenAndOddHeaders); // If Even header is needed add filler or remove
            this.OrganizeHeaderFooter(rtfSections, headerFooterCollection, HeaderFooterType.FooterEven, evenAndOddHeaders); // If Even footer is needed add filler or remove
            this.OrganizeHeaderFooter(rtfSections, headerFooterCollection, HeaderFooterType.HeaderDefault, true); // Normal header is nice to have
            this.OrganizeHeaderFooter(rtfSections, headerFooterCollection, HeaderFooterType.FooterDefault, true); // Normal footer is nice to have

            // Updated only after the six calls above, which read the previous pair through
            // GetPreviousHeaderFooter.
            this.previousFirstHeaderAndFooter = sectionFirstHeaderAndFooter; // remember previous first header/footer pair for next sections
        }

        /// <summary>
        /// When addOrRemove is true and the type is missing, a copy of the previous one is added if
        /// one exists. In the first section, missing first-page types get an empty header or footer
        /// even without a source. When addOrRemove is false, any header or footer of that type is
        /// removed.
        /// </summary>
        private void OrganizeHeaderFooter(SectionCollection sections, HeaderFooterCollection collection, HeaderFooterType type, bool addOrRemove)
        {
            if (addOrRemove)
            {
                if (collection[type] == null)
                {
                    HeaderFooter source = this.GetPreviousHeaderFooter(sections, type);
                    if (source != null || ((type == HeaderFooterType.HeaderFirst || type == HeaderFooterType.FooterFirst) && sections.Count == 1))
                    {
                        this.AddHeaderFooter(collection, type, source);
                    }
                }
            }
            else
            {
                var source = collection[type];
                if (source != null)
                {
                    collection.Remove(source);
                }
            }
        }

        /// <summary>
        /// First-page types come from the remembered pair, which can outlive sections that had no
        /// title page. Other types come from the section before the current one: the current
        /// section is last in the collection, so that is index Count - 2. With fewer than two
        /// sections there is none.
        /// </summary>
        private HeaderFooter GetPreviousHeaderFooter(SectionCollection sections, HeaderFooterType type)
        {
            switch (type)
            {
                case HeaderFooterType.HeaderFirst:
                    return this.previousFirstHeaderAndFooter?.Item1;
                case HeaderFooterType.FooterFirst:
                    return this.previousFirstHeaderAndFooter?.Item2;
                default:
                    if (sections.Count < 2)
                    {
                        return null;
                    }
                    return sections[sections.Count - 2].HeadersFooters[type];
            }
        }

        /// <summary>
        /// A new header or footer of the requested type is added, and its blocks are filled with
        /// deep clones (Clone(true)), so sections never share block instances.
        /// </summary>
        private void AddHeaderFooter(HeaderFooterCollection collection, HeaderFooterType type, HeaderFooter source)
        {
            var headerFooter = new HeaderFooter(Document, type);
            collection.Add(headerFooter);
            if (source != null)
            {
                foreach (Block block in source.Blocks)
                {
                    headerFooter.Blocks.Add(block.Clone(true));
                }
            }
        }

        /// <summary>
        /// Maps one footnote or endnote control word onto Location, StartAt, Numbering or
        /// NumberStyle. The caller picks document or section settings as the target. Spellings that
        /// differ only by their a, s or sa prefix share a case, and an unlisted key changes
        /// nothing.
        /// </summary>
        private static void ReadNoteSettings(NoteSettings noteSettings, RtfToken currentToken)
        {
            //Note: Footnote and or endnote placement and numbering options belong to document and to section
            switch (currentToken.Key)
            {
                case "endnotes":
                case "aendnotes":
                    noteSettings.Location = NoteLocation.EndOfSection;
                    break;

                case "enddoc":
                case "aenddoc":
                    noteSettings.Location = NoteLocation.EndOfDocument;
                    break;

                case "ftntj":
                case "aftntj":
                case "sftntj":
                    noteSettings.Location = NoteLocation.BelowText;
                    break;

                case "ftnbj":
                case "aftnbj":
                case "sftnbj":
                    noteSettings.Location = NoteLocation.BottomOfPage;
                    break;

                case "ftnstart":
                case "aftnstart":
                case "sftnstart":
                case "saftnstart":
                    // Without a number, the starting value stays as it was.
                    if (currentToken.NumericParameter.HasValue)
                        noteSettings.StartAt = currentToken.NumericParameter.Value;
                    break;

                case "ftnrstpg":
                case "sftnrstpg":
                    noteSettings.Numbering = NoteNumbering.RestartEachPage;
                    break;

                case "ftnrestart":
                case "aftnrestart":
                case "sftnrestart":
                case "saftnrestart":
                    noteSettings.Numbering = NoteNumbering.RestartEachSection;
                    break;

                case "ftnrstcont":
                case "aftnrstcont":
                case "sftnrstcont":
                case "saftnrstcont":
                    noteSettings.Numbering = NoteNumbering.Continuous;
                    break;

                case "ftnnar":
                case "aftnnar":
                case "sftnnar":
                case "saftnnar":
                    noteSettings.NumberStyle = NumberStyle.Decimal;
                    break;

                case "ftnnalc":
                case "aftnnalc":
                case "sftnnalc":
                case "saftnnalc":
                    noteSettings.NumberStyle = NumberStyle.LowerLetter;
                    break;

                case "ftnnauc":
                case "aftnnauc":
                case "sftnnauc":
                case "saftnnauc":
                    noteSettings.NumberStyle = NumberStyle.UpperLetter;
                    break;

                case "ftnnrlc":
                case "aftnnrlc":
                case "sftnnrlc":
                case "saftnnrlc":
                    noteSettings.NumberStyle = NumberStyle.LowerRoman;
                    break;

                case "ftnnruc":
                case "aftnnruc":
                case "sftnnruc":
                case "saftnnruc":
                    noteSettings.NumberStyle = NumberStyle.UpperRoman;
                    break;

                case "ftnnchi":
                case "aftnnchi":
                case "sftnnchi":
                case "saftnnchi":
                    noteSettings.NumberStyle = NumberStyle.Chicago;
                    break;

                case "ftnncnum":
                case "aftnncnum":
                case "sftnncnum":
                case "saftnncnum":
                    noteSettings.NumberStyle = NumberStyle.Bullet;
                    break;
            }
        }

        /// <summary>
        /// After the document-format words a section is created. Its ResetSectionFormat therefore
        /// copies the paper size and margins just read, and later document-format words do not
        /// change this section's page setup.
        /// </summary>
        private void AddDocumentFormatConditionalBranch(RtfReaderIterator iterator)
        {
            iterator.AddConditionalBranch(
                this.GetControlWordTypeCondition(RtfControlWordTypes.DocumentFormat),
                () => 
                {
                    this.ReadDocumentFormat();
                    this.CreateSectionIfNeeded();
                },
                RtfIteratorFlowAction.Continue);
        }

        /// <summary>
        /// Section-format words at top level go to ReadSectionFormat, which opens a section first
        /// if none is open.
        /// </summary>
        private void AddSectionFormatConditionalBranch(RtfReaderIterator iterator)
        {
            iterator.AddConditionalBranch(
                this.GetControlWordTypeCondition(RtfControlWordTypes.SectionFormat),
                () => this.ReadSectionFormat(),
                RtfIteratorFlowAction.Continue);
        }

        #endregion
    }
}
