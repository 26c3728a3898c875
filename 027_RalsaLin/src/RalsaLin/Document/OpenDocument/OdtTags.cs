/*
 * Holds the qualified element names of OpenDocument markup as string constants, so code that reads
 * or writes the format can refer to each tag through one shared name. Each value keeps its
 * namespace prefix and colon, as in "text:p". Each constant name is that prefix followed by the
 * local name in camel case with hyphens dropped. The class has no state and no methods, and
 * because the members are const they can serve as case labels in a switch over element names.
 */
namespace RalsaLin.Document.OpenDocument
{
    /// <summary>Provides constants for OpenDocument tag names.</summary>
    /// <exclude />
	internal static class OdtTags
	{
		/// <summary>
		/// The dc prefix marks Dublin Core metadata elements, which in OpenDocument sit inside
		/// office:meta next to the meta-prefixed elements below.
		/// </summary>
		public const string dcCreator = "dc:creator";
		public const string dcDate = "dc:date";
		public const string dcDescription = "dc:description";
		public const string dcSubject = "dc:subject";
		public const string dcTitle = "dc:title";
		/// <summary>
		/// draw:frame is a container whose child, such as draw:image or draw:text-box, supplies
		/// what the frame shows.
		/// </summary>
		public const string drawConnector = "draw:connector";
		public const string drawCustomShape = "draw:custom-shape";
		/// <summary>
		/// draw:enhanced-geometry is a child of draw:custom-shape, and draw:equation and
		/// draw:handle sit inside it to define the shape's formulas and handles.
		/// </summary>
		public const string drawEnhancedGeometry = "draw:enhanced-geometry";
		public const string drawEquation = "draw:equation";
		public const string drawFillImage = "draw:fill-image";
		public const string drawFrame = "draw:frame";
		/// <summary>
		/// draw:g groups several shapes into one drawing object; its local name is the single
		/// letter g, hence the short constant name.
		/// </summary>
		public const string drawG = "draw:g";
		public const string drawHandle = "draw:handle";
		public const string drawImage = "draw:image";
		public const string drawTextBox = "draw:text-box";
		/// <summary>
		/// Manifest elements belong to the package's manifest part, where each manifest:file-entry
		/// lists one file of the package inside the manifest:manifest root.
		/// </summary>
		public const string manifestFileEntry = "manifest:file-entry";
		public const string manifestManifest = "manifest:manifest";
		/// <summary>
		/// The meta prefix covers document statistics, editing history and user-defined properties;
		/// meta:document-statistic carries its counts as attributes rather than as child text.
		/// </summary>
		public const string metaCreationDate = "meta:creation-date";
		public const string metaCreatorInitials = "meta:creator-initials";
		public const string metaDocumentStatistic = "meta:document-statistic";
		public const string metaEditingCycles = "meta:editing-cycles";
		public const string metaEditingDuration = "meta:editing-duration";
		public const string metaGenerator = "meta:generator";
		public const string metaInitialCreator = "meta:initial-creator";
		public const string metaTemplate = "meta:template";
		public const string metaUserDefined = "meta:user-defined";
		/// <summary>
		/// Data styles use the number prefix: each element ending in -style, such as
		/// number:date-style, is a container, and the other number elements are the parts it is
		/// built from, like day, month or literal text.
		/// </summary>
		public const string numberAmPm = "number:am-pm";
		public const string numberBoolean = "number:boolean";
		public const string numberBooleanStyle = "number:boolean-style";
		public const string numberCurrencyStyle = "number:currency-style";
		public const string numberCurrencySymbol = "number:currency-symbol";
		public const string numberDateStyle = "number:date-style";
		public const string numberDay = "number:day";
		public const string numberDayOfWeek = "number:day-of-week";
		public const string numberEmbeddedText = "number:embedded-text";
		public const string numberEra = "number:era";
		public const string numberFillCharacter = "number:fill-character";
		public const string numberFraction = "number:fraction";
		public const string numberHours = "number:hours";
		public const string numberMinutes = "number:minutes";
		public const string numberMonth = "number:month";
		public const string numberNumber = "number:number";
		public const string numberNumberStyle = "number:number-style";
		public const string numberPercentageStyle = "number:percentage-style";
		public const string numberQuarter = "number:quarter";
		public const string numberScientificNumber = "number:scientific-number";
		public const string numberSeconds = "number:seconds";
		public const string numberText = "number:text";
		public const string numberTextContent = "number:text-content";
		public const string numberTextStyle = "number:text-style";
		public const string numberTimeStyle = "number:time-style";
		public const string numberWeekOfYear = "number:week-of-year";
		public const string numberYear = "number:year";
		/// <summary>
		/// office:annotation and office:annotation-end form a pair when a comment covers a range of
		/// text; an office:annotation on its own marks a single point.
		/// </summary>
		public const string officeAnnotation = "office:annotation";
		public const string officeAnnotationEnd = "office:annotation-end";
		public const string officeAutomaticStyles = "office:automatic-styles";
		public const string officeBody = "office:body";
		/// <summary>
		/// The three office:document-* names are the root elements of the content, styles and meta
		/// parts, so reading any of those parts starts at one of them.
		/// </summary>
		public const string officeDocumentContent = "office:document-content";
		public const string officeDocumentMeta = "office:document-meta";
		public const string officeDocumentStyles = "office:document-styles";
		public const string officeFontFaceDecls = "office:font-face-decls";
		public const string officeMasterStyles = "office:master-styles";
		public const string officeMeta = "office:meta";
		public const string officeStyles = "office:styles";
		public const string officeText = "office:text";
		/// <summary>
		/// Style elements cover named and default styles, page layouts, and master pages with their
		/// headers and footers, plus the property sets that style:style and related elements
		/// contain.
		/// </summary>
		public const string styleColumn = "style:column";
		public const string styleColumnSep = "style:column-sep";
		public const string styleColumns = "style:columns";
		public const string styleDefaultStyle = "style:default-style";
		public const string styleDropCap = "style:drop-cap";
		public const string styleFontFace = "style:font-face";
		/// <summary>
		/// Headers and footers come in three forms: the plain element applies to all pages, while
		/// the -left and -first variants override it for left pages and for the first page.
		/// </summary>
		public const string styleFooter = "style:footer";
		public const string styleFooterFirst = "style:footer-first";
		public const string styleFooterLeft = "style:footer-left";
		public const string styleFooterStyle = "style:footer-style";
		public const string styleGraphicProperties = "style:graphic-properties";
		public const string styleHeader = "style:header";
		public const string styleHeaderFirst = "style:header-first";
		public const string styleHeaderFooterProperties = "style:header-footer-properties";
		public const string styleHeaderLeft = "style:header-left";
		public const string styleHeaderStyle = "style:header-style";
		public const string styleListLevelLabelAlignment = "style:list-level-label-alignment";
		public const string styleListLevelProperties = "style:list-level-properties";
		public const string styleMasterPage = "style:master-page";
		public const string stylePageLayout = "style:page-layout";
		public const string stylePageLayoutProperties = "style:page-layout-properties";
		public const string styleParagraphProperties = "style:paragraph-properties";
		public const string styleSectionProperties = "style:section-properties";
		public const string styleStyle = "style:style";
		public const string styleTabStop = "style:tab-stop";
		public const string styleTabStops = "style:tab-stops";
		public const string styleTableCellProperties = "style:table-cell-properties";
		public const string styleTableColumnProperties = "style:table-column-properties";
		public const string styleTableProperties = "style:table-properties";
		public const string styleTableRowProperties = "style:table-row-properties";
		public const string styleTextProperties = "style:text-properties";
		/// <summary>
		/// svg:title and svg:desc hold the title and description text of a drawing object.
		/// </summary>
		public const string svgDesc = "svg:desc";
		public const string svgTitle = "svg:title";
		/// <summary>
		/// table:covered-table-cell takes the place of each cell hidden by a cell that spans
		/// several columns or rows, so those positions are still present in the row.
		/// </summary>
		public const string tableCoveredTableCell = "table:covered-table-cell";
		public const string tableTable = "table:table";
		public const string tableTableCell = "table:table-cell";
		public const string tableTableColumn = "table:table-column";
		public const string tableTableColumns = "table:table-columns";
		public const string tableTableHeaderRows = "table:table-header-rows";
		public const string tableTableRow = "table:table-row";
		/// <summary>
		/// The text prefix covers body content: text:p and text:h are paragraphs and headings,
		/// text:span marks a formatted run, and text:a a hyperlink.
		/// </summary>
		public const string textA = "text:a";
		/// <summary>
		/// A bookmark is either a single point or a start and end pair matched by name;
		/// text:bookmark-ref is a field that refers to one.
		/// </summary>
		public const string textBookmarkEnd = "text:bookmark-end";
		public const string textBookmarkRef = "text:bookmark-ref";
		public const string textBookmarkStart = "text:bookmark-start";
		/// <summary>
		/// Field elements such as text:character-count, text:creator or text:page-number show
		/// document values inside the text, and many mirror the dc and meta names above.
		/// </summary>
		public const string textCharacterCount = "text:character-count";
		public const string textCreationDate = "text:creation-date";
		public const string textCreationTime = "text:creation-time";
		public const string textCreator = "text:creator";
		public const string textDatabaseDisplay = "text:database-display";
		public const string textDatabaseNext = "text:database-next";
		public const string textDatabaseRowNumber = "text:database-row-number";
		public const string textDate = "text:date";
		public const string textDescription = "text:description";
		public const string textEditingCycles = "text:editing-cycles";
		public const string textEditingDuration = "text:editing-duration";
		public const string textFileName = "text:file-name";
		public const string textH = "text:h";
		/// <summary>
		/// Index elements build tables of contents and similar indexes; the text:index-entry-*
		/// names are the pieces of an entry template that lays out each generated entry.
		/// </summary>
		public const string textIndexBody = "text:index-body";
		public const string textIndexEntryBibliography = "text:index-entry-bibliography";
		public const string textIndexEntryChapter = "text:index-entry-chapter";
		public const string textIndexEntryLinkEnd = "text:index-entry-link-end";
		public const string textIndexEntryLinkStart = "text:index-entry-link-start";
		public const string textIndexEntryPageNumber = "text:index-entry-page-number";
		public const string textIndexEntrySpan = "text:index-entry-span";
		public const string textIndexEntryTabStop = "text:index-entry-tab-stop";
		public const string textIndexEntryText = "text:index-entry-text";
		public const string textInitialCreator = "text:initial-creator";
		public const string textKeywords = "text:keywords";
		public const string textLineBreak = "text:line-break";
		public const string textLinenumberingConfiguration = "text:linenumbering-configuration";
		/// <summary>
		/// text:list holds text:list-item children, and nesting lists gives deeper levels; the
		/// list-level-style elements inside text:list-style define a bullet, image or number for
		/// each level.
		/// </summary>
		public const string textList = "text:list";
		public const string textListItem = "text:list-item";
		public const string textListLevelStyleBullet = "text:list-level-style-bullet";
		public const string textListLevelStyleImage = "text:list-level-style-image";
		public const string textListLevelStyleNumber = "text:list-level-style-number";
		public const string textListStyle = "text:list-style";
		public const string textModificationDate = "text:modification-date";
		public const string textModificationTime = "text:modification-time";
		/// <summary>
		/// A footnote or endnote is a text:note containing a text:note-citation for its mark and a
		/// text:note-body for its content.
		/// </summary>
		public const string textNote = "text:note";
		public const string textNoteBody = "text:note-body";
		public const string textNoteCitation = "text:note-citation";
		public const string textNotesConfiguration = "text:notes-configuration";
		public const string textOutlineLevelStyle = "text:outline-level-style";
		public const string textOutlineStyle = "text:outline-style";
		public const string textP = "text:p";
		public const string textPageContinuation = "text:page-continuation";
		public const string textPageCount = "text:page-count";
		public const string textPageNumber = "text:page-number";
		public const string textParagraphCount = "text:paragraph-count";
		public const string textPrintDate = "text:print-date";
		public const string textPrintTime = "text:print-time";
		public const string textPrintedBy = "text:printed-by";
		/// <summary>
		/// text:s stands for one or more spaces, because XML whitespace handling would otherwise
		/// collapse them; text:tab and text:line-break likewise encode tab and line-break
		/// characters.
		/// </summary>
		public const string textS = "text:s";
		public const string textSection = "text:section";
		/// <summary>
		/// text:soft-page-break records where a page broke when the document was last laid out;
		/// unlike a page-break property it does not force a break.
		/// </summary>
		public const string textSoftPageBreak = "text:soft-page-break";
		public const string textSpan = "text:span";
		public const string textSubject = "text:subject";
		public const string textTab = "text:tab";
		public const string textTableOfContent = "text:table-of-content";
		public const string textTableOfContentEntryTemplate = "text:table-of-content-entry-template";
		public const string textTableOfContentSource = "text:table-of-content-source";
		public const string textTemplateName = "text:template-name";
		public const string textTime = "text:time";
		public const string textTitle = "text:title";
		public const string textUserDefined = "text:user-defined";
		public const string textWordCount = "text:word-count";
	}
}
