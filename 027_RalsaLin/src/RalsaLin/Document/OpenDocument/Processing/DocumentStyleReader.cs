/*
 * Reads the style parts of an OpenDocument text document into an OdtReaderContext: font faces,
 * common and automatic styles, default styles, page layouts, master pages, line numbering and
 * notes settings. The three public methods walk the child tags from the reader. Each known tag
 * goes either to a private reader here or to the block, inline, table, drawing, list, date and
 * header/footer readers. Results are stored in dictionaries and fields on the shared context,
 * mostly keyed by name, so a later entry with the same name replaces an earlier one. Master pages
 * look up page layouts already stored in context.PageSetups, so layouts must be read first.
 */
using System.Linq;
using RalsaLin.Document.OpenDocument.Models;
using RalsaLin.Document.OpenDocument.Styles;

namespace RalsaLin.Document.OpenDocument.Processing
{
    /// <summary>
    /// Holds no state of its own; everything read is stored on the OdtReaderContext passed into
    /// each method.
    /// </summary>
    internal static class DocumentStyleReader
    {
        /// <summary>
        /// Builds one font face from the attributes of a style:font-face element and registers it
        /// in context.FontFaces under its font name, so a second face with the same name replaces
        /// the first. The name and family both pass through ToFontName, while the generic family,
        /// pitch and charset are kept as raw attribute text.
        /// </summary>
        private static void ReadFontFace(OdtXmlTextReader reader, OdtReaderContext context)
        {
            var result = new OdtStyleFontFace();

            foreach (var pair in reader.GetAttributes())
            {
                switch (pair.Key)
                {
                    case "style:name":
                        result.FontName = pair.Value.ToFontName();
                        break;

                    case "svg:font-family":
                        result.FontFamily = pair.Value.ToFontName();
                        break;

                    case "style:font-family-generic":
                        result.FontFamilyGeneric = pair.Value;
                        break;

                    case "style:font-pitch":
                        result.FontPitch = pair.Value;
                        break;

                    case "style:font-charset":
                        result.FontCharset = pair.Value;
                        break;

                    default:
                        // Any other attribute is not read; only its key is passed to
                        // PrintSkippedAttributeInfo.
                        OdtExtensions.PrintSkippedAttributeInfo(pair.Key);
                        break;
                }
            }

            context.FontFaces[result.FontName] = result;
        }

        /// <summary>
        /// Reads a style:section-properties element. None of its attributes are used. The result
        /// comes only from a style:columns child, and null is returned when there is none, so
        /// OdtSectionStyle can be built without column settings. If several style:columns children
        /// appear, the last one wins.
        /// </summary>
        private static TextColumnCollection ReadSectionProperties(OdtXmlTextReader reader)
        {
            TextColumnCollection textColumns = null;

            foreach (var key in from property in reader.GetAttributes()
                                select property.Key)
            {
                OdtExtensions.PrintSkippedAttributeInfo(key);
            }

            foreach (var childTag in reader.ReadChildren())
            {
                if (childTag == "style:columns")
                    textColumns = DocumentStyleReader.ReadColumns(reader);
            }

            return textColumns;
        }

        /// <summary>
        /// Builds a section style whose only content is the column collection from its
        /// section-properties child, which may be null. A non-null name stores the style in
        /// context.SectionStyles; a null name, as passed from ReadDefaultStyle, makes it
        /// context.DefaultSectionStyle instead. Either way the same object is returned so ReadStyle
        /// can fill in its name and other metadata.
        /// </summary>
        private static OdtStyleBase ReadSectionStyle(OdtXmlTextReader reader, OdtReaderContext context, string name)
        {
            TextColumnCollection textColumns = null;

            foreach (var childTag in reader.ReadChildren())
            {
                if (childTag == "style:section-properties")
                    textColumns = ReadSectionProperties(reader);
            }

            var result = new OdtSectionStyle(textColumns);

            if (name != null)
                return context.SectionStyles[name] = result;

            return context.DefaultSectionStyle = result;
        }

        /// <summary>
        /// Handles style:default-style by reading the family and calling the matching family reader
        /// with a null name. ReadSectionStyle treats that null as the default section style; the
        /// other readers receive the same null. Unlike ReadStyle, this assigns no name, parent or
        /// master page and creates no Style object. Chart, drawing-page, presentation, ruby and
        /// unknown families produce nothing.
        /// </summary>
        private static void ReadDefaultStyle(OdtXmlTextReader reader, OdtReaderContext context)
        {
            var family = reader.GetAttribute("style:family");

            foreach (var pair in reader.GetAttributes())
            {
                if (pair.Key == "style:family")
                    family = pair.Value;
                else
                    OdtExtensions.PrintSkippedAttributeInfo(pair.Key);
            }

            // The family readers' return values are discarded here, so whatever they store on the
            // context is the only effect.
            switch (family)
            {
                case "chart":
                    break;

                case "drawing-page":
                    break;

                case "graphic":
                    DrawingStyleReader.ReadGraphicsStyle(reader, context, null);
                    break;

                case "paragraph":
                    BlockStyleReader.ReadParagraphStyle(reader, context, null);
                    break;

                case "presentation":
                    break;

                case "ruby":
                    break;

                case "section":
                    ReadSectionStyle(reader, context, null);
                    break;

                case "table":
                    TableStyleReader.ReadTableStyle(reader, context, null);
                    break;

                case "table-cell":
                    TableStyleReader.ReadTableCellStyle(reader, context, null);
                    break;

                case "table-column":
                    TableStyleReader.ReadTableColumnStyle(reader, context, null);
                    break;

                case "table-row":
                    TableStyleReader.ReadTableRowStyle(reader, context, null);
                    break;

                case "text":
                    InlineStyleReader.ReadTextStyle(reader, context, null);
                    break;
            }
        }

        /// <summary>
        /// Reads text:linenumbering-configuration. Numbering is on unless text:number-lines parses
        /// as false. In that case the parsed settings are dropped and any earlier
        /// context.Linenumbering is left untouched. Attributes outside the four handled keys are
        /// ignored without being reported.
        /// </summary>
        private static void ReadLineNumberingConfiguration(OdtXmlTextReader reader, OdtReaderContext context)
        {
            // Starts true, so an element without text:number-lines still turns numbering on.
            var shouldNumberLines = true;
            var result = new OdtLineNumbering();

            foreach (var pair in reader.GetAttributes())
            {
                switch (pair.Key)
                {
                    case "text:increment":
                        // int.Parse and bool.Parse throw FormatException on malformed values, so a
                        // bad increment or flag aborts the read rather than falling back to a
                        // default. bool.Parse accepts true or false in any letter case.
                        result.TextIncrement = int.Parse(pair.Value);
                        break;

                    case "text:number-lines":
                        shouldNumberLines = bool.Parse(pair.Value);
                        break;

                    case "text:offset":
                        result.TextOffset = pair.Value.ToPoint();
                        break;

                    case "text:restart-on-page":
                        result.TextRestartOnPage = bool.Parse(pair.Value);
                        break;
                }
            }

            if (shouldNumberLines)
                context.Linenumbering = result;
        }

        /// <summary>
        /// Collects a text:notes-configuration element into OdtNotesConfiguration, keeping every
        /// value as a raw string. The result is stored in context.NotesConfigurations keyed by its
        /// note class, so footnote and endnote settings sit side by side and a repeated class
        /// replaces the earlier entry.
        /// </summary>
        private static void ReadNotesConfiguration(OdtXmlTextReader reader, OdtReaderContext context)
        {
            var result = new OdtNotesConfiguration();

            foreach (var pair in reader.GetAttributes())
            {
                switch (pair.Key)
                {
                    case "text:note-class":
                        result.NoteClass = pair.Value;
                        break;

                    case "text:citation-style-name":
                        result.CitationStyleName = pair.Value;
                        break;

                    case "text:citation-body-style-name":
                        result.CitationBodyStyleName = pair.Value;
                        break;

                    case "text:start-value":
                        result.StartValue = pair.Value;
                        break;

                    case "style:num-format":
                        result.NumFormat = pair.Value;
                        break;

                    case "text:start-numbering-at":
                        result.StartNumberingAt = pair.Value;
                        break;

                    case "text:footnotes-position":
                        result.FootnotesPosition = pair.Value;
                        break;

                    default:
                        OdtExtensions.PrintSkippedAttributeInfo(pair.Key);
                        break;
                }
            }

            context.NotesConfigurations[result.NoteClass] = result;
        }

        /// <summary>
        /// Turns a style:columns element into a TextColumnCollection; without fo:column-count a
        /// single column is assumed. A column gap marks the columns as evenly spaced and uses the
        /// gap as SpaceAfter. Without a gap, EvenlySpaced and SpaceAfter keep whatever
        /// TextColumnCollection gives them. Example: fo:column-count 2 and a gap that ToPoint turns
        /// into 18 give two evenly spaced columns with SpaceAfter 18. Child elements are not read
        /// here.
        /// </summary>
        private static TextColumnCollection ReadColumns(OdtXmlTextReader reader)
        {
            var columnCount = 1;
            double? spaceAfter = null;

            foreach (var pair in reader.GetAttributes())
            {
                switch (pair.Key)
                {
                    case "fo:column-count":
                        columnCount = int.Parse(pair.Value);
                        break;

                    case "fo:column-gap":
                        spaceAfter = pair.Value.ToPoint();
                        break;

                    default:
                        OdtExtensions.PrintSkippedAttributeInfo(pair.Key);
                        break;
                }
            }

            var result = new TextColumnCollection(columnCount);

            if (spaceAfter.HasValue)
            {
                result.EvenlySpaced = true;
                result.SpaceAfter = spaceAfter.Value;
            }

            return result;
        }

        /// <summary>
        /// Fills pageSetup from style:page-layout-properties. Margins, colour, number style,
        /// orientation and direction are written as soon as each attribute is seen. Borders,
        /// padding and page size are first held in locals, so combining them does not depend on
        /// attribute order; for example, fo:border-bottom beats fo:border whichever comes first.
        /// </summary>
        private static void ReadPageLayoutProperties(OdtXmlTextReader reader, PageSetup pageSetup)
        {
            var pageMargins = pageSetup.PageMargins;
            // Header and footer margins start at 36 here; no attribute handled in this method
            // changes them.
            pageMargins.Footer = 36;
            pageMargins.Header = 36;

            double? pageHeight = null;
            double? pageWidth = null;

            double? borderPadding = null;
            double? borderBottomPadding = null;
            double? borderLeftPadding = null;
            double? borderRightPadding = null;
            double? borderTopPadding = null;

            OdtFoBorder borderAll = null;
            OdtFoBorder borderBottom = null;
            OdtFoBorder borderLeft = null;
            OdtFoBorder borderRight = null;
            OdtFoBorder borderTop = null;

            OdtStyleBorderLine borderAllWidth = null;
            OdtStyleBorderLine borderBottomWidth = null;
            OdtStyleBorderLine borderLeftWidth = null;
            OdtStyleBorderLine borderRightWidth = null;
            OdtStyleBorderLine borderTopWidth = null;

            foreach (var pair in reader.GetAttributes())
            {
                switch (pair.Key)
                {
                    case "fo:background-color":
                        // A colour that ToColor cannot turn into a value yields null and is stored
                        // as Color.Empty.
                        pageSetup.PageColor = pair.Value.ToColor() ?? RalsaLin.Document.Color.Empty;
                        break;

                    case "fo:border":
                        borderAll = OdtFoBorder.Parse(pair.Value, MultipleBorderTypes.Outside);
                        break;

                    case "fo:border-bottom":
                        borderBottom = OdtFoBorder.Parse(pair.Value, MultipleBorderTypes.Bottom);
                        break;

                    case "fo:border-left":
                        borderLeft = OdtFoBorder.Parse(pair.Value, MultipleBorderTypes.Left);
                        break;

                    case "fo:border-right":
                        borderRight = OdtFoBorder.Parse(pair.Value, MultipleBorderTypes.Right);
                        break;

                    case "fo:border-top":
                        borderTop = OdtFoBorder.Parse(pair.Value, MultipleBorderTypes.Top);
                        break;

                    case "fo:margin-bottom":
                        pageMargins.Bottom = pair.Value.ToPoint();
                        break;

                    case "fo:margin-left":
                        pageMargins.Left = pair.Value.ToPoint();
                        break;

                    case "fo:margin-right":
                        pageMargins.Right = pair.Value.ToPoint();
                        break;

                    case "fo:margin-top":
                        pageMargins.Top = pair.Value.ToPoint();
                        break;

                    case "fo:padding":
                        borderPadding = pair.Value.ToPoint();
                        break;

                    case "fo:padding-bottom":
                        borderBottomPadding = pair.Value.ToPoint();
                        break;

                    case "fo:padding-left":
                        borderLeftPadding = pair.Value.ToPoint();
                        break;

                    case "fo:padding-right":
                        borderRightPadding = pair.Value.ToPoint();
                        break;

                    case "fo:padding-top":
                        borderTopPadding = pair.Value.ToPoint();
                        break;

                    case "fo:page-height":
                        pageHeight = pair.Value.ToPoint();
                        break;

                    case "fo:page-width":
                        pageWidth = pair.Value.ToPoint();
                        break;

                    case "style:border-line-width":
                        borderAllWidth = OdtStyleBorderLine.Parse(pair.Value);
                        break;

                    case "style:border-line-width-bottom":
                        borderBottomWidth = OdtStyleBorderLine.Parse(pair.Value);
                        break;

                    case "style:border-line-width-left":
                        borderLeftWidth = OdtStyleBorderLine.Parse(pair.Value);
                        break;

                    case "style:border-line-width-right":
                        borderRightWidth = OdtStyleBorderLine.Parse(pair.Value);
                        break;

                    case "style:border-line-width-top":
                        borderTopWidth = OdtStyleBorderLine.Parse(pair.Value);
                        break;

                    case "style:num-format":
                        pageSetup.PageNumberStyle = pair.Value.ToNumberStyle();
                        break;

                    case "style:print-orientation":
                        pageSetup.Orientation = pair.Value.ToOrientation();
                        break;

                    case "style:writing-mode":
                        pageSetup.RightToLeft = pair.Value.IsRightToLeft();
                        break;

                    default:
                        OdtExtensions.PrintSkippedAttributeInfo(pair.Key);
                        break;
                }
            }

            // Each margin grows by that side's padding plus its border width. The side-specific
            // value takes precedence over the all-sides one, and zero is used when neither is
            // given. Example: fo:margin-bottom 56.7, fo:padding 5, no fo:padding-bottom, no
            // fo:border-bottom and an fo:border of width 1 give a bottom margin of 56.7 + 5 + 1 =
            // 62.7. A side with no margin attribute adds to the value PageMargins already held.
            pageMargins.Bottom += (borderBottomPadding ?? borderPadding ?? 0.0) + (borderBottom?.Width ?? borderAll?.Width ?? 0.0);
            pageMargins.Left += (borderLeftPadding ?? borderPadding ?? 0.0) + (borderLeft?.Width ?? borderAll?.Width ?? 0.0);
            pageMargins.Right += (borderRightPadding ?? borderPadding ?? 0.0) + (borderRight?.Width ?? borderAll?.Width ?? 0.0);
            pageMargins.Top += (borderTopPadding ?? borderPadding ?? 0.0) + (borderTop?.Width ?? borderAll?.Width ?? 0.0);

            var table = pageSetup.PageBorders;

            // For each side, SetBorder receives both that side's own border, line width and
            // padding and the all-sides values. This method passes both sets and does no choosing
            // between them itself.
            FormatReaderUtility.SetBorder(table, MultipleBorderTypes.Bottom, borderBottom, borderAll, borderBottomWidth, borderAllWidth, borderBottomPadding, borderPadding);
            FormatReaderUtility.SetBorder(table, MultipleBorderTypes.Left, borderLeft, borderAll, borderLeftWidth, borderAllWidth, borderLeftPadding, borderPadding);
            FormatReaderUtility.SetBorder(table, MultipleBorderTypes.Right, borderRight, borderAll, borderRightWidth, borderAllWidth, borderRightPadding, borderPadding);
            FormatReaderUtility.SetBorder(table, MultipleBorderTypes.Top, borderTop, borderAll, borderTopWidth, borderAllWidth, borderTopPadding, borderPadding);

            // Columns come from a style:columns child element; when it is absent,
            // pageSetup.TextColumns keeps its earlier value.
            foreach (var childTag in reader.ReadChildren())
            {
                if (childTag == "style:columns")
                    pageSetup.TextColumns = DocumentStyleReader.ReadColumns(reader);
            }

            // Page size is overwritten only when given; otherwise PageSetup keeps its own height
            // or width.
            if (pageHeight != null)
                pageSetup.PageHeight = pageHeight.Value;

            if (pageWidth != null)
                pageSetup.PageWidth = pageWidth.Value;
        }

        /// <summary>
        /// Reads one style:page-layout: the name from its attributes, then the layout properties,
        /// header style and footer style from its children, all written into one new PageSetup. The
        /// setup is stored in context.PageSetups under its name, which is where ReadMasterPage
        /// later looks it up. A layout without style:name keeps the initial name, and a repeated
        /// name replaces the earlier setup.
        /// </summary>
        private static void ReadPageLayout(OdtXmlTextReader reader, OdtReaderContext context)
        {
            var pageSetup = new PageSetup();
            var pageSetupName = string.Empty;

            foreach (var pair in reader.GetAttributes())
            {
                switch (pair.Key)
                {
                    case "style:name":
                        pageSetupName = pair.Value;
                        break;

                    default:
                        OdtExtensions.PrintSkippedAttributeInfo(pair.Key);
                        break;
                }
            }

            foreach (var childTag in reader.ReadChildren())
            {
                switch (childTag)
                {
                    case "style:page-layout-properties":
                        ReadPageLayoutProperties(reader, pageSetup);
                        break;

                    case "style:header-style":
                        HeaderFooterStyleReader.ReadHeaderStyle(reader, context, pageSetup);
                        break;

                    case "style:footer-style":
                        HeaderFooterStyleReader.ReadFooterStyle(reader, context, pageSetup);
                        break;
                }
            }

            context.PageSetups[pageSetupName] = pageSetup;
        }

        /// <summary>
        /// Reads a style:style element. The attributes are gathered first; then the family decides
        /// which reader parses the content, and that reader receives the style name. The returned
        /// object is then given its name, display name, parent, master page and default outline
        /// level. createStyle is true for common styles from ReadStyles and false for automatic
        /// ones, so only common styles get a Style built from context.Document.
        /// </summary>
        private static void ReadStyle(OdtXmlTextReader reader, OdtReaderContext context, bool createStyle)
        {
            string name = null;
            string displayName = null;
            string family = null;
            string masterPageName = null;
            string parentName = null;
            string defaultOutlineLevel = null;

            foreach (var pair in reader.GetAttributes())
            {
                switch (pair.Key)
                {
                    case "style:display-name":
                        displayName = pair.Value;
                        break;

                    case "style:name":
                        name = pair.Value;
                        break;

                    case "style:family":
                        family = pair.Value;
                        break;

                    case "style:master-page-name":
                        masterPageName = pair.Value;
                        break;

                    case "style:parent-style-name":
                        parentName = pair.Value;
                        break;

                    case "style:default-outline-level":
                        defaultOutlineLevel = pair.Value;
                        break;

                    default:
                        OdtExtensions.PrintSkippedAttributeInfo(pair.Key);
                        break;
                }
            }

            OdtStyleBase result;

            // Chart, drawing-page, presentation, ruby and unrecognised families give null, so no
            // reader parses their content and no metadata is assigned.
            switch (family)
            {
                case "chart":
                    result = null;
                    break;

                case "drawing-page":
                    result = null;
                    break;

                case "graphic":
                    result = DrawingStyleReader.ReadGraphicsStyle(reader, context, name);
                    break;

                case "paragraph":
                    result = BlockStyleReader.ReadParagraphStyle(reader, context, name);
                    break;

                case "presentation":
                    result = null;
                    break;

                case "ruby":
                    result = null;
                    break;

                case "section":
                    result = ReadSectionStyle(reader, context, name);
                    break;

                case "table":
                    result = TableStyleReader.ReadTableStyle(reader, context, name);
                    break;

                case "table-cell":
                    result = TableStyleReader.ReadTableCellStyle(reader, context, name);
                    break;

                case "table-column":
                    result = TableStyleReader.ReadTableColumnStyle(reader, context, name);
                    break;

                case "table-row":
                    result = TableStyleReader.ReadTableRowStyle(reader, context, name);
                    break;

                case "text":
                    result = InlineStyleReader.ReadTextStyle(reader, context, name);
                    break;

                default:
                    result = null;
                    break;
            }

            if (result != null)
            {
                result.Name = name;
                result.DisplayName = displayName;
                result.ParentName = parentName;
                result.MasterPageName = masterPageName;
                result.DefaultOutlineLevel = defaultOutlineLevel;

                // Checking result.Style first keeps a Style the family reader already set instead
                // of building a second one.
                if (createStyle && result.Style == null)
                    result.Style = result.CreateStyle(context.Document);
            }
        }

        /// <summary>
        /// Walks office:styles. Each style:style here is a common style and is read with
        /// createStyle set to true. Default styles, list and outline styles, fill images and the
        /// line-numbering and notes configurations are also handled; other child tags are not
        /// handled here.
        /// </summary>
        private static void ReadStyles(OdtXmlTextReader reader, OdtReaderContext context)
        {
            foreach (var childTag in reader.ReadChildren())
            {
                switch (childTag)
                {
                    case "draw:fill-image":
                        DrawingContentReader.ReadFillImage(reader, context);
                        break;

                    case "style:default-style":
                        ReadDefaultStyle(reader, context);
                        break;

                    case "style:style":
                        ReadStyle(reader, context, true);
                        break;

                    case "text:list-style":
                        ListStyleReader.ReadListStyle(reader, context);
                        break;

                    case "text:outline-style":
                        ListStyleReader.ReadOutlineStyle(reader, context);
                        break;

                    case "text:linenumbering-configuration":
                        ReadLineNumberingConfiguration(reader, context);
                        break;

                    case "text:notes-configuration":
                        ReadNotesConfiguration(reader, context);
                        break;
                }
            }
        }

        /// <summary>
        /// Reads a style:master-page: its name, the page layout it refers to, and its header and
        /// footer children, each added to HeaderFooters in document order. The master page is
        /// stored in context.MasterPages under its name. The first master page read becomes
        /// context.DefaultMasterPage, and later ones never replace it.
        /// </summary>
        private static void ReadMasterPage(OdtXmlTextReader reader, OdtReaderContext context)
        {
            string name = null;
            string pageLayoutName = null;
            OdtMasterPage result;

            foreach (var pair in reader.GetAttributes())
            {
                switch (pair.Key)
                {
                    case "style:name":
                        name = pair.Value;
                        break;

                    case "style:page-layout-name":
                        pageLayoutName = pair.Value;
                        break;

                    default:
                        OdtExtensions.PrintSkippedAttributeInfo(pair.Key);
                        break;
                }
            }

            result = new OdtMasterPage
            {
                Name = name
            };

            // The layout must already be in context.PageSetups, filled by ReadPageLayout while
            // reading automatic styles; if it is not there, PageSetup stays unset.
            if (context.PageSetups.TryGetValue(pageLayoutName, out var pageSetup))
                result.PageSetup = pageSetup;

            foreach (var childTag in reader.ReadChildren())
            {
                switch (childTag)
                {
                    case "style:header":
                        result.HeaderFooters.Add(HeaderFooterContentReader.ReadHeader(reader, context));
                        break;

                    case "style:header-first":
                        result.HeaderFooters.Add(HeaderFooterContentReader.ReadHeaderFirst(reader, context));
                        break;

                    case "style:header-left":
                        result.HeaderFooters.Add(HeaderFooterContentReader.ReadHeaderLeft(reader, context));
                        break;

                    case "style:footer":
                        result.HeaderFooters.Add(HeaderFooterContentReader.ReadFooter(reader, context));
                        break;

                    case "style:footer-first":
                        result.HeaderFooters.Add(HeaderFooterContentReader.ReadFooterFirst(reader, context));
                        break;

                    case "style:footer-left":
                        result.HeaderFooters.Add(HeaderFooterContentReader.ReadFooterLeft(reader, context));
                        break;
                }
            }

            context.MasterPages[result.Name] = result;

            if (context.DefaultMasterPage == null)
                context.DefaultMasterPage = result;
        }

        /// <summary>
        /// Only style:master-page children are read; other children of office:master-styles are not
        /// handled.
        /// </summary>
        private static void ReadMasterStyles(OdtXmlTextReader reader, OdtReaderContext context)
        {
            foreach (var childTag in reader.ReadChildren())
            {
                if (childTag == "style:master-page")
                    ReadMasterPage(reader, context);
            }
        }

        /// <summary>
        /// Public, so callers can read office:font-face-decls directly as well as through
        /// ReadDocumentStyles. Only style:font-face children produce entries.
        /// </summary>
        public static void ReadFontFaceDecls(OdtXmlTextReader reader, OdtReaderContext context)
        {
            foreach (var childTag in reader.ReadChildren())
            {
                if (childTag == "style:font-face")
                    ReadFontFace(reader, context);
            }
        }

        /// <summary>
        /// Reads office:automatic-styles. Styles here are read with createStyle false, so ReadStyle
        /// builds no Style object for them. Page layouts and date styles are read only in this
        /// method, not in ReadStyles. Default styles, fill images and the configuration elements
        /// are handled only there.
        /// </summary>
        public static void ReadAutomaticStyles(OdtXmlTextReader reader, OdtReaderContext context)
        {
            foreach (var childTag in reader.ReadChildren())
            {
                switch (childTag)
                {
                    case "style:style":
                        ReadStyle(reader, context, false);
                        break;

                    case "text:list-style":
                        ListStyleReader.ReadListStyle(reader, context);
                        break;

                    case "text:outline-style":
                        ListStyleReader.ReadOutlineStyle(reader, context);
                        break;

                    case "style:page-layout":
                        ReadPageLayout(reader, context);
                        break;

                    case "number:date-style":
                        DateStyleReader.ReadDateStyle(reader, context);
                        break;
                }
            }
        }

        /// <summary>
        /// Top-level entry for a styles document, dispatching its four sections in the order they
        /// appear. Master pages resolve page layouts by name at the moment they are read, with no
        /// later pass. So office:automatic-styles must come before office:master-styles for that
        /// lookup to succeed.
        /// </summary>
        public static void ReadDocumentStyles(OdtXmlTextReader reader, OdtReaderContext context)
        {
            foreach (var childTag in reader.ReadChildren())
            {
                switch (childTag)
                {
                    case "office:font-face-decls":
                        ReadFontFaceDecls(reader, context);
                        break;

                    case "office:styles":
                        ReadStyles(reader, context);
                        break;

                    case "office:automatic-styles":
                        ReadAutomaticStyles(reader, context);
                        break;

                    case "office:master-styles":
                        ReadMasterStyles(reader, context);
                        break;
                }
            }
        }
    }
}
