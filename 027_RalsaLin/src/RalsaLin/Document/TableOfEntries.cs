using RalsaLin.Document.Fields;
using RalsaLin.Document.Visitors;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;



namespace RalsaLin.Document
{
    /// <summary>
    /// Represents the table of entries (TOC, TOA, index and bibliography). It is a block-level element (it can be contained in <see cref="DocumentModel"/>). 
    /// </summary>
    /// <seealso cref="FieldType"/>
    /// <seealso cref="Section"/>
    public sealed class TableOfEntries : Block, IContentElement
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly IList<FieldType> SupportedFieldTypes = new FieldType[]
        {
            FieldType.Index,
            FieldType.TOC,
            FieldType.TOA,
            FieldType.Bibliography
        };

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly FieldType fieldType;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        readonly BlockCollection entries;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        string instructionText;

        /// <summary>
        /// Gets or sets a value indicating whether the table of entries is dirty, that is whether it needs to be updated.
        /// </summary>
        public bool IsDirty { get; set; }

        /// <summary>
        /// Gets or sets a value indicating whether the table of entries is locked for editing.
        /// </summary>
        public bool IsLocked { get; set; }

        /// <summary>
        /// Initializes a new instance of <see cref="TableOfEntries"/> class with predefined FieldType and empty collection of Entries.
        /// </summary>
        /// <param name="document">DocumentModel object the Table of Entries element belongs to.</param>
        /// <param name="fieldType">Field type - FieldType.Index, FieldType.TOC, FieldType.TOA, or FieldType.Bibliography.</param>
        public TableOfEntries(
            DocumentModel document, 
            FieldType fieldType)
            :this(
            document, 
            fieldType, 
            null)
        {
        }

        /// <summary>
        /// Initializes a new instance of <see cref="TableOfEntries"/> class with predefined FieldType and the text which is inside the field instruction (field text).
        /// </summary>
        /// <param name="document">DocumentModel object the Table of Entries element belongs to.</param>
        /// <param name="fieldType">Field type - FieldType.Index, FieldType.TOC, FieldType.TOA, or FieldType.Bibliography.</param>
        /// <param name="instructionText">The field text which is inside the field instruction (between the FieldCharType.Begin and FieldCharType.End).</param>
        /// <param name="entries">New Entries of Table of Entries. The entries can be later updated with the Update() command.</param>
        public TableOfEntries(
            DocumentModel document, 
            FieldType fieldType, 
            string instructionText, 
            params Block[] entries)
            :this(
            document, 
            fieldType, 
            instructionText, 
            (IEnumerable<Block>)entries)
        {
        }

        /// <summary>
        /// Initializes a new instance of <see cref="TableOfEntries"/> class with predefined FieldType and the text which is inside the field instruction (field text).
        /// </summary>
        /// <param name="document">DocumentModel object the Table of Entries element belongs to.</param>
        /// <param name="fieldType">Field type - FieldType.Index, FieldType.TOC, FieldType.TOA, or FieldType.Bibliography.</param>
        /// <param name="instructionText">The field text which is inside the field instruction (between the FieldCharType.Begin and FieldCharType.End).</param>
        /// <param name="entries">New Entries of Table of Entries. The entries can be later updated with the Update() command.</param>
        public TableOfEntries(
            DocumentModel document, 
            FieldType fieldType, 
            string instructionText, 
            IEnumerable<Block> entries)
            :base(document)
        {
            if (entries == null)
                throw new ArgumentNullException("entries");

            // Only Index, TOC, TOA and Bibliography are accepted; any other field type is rejected
            // before any state is set.
            if (!TableOfEntries.SupportedFieldTypes.Contains(fieldType))
                throw new ArgumentException("Table of Entries field type can be only one of the following: Index, TOA, TOC or Bibliography.", "fieldType");

            this.fieldType = fieldType;
            // Goes through the property so a null instruction text is stored as an empty string.
            this.InstructionText = instructionText;
            // Entries are copied into a new collection owned by this element, so later changes to
            // the passed sequence have no effect.
            this.entries = new BlockCollection(this);
            foreach(var block in entries)
                this.entries.Add(block);
        }


        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public override ElementType ElementType
        {
            get
            {
                return ElementType.TableOfEntries;
            }
        }

        /// <summary>
        /// Gets the section that the TableOfEntries belongs to.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public Section Parent
        {
            get { return (Section)base.Parent; }
        }

        /// <summary>
        /// Gets field type of the TableOfEntries element.
        /// </summary>
        public FieldType FieldType
        {
            get { return this.fieldType; }
        }

        /// <summary>
        /// Gets or sets fieldText which contains the text which will be inside the TableOfEntries instruction (which is between FieldChar.Begin and FieldChar.End).
        /// </summary>
        public String InstructionText
        {
            get
            {
                return this.instructionText;
            }
            [param: AllowNull]
            set
            {
                this.instructionText = value ?? String.Empty;
            }
        }

        /// <summary>
        /// Gets collection of entries inside the TableOfEntries element.
        /// </summary>
        public BlockCollection Entries
        {
            get { return this.entries; }
        }


        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        protected override string DebuggerDisplay
        {
            get
            {
                return String.Format(CultureInfo.InvariantCulture, "{0} {1} \"{2}\"", base.DebuggerDisplay, this.FieldType, this.InstructionText);
            }
        }

        /// <summary>
        /// Only the field type and instruction text are carried over; entries are added by the base
        /// clone when descendants are cloned, and IsDirty and IsLocked start as false.
        /// </summary>
        internal override Element CreateCloneInstance(DocumentModel destinationDocument)
        {
            return new TableOfEntries(
                destinationDocument, 
                this.fieldType,
                this.instructionText);
        }

        /// <summary>
        /// Clones current TableOfEntries.
        /// </summary>
        /// <param name="cloneDescendants">True if this TableOfEntries clone contains cloned content of this TableOfEntries, false otherwise.</param>
        public TableOfEntries Clone(bool cloneDescendants)
        {
            return (TableOfEntries)base.Clone(cloneDescendants);
        }

        internal override void Accept(IElementVisitor visitor)
        {
            visitor.Visit(this);
        }

        /// <summary>
        /// Entries may hold only paragraphs and tables; any other collection yields no permitted
        /// types.
        /// </summary>
        internal override IEnumerable<ElementType> GetContentTypes(ElementCollection content)
        {
            if (content == this.entries)
            {
                yield return ElementType.Paragraph;
                yield return ElementType.Table;
            }
        }

        IEnumerable<ElementCollection> IContentElement.Content
        {
            get
            {
                yield return this.entries;
            }
        }

        /// <summary>
        /// Updates content (TableOfEntries.Entries) of this TableOfEntries object.
        /// </summary>
        /// <remarks>Currently TOC field type is supported only. If InstructionText is empty, a default TOC instruction is used.</remarks>
        public void Update()
        {
            // Only TOC can be rebuilt; every other supported field type throws.
            if (FieldType == FieldType.TOC)
            {
                // An empty instruction falls back to a default TOC instruction, which is then kept
                // in InstructionText.
                if (String.IsNullOrEmpty(this.InstructionText))
                    this.InstructionText = "\\o \"1-3\" \\h \\u \\z";
                TocBuilder.UpdateToc(this);
            }
            else
                throw new NotSupportedException("TableOfEntries.Update() is currently supported only when TableOfEntries.FieldType is FieldType.TOC.");
        }
    }
}
