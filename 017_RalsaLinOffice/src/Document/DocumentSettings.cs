namespace RalsaLin.Office.Document
{
    using System;
    using System.Collections.Generic;
    using System.ComponentModel;
    using System.Diagnostics;
    using System.Diagnostics.CodeAnalysis;
    using System.Globalization;
    using System.Linq;

    /// <summary>
    /// Represents an object that holds document settings, most of which are related to printing and document conformity.
    /// </summary>
    public sealed class DocumentSettings
    {
        /// <summary>
        /// Assigned once through Parent; a second assignment throws.
        /// </summary>
        private DocumentModel parent;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string decimalSeparator;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool FormFieldShading
        {
            get;
            set;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool GutterAtTop
        {
            get;
            set;
        }

        internal bool? TrackRevisions
        {
            get;
            set;
        }

        /// <summary>
        ///  Gets or sets the name of the template attached to the document.
        /// </summary>
        public string AttachedTemplate
        {
            get;
            set;
        }

        /// <summary>
        /// Specifies that the document template has been modified (or just created), that not all styles in the document have been updated to match new template formatting, and that Microsoft Word should update the styles.
        /// </summary>
        public bool UpdateStylesOnOpen
        {
            get;
            set;
        }

        /// <summary>
        /// Gets number and position formatting properties for footnotes.
        /// </summary>
        public NoteSettings Footnote
        {
            get;
            private set;
        }

        /// <summary>
        /// Gets number and position formatting properties for endnotes.
        /// </summary>
        public NoteSettings Endnote
        {
            get;
            private set;
        }

        /// <summary>
        /// Gets or sets a value indicating whether to use different left and right margins for odd and even pages.
        /// </summary>
        public bool MirrorPageMargins
        {
            get;
            set;
        }

        /// <summary>
        /// Gets or sets a value indicating whether document pages are printed on both sides of each sheet of paper so that the pages can be folded to form a booklet.
        /// </summary>
        public bool BookFoldPrinting
        {
            get;
            set;
        }

        /// <summary>
        /// Gets or sets a value indicating whether pages are printed so that all the last pages are printed first.
        /// </summary>
        public bool BookFoldPrintingReverse
        {
            get;
            set;
        }

        /// <summary>
        /// Gets or sets the number of sheets per signature for booklet folding.
        /// </summary>
        public int BookFoldPrintingSheets
        {
            get;
            set;
        }

        /// <summary>
        /// Gets or sets a value indicating whether two document pages are to be printed onto each sheet of paper.
        /// </summary>
        public bool TwoPagesOnOne
        {
            get;
            set;
        }

        internal bool AlignParagraphAndTableBordersWithPageBorder
        {
            get;
            set;
        }

        internal bool PageBorderExcludesHeader
        {
            get;
            set;
        }

        internal bool PageBorderExcludesFooter
        {
            get;
            set;
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private double defaultTabStop = 36;

        /// <summary>
        /// Copy constructor; the note settings are cloned and re-parented to the new instance,
        /// while Parent stays unset.
        /// </summary>
        private DocumentSettings(DocumentSettings source)
        {
            this.defaultTabStop = source.defaultTabStop;
            this.decimalSeparator = source.decimalSeparator;
            this.AttachedTemplate = source.AttachedTemplate;
            this.UpdateStylesOnOpen = source.UpdateStylesOnOpen;
            this.FormFieldShading = source.FormFieldShading;
            this.GutterAtTop = source.GutterAtTop;
            this.TrackRevisions = source.TrackRevisions;
            this.DoNotExpandShiftReturn = source.DoNotExpandShiftReturn;
            this.Footnote = source.Footnote.Clone(this);
            this.Endnote = source.Endnote.Clone(this);
            this.MirrorPageMargins = source.MirrorPageMargins;
            this.BookFoldPrinting = source.BookFoldPrinting;
            this.BookFoldPrintingSheets = source.BookFoldPrintingSheets;
            this.BookFoldPrintingReverse = source.BookFoldPrintingReverse;
            this.TwoPagesOnOne = source.TwoPagesOnOne;
            this.CompatibilityMode = source.CompatibilityMode;
            this.AlignParagraphAndTableBordersWithPageBorder = source.AlignParagraphAndTableBordersWithPageBorder;
            this.PageBorderExcludesHeader = source.PageBorderExcludesHeader;
            this.PageBorderExcludesFooter = source.PageBorderExcludesFooter;
        }

        private DocumentSettings(DocumentSettings source, DocumentModel destinationDocument)
            : this(source)
        {
            // Notes are imported into the destination document so the copied hidden notes belong
            // to it, not the source.
            Note ImportNote(Note note)
            {
                return destinationDocument.Import(note, true, false);
            }

            Dictionary<int, System.Tuple<Note, bool>> TransformHiddenNotes(Dictionary<int, System.Tuple<Note, bool>> hiddenNotes)
            {
                // Null stays null, so a source without hidden notes yields a copy without them.
                if (hiddenNotes == null)
                {
                    return null;
                }

                // Keys and the bool flag are kept; only the note itself is imported.
                return hiddenNotes.ToDictionary(
                    x => x.Key,
                    x => System.Tuple.Create(ImportNote(x.Value.Item1), x.Value.Item2));
            }

            this.Footnote.HiddenNotes = TransformHiddenNotes(source.Footnote.HiddenNotes);
            this.Endnote.HiddenNotes = TransformHiddenNotes(source.Endnote.HiddenNotes);
        }

        /// <summary>
        /// Initializes a new instance of the <see cref="DocumentSettings"/> class.
        /// </summary>
        public DocumentSettings()
        {
            // Form field shading is on by default and compatibility mode starts at 14.
            this.FormFieldShading = true;

            this.CompatibilityMode = 14;
            this.Footnote = new NoteSettings(this, NoteType.Footnote);
            this.Endnote = new NoteSettings(this, NoteType.Endnote);
        }

        internal DocumentModel Parent
        {
            get { return this.parent; }
            set
            {
                // Null is rejected so a settings object cannot be detached once attached.
                if (value == null)
                    throw new ArgumentNullException("value");

                if (this.parent != null)
                    throw new InvalidOperationException("Current instance already belongs a DocumentModel.");

                this.parent = value;
            }
        }

        /// <summary>
        /// Gets or sets the distance between default tab stops.
        /// </summary>
        public double DefaultTabStop
        {
            get
            {
                return this.defaultTabStop;
            }

            set
            {
                // Zero is allowed; only negative distances are rejected.
                if (value < 0)
                    throw new ArgumentOutOfRangeException("value", value, Messages.ValueNeedsToBeGreaterOrEqual(0));

                this.defaultTabStop = value;
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether paragraph extends to the addition of this new line.
        /// </summary>
        public bool DoNotExpandShiftReturn
        {
            get;
            set;
        }

        /// <summary>
        /// Gets or sets a value indicating which rules to use when rendering and printing the document.
        /// </summary>
        /// <remarks>Use <c>14</c> to print using rules that match the specified Microsoft Word version.</remarks>
        public int CompatibilityMode
        {
            get;
            set;
        }

        /// <summary>
        /// Gets or sets the decimal separator used in fields and UI.
        /// </summary>
        /// <remarks>
        /// If the property is not set, culture specific decimal separator is used.
        /// <list type="bullet">
        /// <item>In case of loading: set from <a href = "https://support.office.com/en-gb/article/Change-the-character-used-for-the-decimal-separator-f3d2729d-4528-40df-9182-ffc9b90a759e" >country/region</a> in Word.</item>
        /// <item>In case of creating: set from <a href = "https://support.office.com/en-gb/article/Change-the-character-used-for-the-decimal-separator-f3d2729d-4528-40df-9182-ffc9b90a759e" >country/region</a> in Word.</item>
        /// <item>In case of creating: if there is no such setting in the document, set from <a href = "https://support.office.com/en-gb/article/Change-the-character-used-for-the-decimal-separator-f3d2729d-4528-40df-9182-ffc9b90a759e" >country/region</a> in Windows.</item>
        /// </list>
        /// </remarks>
        /// <example>
        /// Load DOCX with different decimal separator:
        /// <code>
        /// // Load DOCX.
        /// DocumentModel document = DocumentModel.Load("Input.docx");
        /// 
        /// // If the decimal separator is not ',' set it to ','.
        /// if (document.Settings.DecimalSeparator != ",")
        ///     document.Settings.DecimalSeparator = ",";
        ///
        /// // Evaluate PRODUCT field value.
        /// foreach (Field field in document.GetChildElements(includeSubdocuments: true, ElementType.Field))
        /// {
        ///     if (field.FieldType == FieldType.Product)
        ///         Console.WriteLine(field.Evaluate());
        /// }
        /// </code>
        /// </example>
        public string DecimalSeparator
        {
            get
            {
                // An unset separator is filled in from the current culture on first read and kept
                // from then on, so later culture changes do not affect it.
                if (this.decimalSeparator == null)
                {
                    this.decimalSeparator = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator;
                }

                return this.decimalSeparator;
            }

            [param: AllowNull]
            set
            {
                // Null or empty clears the value, so the next read uses the current culture again.
                this.decimalSeparator = string.IsNullOrEmpty(value) ? null : value;
            }
        }

        /// <summary>
        /// Creates a new <see cref="DocumentSettings"/> instance that is a copy of the current instance.
        /// </summary>
        /// <returns>A clone of the current instance.</returns>
        public DocumentSettings Clone()
        {
            // The shallow clone keeps hidden notes from the source; use the overload taking a
            // document to import them.
            return new DocumentSettings(this);
        }

        /// <summary>
        /// Makes a deep clone of the current instance that is attached to the specified document.
        /// </summary>
        /// <param name="destinationDocument">The new owner.</param>
        /// <returns>A clone of the current instance.</returns>
        public DocumentSettings Clone(DocumentModel destinationDocument)
        {
            return new DocumentSettings(this, destinationDocument);
        }

        /// <summary>
        /// Gets or sets a value indicating whether to use different left and right margins for odd and even pages.
        /// </summary>
        [Obsolete("Use 'GemBox.Document.DocumentSettings.MirrorPageMargins' property instead.")]
        [EditorBrowsable(EditorBrowsableState.Never)]
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public bool MirrorPageMarings
        {
            // Alias that forwards to MirrorPageMargins, so both always read and write the same
            // value.
            get
            {
                return this.MirrorPageMargins;
            }

            set
            {
                this.MirrorPageMargins = value;
            }
        }
    }
}
