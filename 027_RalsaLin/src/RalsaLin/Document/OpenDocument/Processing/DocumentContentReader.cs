/*
 * Reads the content part of an ODF text document into the document model. ReadDocument handles the
 * font declarations, automatic styles and body in the order they appear. ReadBody first copies the
 * default paragraph style into the document defaults and finalizes every style family. It then
 * reads office:text, and last applies line numbering to every section. Blocks go into the
 * document's last section, and each text:section becomes a continuous copy of the section around
 * it, built by AddContinuousCopy.
 */
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Document.OpenDocument.Models;
using RalsaLin.Document.OpenDocument.Styles;

namespace RalsaLin.Document.OpenDocument.Processing
{
    internal static class DocumentContentReader
    {
        #region Methods

        /// <summary>
        /// Runs three full passes in order: link all parents, then merge, then freeze. Linking must
        /// finish first because a style's parent may come later in the dictionary, and no style is
        /// frozen until every merge has run. A style with no parent name gets the family default,
        /// while an unknown parent name leaves Parent as it was.
        /// </summary>
        private static void FinalizeStyles<T>(OdtReaderContext context, IDictionary<string, T> dictionary, T defaultStyle)
            where T : OdtStyleBase<T>
        {
            foreach (var style in dictionary.Values)
                if (style.ParentName == null)
                    style.Parent = defaultStyle;
                else
                {
                    T parent;
                    if (dictionary.TryGetValue(style.ParentName, out parent))
                        style.Parent = parent;
                }

            foreach (var style in dictionary.Values)
                style.MergeWithParent(context.Document, context);

            foreach (var style in dictionary.Values)
                style.Freeze();
        }

        private static void ReadText(OdtXmlTextReader reader, OdtReaderContext context)
        {
            // previous is the section that received the last block and is null before the first
            // one; if the last section already holds blocks at that point, the copy is made from
            // the first section.
            Section previous = null;
            foreach (var odtBlock in BlockContentReader.ReadBlocks(reader, context))
            {
                var section = context.GetLastSection();
                // A new last section that already holds blocks is a text:section that ended during
                // ReadBlocks, so later blocks go to a new continuous section that copies the outer
                // layout. A section opened by a master page change is still empty and takes them.
                if (section != previous && section.Blocks.Count > 0)
                    section = AddContinuousCopy(previous ?? context.Document.Sections[0], context);
                previous = section;
                section.Blocks.Add(odtBlock.Block);
                // A page number on a block sets the starting page number of the section it lands
                // in, and a later one in the same section overwrites it.
                if (odtBlock.PageNumber.HasValue)
                    section.PageSetup.PageStartingNumber = odtBlock.PageNumber;
            }
        }

        private static void ReadBody(OdtXmlTextReader reader, OdtReaderContext context)
        {
            // The default paragraph style's formats become the document-wide defaults; without
            // that style, the document defaults stay as they are.
            if (context.DefaultParagraphStyle != null)
            {
                context.Document.DefaultParagraphFormat.SetData(context.DefaultParagraphStyle.ParagraphFormatData);
                context.Document.DefaultCharacterFormat.SetData(context.DefaultParagraphStyle.CharacterFormatData);
            }

            // Every family is finalized before office:text is read, so all merging and freezing is
            // done before any block is read.
            FinalizeStyles(context, context.GraphicStyles, context.DefaultGraphicStyle);
            FinalizeStyles(context, context.ParagraphStyles, context.DefaultParagraphStyle);
            FinalizeStyles(context, context.TableCellStyles, context.DefaultTableCellStyle);
            FinalizeStyles(context, context.TableColumnStyles, context.DefaultTableColumnStyle);
            FinalizeStyles(context, context.TableRowStyles, context.DefaultTableRowStyle);
            FinalizeStyles(context, context.TableStyles, context.DefaultTableStyle);
            FinalizeStyles(context, context.TextStyles, context.DefaultTextStyle);

            // Only office:text is handled; other body children are passed over.
            foreach (var childElement in reader.ReadChildren())
                switch (childElement)
                {
                    case "office:text":
                        ReadText(reader, context);
                        break;
                }

            // Runs after the body, so it also reaches sections added while reading. Every section
            // gets the same count step and distance, and numbering restarts per page when
            // TextRestartOnPage is set, otherwise per section.
            if (context.Linenumbering != null)
                foreach (var pageSetup in context.Document.Sections.Select(x => x.PageSetup))
                {
                    pageSetup.LineNumberCountBy = context.Linenumbering.TextIncrement;
                    pageSetup.LineNumberDistanceFromText = context.Linenumbering.TextOffset;
                    pageSetup.LineNumberRestartSetting = context.Linenumbering.TextRestartOnPage
                                                             ? LineNumberRestartSetting.NewPage
                                                             : LineNumberRestartSetting.NewSection;
                }
        }

        /// <summary>
        /// Adds a section that copies the given one, including cloned headers and footers, and
        /// starts continuous so no page break is added.
        /// </summary>
        private static Section AddContinuousCopy(Section section, OdtReaderContext context)
        {
            var copy = (Section)section.CreateCloneInstance(context.Document);

            // Each header and footer is cloned into the copy one by one.
            foreach (var headerFooter in section.HeadersFooters)
                copy.HeadersFooters.Add(headerFooter.Clone(true));

            // Starting continuously and being appended last make the copy the new last section,
            // which is where ReadText places later blocks.
            copy.PageSetup.SectionStart = SectionStart.Continuous;
            context.Document.Sections.Add(copy);
            return copy;
        }

        public static void ReadSection(OdtXmlTextReader reader, OdtReaderContext context)
        {
            // The new section copies the current last section.
            var thisSection = AddContinuousCopy(context.GetLastSection(), context);

            string style = null;
            foreach (var attr in reader.GetAttributes())
                switch (attr.Key)
                {
                    case "text:style-name":
                        style = attr.Value;
                        break;

                    default:
                        OdtExtensions.PrintSkippedAttributeInfo(attr.Key);
                        break;
                }

            // The copied columns are kept when the section has no style name or the name is unknown.
            if (style != null && context.SectionStyles.ContainsKey(style))
            {
                var sectionStyle = context.SectionStyles[style];
                thisSection.PageSetup.TextColumns = sectionStyle.TextColumnCollection;
            }

            // Blocks of this text:section go straight into thisSection, and a page number on a
            // block sets its starting page number, as in ReadText.
            foreach (var odtBlock in BlockContentReader.ReadBlocks(reader, context))
            {
                thisSection.Blocks.Add(odtBlock.Block);
                if (odtBlock.PageNumber.HasValue)
                    thisSection.PageSetup.PageStartingNumber = odtBlock.PageNumber;
            }
        }

        /// <summary>
        /// Children are handled in document order, so automatic styles must come before office:body
        /// to be included when the body finalizes styles; other children are ignored.
        /// </summary>
        public static void ReadDocument(OdtXmlTextReader reader, OdtReaderContext context)
        {
            foreach (var childElement in reader.ReadChildren())
                switch (childElement)
                {
                    case "office:font-face-decls":
                        DocumentStyleReader.ReadFontFaceDecls(reader, context);
                        break;

                    case "office:automatic-styles":
                        DocumentStyleReader.ReadAutomaticStyles(reader, context);
                        break;

                    case "office:body":
                        ReadBody(reader, context);
                        break;

                    default:
                        break;
                }
        }

        #endregion
    }
}
