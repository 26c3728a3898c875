using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using Generic = System.Collections.Generic;

namespace RalsaLin.Pdf.Objects {
    /// <summary>
    ///     Represents all compound PDF objects that may contain other PDF objects. Compound 
    ///     objects are arrays, dictionaries and streams. 
    /// </summary>
    /// <remarks>
    ///     <para>
    ///         Any valid PDF object can be nested inside a compound object, including other 
    ///         compound objects.The standard for an acyclic graph applies. The standard allows 
    ///         for an indirect object to be a value of none or only one other object. Inline 
    ///         container objects can have multiple parents, since they are not required to 
    ///         be acyclic. 
    ///     </para>
    ///     <para>
    ///         The hierarchy may not violate the tree structure that is mandated by the PDF 
    ///         standard. This means that no object may be a value of more than one indirect
    ///         object. Indirect objects can only ever be a value of at most one object, being
    ///         either direct or indirect.
    ///     </para>
    /// </remarks>
    internal abstract class PdfBasicContainer : PdfBasicObject {

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private bool transparent;

        #region Read-only-related members

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfReadOnlyLevel readOnlyLevel;

        #endregion

        #region Version-related members

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal int Version { get; private set; }

        #endregion

        #region Parent-related members

        /// <summary>
        ///     Gets the parent of the current basic PDF object.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal virtual PdfBasicContainer Parent { get; private protected set; }

        #endregion

        #region Constructors

        private protected PdfBasicContainer() { }

        #endregion

        #region Abstract members

        private protected abstract Generic::IEnumerator<PdfBasicObject> GetItemEnumerator(bool readIndirectValue);

        private protected abstract PdfBasicContainer CloneCore(Func<PdfIndirectObject, PdfBasicObject> indirectObjectClone);

        #endregion


        internal sealed override bool IsValue {
            get { return false; }
        }

        internal sealed override bool IsContainer {
            get { return true; }
        }

        #region Read-only properties

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public bool IsReadOnly {
            get { return readOnlyLevel != PdfReadOnlyLevel.None; }
        }

        #endregion

        #region Indirect-related properties

        /// <summary>
        ///     Gets an indirect object that is a parent of the current basic PDF object, 
        ///     or <see langword="null"/>, if there is no such object.
        /// </summary>
        public PdfIndirectObject Indirect {
            get {
                PdfBasicContainer parent = Parent;
                return (parent != null && parent.IsIndirect) ? (PdfIndirectObject)parent : null;
            }
        }

        /// <summary>
        ///     Gets an indirect object that directly contains the current basic PDF object, 
        ///     or <see langword="null"/>, if there is no such object.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfIndirectObject IndirectParent {
            get { return (PdfIndirectObject)Parent; }
        }

        /// <summary>
        ///     Gets a value that indicates whether a parent of the current basic PDF object 
        ///     is an indirect object.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsValueOfIndirect {
            get {
                PdfBasicContainer parent = Parent;
                return parent != null && parent.IsIndirect;
            }
        }

        #endregion

        #region Root-related properties

        /// <summary>
        ///     Gets a root of the current basic PDF object, or <see langword="null"/>, 
        ///     if there is no such object.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfDictionary Root {
            get {
                // The walk goes up through parents. A dictionary counts as the root only when its
                // attached object is marked IsRoot. At the first indirect object the walk stops,
                // because that object's Parent is the document root itself, and anything other
                // than a dictionary gives null.
                for (PdfBasicContainer container = this;
                        container != null; container = container.Parent) {
                    switch (container.ObjectType) {
                        case PdfBasicObjectType.Dictionary:
                            var dictionary = (PdfDictionary)container;
                            if (dictionary.AttachedObject?.IsRoot == true) return dictionary;
                            continue;
                        case PdfBasicObjectType.IndirectObject:
                            PdfBasicContainer root = container.Parent;
                            return (root != null && root.ObjectType == PdfBasicObjectType.Dictionary) ?
                                (PdfDictionary)root : null;
                    }
                }
                return null;
            }
        }

        /// <summary>
        ///     Gets an indirect root of the current basic PDF object, or <see langword="null"/> 
        ///     if there is no such object.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfIndirectObject IndirectRoot {
            get {
                // Returns the nearest indirect object at or above this container, including the
                // container itself when it is indirect.
                for (PdfBasicContainer container = this; container != null; container = container.Parent) {
                    if (container.ObjectType == PdfBasicObjectType.IndirectObject)
                        return (PdfIndirectObject)container;
                }
                return null;
            }
        }

        #endregion

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsChanged {
            get {
                // check whether it's modified
                if (Version != 0 || (ObjectType == PdfBasicObjectType.Stream &&
                        ((PdfStream)this).Dictionary.AttachedObject?.IsStreamDataChanged == true))
                    return true;

                // check whether any direct descendant is modified
                foreach (PdfBasicContainer innerItem in GetContainerItems(false)) {
                    // An indirect child is reported only when it is new. Edits inside an existing
                    // indirect object are not counted toward this container.
                    if (innerItem.IsIndirect) {
                        // indirect, masked data is new only if they are new itself
                        if (((PdfIndirectObject)innerItem).IsNew) return true;
                    }
                    else if (innerItem.IsChanged) return true; // direct descendant is modified
                }
                return false;
            }
        }

        #region Version- and state-related methods

        /// <summary>
        ///     Increments version of the containing document that belongs to the current object.
        /// </summary>
        private protected void IncrementVersion() {
            // Unchecked, so after int.MaxValue the version wraps to int.MinValue instead of
            // throwing. IsChanged only tests for non-zero, so a wrap that lands exactly on zero
            // would read as unchanged. While the container is transparent, edits leave the version
            // untouched.
            if (!transparent) unchecked { ++Version; }
        }

        /// <summary>
        /// The struct is meant for a using block, and Dispose always sets transparent back to
        /// false. Nesting is not counted, so disposing an inner resetter ends an outer transparent
        /// scope too. While transparent, both the read-only check and the version increment are
        /// skipped.
        /// </summary>
        internal NonTransparentResetter SetTemporaryTransparent() {
            transparent = true;
            return new NonTransparentResetter(this);
        }

        internal struct NonTransparentResetter : IDisposable {

            private readonly PdfBasicContainer obj;

            public NonTransparentResetter(PdfBasicContainer obj) {
                this.obj = obj;
            }

            public void Dispose() {
                obj.transparent = false;
            }
        }

        private protected bool IsTransparent => transparent;

        internal void ResetVersion() {
            Version = 0;
        }

        /// <summary>
        ///     Verifies that the current object can be modified. This method does not
        ///     check recursively the parents of the current object.
        /// </summary>
        /// <exception cref="InvalidOperationException">
        ///     Current object is in read-only mode.
        /// </exception>
        private protected void VerifyIsReadOnly() {
            // The parents are not checked. A Shallow container under a Deep-read-only parent can
            // still be modified here unless Deep was pushed down to it.
            if (!transparent && readOnlyLevel != PdfReadOnlyLevel.None)
                throw new InvalidOperationException("The current basic PDF object is in read-only state and it cannot " +
                    "be modified.");
        }

        #endregion

        #region Attach- and detach-related methods

        /// <summary>
        ///     Verifies whether the specified object can be attached to the current basic object. 
        /// </summary>
        /// <param name="item">
        ///     A <see cref="PdfBasicObject"/> instance to verify.
        /// </param>
        /// <exception cref="ArgumentNullException">
        ///     Argument <paramref name="item"/> is <see langword="null"/>. For representation of <b>null</b> 
        ///     value in PDF document, use <see cref="PdfObject.Null"/> instead.
        /// </exception>
        /// <exception cref="ArgumentException">
        ///     Argument <paramref name="item"/> is a container that is already the value of another 
        ///     container (direct or indirect), or an indirect that is already the value of another 
        ///     indirect object.
        /// </exception>
        private protected virtual void VerifyAttachItem(PdfBasicObject item) {
            if (item == null)
                throw new ArgumentNullException(nameof(item),
                    "PdfObject cannot be null. Use PdfObject.Null value instead.");

            // Guards only against direct self-containment. Deeper cycles among direct containers
            // are prevented because a direct container can have only one parent.
            if (item == this)
                throw new ArgumentException("PdfObject cannot contain itself.", nameof(item));

            if (item.IsContainer) {
                PdfBasicContainer containerToAttach = (PdfBasicContainer)item;

                // create own version of 'Root' property to avoid double verification on indirect object
                if (item.IsDirect && (containerToAttach).Parent != null)
                    throw new ArgumentException("PdfObject is already contained in some other " +
                        "PdfObject.", nameof(item));

                // This is more than a check. Top-level indirect descendants that have no parent
                // yet are given this document's root as their Parent. So a successful verification
                // already links them to the document before the item itself is attached.
                VerifyOrSetTopmostIndirectDescendantsParent(containerToAttach);
            }
        }

        /// <summary>
        ///     Verifies whether the specified container can be attached to the current 
        ///     container. 
        /// </summary>
        /// <param name="item">
        ///     A <see cref="PdfBasicContainer"/> instance to verify.
        /// </param>
        /// <exception cref="ArgumentNullException">
        ///     Argument <paramref name="item"/> is <see langword="null"/>. For representation of <b>null</b> 
        ///     value in PDF document, use <see cref="PdfObject.Null"/> instead.
        /// </exception>
        /// <exception cref="ArgumentException">
        ///     Argument <paramref name="item"/> is a container that is needs to be direct but is already 
        ///     the value of another container (direct or indirect), or an indirect that is already 
        ///     the value of another indirect object.
        /// </exception>
        internal void VerifyOrSetTopmostIndirectDescendantsParent(PdfBasicContainer item) {
            // When this container is not yet under a root, nothing is checked or set. Indirect
            // descendants of an item attached to a detached tree are therefore not bound to any
            // document at that point.
            PdfDictionary root = Root;
            if (root != null) foreach (PdfBasicContainer indirectDescendant in 
                        item.GetTopmostIndirectSelfOrDescendants()) {

                // Parent is used on an indirect object to record the root dictionary of its
                // document. Mixing indirect objects from two documents throws here, and in that
                // case indirect objects visited earlier in the loop may already have been
                // assigned.
                if (indirectDescendant.Parent == null)
                    indirectDescendant.Parent = root;
                else if (indirectDescendant.Parent != root)
                    throw new ArgumentException("Basic PDF object contains descendant indirect object that is " +
                        "contained in another PDF document.", nameof(item));
            }
        }

        /// <summary>
        ///     Attaches the specified basic PDF object to the current one, i.e. current object
        ///     becomes a parent of the attached one.
        /// </summary>
        /// <param name="item">
        ///     A <see cref="PdfBasicObject"/> instance to attach.
        /// </param>
        /// <remarks>
        ///     <note>
        ///         This method does not verify <paramref name="item"/> to be valid.
        ///     </note>
        /// </remarks>
        private protected void AttachItem(PdfBasicObject item) {
            if (item.IsContainer && item.IsDirect) AttachItem((PdfBasicContainer)item);
        }

        private void AttachItem(PdfBasicContainer item) {
            item.Parent = this;
        }

        private protected void DetachItem(PdfBasicObject item) {
            if (item.IsContainer && item.IsDirect) DetachItem((PdfBasicContainer)item);
        }

        private void DetachItem(PdfBasicContainer item) {
            item.Parent = null;
        }

        #endregion

        #region Read-only setting and getting methods

        internal void SetReadOnly(PdfReadOnlyLevel level) {
            // The levels move one way. None only clears Shallow, Shallow never downgrades Deep,
            // and Deep can never be removed. Deep spreads to every container item, including
            // indirect values. The recursion stops at items that are already Deep, which also ends
            // cycles.
            switch (level) {
                case PdfReadOnlyLevel.None:
                    if (readOnlyLevel == PdfReadOnlyLevel.Shallow) readOnlyLevel = level;
                    break;
                case PdfReadOnlyLevel.Shallow:
                    if (readOnlyLevel != PdfReadOnlyLevel.Deep) readOnlyLevel = level;
                    break;
                case PdfReadOnlyLevel.Deep:
                    if (readOnlyLevel != PdfReadOnlyLevel.Deep) {
                        readOnlyLevel = level;
                        foreach (PdfBasicContainer item in GetContainerItems(true))
                            item.SetReadOnly(level);
                    }
                    break;
            }
        }

        internal void SetDeepReadOnly() {
            SetReadOnly(PdfReadOnlyLevel.Deep);
        }

        internal void SetShallowReadOnlyDirect() {
            SetReadOnly(PdfReadOnlyLevel.Shallow);
        }

        /// <summary>
        /// Only the container itself and its direct descendants change, walking down through direct
        /// children. Indirect children and everything below them keep their own level.
        /// </summary>
        internal void SetShallowReadOnly() {
            foreach (var item in GetSelfAndDirectDescendantContainerItems())
                item.SetReadOnly(PdfReadOnlyLevel.Shallow);
        }

        internal void SetNoneReadOnly() {
            foreach (var item in GetSelfAndDirectDescendantContainerItems()) 
                item.SetReadOnly(PdfReadOnlyLevel.None);
        }

        internal void SetNoneReadOnlyAndValidate() {
            foreach (var item in GetSelfAndDirectDescendantContainerItems()) 
                item.SetReadOnly(PdfReadOnlyLevel.None);
        }

        internal void ResetSelfAndDirectDescendantContainerItemsVersion() {
            foreach (var item in GetSelfAndDirectDescendantContainerItems()) item.ResetVersion();
        }

        #endregion

        #region Temporary-setting methods

        /// <summary>
        ///     Returns all direct descendant container items as an enumerable object,
        ///     possibly evaluating indirect containers, this instance refers to.
        /// </summary>
        /// <param name="readIndirectValue">
        ///     Specifies whether indirect containers are evaluated.
        /// </param>
        private protected Generic::IEnumerable<PdfBasicContainer> GetContainerItems(bool readIndirectValue) {
            using (var enumerator = GetItemEnumerator(readIndirectValue)) {
                while (enumerator.MoveNext()) {
                    var item = enumerator.Current;
                    if (item.IsContainer) yield return (PdfBasicContainer)item;
                }
            }
        }

        /// <summary>
        ///     Returns the current instance and all its direct descendant container items, 
        ///     recursively, as an enumerable object.
        /// </summary>
        private Generic::IEnumerable<PdfBasicContainer> GetSelfAndDirectDescendantContainerItems() {
            // Recursion goes down only through direct items. Indirect containers are skipped
            // together with their subtrees, so a shared indirect object is never visited through
            // this path.
            yield return this;
            using (var enumerator = GetContainerItems(false).GetEnumerator())
                while (enumerator.MoveNext()) {
                    PdfBasicContainer item = enumerator.Current;
                    if(item.IsDirect) using (var innerEnumerator = 
                            item.GetSelfAndDirectDescendantContainerItems().GetEnumerator()) {

                        while (innerEnumerator.MoveNext()) yield return innerEnumerator.Current;
                    }
                }
        }

        internal bool ContainsDirectStringDescendant() {
            using (var iterator = GetItemEnumerator(false)) while (iterator.MoveNext()) {
                PdfBasicObject configuredItem = iterator.Current;
                if (configuredItem.IsDirect) {
                    // verify if configured item is a descendant
                    if (configuredItem.IsContainer) {
                        if (((PdfBasicContainer)configuredItem).ContainsDirectStringDescendant()) return true;
                    }
                    else if (configuredItem.ObjectType == PdfBasicObjectType.String) return true;
                }
            }
            return false;
        }

        internal PdfMarkedObjectCollection GetDescendantIndirectObjects(bool readIndirectValue) {
            PdfMarkedObjectCollection result = new PdfMarkedObjectCollection {
                queue = new Generic::Queue<PdfBasicContainer>()
            };
            GetDescendantIndirectObjects(result, readIndirectValue);
            return result;
        }

        internal void GetDescendantIndirectObjects(PdfMarkedObjectCollection indirectObjectSet,
                bool readIndirectValue) {

            // enqueue itself unless it is indirect and already added
            if (IsDirect || indirectObjectSet.Add((PdfIndirectObject)this)) indirectObjectSet.queue.Enqueue(this);

            EnumerateDescendantIndirectObjectsBreadthFirst(indirectObjectSet, readIndirectValue,
                indirectObjectSet.queue);
        }

        private static void EnumerateDescendantIndirectObjectsBreadthFirst(PdfMarkedObjectCollection indirectObjectSet,
                bool readIndirectValue, Generic::Queue<PdfBasicContainer> queue) {

            // Breadth-first walk that shares one queue and one marked set, so a shared indirect
            // object is queued only the first time Add returns true. This also ends the walk on
            // cyclic references through indirect objects. Direct containers are always queued,
            // because they can only be reached through their single parent.
            while (queue.Count > 0) 
            foreach (PdfBasicContainer item in queue.Dequeue().
                    GetContainerItems(readIndirectValue)) {

                if (item.IsDirect || indirectObjectSet.Add((PdfIndirectObject)item)) queue.Enqueue(item);
            }
        }

        internal Generic::IEnumerable<PdfBasicContainer> GetDescendantContainerItems(PdfMarkedObjectCollection indirectObjectSet,
                bool readIndirectValue) {

            // Depth-first, with the container yielded before its own descendants. The shared
            // marked set makes each indirect object appear at most once across the whole walk.
            foreach (PdfBasicContainer item in GetContainerItems(readIndirectValue))
                if (item.IsDirect || indirectObjectSet.Add((PdfIndirectObject)item)) {
                    yield return item;
                    foreach (PdfBasicContainer innerItem in item.GetDescendantContainerItems(
                            indirectObjectSet, readIndirectValue)) {

                        yield return innerItem;
                    }
                }
        }

        /// <summary>
        /// The search stops at each indirect object and does not go below it. Only the outermost
        /// indirect objects reached through direct paths are returned.
        /// </summary>
        private protected Generic::IEnumerable<PdfBasicContainer> GetTopmostIndirectSelfOrDescendants() {
            if (IsIndirect) {
                yield return this;
                yield break;
            }
            foreach (var item in GetContainerItems(false)) {
                foreach (var innerItem in item.GetTopmostIndirectSelfOrDescendants())
                    yield return innerItem;
            }
        }

        #endregion

        #region Clone-related methods

        /// <summary>
        ///     Returns a container that can be set in the current container, possibly 
        ///     cloning this one when it cannot be set in the current container without
        ///     changing it.
        /// </summary>
        internal PdfBasicContainer AsSettable(bool shallowClone = false) {
            // Indirect objects and containers without a parent can be set as they are.
            if (IsIndirect) return this;

            PdfBasicContainer parentContainer = Parent;
            if (parentContainer == null) return this;

            // A container whose parent is indirect is its value, so the indirect wrapper is
            // returned to be referenced instead.
            if (parentContainer.IsIndirect) return parentContainer;

            // A direct container that already has a parent cannot get a second one. It is cloned
            // when the owner is read-only or a shallow clone is asked for, with indirect
            // references shared. Otherwise it is moved into an indirect object so that both places
            // can refer to it.
            return (parentContainer.IsReadOnly | shallowClone) ? 
                    Clone(true) : ((PdfBasicCollection)parentContainer).MakeIndirect(this);
        }

        private protected static Func<PdfIndirectObject, PdfBasicObject> CreateDefaultIndirectObjectCloner() {
            Dictionary<PdfIndirectObject, PdfBasicObject> clonedIndirectObjects =
                    new Dictionary<PdfIndirectObject, PdfBasicObject>();
            Func<PdfIndirectObject, PdfBasicObject> indirectObjectCloner = null;
            // The clone is registered in the dictionary before CloneValue runs. An indirect object
            // that refers back to itself, directly or through others, then gets the same pending
            // clone instead of recursing forever. The delegate captures its own variable so that
            // nested references reuse the same dictionary.
            indirectObjectCloner = delegate (PdfIndirectObject indirectObject) {
                PdfBasicObject clonedIndirectObject;
                if (!clonedIndirectObjects.TryGetValue(indirectObject, out clonedIndirectObject)) {
                    clonedIndirectObject = new PdfIndirectObject();
                    clonedIndirectObjects.Add(indirectObject, clonedIndirectObject);
                    ((PdfIndirectObject)clonedIndirectObject).CloneValue(indirectObject,
                        indirectObjectCloner);
                }
                return clonedIndirectObject;
            };
            return indirectObjectCloner;
        }

        /// <summary>
        ///     Returns the clone of the current PdfBasicContainer object using the specified
        ///     cloning method for indirect objects that are direct descendants, recursively.
        /// </summary>
        /// <param name="indirectObjectClone">
        ///     A cloning method for indirect descendants. It should return the given 
        ///     object when cloning is not wanted. <see langword="null"/> is treated
        ///     as an analog for this.
        /// </param>
        /// <returns>
        ///     A newly created <see cref="PdfBasicContainer"/> instance that is exact clone of 
        ///     the current object using the cloning method for indirect objects that are direct 
        ///     descendants, recursively.
        /// </returns>
        public PdfBasicContainer Clone(Func<PdfIndirectObject, PdfBasicObject> indirectObjectClone) {
            return CloneCore(indirectObjectClone);
        }


        /// <summary>
        ///     Returns the clone of the current PdfBasicContainer object, possibly using shallow 
        ///     method for cloning indirect objects that are direct descendants, recursively.
        /// </summary>
        /// <param name="shallowIndirect">
        ///     Specifies whether indirect objects are cloned or treated as another object of the
        ///     same type for cloning, which is in turn equivalent to that they are set as-is.
        /// </param>
        /// <returns>
        ///     A newly created <see cref="PdfBasicContainer"/> instance that is exact clone of 
        ///     the current object, using the shallow or exact representation for direct object 
        ///     references, recursively.
        /// </returns>
        public PdfBasicContainer Clone(bool shallowIndirect) {
            // With shallowIndirect, indirect descendants are returned as they are, so the clone
            // shares them with the source. Without it, every indirect object is deep-cloned
            // exactly once per call, through one shared cloner.
            return Clone(shallowIndirect ? new Func<PdfIndirectObject, PdfBasicObject>(indirect => indirect) :
                CreateDefaultIndirectObjectCloner());
        }

        /// <summary>
        ///     Returns the clone of the specified PdfBasicContainer object, using the specified
        ///     cloning method for indirect objects that are direct descendants, recursively.
        /// </summary>
        /// <param name="item">
        ///     A <see cref="PdfBasicObject"/> instance to clone.
        /// </param>
        /// <param name="indirectObjectClone">
        ///     A cloning method for indirect descendants. It should return the given 
        ///     object when cloning is not wanted. <see langword="null"/> is treated
        ///     as an analog for this.
        /// </param>
        /// <returns>
        ///     A newly created <see cref="PdfBasicObject"/> instance that is exact clone of 
        ///     the specified object, using the given cloning method for indirect objects 
        ///     that are direct descendants, recursively.
        /// </returns>
        private protected PdfBasicObject CloneItem(PdfBasicObject item, 
                Func<PdfIndirectObject, PdfBasicObject> indirectObjectClone) {

            PdfBasicObject result = item;
            if (item.IsContainer) {
                if (item.IsDirect) {
                    result = ((PdfBasicContainer)item).Clone(indirectObjectClone);
                }
                else {
                    // indirect object may have its safety reasons so
                    // it is separated from its' value that has to be cloned
                    result = indirectObjectClone != null ? 
                        indirectObjectClone((PdfIndirectObject)item) : item;
                    // Verified without being attached. For a reused indirect object this checks
                    // that it belongs to the same document as this container, or binds it to that
                    // document's root when it has no parent yet.
                    VerifyAttachItem(result);
                }
            }
            return result;
        }

        #endregion

        /// <summary>
        /// Identity equality. Two containers with equal content are still different nodes, which
        /// keeps parent and marked-set tracking tied to the instance.
        /// </summary>
        public sealed override bool Equals(object obj) {
            return ReferenceEquals(this, obj);
        }

        public sealed override int GetHashCode() {
            return base.GetHashCode();
        }
    }
}
