/*
 * Represents a multipart MIME entity as an ordered list of child entities and raises Changed for
 * each add and remove, including those inside nested multipart children. Each multipart child's
 * Changed is subscribed to Item_Changed, which raises it again with the original sender, so a
 * subscriber at the top sees changes at any depth. The public list methods refuse to change an
 * entity that is signed or lies inside a signed one, while AddCore and InsertCore skip that check.
 * Enumerate, Find, Clone and Canonicalize walk the children recursively.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Linq;

namespace RalsaLin.Mime
{
    internal sealed class MultipartEntity : Entity, IList<Entity>
    {
        /// <summary>
        /// Child entities in order; the insert, indexer and remove paths set an added child's
        /// Parent to this and clear it on removal.
        /// </summary>
        private readonly List<Entity> children = new List<Entity>();

        internal event System.ComponentModel.CollectionChangeEventHandler Changed;

        internal MultipartEntity(IList<Header> headers)
            : base(headers)
        {
        }

        /// <summary>
        /// Fills the list straight from items: null items are rejected and nested multiparts are
        /// subscribed to, but no Changed event is raised for them.
        /// </summary>
        internal MultipartEntity(IList<Header> headers, IEnumerable<Entity> items)
            : base(headers)
        {
            if (items == null)
                throw new ArgumentNullException("items");

            foreach (var item in items)
            {
                if (item == null)
                    throw new ArgumentException("Collection cannot contain null elements.", "items");

                children.Add(item);

                if (item.IsMultipart)
                    ((MultipartEntity)item).Changed += Item_Changed;
            }
        }

        /// <summary>
        /// Creates a multipart Content-Type with the given subtype and a fresh 15-character random
        /// boundary.
        /// </summary>
        public MultipartEntity(string mediaSubtype)
        {
            UpdateOrCreateContentType(new MediaType("multipart", mediaSubtype));

            ContentTypeStructure.Boundary = Util.GenerateBoundary();
        }

        /// <summary>
        /// Adds items the same way as the header-based constructor, once the Content-Type and
        /// boundary exist.
        /// </summary>
        public MultipartEntity(string mediaSubtype, IEnumerable<Entity> items)
            : this(mediaSubtype)
        {
            if (items == null)
                throw new ArgumentNullException("items");

            foreach (var item in items)
            {
                if (item == null)
                    throw new ArgumentException("Collection cannot contain null elements.", "items");

                children.Add(item);

                if (item.IsMultipart)
                    ((MultipartEntity)item).Changed += Item_Changed;
            }
        }

        bool ICollection<Entity>.IsReadOnly => false;

        /// <summary>
        /// Signed only when the type itself is multipart/signed; the S/MIME file checks are always
        /// false for a multipart.
        /// </summary>
        internal override bool IsSigned => ContentType == MediaTypes.MultipartSigned;

        internal override bool IsSMIMEAttachedSignature => false;

        internal override bool IsSMIMEDetachedSignature => false;

        public byte[] Preamble { get; set; }

        public byte[] Epilogue { get; set; }

        public override bool IsMultipart => true;

        public int Count => children.Count;

        /// <summary>
        /// Reads and writes the boundary parameter of Content-Type; setting null or an empty string
        /// throws.
        /// </summary>
        public string Boundary
        {
            get { return ContentTypeStructure.Boundary; }
            set
            {
                if (String.IsNullOrEmpty(value))
                    throw new ArgumentException("Boundary cannot be null or empty.", "value");

                ContentTypeStructure.Boundary = value;
            }
        }

        public Entity this[int index]
        {
            get { return children[index]; }
            // Clears the old child's Parent and sets the new one's, then raises Remove for the old
            // child before Add for the new one, which also moves the nested-change subscription.
            set
            {
                if (IsSignedOrIsInsideSignedEntity)
                    throw new InvalidOperationException("Cannot change a signed mail. See MailMessage.Sign() and MailMessage.Unsign() for more information on how the API handles signed messages.");

                if (value == null)
                    throw new ArgumentNullException("value");

                var old = children[index];

                children[index].Parent = null;
                value.Parent = this;

                children[index] = value;

                OnChanged(System.ComponentModel.CollectionChangeAction.Remove, old);
                OnChanged(System.ComponentModel.CollectionChangeAction.Add, value);
            }
        }

        IEnumerator IEnumerable.GetEnumerator()
        {
            return children.GetEnumerator();
        }

        IEnumerator<Entity> IEnumerable<Entity>.GetEnumerator()
        {
            return children.GetEnumerator();
        }

        /// <summary>
        /// Passes a nested child's event up unchanged, keeping its original sender.
        /// </summary>
        private void Item_Changed(object sender, System.ComponentModel.CollectionChangeEventArgs e)
        {
            if (Changed != null)
                Changed(sender, e);
        }

        /// <summary>
        /// Keeps subscriptions in step with membership: an added multipart child is subscribed and
        /// a removed one unsubscribed, so events from a detached subtree stop arriving here. This
        /// entity is the sender of the raised event.
        /// </summary>
        private void OnChanged(System.ComponentModel.CollectionChangeAction action, Entity item)
        {
            if (item.IsMultipart)
            {
                switch (action)
                {
                    case System.ComponentModel.CollectionChangeAction.Add:
                        ((MultipartEntity)item).Changed += Item_Changed;
                        break;

                    case System.ComponentModel.CollectionChangeAction.Remove:
                        ((MultipartEntity)item).Changed -= Item_Changed;
                        break;

                    default: break;
                }
            }

            if (Changed != null)
                Changed(this, new System.ComponentModel.CollectionChangeEventArgs(action, item));
        }

        /// <summary>
        /// Yields this entity first, then each child's entities depth-first; the children of
        /// multipart/digest and message/rfc822 are not yielded.
        /// </summary>
        internal override IEnumerable<Entity> Enumerate()
        {
            yield return this;

            if (ContentType != MediaTypes.MultipartDigest && ContentType != MediaTypes.MessageRfc822)
            {
                foreach (var child in children)
                    foreach (var item in child.Enumerate())
                        yield return item;
            }
        }

        /// <summary>
        /// Rejects null and any item already in the list, using List.Contains equality. Parent is
        /// set before the insert and the Add event is raised after it.
        /// </summary>
        internal void InsertCore(int index, Entity item)
        {
            if (item == null)
                throw new ArgumentNullException("item");

            if (children.Contains(item))
                throw new ArgumentException("Collection already contains item.");

            item.Parent = this;
            children.Insert(index, item);

            OnChanged(System.ComponentModel.CollectionChangeAction.Add, item);
        }

        /// <summary>
        /// Appends by inserting at Count.
        /// </summary>
        internal void AddCore(Entity item)
        {
            InsertCore(Count, item);
        }

        /// <summary>
        /// Deep copy of the headers and every child; the copied children go straight into the list,
        /// so no Changed event fires and no subscription is added for them.
        /// </summary>
        public override Entity Clone()
        {
            var clone = new MultipartEntity(Headers.Clone()) { SourceData = SourceData, WasOriginallySigned = WasOriginallySigned };

            foreach (var child in children)
                clone.children.Add(child.Clone());

            return clone;
        }

        /// <summary>
        /// Returns null for multipart/digest and message/rfc822 without testing their own type or
        /// children; otherwise returns this entity if it matches, else the first depth-first match.
        /// </summary>
        public override Entity Find(MediaType contentType)
        {
            if (ContentType == MediaTypes.MultipartDigest || ContentType == MediaTypes.MessageRfc822)
                return null;

            if (ContentType == contentType)
                return this;

            foreach (var child in children)
            {
                var item = child.Find(contentType);
                if (item != null)
                    return item;
            }

            return null;
        }

        /// <summary>
        /// Compares the top-level type ignoring case and, unlike the overload above, searches every
        /// child without excluding any type.
        /// </summary>
        public override Entity Find(string topLevelMediaType)
        {
            if (ContentType.TopLevelType.Equals(topLevelMediaType, StringComparison.OrdinalIgnoreCase))
                return this;

            foreach (var child in children)
            {
                var item = child.Find(topLevelMediaType);
                if (item != null)
                    return item;
            }

            return null;
        }

        public int IndexOf(Entity item)
        {
            return children.IndexOf(item);
        }

        public bool Contains(Entity item)
        {
            return children.Contains(item);
        }

        public void Add(Entity item)
        {
            if (IsSignedOrIsInsideSignedEntity)
                throw new InvalidOperationException("Cannot change a signed mail. See MailMessage.Sign() and MailMessage.Unsign() for more information on how the API handles signed messages.");

            AddCore(item);
        }

        public void Insert(int index, Entity item)
        {
            if (IsSignedOrIsInsideSignedEntity)
                throw new InvalidOperationException("Cannot change a signed mail. See MailMessage.Sign() and MailMessage.Unsign() for more information on how the API handles signed messages.");

            InsertCore(index, item);
        }

        /// <summary>
        /// Returns false without raising an event when the item is absent.
        /// </summary>
        public bool Remove(Entity item)
        {
            if (IsSignedOrIsInsideSignedEntity)
                throw new InvalidOperationException("Cannot change a signed mail. See MailMessage.Sign() and MailMessage.Unsign() for more information on how the API handles signed messages.");

            var result = children.Remove(item);

            if (result)
            {
                item.Parent = null;
                OnChanged(System.ComponentModel.CollectionChangeAction.Remove, item);
            }

            return result;
        }

        /// <summary>
        /// An out-of-range index throws from the list before anything changes.
        /// </summary>
        public void RemoveAt(int index)
        {
            if (IsSignedOrIsInsideSignedEntity)
                throw new InvalidOperationException("Cannot change a signed mail. See MailMessage.Sign() and MailMessage.Unsign() for more information on how the API handles signed messages.");

            var existing = children[index];

            children[index].Parent = null;
            children.RemoveAt(index);

            OnChanged(System.ComponentModel.CollectionChangeAction.Remove, existing);
        }

        /// <summary>
        /// Raises Remove for each child while it is still in the list, and only then empties the
        /// list.
        /// </summary>
        public void Clear()
        {
            if (IsSignedOrIsInsideSignedEntity)
                throw new InvalidOperationException("Cannot change a signed mail. See MailMessage.Sign() and MailMessage.Unsign() for more information on how the API handles signed messages.");

            foreach (var child in children)
            {
                child.Parent = null;
                OnChanged(System.ComponentModel.CollectionChangeAction.Remove, child);
            }

            children.Clear();
        }

        public void CopyTo(Entity[] array, int arrayIndex)
        {
            children.CopyTo(array, arrayIndex);
        }

        /// <summary>
        /// The copy keeps only MIME headers, and each child is canonicalized in turn; Preamble and
        /// Epilogue are not set on it.
        /// </summary>
        internal override Entity Canonicalize()
        {
            var headers = Headers.Where(header => header.IsMimeHeader).Select(header => header.Clone()).ToList();
            var clone = new MultipartEntity(headers);

            foreach (var child in children)
                clone.children.Add(child.Canonicalize());

            return clone;
        }
    }
}
