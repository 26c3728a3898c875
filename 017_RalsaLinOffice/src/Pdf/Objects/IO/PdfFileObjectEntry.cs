/*
 * Holds one cross-reference row as an object number paired with its PdfCrossReferenceEntry, with
 * value equality and an ordering by object number. GetFreeListAndOthers turns a set of removed
 * objects into the chain of free entries for a cross-reference section. It links object 0 to the
 * first removed object, each removed object to the next one, and the last one to an earlier free
 * object number, so the entries it yields form a single free list.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Security.Cryptography;

namespace RalsaLin.Office.Pdf.Objects.IO
{
    internal struct PdfFileObjectEntry
    {
        /// <summary>
        /// Shared comparer that sorts entries by ascending object number only, so entries with the
        /// same number compare equal whatever their cross-reference data.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly IComparer<PdfFileObjectEntry> Comparer = new ObjectNumberComparer();

        private sealed class ObjectNumberComparer : IComparer<PdfFileObjectEntry>
        {
            public int Compare(PdfFileObjectEntry x, PdfFileObjectEntry y)
            {
                return x.ObjectNumber - y.ObjectNumber;
            }
        }

        public int ObjectNumber
        {
            get;
        }

        public PdfCrossReferenceEntry CrossReferenceEntry
        {
            get;
        }

        internal PdfFileObjectEntry(int objectNumber, PdfCrossReferenceEntry crossReferenceEntry)
        {
            ObjectNumber = objectNumber;
            CrossReferenceEntry = crossReferenceEntry;
        }

        /// <summary>
        /// Yields the free-list chain lazily, so nothing runs until the result is enumerated. An
        /// empty removedObjectIds yields nothing, not even object 0. Each removed object's entry
        /// carries its generation plus one, so a reused number gets a new generation. Example:
        /// removed (5,0) and (8,2) with previousFreeObjectNumber 0 yield 0 → next 5 gen 65535, then
        /// 5 → next 8 gen 1, then 8 → next 0 gen 3.
        /// </summary>
        internal static IEnumerable<PdfFileObjectEntry> GetFreeListAndOthers(IEnumerable<PdfIndirectObjectIdentifier> removedObjectIds, int previousFreeObjectNumber)
        {
            var freeObjectId = new PdfIndirectObjectIdentifier(0, 65535);
            bool hasRemovedObjects = false;
            foreach (var removedObjectId in removedObjectIds)
            {
                hasRemovedObjects = true;
                yield return new PdfFileObjectEntry(freeObjectId.ObjectNumber, new PdfCrossReferenceEntry(PdfCrossReferenceEntryType.Free, removedObjectId.ObjectNumber, freeObjectId.GenerationNumber));
                // This object's own entry is emitted on the next pass or after the loop, once the
                // following free object number is known.
                freeObjectId = new PdfIndirectObjectIdentifier(removedObjectId.ObjectNumber, removedObjectId.GenerationNumber + 1);
            }
            if (hasRemovedObjects)
            {
                yield return new PdfFileObjectEntry(freeObjectId.ObjectNumber, new PdfCrossReferenceEntry(PdfCrossReferenceEntryType.Free, previousFreeObjectNumber, freeObjectId.GenerationNumber));
            }
        }

        public bool Equals(PdfFileObjectEntry other)
        {
            return ObjectNumber == other.ObjectNumber
                && CrossReferenceEntry == other.CrossReferenceEntry;
        }

        public override bool Equals(object obj)
        {
            if (!(obj is PdfFileObjectEntry))
            {
                return false;
            }
            else
            {
                return Equals((PdfFileObjectEntry) obj);
            }
        }

        public override int GetHashCode()
        {
            return HashCode.Combine(ObjectNumber, CrossReferenceEntry.GetHashCode());
        }

        public override string ToString()
        {
            return RalsaLin.Office.Messages.Format("{0} {1}", ObjectNumber, CrossReferenceEntry);
        }

        public static bool operator ==(PdfFileObjectEntry first, PdfFileObjectEntry second)
        {
            return first.Equals(second);
        }

        public static bool operator !=(PdfFileObjectEntry first, PdfFileObjectEntry second)
        {
            return !(first == second);
        }
    }
}
