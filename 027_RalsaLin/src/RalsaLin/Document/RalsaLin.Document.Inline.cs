/*
 * Base for elements held in an inline collection. It gives typed access to the parent collection
 * and to clones, and holds a tracked revision whose type is checked on assignment.
 */
using System;

namespace RalsaLin.Document;

public abstract class Inline : Element
{
    private RalsaLin.Document.Tracking.Revision revision;

    [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
    public new InlineCollection ParentCollection
    {
        get
        {
            return (InlineCollection)base.ParentCollection;
        }
        internal set
        {
            base.ParentCollection = value;
        }
    }

    public RalsaLin.Document.Tracking.Revision Revision
    {
        get
        {
            return revision;
        }
        set
        {
            if (value == null)
            {
                revision = null;
                return;
            }
            // Only None, Delete, MoveFrom and MoveTo are accepted; any other type throws before
            // anything changes. An accepted revision is linked back to this element before it is
            // stored.
            if (value.RevisionType != RalsaLin.Document.Tracking.RevisionType.None && value.RevisionType != RalsaLin.Document.Tracking.RevisionType.Delete && value.RevisionType != RalsaLin.Document.Tracking.RevisionType.MoveFrom && value.RevisionType != RalsaLin.Document.Tracking.RevisionType.MoveTo)
            {
                throw new InvalidOperationException("Invalid revision type for Inline: " + value.RevisionType.ToString());
            }
            value.RevisedElement = this;
            revision = value;
        }
    }

    internal Inline(DocumentModel document)
        : base(document)
    {
    }

    public new Inline Clone(bool cloneDescendants)
    {
        return (Inline)base.Clone(cloneDescendants);
    }
}
