using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using RalsaLin.Office.Document.Visitors;
using RalsaLin.Office.Document.StyleImplementation;
using RalsaLin.Office.Document.Fields;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// TOC, TOA, Bibliography, Index fields are complex fields, unlike Hyperlink etc. They can span several paragraphs and contain lots of elements. TableOfEntries
    /// class is a placeholder for the these fields. It contains one or more paragraphs (stored as block collection entries and two fields (field begin, field
    /// separator and field end). In case of the TOA and Index, the entries are left blank, since the fields are rendered from external sources. In case of
    /// bibliography, the entries may be filled (if e.g. loaded from a docx file), but also they may be left blank, because bibliography may be rendered 
    /// from external sources.
    /// </summary>
    public sealed class TableOfEntries : Block, IContentElement
    {
        /// <summary>
        /// These are the only field types the constructor accepts; any other type is rejected with
        /// an ArgumentException.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly IList<FieldType> SupportedFieldTypes = new FieldType[] { FieldType.Index, FieldType.TOC, FieldType.TOA, FieldType.Bibliography };

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly FieldType fieldType;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly BlockCollection entries;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private string instructionText;

        /// <summary>
        /// Indicates whether the TableOfEntries' result needs to be updated. If set to true this indicates to the application, to 
        /// relayout the TableOfEntries presently, or to the end user to relayout the TableOfEntries when the relayout will be performed
        /// on app resume (which may be implemented by an application).
        /// </summary>
        public bool IsDirty { get; set; }

        /// <summary>
        /// Indicates whether editing this TableOfEntries is disabled from user interface.
        /// </summary>
        public bool IsLocked { get; set; }

        /// <summary>
        /// Creates new instance of TableOfEntries.
        /// </summary>
        /// <param name="document">Document owning new TableOfEntries.</param>
        /// <param name="fieldType">Field type.</param>
        public TableOfEntries(DocumentModel document, FieldType fieldType)
            : this(document, fieldType, null, new Block[0]) { }

        /// <summary>
        /// Creates new instance of TableOfEntries.
        /// </summary>
        /// <param name="document">Document owning new TableOfEntries.</param>
        /// <param name="fieldType">Field type.</param>
        /// <param name="instructionText">Instruction text.</param>
        /// <param name="entries">Content to be initially included in bibliography (this is not affected by field's instruction text).</param>
        public TableOfEntries(DocumentModel document, FieldType fieldType, string instructionText, params Block[] entries)
            : this(document, fieldType, instructionText, entries as IEnumerable<Block>) { }

        /// <summary>
        /// Creates new instance of TableOfEntries.
        /// </summary>
        /// <param name="document">Document owning new TableOfEntries.</param>
        /// <param name="fieldType">Field type.</param>
        /// <param name="instructionText">Instruction text.</param>
        /// <param name="entries">Content to be initially included in bibliography (this is not affected by field's instruction text).</param>
        public TableOfEntries(DocumentModel document, FieldType fieldType, string instructionText, IEnumerable<Block> entries)
            : base(document)
        {
            // The entries null check runs before any field is set, so a bad call leaves no
            // half-built element.
            if (entries == null)
                throw new ArgumentNullException("entries");

            if (!TableOfEntries.SupportedFieldTypes.Contains(fieldType))
                throw new ArgumentException("Table of Entries field type can be only one of the following: Index, TOA, TOC or Bibliography.", "fieldType");

            this.fieldType = fieldType;
            // The value goes through the property setter, so a null instruction is stored as an
            // empty string.
            this.InstructionText = instructionText;

            // The collection is created with this element as its owner, and entries are added one
            // at a time so that each one passes the collection's own checks.
            this.entries = new BlockCollection(this);
            foreach (var entry in entries)
                this.entries.Add(entry);
        }

        /// <summary>
        /// Gets type of the element - <see cref="Document.ElementType.TableOfEntries"/> constant.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public override ElementType ElementType
        {
            get
            {
                return ElementType.TableOfEntries;
            }
        }

        /// <summary>
        /// Gets the <see cref="Section"/> that contains this element.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public new Section Parent
        {
            get
            {
                // The cast assumes the element only ever sits directly in a Section; any other
                // parent makes this throw InvalidCastException.
                return (Section)base.Parent;
            }
        }

        /// <summary>
        /// Gets Field type.
        /// </summary>
        public FieldType FieldType
        {
            get { return this.fieldType; }
        }

        /// <summary>
        /// Gets or sets Instruction text.
        /// </summary>
        public string InstructionText
        {
            get { return this.instructionText; }
            // A null value is turned into an empty string here, so the getter never returns null.
            [param: AllowNull]
            set { this.instructionText = value ?? string.Empty; }
        }

        /// <summary>
        /// Gets collection of entries that have - depending on the field type - different meaning. For TOC & Index and TOA, the collection is placeholder where all the
        /// paragraph elements in TOC/TOA/Bibliography/Index result are rendered first time. After further recalculation they content will be replaced by new result. In case
        /// of Bibliography this collection still plays role of the placeholder, however it may also contaions application-provided bibliography items (not directly tied to
        /// the result).
        /// </summary>
        public BlockCollection Entries
        {
            get { return this.entries; }
        }

        /// <summary>
        /// String that appears in the debugger display. Used only for testing and debugging purposes.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override string DebuggerDisplay
        {
            get
            {
                // For example, a TOC with instruction text "\o" shows as the base text followed by
                // TOC "\o".
                return string.Format(CultureInfo.InvariantCulture, "{0} {1} \"{2}\"", base.DebuggerDisplay, this.FieldType, this.InstructionText);
            }
        }

        /// <summary>
        /// Creates clone instance and returns its reference.
        /// </summary>
        internal override Element CreateCloneInstance(DocumentModel destinationDocument)
        {
            // Only the type and instruction text are copied here; the entries are copied only when
            // Clone clones the descendants.
            return new TableOfEntries(destinationDocument, this.fieldType, this.instructionText);
        }

        /// <summary>
        /// Creates a deep copy of this table of contents (TOC).
        /// </summary>
        /// <param name="cloneDescendants">true to clone all descendant nodes too; otherwise false.</param>
        public new TableOfEntries Clone(bool cloneDescendants)
        {
            return (TableOfEntries)base.Clone(cloneDescendants);
        }

        /// <summary>
        /// Accepts visitor so it can perform element-visiting logic.
        /// </summary>
        /// <param name="visitor">Visitor instance.</param>
        internal override void Accept(IElementVisitor visitor)
        {
            visitor.Visit(this);
        }

        /// <summary>
        /// Gets collection of types of children elements. This method is a helper (shortcut) that gets, during iteration process, content types (element types) from all items of the <see cref="ElementCollection.GetContentTypes()"/>.
        /// </summary>
        /// <param name="content">Collection of elements.</param>
        /// <returns>Collection of enumerable element types from all children elements.</returns>
        internal override IEnumerable<ElementType> GetContentTypes(ElementCollection content)
        {
            // Only the entries collection accepts children, and only paragraphs and tables; any
            // other collection gets no types.
            if (content == this.entries)
            {
                yield return ElementType.Paragraph;
                yield return ElementType.Table;
            }
        }

        /// <summary>
        /// Collection of element collections.
        /// </summary>
        IEnumerable<ElementCollection> IContentElement.Content
        {
            get
            {
                yield return this.entries;
            }
        }

        /// <summary>
        /// Updates result for TableOfEntries. This method is not currently supported for all kinds of TableOfEntries.
        /// </summary>
        public void Update()
        {
            if (this.FieldType == FieldType.TOC)
            {
                // An empty instruction is replaced with a default switch set before the build, so
                // the stored InstructionText changes as a side effect of Update.
                if (string.IsNullOrEmpty(this.InstructionText))
                    this.InstructionText = @"\o ""1-3"" \h \u \z";

                // Every other field type goes to the throw below, so calling Update on Index, TOA
                // or Bibliography always fails.
                TocBuilder.UpdateToc(this);
            }
            else
                throw new NotSupportedException("TableOfEntries.Update() is currently supported only when TableOfEntries.FieldType is FieldType.TOC.");
        }
    }
}
