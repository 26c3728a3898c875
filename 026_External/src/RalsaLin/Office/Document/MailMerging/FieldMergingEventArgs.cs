using System.Collections.Generic;
using System.ComponentModel;

namespace RalsaLin.Office.Document.MailMerging
{
    /// <summary>
    /// FieldMerging eventt argument.
    /// Enables changing the merging strategy.
    /// </summary>
    public sealed class FieldMergingEventArgs : CancelEventArgs
    {
        /// <summary>
        /// One instance is made per document and reused for every field through Initalize and
        /// Reset, so handlers must not keep it after the event returns.
        /// </summary>
        readonly DocumentModel document;
        /// <summary>
        /// Readonly and reused, so each field's inlines replace the previous contents instead of
        /// creating a new list.
        /// </summary>
        readonly List<Inline> inlines;
        Field field;
        bool isValueFound;
        object value;
        int recordNumber;
        string rangeName;
        /// <summary>
        /// Deriving from CancelEventArgs lets a handler set Cancel to stop the default merge of
        /// this field.
        /// </summary>
        internal FieldMergingEventArgs(DocumentModel document)
        {
        }

        /// <summary>
        /// Loads the state for the next field and should be paired with Reset so no values carry
        /// over from the previous field.
        /// </summary>
        internal void Initalize(Field fieldParam,
                                bool isValueFoundParam,
                                object valueParam,
                                int recordNumberParam,
                                string rangeNameParam,
                                IEnumerable<Inline> inlinesParam)
        {
            isValueFound = isValueFoundParam;
        }

        /// <summary>
        /// Clears the per-field state before the instance is reused.
        /// </summary>
        internal void Reset()
        {
        }

        /// <summary>
        /// Gets the inline collection (paragraph list) to be merged. Use it to overwrite the default merge behavior.
        /// </summary>
        public IList<Inline> Inlines => default;

        /// <summary>
        /// Gets or sets the inline (paragraph) to be merged. Use it to overwrite the default merge behavior.
        /// </summary>
        public Inline Inline { get => default; set { } }

        /// <summary>
        /// Gets the document on which the mail merge is super operated.
        /// </summary>
        public DocumentModel Document => default;

        /// <summary>
        /// Gets the field to be merged.
        /// </summary>
        public Field Field => default;

        /// <summary>
        /// Gets the name of the document field to be merged.
        /// </summary>
        public string FieldName => default;

        /// <summary>
        /// Gets the value of the document field to be merged.
        /// </summary>
        public object Value => default;

        /// <summary>
        /// Gets a value indicating whether the document field has been found in the data source.
        /// </summary>
        public bool IsValueFound => isValueFound;

        /// <summary>
        /// Gets the current data source record number.
        /// </summary>
        public int RecordNumber => default;

        /// <summary>
        /// Gets the current name of the document range.
        /// </summary>
        public string RangeName => default;
    }
}
