/*
 * Gives block elements a typed view of the shared element model: the parent collection is narrowed
 * to a block collection, and cloning returns a block, both by casting the base results.
 */
using System.Diagnostics;
using System.Runtime.CompilerServices;

namespace RalsaLin.Office.Document;

//
// Provides base functionality for all Block objects.
//
public abstract class Block : Element
{
    #region Constructors

    [MethodImpl(MethodImplOptions.NoInlining)]
    internal Block(DocumentModel document) : base(document)
    {
    }

    #endregion

    #region Properties

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    public new BlockCollection? ParentCollection
    {
        [MethodImpl(MethodImplOptions.NoInlining)]
        get
        {
            // Yields null both when the element is detached and when its collection is not a block
            // collection.
            return base.ParentCollection as BlockCollection;
        }
    }

    #endregion

    #region Methods

    [MethodImpl(MethodImplOptions.NoInlining)]
    public new Block Clone(bool cloneDescendants)
    {
        // The cast holds because the base clone comes from this element's own clone factory.
        return (Block)base.Clone(cloneDescendants);
    }

    #endregion
}
