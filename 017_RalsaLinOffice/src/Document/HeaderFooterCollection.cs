using System;

namespace RalsaLin.Office.Document
{
    /// <summary>
    /// An <see cref="ElementCollection"/> of <see cref="HeaderFooter"/> items.
    /// </summary>
    public sealed class HeaderFooterCollection : ElementCollection<HeaderFooter>
    {
        /// <summary>
        /// Initializes a new instance of the <see cref="HeaderFooterCollection"/> class.
        /// </summary>
        /// <param name="parent">Element that owns this collection.</param>
        internal HeaderFooterCollection(Section parent) : base(parent)
        {
        }

        /// <summary>
        /// Gets or sets <see cref="HeaderFooter"/> at the specific index in this collection.
        /// </summary>
        /// <param name="index">Zero-based index.</param>
        /// <returns>The <see cref="HeaderFooter"/> at the specified index.</returns>
        /// <exception cref="InvalidOperationException"><paramref name="HeaderFooter"/> with the same type already exists in the collection.</exception>
        public new HeaderFooter this[int index]
        {
            get => base[index];
            set => base[index] = value;
        }

        /// <summary>
        /// Gets or sets the <see cref="HeaderFooter"/> with the specified <see cref="HeaderFooterType"/>.
        /// If the collection doesn't have an item with such type, <c>null</c> is returned.
        /// </summary>
        /// <value>
        /// <c>null</c> is returned for getter if such <see cref="HeaderFooter"/> could not be found.
        /// </value>
        /// <exception cref="InvalidOperationException"><paramref name="HeaderFooter"/> with the same type already exists in the collection.</exception>
        public HeaderFooter this[HeaderFooterType type]
        {
            get
            {
                // Linear search that returns the first item of the given type, or null when there
                // is none. VerifyItem keeps at most one item per type.
                foreach (HeaderFooter item in this)
                {
                    if (item.HeaderFooterType == type)
                        return item;
                }

                return null;
            }
            // If an item of the same type exists, it is replaced in place and keeps its position.
            // Otherwise the new item is appended. Both paths still go through VerifyItem.
            internal set
            {
                int i = 0, count = this.Count;

                for (; i < count; i++)
                {
                    if (this[i].HeaderFooterType == type)
                        break;
                }

                if (i < count)
                    this[i] = value;
                else
                    this.Add(value);
            }
        }

        /// <summary>
        /// Searches the collection for <see cref="HeaderFooter"/> with the specified <see cref="HeaderFooterType"/>.
        /// If one does not exist then it adds one in the collection for the specified <see cref="HeaderFooterType"/>.
        /// Returns <see cref="HeaderFooter"/> with the specified <see cref="HeaderFooterType"/>.
        /// </summary>
        /// <param name="type"><see cref="HeaderFooterType"/> to search for.</param>
        /// <returns>HeaderFooter with the specified <see cref="HeaderFooterType"/>.</returns>
        public HeaderFooter GetOrAdd(HeaderFooterType type)
        {
            HeaderFooter headerFooter = this[type];

            if (headerFooter == null)
            {
                // The new header or footer is created for the owning section's document before it
                // is added.
                headerFooter = new HeaderFooter(this.Parent.Document, type);
                this.Add(headerFooter);
            }

            return headerFooter;
        }

        /// <summary>
        /// Verifies the parameter value passed.
        /// </summary>
        /// <param name="item">Value to verify.</param>
        /// <param name="paramName">Name of the param that will be used if ArgumentException is thrown.</param>
        /// <param name="index">Zero-based index of the element to insert/set.</param>
        /// <param name="isSet"><c>true</c> if value will be set.</param>
        protected override void VerifyItem(HeaderFooter item, string paramName, int index, bool isSet)
        {
            base.VerifyItem(item, paramName, index, isSet);

            // A duplicate type is allowed only when it overwrites the item of that same type at
            // the given index.
            HeaderFooter existingHeaderFooter = this[item.HeaderFooterType];

            // New HeaderFooter is added/set, and there are no existing HeaderFooter items with the same type
            if (existingHeaderFooter == null)
                return;
            // Existing HeaderFooter with the same type is silently overwritten
            else if (isSet && index < this.Count && this[index].HeaderFooterType == item.HeaderFooterType)
                return;
            else
                throw new InvalidOperationException("HeaderFooter with the same HeaderFooterType already exists in the collection. " +
                    "You need to either reuse existing HeaderFooter or remove existing HeaderFooter.");
        }
    }
}
