/*
 * Keeps each page in at most one document at a time. Verification refuses a page that already has
 * an owner, attaching sets the owner to this collection's document, and detaching clears it.
 */
using External.Fixed.Content;
using System;
using System.Collections.Generic;
using System.Diagnostics;

namespace External.Fixed
{
    internal sealed class FixedPageCollection : Collection<FixedPage>
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly FixedDocument document;

        internal FixedPageCollection(FixedDocument document, int capacity)
            : base(new List<FixedPage>(capacity))
        {
            this.document = document;
        }

        protected override void VerifyItem(int index, FixedPage item)
        {
            base.VerifyItem(index, item);
            // Because of this check, moving a page between documents requires removing it first.
            // Setting a page into a slot it already occupies also throws, since its owner is still
            // set.
            if (item.Document != null)
            {
                throw new InvalidOperationException("Page is already contained in another document.");
            }
        }

        protected override void AttachItem(int index, FixedPage item)
        {
            item.SetDocument(this.document);
        }

        protected override void DetachItem(int index)
        {
            this[index].SetDocument(null);
        }
    }
}
