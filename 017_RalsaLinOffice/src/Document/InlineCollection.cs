using System;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// Provides access to a collection of zero or more document <see cref="RalsaLin.Office.Document.Inline"/> objects.
    /// </summary>
    public class InlineCollection : ElementCollection<Inline>
    {
        internal InlineCollection(Element parent)
            : base(parent)
        {
        }

        /// <summary>
        /// Validates the specified item for insertion to the collection (if the collection maintains some invariants
        /// that required all items to conform to them).
        /// </summary>
        /// <param name="item">
        /// The item to validate.
        /// </param>
        /// <param name="paramName">
        /// The caller parameter name to use for exception reporting if the item has an invalid value.
        /// </param>
        /// <param name="index">
        /// The index of the existing <paramref name="item"/> in the collection,
        /// or a negative value if the item has not been added to the collection (set otherwise).
        /// </param>
        /// <param name="isSet">
        /// Whether the validation is performed when setting an <paramref name="item"/> at the specified zero-based <paramref name="index"/> within the collection.
        /// </param>
        protected override void VerifyItem(Inline item, string paramName, int index, bool isSet)
        {
            base.VerifyItem(item, paramName, index, isSet);

            // A note, or any content inside a note, must not gain an inline that is itself a note
            // or contains one, so notes cannot be nested.
            if (this.Parent.ElementType == ElementType.Note || ElementUtilities.HasParentOfType(this.Parent, ElementType.Note))
            {
                if (item.ElementType == ElementType.Note || ElementUtilities.HasChildOfType(item, ElementType.Note))
                    throw new InvalidOperationException(Messages.InvalidChildItem(item.ElementType, this.Parent.ElementType));
            }
        }
    }
}
