using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.ComponentModel;

namespace RalsaLin.Document.MailMerging
{
    /// <summary>
    /// Provide arguments for FieldMerging event to perform more advanced mapping.
    /// </summary>
    public sealed class FieldMergingEventArgs : CancelEventArgs
    {
        /// <summary>
        /// One list is kept for the life of the args object, so the Inlines list a handler sees is
        /// cleared and refilled on each Initalize.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly List<Inline> inlines = new List<Inline>();

        internal FieldMergingEventArgs(DocumentModel document) : base()
        {
            Document = document;
        }

        internal void Initalize(Field fieldParam, bool isValueFound, object value, MailMergeContext mergeContext, IEnumerable<Inline> inlinesParam)
        {
            this.Field = fieldParam;
            this.IsValueFound = isValueFound;
            this.Value = value;
            this.MergeContext = mergeContext;
            inlines.Clear();
            if (inlinesParam != null)
            {
                inlines.AddRange(inlinesParam);
            }
            // A field with no found value starts out cancelled. A handler has to set Cancel to
            // false to merge something for it.
            Cancel = !isValueFound;
        }

        internal void Reset()
        {
            // Drops the field, value, context and inlines. Cancel becomes true.
            Initalize(null, false, null, null, null);
        }

        /// <summary>
        /// Gets a collection of inlines to be merged with the document.
        /// </summary>
        public IList<Inline> Inlines
        {
            get { return inlines; }
        }

        /// <summary>
        /// Gets or sets a single inline to be merged with the document.
        /// </summary>
        public Inline Inline
        {
            get
            {
                return inlines.Count > 0 ? inlines[0] : null;
            }
            // Setting a value replaces the whole list with that one inline. Setting null leaves
            // the list empty.
            set
            {
                inlines.Clear();
                if (value != null)
                    inlines.Add(value);
            }
        }

        /// <summary>
        /// The document instance.
        /// </summary>
        public DocumentModel Document { get; }

        /// <summary>
        /// The instance of Field object being merged.
        /// </summary>
        public Field Field { get; private set; }

        /// <summary>
        /// The field name being merged.
        /// </summary>
        public string FieldName
        {
            get
            {
                // Needs Field to be set, so this throws after Reset. Fields other than MERGEFIELD
                // give null.
                if (Field.FieldType != FieldType.MergeField)
                    return null;
                return Field.Info.Name;
            }
        }

        /// <summary>
        /// The retrieved value for the field being merged.
        /// </summary>
        public object Value { get; private set; }

        /// <summary>
        /// Indicates whether there is a value in the data object for the field being merged
        /// </summary>
        public bool IsValueFound { get; private set; }

        /// <summary>
        /// The <see cref="MailMergeContext"/> object being merged.
        /// </summary>
        public MailMergeContext MergeContext { get; private set; }

        /// <summary>
        /// The one-based record number. Use <see cref="MergeContext.RecordIndex"/> + 1.
        /// </summary>
        [Obsolete("Use MergeContext.RecordIndex + 1 instead."), EditorBrowsable(EditorBrowsableState.Never), DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public int RecordNumber
        {
            // RecordIndex is zero-based, so the first record gives 1. Needs MergeContext to be
            // set.
            get { return MergeContext.RecordIndex + 1; }
        }

        /// <summary>
        /// Use <see cref="MergeContext.RangeName"/>.
        /// </summary>
        [Obsolete("Use MergeContext.RangeName instead."), EditorBrowsable(EditorBrowsableState.Never), DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public string RangeName
        {
            get { return MergeContext.RangeName; }
        }
    }
}
