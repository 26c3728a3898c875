/*
 * Writes a whole DocumentModel as one RTF group. Write first checks the paragraph count against
 * the free limit, which can create a trial header or throw. It then fills the inherited index
 * tables (fonts, colors, lists, list pictures, styles) by visiting the document and any trial
 * header, and writes the header tables from them. Last come the document-level settings and each
 * section with its page setup, headers and footers and blocks. Later control words refer to these
 * table indexes, so the loading step must run before anything that refers to them. The fields
 * currentSection and firstSectionPageSetup carry state from one section to the next.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using RalsaLin.Document.StyleImplementation;
using RalsaLin.Document.Tables;
using External.Fixed.Structure;

namespace RalsaLin.Document.Rtf
{
    /// <summary>
    /// Represents a strategy that writes whole RTF document.
    /// </summary>
    internal sealed class RtfDocumentWriterStrategy : RtfBlockWriterStrategyBase
    {
        #region RtfDocumentWriterStrategy members

        /// <summary>
        /// All state lives in the base class; the tables it exposes start empty and are filled by
        /// LoadHeaderTables during Write.
        /// </summary>
        public RtfDocumentWriterStrategy(RtfWriter writer, DocumentModel document, RtfSaveOptions saveOptions) : base(writer, document, saveOptions)
        {
        }

        /// <summary>
        /// Entry point; the call order matters because each step depends on state set by the one
        /// before it.
        /// </summary>
        public void Write()
        {
            // Must run before LoadHeaderTables, because a trial header created here has to be
            // visited so its fonts and colors get table entries.
            CheckFreeLicenseTrialHeader();

            // Opens the outermost group that encloses the header and the whole body; the EndBlock
            // at the end of the method closes it.
            Writer.StartBlock();
            // Fills the font, color, list, picture and style tables that WriteHeader writes and
            // that later control words point into by index.
            LoadHeaderTables();
            WriteHeader();
            WriteDocument();
            Writer.EndBlock();
        }

        #endregion

        #region Private members

        /// <summary>
        /// Stays null until the first section has started writing; WriteSection uses it to put a
        /// section break before every section except the first.
        /// </summary>
        private Section currentSection;
        /// <summary>
        /// Baseline for document-wide page size and margins; WritePageSetup writes per-section
        /// values only where they differ from it.
        /// </summary>
        private PageSetup firstSectionPageSetup;
        /// <summary>
        /// Non-null only after CreateTrialHeader; when set, it replaces every header of every
        /// section, while footers are still written.
        /// </summary>
        private HeaderFooter trialHeader;

        #region Header loading

        /// <summary>
        /// Collects everything the header tables need in one visitor pass, then numbers the entries
        /// so body content can refer to them by index.
        /// </summary>
        private void LoadHeaderTables()
        {
            RtfTableLoaderVisitor rtfTableLoader = new RtfTableLoaderVisitor();
            // The visitor walks the whole document and gathers fonts, colors, list styles, list
            // style instances and list pictures.
            Document.Accept(rtfTableLoader);
            if (trialHeader != null)
            {
                // The trial header is not part of the document tree, so it is visited separately
                // to register its red and blue colors and its font.
                trialHeader.Accept(rtfTableLoader);
            }

            // The font and color tables are taken over from the visitor as they are; their index
            // values were assigned by the visitor.
            FontTable = rtfTableLoader.FontTable;
            ColorTable = rtfTableLoader.ColorTable;

            foreach (RalsaLin.Document.ListStyle listStyle in rtfTableLoader.ListStyles)
            {
                // Each entry's number is the collection's Count at the moment of adding, so
                // entries get consecutive zero-based numbers in the order the visitor reported
                // them.
                ListStyles.Add(listStyle, ListStyles.Count);
            }
            foreach (RalsaLin.Document.StyleImplementation.ListStyleInstance listStyleDescriptor in rtfTableLoader.ListStyleInstances)
            {
                ListStyleInstances.Add(listStyleDescriptor, ListStyleInstances.Count);
            }
            foreach (Picture pictureElement in rtfTableLoader.ListPictures)
            {
                ListPictures.Add(pictureElement, ListPictures.Count);
            }

            // One counter is shared by all three style kinds, so each style number is unique
            // across the stylesheet. For example, Paragraph, Character, Paragraph gets 0, 1, 2.
            // Styles of any other type are skipped and use up no number.
            int index = 0;
            foreach (RalsaLin.Document.Style styleElement in Document.Styles)
            {
                switch (styleElement.StyleType)
                {
                    case StyleType.Character:
                        CharacterStyles.Add((RalsaLin.Document.CharacterStyle)styleElement, index++);
                        break;
                    case StyleType.Paragraph:
                        ParagraphStyles.Add((RalsaLin.Document.ParagraphStyle)styleElement, index++);
                        break;
                    case StyleType.Table:
                        TableStyles.Add((RalsaLin.Document.Tables.TableStyle)styleElement, index++);
                        break;
                }
            }
        }

        #endregion

        #region Header writing

        /// <summary>
        /// Writes the document header: version and charset words, then the font table, color table,
        /// optional stylesheet and optional list tables, in that order.
        /// </summary>
        private void WriteHeader()
        {
            Writer.WriteControl("rtf", 1);
            Writer.WriteControl("ansi");
            // The default font is number 0, which is the first font-table entry only if the
            // visitor numbered fonts from 0.
            Writer.WriteControl("deff", 0);
            Writer.WriteControl("deflang", 0);
            Writer.WriteControl("deflangfe", 0);
            WriteFontTable();
            WriteColorTable();
            // The stylesheet is written only when at least one paragraph, character or table style
            // was loaded.
            if (ParagraphStyles.Count > 0 || CharacterStyles.Count > 0 ||
                TableStyles.Count > 0)
            {
                WriteStyleSheet();
            }
            // Both list tables are written only when both list styles and list style instances
            // exist; with either one empty, neither table is written.
            if (ListStyles.Count > 0 && ListStyleInstances.Count > 0)
            {
                WriteListTable();
                WriteListOverrideTable();
            }
            Writer.WriteControl("viewkind", 4);
            // Per the RTF specification, uc 1 tells readers that each Unicode escape is followed
            // by one fallback character to skip.
            Writer.WriteControl("uc", 1);
        }

        /// <summary>
        /// Writes one group per font. The number is the table value and the name is the key. Every
        /// entry uses charset 0, and the name ends with a separator.
        /// </summary>
        private void WriteFontTable()
        {
            Writer.StartBlock();
            Writer.WriteControl("fonttbl");
            // Entries are written in dictionary enumeration order, while each carries its own
            // number through the f control, so readers match fonts by number.
            foreach (KeyValuePair<string, int> pair in FontTable)
            {
                Writer.StartBlock();
                Writer.WriteControl("f", pair.Value);
                Writer.WriteControl("fcharset", 0);
                Writer.WriteText(pair.Key, false);
                Writer.WriteSeparator();
                Writer.EndBlock();
            }
            Writer.EndBlock();
            Writer.WriteLine();
        }

        /// <summary>
        /// Writes nothing when no colors were collected; otherwise it writes one entry per color,
        /// each ending with a separator.
        /// </summary>
        private void WriteColorTable()
        {
            if (ColorTable.Count <= 0)
                return;

            Writer.StartBlock();
            Writer.WriteControl("colortbl");
            foreach (KeyValuePair<Color, int> pair in ColorTable)
            {
                // For Color.Auto only the separator is written, which in RTF is the empty entry
                // that stands for the automatic color and still takes up its index slot.
                if (pair.Key != Color.Auto)
                {
                    Color color = pair.Key;
                    Writer.WriteControl("red", color.R);
                    Writer.WriteControl("green", color.G);
                    Writer.WriteControl("blue", color.B);
                }
                Writer.WriteSeparator();
            }

            Writer.EndBlock();
            Writer.WriteLine();
        }

        #endregion

        #region StyleSheet writing

        /// <summary>
        /// Writes every style entry inside one stylesheet group: paragraph styles first, then
        /// character styles, then table styles.
        /// </summary>
        private void WriteStyleSheet()
        {
            // These name-to-number maps let a paragraph style resolve its Link to a character
            // style and the other way round. Two styles of one kind with the same name make
            // Dictionary.Add throw ArgumentException.
            Dictionary<string, int> paragraphStyleIndexes = new Dictionary<string, int>();
            foreach (KeyValuePair<RalsaLin.Document.ParagraphStyle, int> pair in ParagraphStyles)
            {
                paragraphStyleIndexes.Add(pair.Key.Name, pair.Value);
            }
            Dictionary<string, int> characterStyleIndexes = new Dictionary<string, int>();
            foreach (KeyValuePair<RalsaLin.Document.CharacterStyle, int> pair in CharacterStyles)
            {
                characterStyleIndexes.Add(pair.Key.Name, pair.Value);
            }

            Writer.StartBlock();
            Writer.WriteControl("stylesheet");

            foreach (KeyValuePair<RalsaLin.Document.ParagraphStyle, int> pair in ParagraphStyles)
            {
                WriteParagraphStyle(pair.Value, pair.Key, characterStyleIndexes);
            }

            foreach (KeyValuePair<RalsaLin.Document.CharacterStyle, int> pair in CharacterStyles)
            {
                WriteCharacterStyle(pair.Value, pair.Key, paragraphStyleIndexes);
            }

            foreach (KeyValuePair<RalsaLin.Document.Tables.TableStyle, int> pair in TableStyles)
            {
                WriteTableStyle(pair.Value, pair.Key);
            }

            Writer.EndBlock();
            Writer.WriteLine();
        }

        /// <summary>
        /// Writes one paragraph style entry: the number, paragraph and character formatting read
        /// from the style, base and link references, flags, and then the name.
        /// </summary>
        private void WriteParagraphStyle(int styleIndex, RalsaLin.Document.ParagraphStyle style,
            Dictionary<string, int> linkedCharacterStyles)
        {
            Writer.StartBlock();
            Writer.WriteControl("s", styleIndex);

            // The style's own format data is wrapped in temporary format objects so the same
            // writers used for body text can write the style's properties.
            WriteParagraphFormat(new RalsaLin.Document.ParagraphFormat(RtfUtilities.GetFormatData<ParagraphFormatData>(style)), 0, null);
            WriteCharacterFormat(new RalsaLin.Document.CharacterFormat(RtfUtilities.GetFormatData<CharacterFormatData>(style)));

            if (style.BaseStyle != null)
            {
                int baseStyleIndex;
                // The cast requires the base style to be a ParagraphStyle; sbasedon is written
                // only if that base was numbered in ParagraphStyles, and is otherwise left out.
                if (ParagraphStyles.TryGetValue((RalsaLin.Document.ParagraphStyle)style.BaseStyle, out baseStyleIndex))
                {
                    Writer.WriteControl("sbasedon", baseStyleIndex);
                }
            }

            // The next-paragraph style always points at style number 0, whatever the model says.
            Writer.WriteControl("snext", 0);

            if (!string.IsNullOrEmpty(style.Link))
            {
                int linkStyleIndex;
                // The link is resolved by name among character styles; a name that matches none
                // writes no slink at all.
                if (linkedCharacterStyles.TryGetValue(style.Link, out linkStyleIndex))
                {
                    Writer.WriteControl("slink", linkStyleIndex);
                }
            }

            Writer.WriteControl("sqformat");
            Writer.WriteControl("spriority", 0);

            // The style name followed by the separator ends the entry; readers take the text
            // before the separator as the name.
            Writer.WriteText(style.Name, false);
            Writer.WriteSeparator();
            Writer.EndBlock();
            Writer.WriteLine();
        }

        /// <summary>
        /// Writes one character style entry under a starred cs control, with character formatting,
        /// base and link references, then the name.
        /// </summary>
        private void WriteCharacterStyle(int styleIndex, RalsaLin.Document.CharacterStyle style,
            Dictionary<string, int> linkedParagraphStyles)
        {
            Writer.StartBlock();
            Writer.WriteControlWithStar("cs", styleIndex);
            // A blank follows the starred control so the next control word starts as a separate
            // token.
            Writer.WriteBlank();

            WriteCharacterFormat(new RalsaLin.Document.CharacterFormat(RtfUtilities.GetFormatData<CharacterFormatData>(style)));

            if (style.BaseStyle != null)
            {
                int baseStyleIndex;
                // As for paragraph styles, the base must be a CharacterStyle and must already have
                // a number, or sbasedon is left out.
                if (CharacterStyles.TryGetValue((RalsaLin.Document.CharacterStyle)style.BaseStyle, out baseStyleIndex))
                {
                    Writer.WriteControl("sbasedon", baseStyleIndex);
                }
            }

            if (!string.IsNullOrEmpty(style.Link))
            {
                int linkStyleIndex;
                // A character style links to a paragraph style through the paragraph name map
                // built in WriteStyleSheet.
                if (linkedParagraphStyles.TryGetValue(style.Link, out linkStyleIndex))
                {
                    Writer.WriteControl("slink", linkStyleIndex);
                }
            }

            Writer.WriteControl("spriority", 0);
            Writer.WriteControl("slocked");

            Writer.WriteText(style.Name, false);
            Writer.WriteSeparator();
            Writer.EndBlock();
            Writer.WriteLine();
        }

        /// <summary>
        /// Writes a table style entry, and after it one more entry for each of its conditional
        /// formats, all under the same style number.
        /// </summary>
        private void WriteTableStyle(int styleIndex, RalsaLin.Document.Tables.TableStyle style)
        {
            Writer.StartBlock();
            Writer.WriteControl("ts", styleIndex);
            // tsrowd resets table-style row properties before the style's own table, row, cell,
            // paragraph and character formatting are written.
            Writer.WriteControl("tsrowd");

            // This call passes true, while the same call for conditional formats passes false, so
            // a style entry and its conditional entries can be written differently by
            // WriteTableFormat.
            WriteTableFormat(new RalsaLin.Document.Tables.TableFormat(RtfUtilities.GetFormatData<TableFormatData>(style)), true);
            WriteTableRowFormat(new RalsaLin.Document.Tables.TableRowFormat(RtfUtilities.GetFormatData<TableRowFormatData>(style)));
            WriteTableStyleCellFormat(new RalsaLin.Document.Tables.TableCellFormat(RtfUtilities.GetFormatData<TableCellFormatData>(style)));
            WriteParagraphFormat(new RalsaLin.Document.ParagraphFormat(RtfUtilities.GetFormatData<ParagraphFormatData>(style)), 0, null);
            WriteCharacterFormat(new RalsaLin.Document.CharacterFormat(RtfUtilities.GetFormatData<CharacterFormatData>(style)));

            if (style.BaseStyle != null)
            {
                int baseStyleIndex;
                if (TableStyles.TryGetValue((RalsaLin.Document.Tables.TableStyle)style.BaseStyle, out baseStyleIndex))
                {
                    Writer.WriteControl("sbasedon", baseStyleIndex);
                }
            }

            Writer.WriteControl("snext", 0);
            Writer.WriteControl("spriority", 0);
            Writer.WriteText(style.Name, false);
            Writer.WriteSeparator();
            Writer.EndBlock();
            Writer.WriteLine();

            // Each conditional format becomes its own entry that repeats the style number and name
            // and is set apart by the format-type control word.
            foreach (RalsaLin.Document.Tables.TableStyleFormat styleFormat in style.ConditionalFormats)
            {
                WriteTableStyleFormat(styleIndex, style.Name, styleFormat);
            }
        }

        /// <summary>
        /// Writes one conditional-format entry of a table style: the same formatting sequence as
        /// the base entry, plus the control word for the format type.
        /// </summary>
        private void WriteTableStyleFormat(int styleIndex, string styleName, RalsaLin.Document.Tables.TableStyleFormat styleFormat)
        {
            Writer.StartBlock();
            Writer.WriteControl("ts", styleIndex);
            Writer.WriteControl("tsrowd");

            WriteTableFormat(new RalsaLin.Document.Tables.TableFormat(RtfUtilities.GetFormatData<TableFormatData>(styleFormat)), false);
            WriteTableRowFormat(new RalsaLin.Document.Tables.TableRowFormat(RtfUtilities.GetFormatData<TableRowFormatData>(styleFormat)));
            WriteTableStyleCellFormat(new RalsaLin.Document.Tables.TableCellFormat(RtfUtilities.GetFormatData<TableCellFormatData>(styleFormat)));
            WriteParagraphFormat(new RalsaLin.Document.ParagraphFormat(RtfUtilities.GetFormatData<ParagraphFormatData>(styleFormat)), 0, null);
            WriteCharacterFormat(new RalsaLin.Document.CharacterFormat(RtfUtilities.GetFormatData<CharacterFormatData>(styleFormat)));

            // The format type is turned into a control word by RtfConvert, and it marks which part
            // of the table this entry applies to.
            Writer.WriteControl(RtfConvert.FromTableStyleFormatType(styleFormat.FormatType));
            Writer.WriteText(styleName, false);
            Writer.WriteSeparator();
            Writer.EndBlock();
            Writer.WriteLine();
        }

        #endregion

        #region ListTable & ListOverrideTable writing

        /// <summary>
        /// Writes the list table: the list picture group first, when pictures exist, then one list
        /// entry for each list style.
        /// </summary>
        private void WriteListTable()
        {
            Writer.StartBlock();
            Writer.WriteControlWithStar("listtable");
            if (ListPictures.Count > 0)
            {
                // Pictures come before the lists, and levelpicture controls inside the list levels
                // refer to them by the index they got in LoadHeaderTables.
                WriteListPicture();
            }
            foreach (KeyValuePair<RalsaLin.Document.ListStyle, int> pair in ListStyles)
            {
                WriteList(pair.Value, pair.Key);
            }
            Writer.EndBlock();
            Writer.WriteLine();
        }

        private void WriteListPicture()
        {
            Writer.StartBlock();
            Writer.WriteControlWithStar("listpicture");
            foreach (KeyValuePair<Picture, int> pair in ListPictures)
            {
                WritePicture(pair.Key, false, true);
            }
            Writer.EndBlock();
            Writer.WriteLine();
        }

        /// <summary>
        /// Writes one list: a level group for each level format in order, then the list name group
        /// and the list number.
        /// </summary>
        private void WriteList(int listId, RalsaLin.Document.ListStyle listStyle)
        {
            Writer.StartBlock();
            Writer.WriteControl("list");
            Writer.WriteControl("listhybrid");

            // A level's position in ListLevelFormats is its level index, and WriteListLevel
            // compares it with the restart setting.
            for (int i = 0; i < listStyle.ListLevelFormats.Count; i++)
            {
                WriteListLevel(listStyle.ListLevelFormats[i], i);
            }

            Writer.StartBlock();
            Writer.WriteControl("listname");
            // An empty or null name still writes the listname group with only a separator, so the
            // group is always there.
            if (!string.IsNullOrEmpty(listStyle.Name))
            {
                Writer.WriteText(listStyle.Name, false);
            }
            Writer.WriteSeparator();
            Writer.EndBlock();

            // The listid is the list style's number from ListStyles, the same number that
            // WriteListOverrideTable refers to.
            Writer.WriteControl("listid", listId);

            Writer.EndBlock();
            Writer.WriteLine();
        }

        /// <summary>
        /// Writes one list level: number style, alignment, trailing character, start value, restart
        /// flag, number text, character formatting, optional picture bullet and indents.
        /// </summary>
        private void WriteListLevel(ListLevelFormat listLevelFormat, int listLevelIndex)
        {
            Writer.StartBlock();
            Writer.WriteControl("listlevel");

            Writer.WriteControl("levelnfc", RtfConvert.FromNumberStyle(listLevelFormat.NumberStyle));
            // The n-suffixed controls repeat the same values as the plain ones, so readers that
            // use either form see the same numbering.
            Writer.WriteControl("levelnfcn", RtfConvert.FromNumberStyle(listLevelFormat.NumberStyle));
            Writer.WriteControl("leveljc", RtfConvert.FromListLevelHorizontalAlignment(listLevelFormat.Alignment));
            Writer.WriteControl("leveljcn", RtfConvert.FromListLevelHorizontalAlignment(listLevelFormat.Alignment));
            Writer.WriteControl("levelfollow", RtfConvert.FromListTrailingCharacter(listLevelFormat.TrailingCharacter));
            Writer.WriteControl("levelstartat", listLevelFormat.StartAt);
            // levelnorestart is written whenever the level named in RestartAfterLevel differs from
            // this level's own index.
            if (listLevelFormat.RestartAfterLevel != listLevelIndex)
            {
                Writer.WriteControl("levelnorestart", 1);
            }

            Writer.WriteControl("levelspace", 0);
            Writer.WriteControl("levelindent", 0);
            Writer.WriteControl("levellegal", listLevelFormat.IsLegal ? 1 : 0);

            if (listLevelFormat.NumberFormat != null)
            {
                WriteLevelNumberFormat(listLevelFormat.NumberFormat);
            }

            // This is a reference comparison with the cache's shared empty instance: only that
            // exact object is skipped, and any other data object is written even if it holds no
            // values.
            if (!object.ReferenceEquals(listLevelFormat.CharacterFormat.Data, Document.FormatCache.EmptyCharacterFormatData))
            {
                WriteCharacterFormat(listLevelFormat.CharacterFormat, listLevelFormat.CharacterFormat.Data);
            }

            if (listLevelFormat.BulletPicture != null)
            {
                // The indexer needs the bullet picture to have been registered by the table
                // loader; its number is the position inside the listpicture group.
                Writer.WriteControl("levelpicture", ListPictures[listLevelFormat.BulletPicture]);
            }

            // The first-line indent is the negated TextPosition, so the first line hangs out by
            // that amount from the left indent.
            Writer.WriteControl("fi", RtfUtilities.ToRtfUnit(listLevelFormat.TextPosition * -1,
                RtfUnit.Twips));
            // Left indent and its logical-left twin both come from NumberPosition, converted to
            // twips.
            Writer.WriteControl("li", RtfUtilities.ToRtfUnit(listLevelFormat.NumberPosition, RtfUnit.Twips));
            Writer.WriteControl("lin", RtfUtilities.ToRtfUnit(listLevelFormat.NumberPosition,
                RtfUnit.Twips));

            Writer.EndBlock();
            Writer.WriteLine();
        }

        /// <summary>
        /// Writes the leveltext and levelnumbers groups. Each percent sign followed by one digit
        /// marks a placeholder for that level's number. Digits 1 to 9 become level indexes 0 to 8.
        /// </summary>
        private void WriteLevelNumberFormat(string numberFormat)
        {
            Writer.StartBlock();
            Writer.WriteControl("leveltext");

            // Counts the percent signs so the written length counts only the output characters.
            // For "%1.%2.", 6 characters minus 2 signs gives a length of 4.
            int index = 0;
            int flag = numberFormat.IndexOf('%');
            while (flag >= 0)
            {
                index++;
                flag = numberFormat.IndexOf('%', flag + 1);
            }
            // The length goes first as a hex value, which readers use to know how many characters
            // follow.
            Writer.WriteHex(numberFormat.Length - index);

            List<int> numberFormatOffsets = new List<int>();
            int charCount = 0;
            bool levelNumber = false;
            foreach (char textPart in numberFormat)
            {
                // A percent sign only sets a flag for the next character, and two in a row throw
                // InvalidOperationException.
                if (textPart == '%')
                {
                    if (levelNumber)
                    {
                        throw new InvalidOperationException("Multiple consecutive placeholders (%) found.");
                    }
                    levelNumber = true;
                    continue;
                }

                // charCount is the 1-based position of this character in the output. In "%1.%2."
                // the placeholders sit at positions 1 and 3.
                charCount++;
                if (levelNumber)
                {
                    int listLevelNo;
                    // Only one character is read after the sign, and it must parse as an integer;
                    // otherwise InvalidOperationException is thrown.
                    if (!int.TryParse(textPart.ToString(), out listLevelNo))
                    {
                        throw new InvalidOperationException("Invalid placeholder (%) level value. Must be a positive integer.");
                    }

                    // The level digit is written as a zero-based hex value, and its position is
                    // kept for levelnumbers. In "%1.%2." this writes 0 and 1 and records 1 and 3.
                    Writer.WriteHex(listLevelNo - 1);
                    numberFormatOffsets.Add(charCount);
                }
                else
                {
                    Writer.WriteText(textPart.ToString(), false);
                }
                // The flag is cleared after every non-percent character, so a placeholder affects
                // only the one character that follows its sign.
                levelNumber = false;
            }

            Writer.WriteSeparator();
            Writer.EndBlock();

            Writer.StartBlock();
            // levelnumbers lists the recorded positions, which tell readers which characters in
            // leveltext are level placeholders.
            Writer.WriteControl("levelnumbers");
            foreach (int textOffset in numberFormatOffsets)
            {
                Writer.WriteHex(textOffset);
            }

            Writer.WriteSeparator();
            Writer.EndBlock();
        }

        /// <summary>
        /// Writes one listoverride entry for each list style instance; its ls number is the
        /// instance's index and its listid is its style's list number.
        /// </summary>
        private void WriteListOverrideTable()
        {
            Writer.StartBlock();
            Writer.WriteControlWithStar("listoverridetable");
            foreach (KeyValuePair<ListStyleInstance, int> pair in ListStyleInstances)
            {
                Writer.StartBlock();
                Writer.WriteControl("listoverride");
                // Looks up the instance's style in ListStyles by its style field; the style must
                // have been collected by the loader, or the indexer fails.
                Writer.WriteControl("listid", ListStyles[pair.Key.style]);
                // No level overrides are written, so each override uses its list exactly as
                // defined in the list table.
                Writer.WriteControl("listoverridecount", 0);
                Writer.WriteControl("ls", pair.Value);
                Writer.EndBlock();
            }
            Writer.EndBlock();
            Writer.WriteLine();
        }

        #endregion

        #region Document writing

        /// <summary>
        /// Takes the first section's page setup as the document-wide baseline, or a default
        /// PageSetup when there are no sections, then writes document settings and every section.
        /// </summary>
        private void WriteDocument()
        {
            firstSectionPageSetup = Document.Sections.Count > 0
                ? Document.Sections[0].PageSetup
                : new PageSetup();

            WriteDocumentFormat();

            foreach (Section section in Document.Sections)
            {
                WriteSection(section);
            }
        }

        /// <summary>
        /// Writes document-level settings: info group, page size and margins, gutter and
        /// shift-return flags, protection, page background, note settings and hyphenation.
        /// </summary>
        private void WriteDocumentFormat()
        {
            // The info group is written only when at least one built-in property is set.
            if (Document.DocumentProperties.BuiltIn.Count > 0)
            {
                WriteDocumentInformation();
            }

            Writer.WriteControl("spltpgpar");

            // Document-wide page size and margins come from the first section; WritePageSetup
            // later writes section values only where they differ.
            Writer.WriteControl("paperw", RtfUtilities.ToRtfUnit(firstSectionPageSetup.PageWidth, RtfUnit.Twips));
            Writer.WriteControl("paperh", RtfUtilities.ToRtfUnit(firstSectionPageSetup.PageHeight, RtfUnit.Twips));
            Writer.WriteControl("margl", RtfUtilities.ToRtfUnit(firstSectionPageSetup.PageMargins.Left, RtfUnit.Twips));
            Writer.WriteControl("margr", RtfUtilities.ToRtfUnit(firstSectionPageSetup.PageMargins.Right, RtfUnit.Twips));
            Writer.WriteControl("margt", RtfUtilities.ToRtfUnit(firstSectionPageSetup.PageMargins.Top, RtfUnit.Twips));
            Writer.WriteControl("margb", RtfUtilities.ToRtfUnit(firstSectionPageSetup.PageMargins.Bottom, RtfUnit.Twips));
            Writer.WriteControl("gutter", RtfUtilities.ToRtfUnit(firstSectionPageSetup.PageMargins.Gutter, RtfUnit.Twips));
            if (Document.Settings.GutterAtTop)
            {
                Writer.WriteControl("gutterprl");
            }

            if (!Document.Settings.DoNotExpandShiftReturn)
            {
                Writer.WriteControl("expshrtn");
            }

            DocumentProtection documentProtection = Document.Protection;
            if (documentProtection != null && documentProtection.HasData)
            {
                // With EditingRestrictionType.None no restriction control is written, and the
                // enforcement words below are skipped as well.
                if (documentProtection.EditingRestriction != EditingRestrictionType.None)
                {
                    if (documentProtection.EditingRestriction == EditingRestrictionType.NoChanges)
                    {
                        // For NoChanges the control for the Comments restriction is written first,
                        // and then the NoChanges control itself, so two restriction words are
                        // written.
                        Writer.WriteControl(RtfConvert.FromEditingRestrictionType(EditingRestrictionType.Comments));
                    }
                    Writer.WriteControl(RtfConvert.FromEditingRestrictionType(documentProtection.EditingRestriction));
                }

                if (documentProtection.LimitFormatting)
                {
                    // stylelock is written when formatting is limited; stylelockenforced is added
                    // only when enforcement is also on.
                    Writer.WriteControl("stylelock");
                    if (documentProtection.EnforceEditingRestriction)
                    {
                        Writer.WriteControl("stylelockenforced");
                    }
                }

                // Enforcement and the protection level are written only when there is a
                // restriction that is also enforced.
                if (documentProtection.EditingRestriction != EditingRestrictionType.None && documentProtection.EnforceEditingRestriction)
                {
                    Writer.WriteControl("enforceprot");
                    Writer.WriteControl("protlevel", RtfConvert.FromEditingRestrictionTypeLevel(documentProtection.EditingRestriction));
                }
            }

            Writer.WriteControl("viewbksp", 1);

            // Only the first section's page color is used for the whole document, and it is
            // written only when that color is not empty.
            if (Document.Sections.Count > 0)
            {
                Color pageColor = Document.Sections[0].PageSetup.PageColor;
                if (!pageColor.IsEmpty)
                {
                    // Packs the color as blue-green-red. For example R=0x11, G=0x22, B=0x33 gives
                    // 0x332211, which is 3351057.
                    WriteDocumentBackground(pageColor.B << 16 | pageColor.G << 8 | pageColor.R);
                }
            }

            // Document-level footnote and endnote settings are always written, while WriteSection
            // adds section-level ones only when they are not default.
            WriteNoteSettings(Document.Settings.Footnote, true);
            WriteNoteSettings(Document.Settings.Endnote, true);

            WriteHyphenationOptions(Document.HyphenationOptions);
        }

        /// <summary>
        /// Writes the page background as a starred background group that holds one shape, filled
        /// with the given color, which is packed as blue-green-red.
        /// </summary>
        private void WriteDocumentBackground(int fillColor)
        {
            Writer.StartBlock();
            Writer.WriteControlWithStar("background");

            Writer.StartBlock();
            Writer.WriteControl("shp");
            Writer.StartBlock();
            Writer.WriteControlWithStar("shpinst");
            Writer.WriteControl("shpleft", 0);
            Writer.WriteControl("shptop", 0);
            Writer.WriteControl("shpright", 0);
            Writer.WriteControl("shpbottom", 0);
            Writer.WriteControl("shpfhdr", 0);
            Writer.WriteControl("shpbxmargin");
            Writer.WriteControl("shpbxignore");
            Writer.WriteControl("shpbymargin");
            Writer.WriteControl("shpbyignore");
            Writer.WriteControl("shpwr", 0);
            Writer.WriteControl("shpwrk", 0);
            Writer.WriteControl("shpfblwtxt", 1);
            Writer.WriteControl("shpz", 0);
            Writer.WriteControl("shplid", 1025);
            // Each shape property is written as a name and value pair; the fill color goes in as a
            // decimal string in the invariant culture, so it does not depend on the current
            // culture.
            WriteShapeProperty("shapeType", "1");
            WriteShapeProperty("fFlipH", "0");
            WriteShapeProperty("fFlipV", "0");
            WriteShapeProperty("fillColor", fillColor.ToString(CultureInfo.InvariantCulture));
            WriteShapeProperty("fFilled", "1");
            WriteShapeProperty("lineWidth", "0");
            WriteShapeProperty("fLine", "0");
            WriteShapeProperty("bWMode", "9");
            WriteShapeProperty("fBackground", "1");
            WriteShapeProperty("fLayoutInCell", "1");
            Writer.EndBlock();
            Writer.EndBlock();

            Writer.EndBlock();
        }

        /// <summary>
        /// Writes only the hyphenation options that differ from RTF defaults: auto hyphenation on,
        /// caps off, a positive consecutive limit or a positive zone.
        /// </summary>
        private void WriteHyphenationOptions(HyphenationOptions hyphenationOptions)
        {
            if (hyphenationOptions.AutoHyphenation)
            {
                Writer.WriteControl("hyphauto", 1);
            }

            if (!hyphenationOptions.HyphenateCaps)
            {
                Writer.WriteControl("hyphcaps", 0);
            }

            if (hyphenationOptions.ConsecutiveHyphensLimit > 0)
            {
                Writer.WriteControl("hyphconsec", hyphenationOptions.ConsecutiveHyphensLimit);
            }

            if (hyphenationOptions.HyphenationZone > 0.0)
            {
                Writer.WriteControl("hyphhotz", RtfUtilities.ToRtfUnit(hyphenationOptions.HyphenationZone, RtfUnit.Twips));
            }
        }

        /// <summary>
        /// Writes the info group from the built-in properties and adds the password hash when the
        /// document's Tag holds RTF preservation data.
        /// </summary>
        private void WriteDocumentInformation()
        {
            Writer.StartBlock();
            Writer.WriteControl("info");
            foreach (KeyValuePair<BuiltInDocumentProperty, string> pair in Document.DocumentProperties.BuiltIn)
            {
                WriteDocumentInformationItem(pair.Key, pair.Value);
            }
            // The as cast yields null for any other kind of Tag, so the password hash is written
            // only for documents that carry this preservation data.
            RtfDocumentPreservationData documentPreservationData = Document.Tag as RtfDocumentPreservationData;
            if (documentPreservationData != null)
            {
                WriteDocumentInformationPasswordHash(documentPreservationData.PasswordHash);
            }
            Writer.EndBlock();
        }

        /// <summary>
        /// Sends each property to the text or the date writer. Status and Application are dropped,
        /// and any key that no case lists writes nothing.
        /// </summary>
        private void WriteDocumentInformationItem(BuiltInDocumentProperty key, string value)
        {
            switch (key)
            {
                case BuiltInDocumentProperty.Title:
                case BuiltInDocumentProperty.Author:
                case BuiltInDocumentProperty.Subject:
                case BuiltInDocumentProperty.Comments:
                case BuiltInDocumentProperty.Category:
                case BuiltInDocumentProperty.Keywords:
                case BuiltInDocumentProperty.LastSavedBy:
                case BuiltInDocumentProperty.Manager:
                case BuiltInDocumentProperty.Company:
                case BuiltInDocumentProperty.HyperlinkBase:
                    WriteDocumentInformationItemTextValue(key, value);
                    break;
                case BuiltInDocumentProperty.DateContentCreated:
                case BuiltInDocumentProperty.DateLastSaved:
                case BuiltInDocumentProperty.DateLastPrinted:
                    WriteDocumentInformationItemDateTimeValue(key, value);
                    break;
                case BuiltInDocumentProperty.Status:
                case BuiltInDocumentProperty.Application:
                    //Not supported in RTF format.
                    break;
            }
        }

        /// <summary>
        /// Writes a text property. A value with Unicode characters goes inside an upr group that
        /// holds two forms of it, and a plain value goes in a single group.
        /// </summary>
        private void WriteDocumentInformationItemTextValue(BuiltInDocumentProperty key, string value)
        {
            if (RtfWriter.HasUnicodeCharacters(value))
            {
                // Per the RTF specification, readers that know the starred ud group use the
                // Unicode form inside it, and older readers use the first form.
                Writer.StartBlock();
                Writer.WriteControl("upr");
                Writer.StartBlock();
                Writer.WriteControl(RtfConvert.FromBuiltInDocumentProperty(key));
                Writer.WriteText(value, true);
                Writer.EndBlock();

                Writer.StartBlock();
                Writer.WriteControlWithStar("ud");
                Writer.StartBlock();
                Writer.WriteControl(RtfConvert.FromBuiltInDocumentProperty(key));
                Writer.WriteText(value, false);
                Writer.EndBlock();
                Writer.EndBlock();

                Writer.EndBlock();
            }
            else
            {
                Writer.StartBlock();
                Writer.WriteControl(RtfConvert.FromBuiltInDocumentProperty(key));
                Writer.WriteText(value, false);
                Writer.EndBlock();
            }
        }

        /// <summary>
        /// Writes a date property as year, month, day, hour, minute and second controls, and writes
        /// nothing when the value does not parse.
        /// </summary>
        private void WriteDocumentInformationItemDateTimeValue(BuiltInDocumentProperty key, string value)
        {
            DateTime dateTime;
            // The value is parsed with the current culture, so the same string can parse
            // differently, or fail, on machines with other culture settings.
            if (DateTime.TryParse(value, out dateTime))
            {
                // ToLocalTime treats a value of unspecified kind as UTC, so parsed dates are
                // shifted into the machine's local time before they are written.
                dateTime = dateTime.ToLocalTime();
                Writer.StartBlock();
                Writer.WriteControl(RtfConvert.FromBuiltInDocumentProperty(key));
                Writer.WriteControl("yr", dateTime.Year);
                Writer.WriteControl("mo", dateTime.Month);
                Writer.WriteControl("dy", dateTime.Day);
                Writer.WriteControl("hr", dateTime.Hour);
                Writer.WriteControl("min", dateTime.Minute);
                Writer.WriteControl("sec", dateTime.Second);
                Writer.EndBlock();
            }
        }

        /// <summary>
        /// Writes nothing for a null or empty hash; otherwise the hash text is written inside a
        /// starred passwordhash group.
        /// </summary>
        private void WriteDocumentInformationPasswordHash(string passwordHash)
        {
            if (string.IsNullOrEmpty(passwordHash))
                return;

            Writer.StartBlock();
            Writer.WriteControlWithStar("passwordhash");
            Writer.WriteText(passwordHash, false);
            Writer.EndBlock();
        }

        /// <summary>
        /// Writes one section: a break before it unless it is the first, its section defaults, page
        /// setup, header and footer flags and groups, note settings, and then its blocks.
        /// </summary>
        private void WriteSection(RalsaLin.Document.Section section)
        {
            // currentSection is null only before the first section, so sect appears between
            // sections and never before the first one.
            if (currentSection != null)
            {
                Writer.WriteControl("sect");
                Writer.WriteLine();
            }

            // sectd resets section properties to defaults, so each section writes only what
            // differs from them.
            Writer.WriteControl("sectd");

            WritePageSetup(section.PageSetup);

            // titlepg turns on separate first-page headers and footers, so it is written when
            // either first-page part exists.
            if (section.HeadersFooters[HeaderFooterType.HeaderFirst] != null ||
                section.HeadersFooters[HeaderFooterType.FooterFirst] != null)
            {
                Writer.WriteControl("titlepg");
            }

            // facingp turns on separate odd and even pages, so it is written when either even-page
            // part exists.
            if (section.HeadersFooters[HeaderFooterType.HeaderEven] != null ||
                section.HeadersFooters[HeaderFooterType.FooterEven] != null)
            {
                Writer.WriteControl("facingp");
            }

            foreach (RalsaLin.Document.HeaderFooter headerFooter in section.HeadersFooters)
            {
                switch (headerFooter.HeaderFooterType)
                {
                    case HeaderFooterType.HeaderFirst:
                    case HeaderFooterType.HeaderEven:
                    case HeaderFooterType.HeaderDefault:
                        // While a trial header exists, every header type the section has is
                        // skipped and only footers are written from the section.
                        if (trialHeader == null)
                        {
                            WriteHeaderFooter(headerFooter);
                        }
                        break;
                    default:
                        WriteHeaderFooter(headerFooter);
                        break;
                }
            }

            if (trialHeader != null)
            {
                // The trial header is written once for each section, as that section's default
                // header.
                WriteHeaderFooter(trialHeader);
            }

            if (!section.FootnoteSettings.AreDefault())
            {
                WriteNoteSettings(section.FootnoteSettings, false);
            }
            if (!section.EndnoteSettings.AreDefault())
            {
                WriteNoteSettings(section.EndnoteSettings, false);
            }

            // Set before the blocks are written, so the next WriteSection call emits a section
            // break first.
            currentSection = section;

            WriteBlocks(section.Blocks, 0);
        }

        /// <summary>
        /// Writes section page properties. Size, margins and gutter are written only where they
        /// differ from the first section, and header and footer distances and other settings only
        /// where they differ from RTF defaults.
        /// </summary>
        private void WritePageSetup(RalsaLin.Document.PageSetup pageSetup)
        {
            int usedValue = 0;
            // A page wider than it is tall is marked as landscape for the section.
            if (pageSetup.PageWidth > pageSetup.PageHeight)
            {
                Writer.WriteControl("lndscpsxn");
            }

            if (!RtfWriterHelper.ValuesAreEqual(pageSetup.PageWidth, firstSectionPageSetup.PageWidth))
            {
                Writer.WriteControl("pgwsxn", RtfUtilities.ToRtfUnit(
                    pageSetup.PageWidth, RtfUnit.Twips));
            }

            if (!RtfWriterHelper.ValuesAreEqual(pageSetup.PageHeight, firstSectionPageSetup.PageHeight))
            {
                Writer.WriteControl("pghsxn", RtfUtilities.ToRtfUnit(
                    pageSetup.PageHeight, RtfUnit.Twips));
            }

            // Paper size is written only when the public PaperType is not None and the raw
            // paperType field holds a value.
            if (pageSetup.PaperType != RalsaLin.Document.PaperType.None && pageSetup.paperType.HasValue)
            {
                Writer.WriteControl("psz", pageSetup.paperType.Value);
            }

            if (!RtfWriterHelper.ValuesAreEqual(pageSetup.PageMargins.Left, firstSectionPageSetup.PageMargins.Left))
            {
                Writer.WriteControl("marglsxn", RtfUtilities.ToRtfUnit(
                    pageSetup.PageMargins.Left, RtfUnit.Twips));
            }

            if (!RtfWriterHelper.ValuesAreEqual(pageSetup.PageMargins.Right, firstSectionPageSetup.PageMargins.Right))
            {
                Writer.WriteControl("margrsxn", RtfUtilities.ToRtfUnit(
                    pageSetup.PageMargins.Right, RtfUnit.Twips));
            }

            if (!RtfWriterHelper.ValuesAreEqual(pageSetup.PageMargins.Top, firstSectionPageSetup.PageMargins.Top))
            {
                Writer.WriteControl("margtsxn", RtfUtilities.ToRtfUnit(
                    pageSetup.PageMargins.Top, RtfUnit.Twips));
            }

            if (!RtfWriterHelper.ValuesAreEqual(pageSetup.PageMargins.Bottom, firstSectionPageSetup.PageMargins.Bottom))
            {
                Writer.WriteControl("margbsxn", RtfUtilities.ToRtfUnit(
                    pageSetup.PageMargins.Bottom, RtfUnit.Twips));
            }

            if (!RtfWriterHelper.ValuesAreEqual(pageSetup.PageMargins.Gutter, firstSectionPageSetup.PageMargins.Gutter))
            {
                Writer.WriteControl("guttersxn", RtfUtilities.ToRtfUnit(
                    pageSetup.PageMargins.Gutter, RtfUnit.Twips));
            }

            // 720 twips is the default header distance, so a header margin that converts to
            // exactly 720 writes nothing.
            if ((usedValue = RtfUtilities.ToRtfUnit(
                    pageSetup.PageMargins.Header, RtfUnit.Twips)) != 720)
            {
                Writer.WriteControl("headery", usedValue);
            }

            if ((usedValue = RtfUtilities.ToRtfUnit(
                    pageSetup.PageMargins.Footer, RtfUnit.Twips)) != 720)
            {
                Writer.WriteControl("footery", usedValue);
            }

            WritePageBorders(pageSetup.PageBorders);

            // NewPage is the default section start, so only the other start types write a control
            // word.
            if (pageSetup.SectionStart != SectionStart.NewPage)
            {
                Writer.WriteControl(RtfConvert.FromSectionStart(pageSetup.SectionStart));
            }

            if (pageSetup.PageStartingNumber != null)
            {
                // A starting page number is written only when one is set and it is not 1.
                if (pageSetup.PageStartingNumber.Value != 1)
                {
                    Writer.WriteControl("pgnstarts", pageSetup.PageStartingNumber.Value);
                }
            }

            // Bullet and None have no page-number format control, so neither writes one.
            if (pageSetup.PageNumberStyle != NumberStyle.Bullet &&
                pageSetup.PageNumberStyle != NumberStyle.None)
            {
                Writer.WriteControl(RtfConvert.FromPageNumberStyle(pageSetup.PageNumberStyle));
            }

            // Line numbering is written only when a restart setting is chosen; it writes the count
            // interval, then distance and start value when they are not defaults, then the restart
            // control.
            if (pageSetup.LineNumberRestartSetting != LineNumberRestartSetting.None)
            {
                Writer.WriteControl("linemod", pageSetup.LineNumberCountBy);
                // 360 twips is the default distance from text, so a distance that converts to
                // exactly 360 is left out.
                if ((usedValue = RtfUtilities.ToRtfUnit(
                    pageSetup.LineNumberDistanceFromText, RtfUnit.Twips)) != 360)
                {
                    Writer.WriteControl("linex", usedValue);
                }
                if (pageSetup.LineStartingNumber != 1)
                {
                    Writer.WriteControl("linestarts", pageSetup.LineStartingNumber);
                }
                Writer.WriteControl(RtfConvert.FromLineNumberRestartSetting(pageSetup.LineNumberRestartSetting));
            }
            WriteTextColumns(pageSetup.TextColumns);
        }

        /// <summary>
        /// Writes the column layout: count when above one, spacing when not 720 twips, the
        /// separator line, and per-column widths only when columns are not evenly spaced.
        /// </summary>
        private void WriteTextColumns(TextColumnCollection textColumns)
        {
            int usedValue = 0;
            if (textColumns.Count > 1)
            {
                Writer.WriteControl("cols", textColumns.Count);
            }

            if ((usedValue = RtfUtilities.ToRtfUnit(textColumns.SpaceAfter, RtfUnit.Twips)) != 720)
            {
                Writer.WriteControl("colsx", usedValue);
            }

            if (textColumns.LineBetween)
            {
                Writer.WriteControl("linebetcol");
            }

            if (!textColumns.EvenlySpaced)
            {
                // Each uneven column writes its 1-based number, then the space after it and its
                // width in twips.
                for (int i = 0; i < textColumns.Count; i++)
                {
                    Writer.WriteControl("colno", (i + 1));
                    Writer.WriteControl("colsr", RtfUtilities.ToRtfUnit(
                        textColumns[i].SpaceAfter, RtfUnit.Twips));
                    Writer.WriteControl("colw", RtfUtilities.ToRtfUnit(
                        textColumns[i].Width, RtfUnit.Twips));
                }
            }
        }

        /// <summary>
        /// Writes every page border that is set. Left, right, top and bottom each write a side
        /// control first, and other supported types write only the border definition.
        /// </summary>
        private void WritePageBorders(MultipleBorders borders)
        {
            foreach (SingleBorderType borderType in borders.SupportedBorderTypes)
            {
                RalsaLin.Document.SingleBorder? border = borders.GetBorder(borderType);
                if (border != null)
                {
                    switch (borderType)
                    {
                        case SingleBorderType.Left:
                        case SingleBorderType.Right:
                        case SingleBorderType.Top:
                        case SingleBorderType.Bottom:
                            Writer.WriteControl(RtfConvert.FromPageSingleBorderType(borderType));
                            break;
                    }
                    WriteBorder((RalsaLin.Document.SingleBorder)border);
                }
            }
        }

        /// <summary>
        /// Wraps one header or footer in a group headed by its type's control word, with its blocks
        /// written inside at nesting level 0.
        /// </summary>
        private void WriteHeaderFooter(RalsaLin.Document.HeaderFooter headerFooter)
        {
            Writer.StartBlock();

            Writer.WriteControl(RtfConvert.FromHeaderFooterType(headerFooter.HeaderFooterType));

            WriteBlocks(headerFooter.Blocks, 0);

            Writer.EndBlock();
            Writer.WriteLine();
        }

        /// <summary>
        /// Counts the paragraphs the document reports. Once the count passes the limit in
        /// paragraphCounter, it calls the limit handler once and acts on its answer.
        /// </summary>
        private void CheckFreeLicenseTrialHeader()
        {
            int paragraphCount = 0;
            foreach (Element element in Document.GetChildElements(true, ElementType.Paragraph))
            {
                // Paragraphs up to the limit are only counted; a document that never passes the
                // limit never calls the handler.
                if (++paragraphCount <= paragraphCounter)
                    continue;

                // The handler's result decides what happens: Stop writes as usual with no header,
                // ContinueAsTrial adds the trial header, and any other result throws
                // FreeLimitReachedException.
                FreeLimitReachedAction result = ComponentInfo.OnLimitReached(Document);
                switch (result)
                {
                    case FreeLimitReachedAction.Stop:
                        break;
                    case FreeLimitReachedAction.ContinueAsTrial:
                        CreateTrialHeader();
                        return;
                    default:
                        throw new FreeLimitReachedException(Util.Aggregate(new string[] { "Free version limitation has been exceeded (Free version is limited to 20 paragraphs). To control what happe", "ns when your application reaches free version limit use ComponentInfo.FreeLimitReached event." }));
                }
                // Leaves the loop after the first paragraph past the limit, so the handler is
                // never called more than once for each write.
                break;
            }
        }

        /// <summary>
        /// Builds a default header with one centered paragraph: bold red 12-point runs, two blue
        /// underlined hyperlinks, and a line break between two lines of text.
        /// </summary>
        private void CreateTrialHeader()
        {
            CharacterFormat format = new RalsaLin.Document.CharacterFormat()
            {
                Bold = true,
                FontColor = Color.Red,
                Size = 12
            };

            // Hyperlink text gets its own format, set apart from the bold red body runs by its
            // color and underline.
            CharacterFormat linkFormat = new RalsaLin.Document.CharacterFormat()
            {
                FontColor = new Color(0, 0, 255),
                UnderlineStyle = UnderlineType.Single,
                Size = 12
            };

            // The header is built in memory and is not added to any section; WriteSection writes
            // it in place of each section's headers.
            trialHeader = new RalsaLin.Document.HeaderFooter(Document, HeaderFooterType.HeaderDefault,
                new RalsaLin.Document.Block[]
                {
                    new RalsaLin.Document.Paragraph(Document, new RalsaLin.Document.Inline[]
                    {
						new RalsaLin.Document.Run(Document, Util.Aggregate(new string[] { "Thi", "s docum", "ent was cr", "eated using a " })) { CharacterFormat = format },

                        new RalsaLin.Document.Hyperlink(Document, Util.Aggregate(new string[] { "http://www.vendor.example", "/document/free-version" }), new RalsaLin.Document.Inline[]
                        {
							new RalsaLin.Document.Run(Document, Util.Aggregate(new string[] { "Fre", "e ver", "sion" })) { CharacterFormat = linkFormat }
                        }),
						new RalsaLin.Document.Run(Document, Util.Aggregate(new string[] { " of RalsaLin.Document compo", "nent." })) {CharacterFormat = format.Clone() },
                        new RalsaLin.Document.SpecialCharacter(Document, SpecialCharacterType.LineBreak),
						new RalsaLin.Document.Run(Document, Util.Aggregate(new string[] { "To remo", "ve this mes", "sage " })) {CharacterFormat = format.Clone() },
                        new RalsaLin.Document.Hyperlink(Document, Util.Aggregate(new string[] { "http://www.vendor.example", "/document/pricelist" }), new RalsaLin.Document.Inline[]
                        {
							new RalsaLin.Document.Run(Document, Util.Aggregate(new string[] { "purc", "hase Profes", "sional ver", "sion" })) { CharacterFormat = linkFormat.Clone() }
                        }),
						new RalsaLin.Document.Run(Document, "."){CharacterFormat = format.Clone()}
                    })
                    {
                        ParagraphFormat = new RalsaLin.Document.ParagraphFormat() { Alignment = HorizontalAlignment.Center }
                    }
                });
        }

        /// <summary>
        /// Writes footnote or endnote settings. With isDocumentSettings true it uses document-level
        /// control words, and with false it uses the s-prefixed section-level ones. Each setting is
        /// written only when it differs from its default.
        /// </summary>
        private void WriteNoteSettings(NoteSettings noteSettings, bool isDocumentSettings)
        {
            switch (noteSettings.Location)
            {
                case NoteLocation.BottomOfPage:
                    if (noteSettings.NoteType == NoteType.Footnote)
                    {
                        Writer.WriteControl(isDocumentSettings ? "ftnbj" : "sftnbj");
                    }
                    else if (isDocumentSettings)
                    {
                        Writer.WriteControl("aftnbj");
                    }
                    break;
                case NoteLocation.BelowText:
                    if (noteSettings.NoteType == NoteType.Footnote)
                    {
                        Writer.WriteControl(isDocumentSettings ? "ftntj" : "sftntj");
                    }
                    else if (isDocumentSettings)
                    {
                        Writer.WriteControl("aftntj");
                    }
                    break;
                case NoteLocation.EndOfDocument:
                    // Placement at the end of the document or the end of a section is written only
                    // at document level, for both note types.
                    if (isDocumentSettings)
                    {
                        Writer.WriteControl(noteSettings.NoteType == NoteType.Footnote ? "enddoc" : "aenddoc");
                    }
                    break;
                case NoteLocation.EndOfSection:
                    if (isDocumentSettings)
                    {
                        Writer.WriteControl(noteSettings.NoteType == NoteType.Footnote ? "endnotes" : "aendnotes");
                    }
                    break;
            }
            // 1 is the default start number, so only other start values are written, under the
            // control word for this note type and level.
            if (noteSettings.StartAt != 1)
            {
                Writer.WriteControl(isDocumentSettings
                    ? noteSettings.NoteType == NoteType.Footnote
                          ? "ftnstart"
                          : "aftnstart"
                    : noteSettings.NoteType == NoteType.Footnote
                          ? "sftnstart"
                          : "saftnstart", noteSettings.StartAt);
            }
            if (noteSettings.Numbering != NoteNumbering.Default)
            {
                switch (noteSettings.Numbering)
                {
                    case NoteNumbering.Continuous:
                        Writer.WriteControl(isDocumentSettings
                                                ? noteSettings.NoteType == NoteType.Footnote
                                                      ? "ftnrstcont"
                                                      : "aftnrstcont"
                                                : noteSettings.NoteType == NoteType.Footnote
                                                      ? "sftnrstcont"
                                                      : "saftnrstcont");
                        break;
                    case NoteNumbering.RestartEachSection:
                        Writer.WriteControl(isDocumentSettings
                                                ? noteSettings.NoteType == NoteType.Footnote
                                                      ? "ftnrestart"
                                                      : "aftnrestart"
                                                : noteSettings.NoteType == NoteType.Footnote
                                                      ? "sftnrestart"
                                                      : "saftnrestart");
                        break;
                    case NoteNumbering.RestartEachPage:
                        // Restarting on each page is written only for footnotes; for endnotes this
                        // option writes nothing.
                        if (noteSettings.NoteType == NoteType.Footnote)
                        {
                            Writer.WriteControl(isDocumentSettings
                                                    ? "ftnrstpg"
                                                    : "sftnrstpg");
                        }
                        break;
                }
            }
            // The default number style is Decimal for footnotes and LowerRoman for endnotes, so
            // only a style that differs from it is written. For example, a section endnote with
            // UpperLetter writes saftnnauc.
            if (noteSettings.NumberStyle != (noteSettings.NoteType == NoteType.Footnote ? NumberStyle.Decimal : NumberStyle.LowerRoman))
            {
                switch (noteSettings.NumberStyle)
                {
                    // None and DecimalZero have no note number control word, so they write nothing
                    // even when they differ from the default.
                    case NumberStyle.None:
                    case NumberStyle.DecimalZero:
                        break;
                    case NumberStyle.Decimal:
                        Writer.WriteControl(isDocumentSettings
                                                ? noteSettings.NoteType == NoteType.Footnote
                                                      ? "ftnnar"
                                                      : "aftnnar"
                                                : noteSettings.NoteType == NoteType.Footnote
                                                      ? "sftnnar"
                                                      : "saftnnar");
                        break;
                    case NumberStyle.LowerLetter:
                        Writer.WriteControl(isDocumentSettings
                                                ? noteSettings.NoteType == NoteType.Footnote
                                                      ? "ftnnalc"
                                                      : "aftnnalc"
                                                : noteSettings.NoteType == NoteType.Footnote
                                                      ? "sftnnalc"
                                                      : "saftnnalc");
                        break;
                    case NumberStyle.UpperLetter:
                        Writer.WriteControl(isDocumentSettings
                                                ? noteSettings.NoteType == NoteType.Footnote
                                                      ? "ftnnauc"
                                                      : "aftnnauc"
                                                : noteSettings.NoteType == NoteType.Footnote
                                                      ? "sftnnauc"
                                                      : "saftnnauc");
                        break;
                    case NumberStyle.LowerRoman:
                        Writer.WriteControl(isDocumentSettings
                                                ? noteSettings.NoteType == NoteType.Footnote
                                                      ? "ftnnrlc"
                                                      : "aftnnrlc"
                                                : noteSettings.NoteType == NoteType.Footnote
                                                      ? "sftnnrlc"
                                                      : "saftnnrlc");
                        break;
                    case NumberStyle.UpperRoman:
                        Writer.WriteControl(isDocumentSettings
                                                ? noteSettings.NoteType == NoteType.Footnote
                                                      ? "ftnnruc"
                                                      : "aftnnruc"
                                                : noteSettings.NoteType == NoteType.Footnote
                                                      ? "sftnnruc"
                                                      : "saftnnruc");
                        break;
                    case NumberStyle.Chicago:
                        Writer.WriteControl(isDocumentSettings
                                                ? noteSettings.NoteType == NoteType.Footnote
                                                      ? "ftnnchi"
                                                      : "aftnnchi"
                                                : noteSettings.NoteType == NoteType.Footnote
                                                      ? "sftnnchi"
                                                      : "saftnnchi");
                        break;
                    case NumberStyle.Bullet:
                        Writer.WriteControl(isDocumentSettings
                                                ? noteSettings.NoteType == NoteType.Footnote
                                                      ? "ftnncnum"
                                                      : "aftnncnum"
                                                : noteSettings.NoteType == NoteType.Footnote
                                                      ? "sftnncnum"
                                                      : "saftnncnum");
                        break;
                }
            }
        }

        #endregion

        #endregion
    }
}
