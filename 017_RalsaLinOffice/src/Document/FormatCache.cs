/*
 * Keeps, per document, one shared-instance factory for each of eight format data kinds, along with
 * a frozen empty instance of each kind bound to that document. Other code reaches both through the
 * internal properties. The empty character, paragraph and table instances can be swapped for
 * frozen clones that carry a default style. The factories themselves are created once and never
 * replaced.
 */
using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Utilities.Flyweight;
using System;

namespace RalsaLin.Office.Document
{
    using StyleImplementation = RalsaLin.Office.Document.StyleImplementation;

    /// <summary>
    /// Factories and empty instances are paired field by field. Each empty field is set in the
    /// constructor and afterwards only replaced whole by UpdateDefaultStyle.
    /// </summary>
    sealed class FormatCache
    {
        readonly DocumentModel document;

        readonly FlyweightFactory<CharacterFormatData> characterFormatDataCache = new FlyweightFactory<CharacterFormatData>();
        CharacterFormatData emptyCharacterFormatData;

        readonly FlyweightFactory<ParagraphFormatData> paragraphFormatDataCache = new FlyweightFactory<ParagraphFormatData>();
        ParagraphFormatData emptyParagraphFormatData;

        readonly FlyweightFactory<ListFormatData> listFormatDataCache = new FlyweightFactory<ListFormatData>();
        ListFormatData emptyListFormatData;

        readonly FlyweightFactory<TableFormatData> tableFormatDataCache = new FlyweightFactory<TableFormatData>();
        TableFormatData emptyTableFormatData;

        readonly FlyweightFactory<TableRowFormatData> tableRowFormatDataCache = new FlyweightFactory<TableRowFormatData>();
        TableRowFormatData emptyTableRowFormatData;

        readonly FlyweightFactory<TableCellFormatData> tableCellFormatDataCache = new FlyweightFactory<TableCellFormatData>();
        TableCellFormatData emptyTableCellFormatData;

        readonly FlyweightFactory<ListLevelFormatData> listLevelFormatDataCache = new FlyweightFactory<ListLevelFormatData>();
        ListLevelFormatData emptyListLevelFormatData;

        readonly FlyweightFactory<TableOverrideFormatData> tableOverrideFormatDataCache = new FlyweightFactory<TableOverrideFormatData>();
        TableOverrideFormatData emptyTableOverrideFormatData;

        /// <summary>
        /// The null check comes first because each empty instance records this document.
        /// </summary>
        internal FormatCache(DocumentModel document)
        {
            if (document == null)
                throw new ArgumentNullException("document");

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

        /// <summary>
        /// Creates a new T bound to the document and freezes it, storing it through ref so one
        /// helper serves all eight fields.
        /// </summary>
        void InitializeEmptyFormat<T>(ref T formatField)
            where T : FormatData<T>, new()
        {
            formatField = new T { Document = document };
            formatField.Freeze();
        }

        internal FlyweightFactory<CharacterFormatData> CharacterFormatDataCache
        {
            get { return characterFormatDataCache; }
        }

        internal CharacterFormatData EmptyCharacterFormatData
        {
            get { return emptyCharacterFormatData; }
        }

        internal FlyweightFactory<ParagraphFormatData> ParagraphFormatDataCache
        {
            get { return paragraphFormatDataCache; }
        }

        internal ParagraphFormatData EmptyParagraphFormatData
        {
            get { return emptyParagraphFormatData; }
        }

        internal FlyweightFactory<ListFormatData> ListFormatDataCache
        {
            get { return listFormatDataCache; }
        }

        internal ListFormatData EmptyListFormatData
        {
            get { return emptyListFormatData; }
        }

        internal FlyweightFactory<TableFormatData> TableFormatDataCache
        {
            get { return tableFormatDataCache; }
        }

        internal TableFormatData EmptyTableFormatData
        {
            get { return emptyTableFormatData; }
        }

        internal FlyweightFactory<TableRowFormatData> TableRowFormatDataCache
        {
            get { return tableRowFormatDataCache; }
        }

        internal TableRowFormatData EmptyTableRowFormatData
        {
            get { return emptyTableRowFormatData; }
        }

        internal FlyweightFactory<TableCellFormatData> TableCellFormatDataCache
        {
            get { return tableCellFormatDataCache; }
        }

        internal TableCellFormatData EmptyTableCellFormatData
        {
            get { return emptyTableCellFormatData; }
        }

        internal FlyweightFactory<ListLevelFormatData> ListLevelFormatDataCache
        {
            get { return listLevelFormatDataCache; }
        }

        internal ListLevelFormatData EmptyListLevelFormatData
        {
            get { return emptyListLevelFormatData; }
        }

        internal FlyweightFactory<TableOverrideFormatData> TableOverrideFormatDataCache
        {
            get { return tableOverrideFormatDataCache; }
        }

        internal TableOverrideFormatData EmptyTableOverrideFormatData
        {
            get { return emptyTableOverrideFormatData; }
        }

        /// <summary>
        /// Only the character, paragraph and table empty instances have a default-style setter; the
        /// other five keep the instance made in the constructor.
        /// </summary>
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

        /// <summary>
        /// A null style leaves the field as it is. Otherwise the current empty instance is cloned
        /// for this document, given the style, frozen and stored, so the style is set on the clone
        /// and not on the frozen instance. Code already holding the previous reference keeps it.
        /// </summary>
        void UpdateDefaultStyle<T>(ref T formatField, Style defaultStyle)
            where T : FormatData<T>
        {
            if (defaultStyle != null)
            {
                T f = formatField.Clone(document) as T;
                f.Style = defaultStyle;
                f.Freeze();
                formatField = f;
            }
        }
    }
}
