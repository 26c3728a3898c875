/*
 * Models a MIME part made of child entities and exposes the children as a mutable list. Adding,
 * inserting, replacing or removing through the list members sets or clears the child's Parent and
 * raises Changed. For each multipart child, this entity subscribes to the child's Changed event
 * and raises it again, so a listener on an outer entity also hears about changes in nested ones.
 * Add, Insert, Remove, RemoveAt and Clear refuse to run on a signed tree, while InsertCore and
 * AddCore skip that check. Find, Enumerate and Canonicalize walk the children depth first.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RalsaLin.Office.Mime.HeaderStructures;
using System.ComponentModel;

namespace RalsaLin.Office.Mime
{
    internal sealed class MultipartEntity : Entity, IList<Entity>
    {
        /// <summary>
        /// Raised after a list change. The sender is the entity whose list changed, which for
        /// forwarded events is a nested entity.
        /// </summary>
        internal event CollectionChangeEventHandler Changed;

        private readonly List<Entity> children = new List<Entity>();

        internal MultipartEntity(IList<Header> headers)
            : base(headers)
        {
        }

        /// <summary>
        /// Children are taken in order without raising Changed. Null children are rejected, and
        /// multipart children are subscribed so their changes bubble up.
        /// </summary>
        internal MultipartEntity(IList<Header> headers, IEnumerable<Entity> items)
            : base(headers)
        {
            if (items == null)
                throw new ArgumentNullException("items");

            foreach (Entity child in items)
            {
                if (child == null)
                    throw new ArgumentException("Collection cannot contain null elements.", "items");

                children.Add(child);
                if (child.IsMultipart)
                    ((MultipartEntity) child).Changed += Item_Changed;

            }
        }

        /// <summary>
        /// Builds a multipart/&lt;subtype&gt; Content-Type with a fresh 15-character random
        /// boundary.
        /// </summary>
        public MultipartEntity(String mediaSubtype)
        {
            UpdateOrCreateContentType(new MediaType(MediaTypes.Multipart.TopLevelType, mediaSubtype));
            ContentTypeStructure.Boundary = Util.GenerateBoundary();
        }

        /// <summary>
        /// Applies the same child rules as the header-list constructor, after the content type and
        /// boundary are set.
        /// </summary>
        public MultipartEntity(String mediaSubtype, IEnumerable<Entity> items)
            : this(mediaSubtype)
        {
            if (items == null)
                throw new ArgumentNullException("items");

            foreach (Entity child in items)
            {
                if (child == null)
                    throw new ArgumentException("Collection cannot contain null elements.", "items");

                children.Add(child);
                if (child.IsMultipart)
                    ((MultipartEntity)child).Changed += Item_Changed;
            }
        }

        public byte[] Preamble { get; set; }
        public byte[] Epilogue { get; set; }

        public override bool IsMultipart
        {
            get { return true; }
        }

        bool ICollection<Entity>.IsReadOnly
        {
            get { return false; }
        }

        public int Count
        {
            get { return children.Count; }
        }

        public String Boundary
        {
            get { return ContentTypeStructure.Boundary; }
            set
            {
                // A boundary is required to separate the parts, so null or empty values are
                // rejected.
                if (String.IsNullOrEmpty(value))
                    throw new ArgumentException("Boundary cannot be null or empty.", "value");

                ContentTypeStructure.Boundary = value;
            }
        }

        public Entity this[int index]
        {
            get { return children[index]; }
            set
            {
                if (value == null)
                    throw new ArgumentNullException("value");

                // Reading the old item first makes an invalid index throw before anything changes.
                // The swap is reported as a Remove of the old child followed by an Add of the new
                // one, so the nested-change subscriptions move with it.
                var item = children[index];
                children[index].Parent = null;
                value.Parent = this;
                children[index] = value;

                OnChanged(CollectionChangeAction.Remove, item);
                OnChanged(CollectionChangeAction.Add, value);
            }
        }

        internal override bool IsSigned
        {
            // Only multipart/signed counts as signed for a container. Both S/MIME part tests are
            // false here.
            get { return ContentType == MediaTypes.MultipartSigned; }
        }

        internal override bool IsSMIMEAttachedSignature
        {
            get { return false; }
        }

        internal override bool IsSMIMEDetachedSignature
        {
            get { return false; }
        }

        System.Collections.IEnumerator System.Collections.IEnumerable.GetEnumerator()
        {
            return children.GetEnumerator();
        }

        IEnumerator<Entity> IEnumerable<Entity>.GetEnumerator()
        {
            return children.GetEnumerator();
        }

        /// <summary>
        /// Passes on a nested child's event with its original sender and arguments, so listeners
        /// can tell which entity changed.
        /// </summary>
        private void Item_Changed(object sender, CollectionChangeEventArgs e)
        {
            if (Changed != null)
                Changed(sender, e);
        }

        /// <summary>
        /// Keeps subscriptions in step with membership by subscribing an added multipart child and
        /// unsubscribing a removed one. The event is then raised with this entity as sender.
        /// </summary>
        private void OnChanged(CollectionChangeAction action, Entity item)
        {
            if (item.IsMultipart)
            {
                if (action == CollectionChangeAction.Add)
                    ((MultipartEntity) item).Changed += Item_Changed;
                else if (action == CollectionChangeAction.Remove)
                    ((MultipartEntity) item).Changed -= Item_Changed;
            }

            if (Changed != null)
                Changed(this, new CollectionChangeEventArgs(action, item));
        }

        internal override IEnumerable<Entity> Enumerate()
        {
            // multipart/digest and message/rfc822 yield nothing, not even this entity. Otherwise
            // the order is this entity, then each child's own enumeration. For example, a
            // multipart/mixed holding text/plain and a two-part multipart/alternative yields five
            // entities.
            if (ContentType != MediaTypes.MultipartDigest && ContentType != MediaTypes.MessageRfc822)
            {
                yield return this;

                foreach (var child in children)
                    foreach (var descendant in child.Enumerate())
                        yield return descendant;
            }
        }

        internal void InsertCore(int index, Entity item)
        {
            if (item == null)
                throw new ArgumentNullException("item");
            // Duplicates are refused using Contains. Parent is set and the item inserted before
            // Changed is raised.
            if (children.Contains(item))
                throw new ArgumentException("Collection already contains item.");

            item.Parent = this;
            children.Insert(index, item);
            OnChanged(CollectionChangeAction.Add, item);
        }

        internal void AddCore(Entity item)
        {
            // Inserting at Count appends the item, with the same null and duplicate checks.
            InsertCore(Count, item);
        }

        public override Entity Clone()
        {
            var clone = new MultipartEntity(Headers.Clone())
            {
                SourceData = SourceData,
                WasOriginallySigned = WasOriginallySigned
            };
            // Each child is deep-copied through its own Clone and added straight to the list, so
            // the new entity raises no Changed events.
            foreach (var child in children)
                clone.children.Add(child.Clone());

            return clone;
        }

        public override Entity Find(MediaType contentType)
        {
            // Digest and rfc822 containers return null even when their own type matches. Otherwise
            // the first match in pre-order wins.
            if (ContentType == MediaTypes.MultipartDigest || ContentType == MediaTypes.MessageRfc822)
                return null;
            if (ContentType == contentType)
                return this;

            foreach (var child in children)
            {
                Entity found = child.Find(contentType);
                if (found != null)
                    return found;
            }

            return null;
        }

        public override Entity Find(String topLevelMediaType)
        {
            // This overload has no digest or rfc822 exclusion, so it matches those containers and
            // searches inside them.
            if (ContentType.TopLevelType.Equals(topLevelMediaType, StringComparison.OrdinalIgnoreCase))
                return this;

            foreach (var child in children)
            {
                Entity found = child.Find(topLevelMediaType);
                if (found != null)
                    return found;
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
            // Add, Insert, Remove, RemoveAt and Clear all start with this signed check.
            if (IsSignedOrIsInsideSignedEntity)
                throw new InvalidOperationException(
                    "Cannot change a signed mail. See MailMessage.Sign() and MailMessage.Unsign() for more information on how the API handles signed messages.");

            AddCore(item);
        }

        public void Insert(int index, Entity item)
        {
            if (IsSignedOrIsInsideSignedEntity)
                throw new InvalidOperationException(
                    "Cannot change a signed mail. See MailMessage.Sign() and MailMessage.Unsign() for more information on how the API handles signed messages.");

            InsertCore(index, item);
        }

        public bool Remove(Entity item)
        {
            if (IsSignedOrIsInsideSignedEntity)
                throw new InvalidOperationException(
                    "Cannot change a signed mail. See MailMessage.Sign() and MailMessage.Unsign() for more information on how the API handles signed messages.");

            // An item that is not in the list returns false without raising Changed or touching
            // its Parent.
            if (children.Remove(item))
            {
                item.Parent = null;
                OnChanged(CollectionChangeAction.Remove, item);
                return true;
            }

            return false;
        }

        public void RemoveAt(int index)
        {
            if (IsSignedOrIsInsideSignedEntity)
                throw new InvalidOperationException(
                    "Cannot change a signed mail. See MailMessage.Sign() and MailMessage.Unsign() for more information on how the API handles signed messages.");

            // The item is kept before removal so the event can carry it. A bad index throws before
            // anything changes.
            var item = children[index];
            children[index].Parent = null;
            children.RemoveAt(index);
            OnChanged(CollectionChangeAction.Remove, item);
        }

        public void Clear()
        {
            if (IsSignedOrIsInsideSignedEntity)
                throw new InvalidOperationException(
                    "Cannot change a signed mail. See MailMessage.Sign() and MailMessage.Unsign() for more information on how the API handles signed messages.");

            // Each child is detached and reported while it is still in the list. The list is
            // emptied only after all Remove events have been raised.
            foreach (var child in children)
            {
                child.Parent = null;
                OnChanged(CollectionChangeAction.Remove, child);
            }

            children.Clear();
        }

        public void CopyTo(Entity[] array, int arrayIndex)
        {
            children.CopyTo(array, arrayIndex);
        }

        internal override Entity Canonicalize()
        {
            var entity = new MultipartEntity(Headers.Where(header => header.IsMimeHeader)
                .Select(header => header.Clone()).ToList());
            // Children are canonicalized recursively, so text leaves end up quoted-printable and
            // other leaves Base64.
            foreach (var child in children)
                entity.children.Add(child.Canonicalize());

            return entity;
        }
    }
}
