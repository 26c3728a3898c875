/*
 * Element collection for inlines that forbids placing a note, or an inline containing a note,
 * anywhere inside a note.
 */
using System;

namespace RalsaLin.Document;

public class InlineCollection : ElementCollection<Inline>
{
    internal InlineCollection(Element parent)
        : base(parent)
    {
    }

    protected override void VerifyItem(Inline item, string paramName, int index, bool isSet)
    {
        base.VerifyItem(item, paramName, index, isSet);
        // Base checks run first; this rule applies whether the parent is a note itself or only has
        // a note ancestor.
        if ((base.Parent.ElementType == ElementType.Note || ElementUtilities.HasParentOfType(base.Parent, ElementType.Note)) && (item.ElementType == ElementType.Note || ElementUtilities.HasChildOfType(item, ElementType.Note)))
        {
            throw new InvalidOperationException(Messages.InvalidChildItem(item.ElementType, base.Parent.ElementType));
        }
    }
}
