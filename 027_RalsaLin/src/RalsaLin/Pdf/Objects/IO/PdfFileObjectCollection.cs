/*
 * Maps indirect object identifiers of one file section to PdfIndirectObject instances. On first
 * access it creates a placeholder when the section's cross-reference lists the object as in use,
 * or for any identifier when no cross-reference is available. Each stored object gets a
 * PdfFileObjectIdentifier, attached by Add and cleared by Remove or Clear, and SetTableEntry and
 * SetStreamEntry record through it where the object is written. ReadAll reads every unread value,
 * and UpdateNew re-resolves new identifiers against the section.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;

namespace RalsaLin.Pdf.Objects.IO
{
    /// <summary>
    /// Represents a collection of file objects, i.e. objects referenced with reference objects.
    /// </summary>
    [DebuggerDisplay("Count = {Count}")]
    internal sealed class PdfFileObjectCollection : IEnumerable<PdfIndirectObject>
    {
        #region Fields

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IDictionary<PdfIndirectObjectIdentifier, PdfIndirectObject> dictionary = new Dictionary<PdfIndirectObjectIdentifier, PdfIndirectObject>();

        private IList<PdfIndirectObject> temporaryNotReadObjects;

        #endregion

        #region Constructors

        internal PdfFileObjectCollection(PdfFileSection fileSection, PdfDictionary root, bool allRead)
        {
            FileSection = fileSection;
            Root = root;
            AllRead = allRead;
        }

        internal PdfFileObjectCollection(PdfFileSection fileSection) => FileSection = fileSection;

        #endregion

        #region Properties

        public PdfFileSection FileSection { get; private set; }

        public PdfDictionary Root { get; private set; }

        [System.Reflection.Obfuscation]
        public int Count => dictionary.Count;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool AllRead { get; private set; }

        internal PdfIndirectObject this[PdfIndirectObjectIdentifier id]
        {
            get
            {
                PdfIndirectObject item;
                // An unknown but listed id gets an unread placeholder. While ReadAll runs, each
                // such placeholder is also queued for reading.
                if (!dictionary.TryGetValue(id, out item))
                {
                    PdfFileObjectIdentifier fileObjectId = GetFileObjectId(id);
                    if (fileObjectId != null) Add(item = new PdfIndirectObject(), fileObjectId);
                    else return null;

                    temporaryNotReadObjects?.Add(item);
                }
                return item;
            }
        }

        #endregion

        #region Methods

        internal void SetFileSection(PdfFileSection value) => FileSection = value;

        internal void SetRoot(PdfDictionary value)
        {
            Root = value;

            foreach (PdfIndirectObject itemObject in this) Root.VerifyOrSetTopmostIndirectDescendantsParent(itemObject);
        }

        private PdfFileObjectIdentifier GetFileObjectId(PdfIndirectObjectIdentifier id)
        {
            if (FileSection.IsCrossReferenceAvailable)
            {
                PdfFileObjectIdentifier fileObjectId = FileSection.GetFileObjectId(id.ObjectNumber);
                // A missing entry and a free entry both give null, because null != Free holds and
                // returns the null identifier unchanged.
                return fileObjectId?.EntryType != PdfCrossReferenceEntryType.Free ? fileObjectId : null;
            }
            return new PdfFileObjectIdentifier(id);
        }

        /// <summary>
        /// The object is not added to the dictionary, and Root must already be set.
        /// </summary>
        internal PdfIndirectObject Create(PdfBasicObject value)
        {
            PdfIndirectObject created = PdfIndirectObject.Create(value);
            Root.VerifyOrSetTopmostIndirectDescendantsParent(created);
            return created;
        }

        internal void Add(PdfIndirectObject obj, int objectNumber)
            => Add(obj, new PdfFileObjectIdentifier(new PdfIndirectObjectIdentifier(objectNumber, 0)));

        /// <summary>
        /// Dictionary.Add throws on a duplicate id. The parent check runs only once Root is set,
        /// and SetRoot repeats it for objects added before.
        /// </summary>
        internal void Add(PdfIndirectObject obj, PdfFileObjectIdentifier id)
        {
            dictionary.Add(id.Id, obj);
            Attach(obj, id);
            Root?.VerifyOrSetTopmostIndirectDescendantsParent(obj);
        }

        internal PdfFileObjectEntry SetTableEntry(PdfIndirectObject obj, long byteOffset)
        {
            obj.ResetCollectionId();
            return obj.FileObjectId.SetTableEntry(FileSection, byteOffset);
        }

        internal PdfFileObjectEntry SetStreamEntry(PdfIndirectObject obj, int objectStreamObjectNumber, int objectIndex)
        {
            obj.ResetCollectionId();
            return obj.FileObjectId.SetStreamEntry(FileSection, objectStreamObjectNumber, objectIndex);
        }

        /// <summary>
        /// Meant for a using block: disposing the result calls ResetEntry on the same identifier.
        /// </summary>
        internal EntryResetter SetTemporaryTableEntry(PdfIndirectObject obj, long byteOffset)
        {
            SetTableEntry(obj, byteOffset);
            return new EntryResetter(obj.FileObjectId);
        }

        /// <summary>
        /// The removed object's identifier becomes a free entry and is reused for the added object,
        /// in that object's own RootFileObjects collection.
        /// </summary>
        internal void MoveFreeId(PdfIndirectObject removedObject, PdfIndirectObject addedObject)
        {
            PdfFileObjectIdentifier id = removedObject.FileObjectId;
            Remove(removedObject);
            id.ResetFreeEntry();
            addedObject.RootFileObjects.Add(addedObject, id);
        }

        internal bool Remove(PdfIndirectObject obj)
        {
            // New objects stay in place and give false.
            if (!obj.IsNew)
            {
                dictionary.Remove(obj.Id);
                Detach(obj);
                return true;
            }
            return false;
        }

        /// <summary>
        /// Runs lazily: nothing is removed until the result is enumerated. Each id is read before
        /// its object is detached.
        /// </summary>
        internal IEnumerable<PdfIndirectObjectIdentifier> Remove(IEnumerable<PdfIndirectObject> removedObjects)
        {
            foreach (PdfIndirectObject obj in removedObjects)
            {
                PdfIndirectObjectIdentifier id = obj.Id;
                Remove(obj);
                yield return id;
            }
        }

        internal void Clear()
        {
            foreach (PdfIndirectObject itemObject in this) Detach(itemObject);
            dictionary.Clear();
        }

        /// <summary>
        /// Values are returned as they are, and indirect objects are looked up by id here.
        /// Collections are cloned with each indirect item mapped the same way, and reset first
        /// clears their versions.
        /// </summary>
        internal PdfBasicObject Clone(PdfBasicObject value, bool reset = false)
        {
            if (value.IsValue) return value;
            if (value.IsIndirect) return this[((PdfIndirectObject)value).Id];
            
            var collection = (PdfBasicCollection)value;
            if (reset) collection.ResetSelfAndDirectDescendantContainerItemsVersion();
            return collection.Clone(itemObject => this[itemObject.Id]);
        }

        internal int UpdateNew()
        {
            int removedTrash = 0;
            // ToArray takes a snapshot because Remove changes the dictionary inside the loop.
            // Returns how many new objects were dropped because the section lists them as free or
            // not at all.
            foreach (PdfIndirectObject obj in this.ToArray())
            {
                if (obj.FileObjectId.IsNew)
                {
                    PdfFileObjectIdentifier updated = GetFileObjectId(obj.Id);
                    if (updated == null)
                    {
                        Remove(obj);
                        removedTrash++;
                    }
                    else obj.FileObjectId.UpdateEntry(updated);
                }
            }
            return removedTrash;
        }

        internal void ReadAll()
        {
            if (AllRead) return;

            temporaryNotReadObjects = new List<PdfIndirectObject>();
            foreach (PdfIndirectObject itemObject in this)
            {
                if (!itemObject.IsRead) temporaryNotReadObjects.Add(itemObject);
            }

            int i = 0;
            // Reads in waves. Each pass reads the objects queued so far, and the indexer appends
            // any objects it creates during those reads for the next pass. For example, 3 unread
            // objects referencing 2 unknown ones give passes over indices 0..2, then 3..4, and the
            // loop ends when a pass adds nothing.
            for (int outerBound = temporaryNotReadObjects.Count; outerBound - i > 0; i = outerBound, outerBound = temporaryNotReadObjects.Count)
            {
                for (int j = i; j < outerBound; j++) temporaryNotReadObjects[j].ReadValue();
            }

            // With the queue cleared, the indexer stops appending once ReadAll is done.
            temporaryNotReadObjects = null;

            AllRead = true;
        }

        private static void Attach(PdfIndirectObject obj, PdfFileObjectIdentifier value) => obj.SetFileObjectId(value);

        private static void Detach(PdfIndirectObject obj) => obj.SetFileObjectId(null);

        internal struct EntryResetter : IDisposable
        {
            private readonly PdfFileObjectIdentifier fileObjectId;

            public EntryResetter(PdfFileObjectIdentifier fileObjectId)
            {
                this.fileObjectId = fileObjectId;
            }

            public void Dispose() => fileObjectId.ResetEntry();
        }

        #region IEnumerable<...>

        public IEnumerator<PdfIndirectObject> GetEnumerator() => dictionary.Values.GetEnumerator();

        IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();

        #endregion
        #endregion
    }
}
