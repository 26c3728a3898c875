namespace RalsaLin.Office.Document.Tables;

using RalsaLin.Office.Document.Tables;
using RalsaLin.Office.Document.Utilities;
using RalsaLin.Office.Document.Validation;
using RalsaLin.Office.Document.Visitors;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Office.Document.Utilities.Flyweight;
using RalsaLin.Office.Document.StyleImplementation;
using System.Runtime.CompilerServices;

/// <summary> 
/// Tables are composed of rows, which are composed of columns. This
/// provides a grid-based mechanism for specifying the formatting and
/// positioning of information. Tables also introduce the concept of
/// <see cref="TableFormat"/> which supports better-enforced global 
/// formatting for cells with a given <see cref="TableRow"/> and
/// <see cref="TableColumn"/> association.
/// </summary>
public sealed class Table : Block, IContentElement,
    IFormatProvider<TableFormatData>, IResolver<TableFormatData>, IFlyweightProvider<TableFormatData>
{
    /// <summary>
    /// Rows are held in a readonly field. The collection instance stays the same for the table's
    /// whole life, and only its contents change.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly TableRowCollection rows;

    /// <summary>
    /// Columns are held in their own collection, separate from the rows. Column-level formatting
    /// lives here, while each row keeps its own cells.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly TableColumnCollection columns;

    /// <summary>
    /// Not readonly, because Metadata has an internal setter. It can be replaced from inside the
    /// assembly but not by outside callers.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private TableMetadata metadata;

    /// <summary>
    /// Formatting data for the table itself. It is reached through the flyweight provider members
    /// below, so equal formats can share one instance.
    /// </summary>
    private TableFormatData formatData;

    /// <summary>
    /// This represents the column count at the table level. This property is computed
    /// strictly on-demand based upon the rows of this table.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private int columnCount;

    /// <summary>
    /// Records that row and column indices or the column count are out of date. They are recomputed
    /// only when needed, not after every edit.
    /// </summary>
    private bool pendingingRecalculation;

    /// <summary>
    /// Internal switch for the pending recalculation. Collections set it after a change so the next
    /// read of the indices can rebuild them.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal bool NeedsRecalculating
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

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    public override ElementType ElementType => default;

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    public override DocumentModel Document => default;

    /// <summary>
    /// Both collections are exposed directly. Adding or removing items goes through the
    /// collections, and their change handling is what marks the table as needing recalculation.
    /// </summary>
    public TableRowCollection Rows => default;
    public TableColumnCollection Columns => default;

    /// <summary>
    /// This represents the metadata of this table, which is used to enhance the
    /// export functionality.  This element is not used in any manner that impacts
    /// the rendering or actual content of the table.
    /// </summary>
    public TableMetadata Metadata
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            return default;
        }

        [MethodImpl(MethodImplOptions.NoInlining)]
        internal set
        {
        }
    }

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal bool HasMetadata => true;

    public TableFormat TableFormat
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
    /// Number of rows, kept internal. Outside callers use Rows.Count.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal int RowCount => default;

    /// <summary>
    /// Column count for the whole table. It has a setter so internal code can store the value
    /// computed from the rows and avoid working it out again on each read.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal int ColumnCount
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
    public Table Clone(bool cloneDescendants)
    {
        return default;
    }

    /// <summary>
    /// Reduces cell column spans that reach past the table's column count. Run it after the column
    /// count changes so that no cell claims columns that do not exist.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal void TrimExcessColumnSpans()
    {
    }

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal override IEnumerable<ElementType> GetContentTypes(ElementCollection content)
    {
        return default;
    }

    /// <summary>
    /// Rebuilds the position each row and cell holds within the table. Run it after rows or cells
    /// are inserted or removed, before indices are read.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal void RecalculateRowColumnIndices()
    {
    }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    IEnumerable<ElementCollection> IContentElement.Content => default;

    /// <summary> 
    /// Calls the <see cref="IElementVisitor.Visit(Table)"/> method on the
    /// supplied <paramref name="visitor"/>. 
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    internal override void Accept(IElementVisitor visitor)
    {
    }

    /// <summary>
    /// Resolves a value from this table's own formatting. The out value starts as default(U), and
    /// callers should use it only when the method returns true.
    /// </summary>
    [MethodImpl(MethodImplOptions.NoInlining)]
    bool IResolver<TableFormatData>.TryResolve<U>(External.Func<TableFormatData, U> resolverFunc, out U value)
    {
        value = default(U);
        return true;
    }

    /// <summary>
    /// Flyweight slot for the shared formatting instance. The factory below supplies shared
    /// instances, so an edit should replace the instance rather than change a shared one in place.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    TableFormatData IFlyweightProvider<TableFormatData>.Item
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
    /// Factory that provides the shared TableFormatData instances for this slot.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    FlyweightFactory<TableFormatData> IFlyweightProvider<TableFormatData>.Factory => default;
}
