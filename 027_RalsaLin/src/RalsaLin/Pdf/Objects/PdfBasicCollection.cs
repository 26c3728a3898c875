/*
 * Abstract base for PDF array and dictionary containers, exposing the non-generic ICollection
 * surface by forwarding to abstract Core members that subclasses implement. Each collection can
 * hold one attached object, created lazily by a factory looked up by type in a process-wide
 * registry. That registry is replaced copy-on-write whenever a factory registers. Removal helpers
 * walk descendant containers, and each collection touched is made temporarily transparent while
 * its items are removed.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.IO;
using System.Linq;
using System.Runtime.CompilerServices;
using System.Threading;
using RalsaLin.Pdf.IO;

namespace RalsaLin.Pdf.Objects
{
    internal abstract class PdfBasicCollection : PdfBasicContainer, ICollection
    {
        /// <summary>
        /// Never mutated in place: registration swaps in a fresh dictionary, so a lookup always
        /// sees a complete map.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static IDictionary<Type, PdfAttachedObjectFactory> attachedObjectFactory =
            new Dictionary<Type, PdfAttachedObjectFactory>();

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private IPdfAttachedObject attachedObject;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private object syncRoot;

        /// <summary>
        /// Copies the current map, adds or overwrites the entry for the factory's type, then
        /// publishes the copy. Registering a second factory for the same type replaces the first.
        /// </summary>
        internal static void RegisterAttachedObjectFactory(PdfAttachedObjectFactory factory) =>
            Interlocked.Exchange(
                ref attachedObjectFactory,
                new Dictionary<Type, PdfAttachedObjectFactory>(attachedObjectFactory)
                    {
                        [factory.AttachedObjectType] = factory,
                    });

        private protected PdfBasicCollection()
        {
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public int Count => CountCore;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        bool ICollection.IsSynchronized => false;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        object ICollection.SyncRoot
        {
            get
            {
                // Lazy creation: CompareExchange stores a new object only if none is set yet, so
                // every caller receives the same instance.
                if (syncRoot == null)
                {
                    Interlocked.CompareExchange(ref syncRoot, new object(), null);
                }

                return syncRoot;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected abstract int CountCore { get; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal IPdfAttachedObject AttachedObject
        {
            get => attachedObject;
            [param: DisallowNull]
            set => attachedObject = value;
        }

        /// <summary>
        /// Creates at most one attached object per collection and caches it. A later call with a
        /// different T still returns that cached object, and the cast throws InvalidCastException
        /// if its type does not match.
        /// </summary>
        internal T GetOrCreateAttachedObject<T>()
            where T : IPdfAttachedObject
        {
            if (attachedObject == null)
            {
                Type type = typeof(T);
                if (!attachedObjectFactory.TryGetValue(type, out PdfAttachedObjectFactory factory))
                {
                    // Runs T's static constructor so it can register a factory before the second
                    // lookup. If none is registered afterwards, the indexer throws
                    // KeyNotFoundException.
                    RuntimeHelpers.RunClassConstructor(type.TypeHandle);
                    factory = attachedObjectFactory[type];
                }

                attachedObject = factory.Create(this);
            }

            return (T)attachedObject;
        }

        private protected abstract void CopyToCore(Array array, int index);

        private protected abstract IEnumerator GetEnumeratorCore();

        internal abstract PdfIndirectObject MakeIndirect(PdfBasicContainer containedContainer);

        private protected abstract int RemoveAll(Predicate<PdfBasicObject> match);

        internal abstract int ReplaceAllDirect(Func<PdfBasicObject, PdfBasicObject> replacer, bool reset = false);

        /// <summary>
        /// Descendants are processed before this collection, and the removal counts are summed. For
        /// example, 2 items removed from a nested dictionary plus 1 here returns 3.
        /// </summary>
        internal int RemoveAllTransparent(Predicate<PdfBasicObject> match)
        {
            int count = 0;
            using (var markedObjectCollection = new PdfMarkedObjectCollection())
            {
                foreach (PdfBasicContainer descendant in GetDescendantContainerItems(
                    markedObjectCollection,
                    readIndirectValue: false))
                {
                    // Only arrays and dictionaries are collections; any other container type is
                    // skipped.
                    if (descendant.ObjectType is PdfBasicObjectType.Array or
                        PdfBasicObjectType.Dictionary)
                    {
                        var collection = (PdfBasicCollection)descendant;
                        using (collection.SetTemporaryTransparent())
                        {
                            count += collection.RemoveAll(match);
                        }
                    }
                }
            }

            using (SetTemporaryTransparent())
            {
                count += RemoveAll(match);
            }

            return count;
        }

        internal bool HasIndirectDescendants() => GetTopmostIndirectSelfOrDescendants().Any();

        /// <summary>
        /// Looks only at immediate children, unlike HasIndirectDescendants, and stops at the first
        /// indirect one.
        /// </summary>
        internal bool HasIndirectChild()
        {
            foreach (PdfBasicContainer child in GetContainerItems(readIndirectValue: false))
            {
                if (child.IsIndirect)
                {
                    return true;
                }
            }

            return false;
        }

        internal PdfBasicContainer GetFirstOrDefaultIndirectDescendant() =>
            GetTopmostIndirectSelfOrDescendants().FirstOrDefault();

        void ICollection.CopyTo(Array array, int arrayIndex) => CopyToCore(array, arrayIndex);

        IEnumerator IEnumerable.GetEnumerator() => GetEnumeratorCore();
    }
}
