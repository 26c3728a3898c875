/*
 * Holds custom XML parts and keeps each part's parent link, so a part is in at most one collection
 * at a time. Insert and set reject null and any part whose parent is already set, then claim it;
 * remove, replace and clear release the parent of each part that leaves. The copy constructor
 * fills a new collection with clones of the source's parts.
 */
namespace RalsaLin.Document
{
    using System;
    using System.Collections.ObjectModel;

    public sealed class CustomXmlPartCollection : Collection<CustomXmlPart>
    {
        /// <summary>
        /// Clones are created without a parent, so InsertItem accepts them; a null source gives an
        /// empty collection.
        /// </summary>
        internal CustomXmlPartCollection(CustomXmlPartCollection source)
        {
            if (source != null)
                foreach (var item in source)
                    this.Add(item.Clone());
        }

        /// <summary>
        /// Linear search returning the first part whose Id equals id by ordinal, case-sensitive
        /// string comparison; a null id matches a part whose Id is null, and no match returns null.
        /// </summary>
        public CustomXmlPart this[string id]
        {
            get
            {
                foreach (var part in this)
                    if (part.Id == id)
                        return part;
                return null;
            }
        }

        protected override void InsertItem(int index, CustomXmlPart item)
        {
            if (item == null)
                throw new ArgumentNullException(nameof(item));
            // Any non-null parent is rejected, so adding a part that is already in this same
            // collection also throws.
            if (item.parent != null)
                throw new ArgumentException("Custom XML part is already contained in another document.", nameof(item));
            base.InsertItem(index, item);
            item.parent = this;
        }

        protected override void SetItem(int index, CustomXmlPart item)
        {
            if (item == null)
                throw new ArgumentNullException(nameof(item));
            if (item.parent != null)
                throw new ArgumentException("Custom XML part is already contained in another document.", nameof(item));
            // The outgoing part is released before it is overwritten, so it can be added elsewhere
            // afterwards.
            this[index].parent = null;
            base.SetItem(index, item);
            item.parent = this;
        }

        protected override void RemoveItem(int index)
        {
            this[index].parent = null;
            base.RemoveItem(index);
        }
        
        protected override void ClearItems()
        {
            foreach (var item in this)
                item.parent = null;
            base.ClearItems();
        }
    }
}
