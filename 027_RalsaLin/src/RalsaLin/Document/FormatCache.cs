/*
 * Per-document store for format data. It holds one flyweight factory for each format-data kind and
 * one frozen empty instance of each kind, all bound to the owning document. The constructor builds
 * the empty instances. The Set*Style methods replace the character, paragraph or table empty
 * instance with a frozen clone that carries a default style. Callers reach the factories and empty
 * instances through the read-only properties.
 */
namespace RalsaLin.Document
{
    using Document.StyleImplementation;
    using Document.Tables;
    using Document.Utilities.Flyweight;
    using System;

    internal sealed class FormatCache
    {
        private readonly DocumentModel document;
        private readonly FlyweightFactory<CharacterFormatData> characterFormatDataCache = new FlyweightFactory<CharacterFormatData>();
        private readonly FlyweightFactory<ParagraphFormatData> paragraphFormatDataCache = new FlyweightFactory<ParagraphFormatData>();
        private readonly FlyweightFactory<ListFormatData> listFormatDataCache = new FlyweightFactory<ListFormatData>();
        private readonly FlyweightFactory<TableFormatData> tableFormatDataCache = new FlyweightFactory<TableFormatData>();
        private readonly FlyweightFactory<TableRowFormatData> tableRowFormatDataCache = new FlyweightFactory<TableRowFormatData>();
        private readonly FlyweightFactory<TableCellFormatData> tableCellFormatDataCache = new FlyweightFactory<TableCellFormatData>();
        private readonly FlyweightFactory<ListLevelFormatData> listLevelFormatDataCache = new FlyweightFactory<ListLevelFormatData>();
        private readonly FlyweightFactory<TableOverrideFormatData> tableOverrideFormatDataCache = new FlyweightFactory<TableOverrideFormatData>();

        /// <summary>
        /// These fields are not readonly because UpdateDefaultStyle swaps them by ref.
        /// </summary>
        private CharacterFormatData emptyCharacterFormatData;
        private ParagraphFormatData emptyParagraphFormatData;
        private ListFormatData emptyListFormatData;
        private TableFormatData emptyTableFormatData;
        private TableRowFormatData emptyTableRowFormatData;
        private TableCellFormatData emptyTableCellFormatData;
        private ListLevelFormatData emptyListLevelFormatData;
        private TableOverrideFormatData emptyTableOverrideFormatData;

        internal FormatCache(DocumentModel document)
        {
            // A document is required because every empty instance is stamped with it.
            if (document == null)
            {
                throw new ArgumentNullException("document");
            }
            this.document = document;

            InitializeEmptyFormat(ref emptyCharacterFormatData);
            InitializeEmptyFormat(ref emptyParagraphFormatData);
            InitializeEmptyFormat(ref emptyListFormatData);
            InitializeEmptyFormat(ref emptyTableFormatData);
            InitializeEmptyFormat(ref emptyTableRowFormatData);
            InitializeEmptyFormat(ref emptyTableCellFormatData);
            InitializeEmptyFormat(ref emptyListLevelFormatData);
            InitializeEmptyFormat(ref emptyTableOverrideFormatData);
        }

        private void InitializeEmptyFormat<T>(ref T formatField) where T : FormatData<T>, new()
        {
            // Each empty instance gets the document and is frozen before the constructor returns.
            formatField = new T() { Document = document };
            formatField.Freeze();
        }

        internal FlyweightFactory<CharacterFormatData> CharacterFormatDataCache => characterFormatDataCache;

        internal CharacterFormatData EmptyCharacterFormatData => emptyCharacterFormatData;

        internal FlyweightFactory<ParagraphFormatData> ParagraphFormatDataCache => paragraphFormatDataCache;

        internal ParagraphFormatData EmptyParagraphFormatData => emptyParagraphFormatData;

        internal FlyweightFactory<ListFormatData> ListFormatDataCache => listFormatDataCache;

        internal ListFormatData EmptyListFormatData => emptyListFormatData;

        internal FlyweightFactory<TableFormatData> TableFormatDataCache => tableFormatDataCache;

        internal TableFormatData EmptyTableFormatData => emptyTableFormatData;

        internal FlyweightFactory<TableRowFormatData> TableRowFormatDataCache => tableRowFormatDataCache;

        internal TableRowFormatData EmptyTableRowFormatData => emptyTableRowFormatData;

        internal FlyweightFactory<TableCellFormatData> TableCellFormatDataCache => tableCellFormatDataCache;

        internal TableCellFormatData EmptyTableCellFormatData => emptyTableCellFormatData;

        internal FlyweightFactory<ListLevelFormatData> ListLevelFormatDataCache => listLevelFormatDataCache;

        internal ListLevelFormatData EmptyListLevelFormatData => emptyListLevelFormatData;

        internal FlyweightFactory<TableOverrideFormatData> TableOverrideFormatDataCache => tableOverrideFormatDataCache;

        internal TableOverrideFormatData EmptyTableOverrideFormatData => emptyTableOverrideFormatData;

        internal void SetDefaultCharacterStyle(CharacterStyle defaultStyle)
        {
            UpdateDefaultStyle(ref emptyCharacterFormatData, defaultStyle);
        }

        internal void SetDefaultParagraphStyle(ParagraphStyle defaultStyle)
        {
            UpdateDefaultStyle(ref emptyParagraphFormatData, defaultStyle);
        }

        internal void SetDefaultTableStyle(TableStyle defaultStyle)
        {
            UpdateDefaultStyle(ref emptyTableFormatData, defaultStyle);
        }

        private void UpdateDefaultStyle<T>(ref T formatField, Style defaultStyle) where T : FormatData<T>
        {
            // A null default style leaves the current instance untouched. Otherwise the frozen
            // instance is not edited. A clone for the same document receives the style, is frozen,
            // and replaces the field, so references taken earlier keep the data without the style.
            // Example: after SetDefaultParagraphStyle(s), EmptyParagraphFormatData returns a new
            // object whose Style is s, while EmptyListFormatData is unchanged.
            if (defaultStyle != null)
            {
                T clone = formatField.Clone(document);
                clone.Style = defaultStyle;
                clone.Freeze();
                formatField = clone;
            }
        }
    }
}
