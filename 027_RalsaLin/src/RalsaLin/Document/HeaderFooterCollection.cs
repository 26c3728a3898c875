using System;

namespace RalsaLin.Document
{
    /// <summary>
    /// Represents a collection of <see cref="HeaderFooter"/> instances that
    /// specify a document's header(s) and footer(s).
    /// </summary>
    public sealed class HeaderFooterCollection : ElementCollection<HeaderFooter>
    {
        /// <summary>
        /// Holds at most one item per HeaderFooterType; VerifyItem enforces this.
        /// </summary>
        internal HeaderFooterCollection(Section parent) :
            base(parent)
        {
        }

        /// <include file='Comments.xml' path='Comments/Property[@name="ElementCollection.ItemIndexer"]/*'/>
        public new HeaderFooter this[int index]
        {
            get { return base[index]; }
            set { base[index] = value; }
        }

        /// <summary>
        /// Gets or sets the <see cref="HeaderFooter"/> at the specified <paramref name="type"/>.
        /// If there is no <see cref="HeaderFooter"/> of specified type then null is returned.
        /// </summary>
        /// <param name="type"><see cref="HeaderFooter.HeaderFooterType"/> of the <see cref="HeaderFooter"/> to get or set.</param>
        public HeaderFooter this[HeaderFooterType type]
        {
            get
            {
                // Linear scan returning the first match. Null means no item of that type exists.
                foreach (HeaderFooter item in this)
                {
                    if (item.HeaderFooterType == type)
                    {
                        return item;
                    }
                }

                return null;
            }
            internal set
            {
                // If the type is present, its item is replaced in place. Otherwise the value is
                // appended, which puts it at the end of the collection.
                int i = 0;
                for (i = 0; i < this.Count; i++)
                {
                    if (this[i].HeaderFooterType == type)
                    {
                        break;
                    }
                }

                if (i < this.Count)
                {
                    this[i] = value;
                }
                else
                {
                    this.Add(value);
                }
            }
        }

        /// <summary>
        /// Gets or adds <see cref="HeaderFooter"/> with the specified <paramref name="type"/> from the collection.
        /// </summary>
        /// <param name="type">
        /// <see cref="HeaderFooter.HeaderFooterType"/> of the <see cref="HeaderFooter"/> to return.
        /// </param>
        /// <returns>
        /// <see cref="HeaderFooter"/> object.
        /// </returns>
        public HeaderFooter GetOrAdd(HeaderFooterType type)
        {
            // Only creates a new item when the type is missing, so repeated calls return the same
            // instance.
            var result = this[type];
            if (result == null)
            {
                result = new HeaderFooter(this.Parent.Document, type);
                this.Add(result);
            }

            return result;
        }

        protected override void VerifyItem(HeaderFooter item, string paramName, int index, bool isSet)
        {
            base.VerifyItem(item, paramName, index, isSet);
            // Rejects an item whose type is already present. The one exception is a set at an
            // existing index whose current item has the same type, so an item can be replaced by
            // another of its own type. The index >= Count test keeps this[index] from running out
            // of range.
            if (this[item.HeaderFooterType] != null && (!isSet || index >= this.Count || this[index].HeaderFooterType != item.HeaderFooterType))
            {
                throw new InvalidOperationException("HeaderFooter with the same HeaderFooterType already exists in the collection. You need to either reuse existing HeaderFooter or remove existing HeaderFooter.");
            }
        }
    }
}
