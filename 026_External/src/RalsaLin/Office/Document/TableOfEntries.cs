namespace RalsaLin.Office.Document;

using System;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Office.Document.Validation;
using RalsaLin.Office.Document.Visitors;
using RalsaLin.Office.Document.WordFormat;
using System.Linq;
using System.Runtime.CompilerServices;

/// <summary>
/// Represents a table of entries (index, table of contents, table of authorities or table of
/// bibliography) that can be populated with settings from the field instruction text.
/// </summary>
public sealed class TableOfEntries : Block, IContentElement
{
    /// <summary>
    /// A list of those field types which are supported.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal static readonly IList<FieldType> SupportedFieldTypes = new FieldType[] { FieldType.Index, FieldType.TOC, FieldType.TOA, FieldType.Bibliography };

    /// <summary>
    /// This field identifies which one of the table of entries types this instance
    /// will represent.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly FieldType fieldType;

    /// <summary>
    /// This manages the entries within the table of entries.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly BlockCollection entries;

    /// <summary>
    /// This represents the field instruction text which will be used to
    /// configure this instance.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private string instructionText;

    /// <summary>
    /// Flag that travels with the instruction text. It marks whether content entered by hand should
    /// be discarded when the entries are rebuilt.
    /// </summary>
    private bool resetManuallyEnteredInformation;

    /// <summary>
    /// Indicates whether Entries may no longer match InstructionText, so a caller can decide
    /// whether Update needs to run.
    /// </summary>
    public bool IsDirty
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return true;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
        }
    }

    /// <summary>
    /// Identifies this element to code that switches on element type instead of testing the runtime
    /// type.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    public override ElementType ElementType => default;

    /// <summary>
    /// This is the section to which this table of entries belongs.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    public Section Parent => default;

    /// <summary>
    /// The field type representing the type of table of entries implemented by this instance.
    /// </summary>
    public FieldType FieldType => default;

    /// <summary>
    /// This is the instruction text of the field which defines this table of entries.
    /// </summary>
    public string InstructionText
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return default;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        set
        {
        }
    }

    /// <summary>
    /// This represents the entries in this table of entries.  This collection 
    /// only contains <see cref="Paragraph"/> instances.
    /// </summary>
    public BlockCollection Entries => default;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    protected override string DebuggerDisplay => default;

    /// <summary> 
    /// This method creates a copy of this instance into the supplied
    /// <paramref name="destinationDocument"/>.  This method does not
    /// copy any child elements.
    /// </summary>
    /// <param name="destinationDocument">The document to which this instance
    /// should be cloned.</param>
    /// <returns> Cloned instance of the current element.</returns>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal override Element CreateCloneInstance(DocumentModel destinationDocument)
    {
        return default;
    }

    /// <summary>
    /// This function creates a full clone (including all its child
    /// elements if specified) of the current instance.
    /// </summary>
    /// <param name="cloneDescendants">If True, then all child subelements
    /// of this instance are also cloned.</param>
    /// <returns>A fully-populated copy of this instance.</returns>
    [MethodImpl(MethodImplOptions.NoInlining)]
    public TableOfEntries Clone(bool cloneDescendants)
    {
        return default;
    }

    /// <summary> 
    /// Calls the <see cref="IElementVisitor.Visit(TableOfEntries)"/> method on the
    /// supplied <paramref name="visitor"/>. 
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal override void Accept(IElementVisitor visitor)
    {
    }

    /// <summary>
    /// Reports which element types each content collection allows. For Entries this should agree
    /// with the summary above: only paragraphs.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal override IEnumerable<ElementType> GetContentTypes(ElementCollection content)
    {
        return default;
    }

    /// <summary>
    /// Explicit implementation, so the child collections are listed only when the element is
    /// treated as an IContentElement, for example during a traversal. It stays off the public
    /// surface.
    /// </summary>
    IEnumerable<ElementCollection> IContentElement.Content => default;

    /// <summary>
    /// This repopulates the contents of this table of entries based upon the <see
    /// cref="InstructionText"/> property.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    public void Update()
    {
    }
}
