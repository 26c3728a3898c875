/*
 * Holds one cross-reference section as an array of subsections in ascending object-number order.
 * It is built either from parsed subsections or from file object entries that are being written.
 * Parsed subsections go through a SortedDictionary keyed by ObjectNumberRange, where overlapping
 * ranges compare equal, so a lookup finds any conflict; the conflict is then rejected or trimmed
 * to its non-overlapping parts. Written entries are sorted and cut into runs of consecutive object
 * numbers. TryGetEntry depends on this order, and CalculateFieldSizes walks every subsection.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Reflection;
using RalsaLin.Collections;

namespace RalsaLin.Pdf.Objects.IO
{
    [DebuggerDisplay("Count = {Count}")]
    [DebuggerTypeProxy(typeof(EnumerableDebugView<PdfCrossReferenceSubsection>))]
    internal sealed class PdfCrossReferenceSection : IEnumerable<PdfCrossReferenceSubsection>
    {
        #region Fields

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfCrossReferenceSubsection[] subsections;

        #endregion

        #region Constructors

        /// <summary>
        /// Sort reorders and, where overlap is allowed, trims the caller's list in place before it
        /// is copied, so the list passed in is changed. entryLength positions trimmed tail pieces.
        /// </summary>
        internal PdfCrossReferenceSection(
            List<PdfCrossReferenceSubsection> subsections,
            bool allowOverlap,
            int entryLength)
        {
            Sort(subsections, allowOverlap, entryLength);
            this.subsections = subsections.ToArray();
        }

        /// <summary>
        /// Sorts the caller's list in place, then starts a new subsection wherever an object number
        /// is not exactly one more than the one before. Object numbers 1, 2, 3, 7, 8 give the
        /// subsections (1, 3 entries) and (7, 2 entries). An empty list gives one empty subsection
        /// starting at 0, so this path never leaves the array empty.
        /// </summary>
        internal PdfCrossReferenceSection(List<PdfFileObjectEntry> fileObjectEntries)
        {
            var subsections = new List<PdfCrossReferenceSubsection>();
            if (fileObjectEntries.Count > 0)
            {
                fileObjectEntries.Sort(PdfFileObjectEntry.Comparer);

                int begin = 0;
                int subsectionCount = 1;
                int currentObjectNr;
                int nextIndex = 1;

                int prevObjectNr = fileObjectEntries[0].ObjectNumber;
                while (nextIndex < fileObjectEntries.Count)
                {
                    currentObjectNr = fileObjectEntries[nextIndex].ObjectNumber;
                    if (currentObjectNr - prevObjectNr == 1)
                    {
                        subsectionCount++;
                    }
                    else
                    {
                        subsections.Add(new PdfCrossReferenceSubsection(fileObjectEntries, begin, subsectionCount));
                        begin = nextIndex;
                        subsectionCount = 1;
                    }

                    nextIndex++;
                    prevObjectNr = currentObjectNr;
                }

                // The last run is still open when the loop ends.
                subsections.Add(new PdfCrossReferenceSubsection(fileObjectEntries, begin, subsectionCount));
            }
            else subsections.Add(new PdfCrossReferenceSubsection(fileObjectEntries, 0, 0));

            this.subsections = subsections.ToArray();
        }

        #endregion

        #region Properties

        [Obfuscation]
        public int Count => subsections.Length;
        
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal int Size
        {
            get
            {
                // Needs at least one subsection. Since subsections are sorted, this is one past
                // the highest object number: a last subsection starting at 7 with 2 entries gives
                // 9.
                PdfCrossReferenceSubsection subsection = subsections[subsections.Length - 1];
                return subsection.FirstObjectNumber + subsection.Count;
            }
        }

        internal PdfCrossReferenceSubsection this[int index] => subsections[index];

        #endregion

        #region Methods

        internal bool TryGetEntry(
            int objectNumber,
            out PdfCrossReferenceSubsection subsection,
            out int subsectionEntryIndex)
        {
            // The search relies on the ascending order set by the constructors, and a nonnegative
            // index marks the covering subsection. The entry index is the offset from its first
            // object number, so 12 in a subsection starting at 10 gives 2.
            int index = subsections.BinarySearch(objectNumber);
            if (index >= 0)
            {
                subsection = subsections[index];
                subsectionEntryIndex = objectNumber - subsection.FirstObjectNumber;
                return true;
            }

            subsection = null;
            subsectionEntryIndex = -1;
            return false;
        }

        private static void Sort(List<PdfCrossReferenceSubsection> subsections, bool allowOverlap, int entryLength)
        {
            var sortedSubsections = new SortedDictionary<ObjectNumberRange, PdfCrossReferenceSubsection>();
            foreach (PdfCrossReferenceSubsection subsection in subsections)
                AddSorted(sortedSubsections, subsection, allowOverlap, entryLength);

            subsections.Clear();
            subsections.AddRange(sortedSubsections.Values);
        }

        private static void AddSorted(
            IDictionary<ObjectNumberRange, PdfCrossReferenceSubsection> sortedSubsections,
            PdfCrossReferenceSubsection subsection,
            bool allowOverlap,
            int entryLength)
        {
            var key = new ObjectNumberRange(subsection);
            // Overlapping ranges compare equal, so this finds a stored subsection that shares any
            // object number with the new one.
            if (!sortedSubsections.TryGetValue(new ObjectNumberRange(subsection), out PdfCrossReferenceSubsection conflict))
            {
                sortedSubsections.Add(key, subsection);
                return;
            }

            if (!allowOverlap)
                throw new InvalidPdfFileException(
                    "PDF cross-reference section contains subsections whose object numbers are overlapping.",
                    PdfExceptionType.SubsectionOverlap);

            // The stored subsection wins: only the parts of the new one before and after it are
            // re-added, and the shared middle is dropped. With 10..19 stored and 5..24 arriving,
            // both overlaps are 5, so 5..9 and 20..24 are inserted. A range lying wholly inside
            // the stored one adds nothing.
            var conflictKey = new ObjectNumberRange(conflict);
            int beginOverlap = conflictKey.First - key.First;
            int endOverlap = key.Last - conflictKey.Last;

            // Recursion lets each piece meet further stored subsections, for example a range
            // spanning the gap between two of them.
            if (beginOverlap > 0)
                AddSorted(sortedSubsections, subsection.GetRangeStart(beginOverlap), allowOverlap, entryLength);

            if (endOverlap > 0)
                AddSorted(sortedSubsections, subsection.GetRangeEnd(endOverlap, entryLength), allowOverlap, entryLength);
        }

        internal int[] CalculateFieldSizes()
        {
            var w = new int[3];
            // The two maxima are passed by reference through every subsection in order, so each
            // entry's update sees the values left by all earlier entries.
            long maxByteOffsetOrObjectNumber = 0;
            ushort maxGenerationNumberOrObjectIndex = 0;

            for (int i = 0; i < subsections.Length; i++)
            {
                subsections[i].UpdateFieldSizes(w, ref maxByteOffsetOrObjectNumber, ref maxGenerationNumberOrObjectIndex);
            }

            return w;
        }

        #region IEnumerable<...>

        public IEnumerator<PdfCrossReferenceSubsection> GetEnumerator() => ((IEnumerable<PdfCrossReferenceSubsection>)subsections).GetEnumerator();

        IEnumerator IEnumerable.GetEnumerator() => subsections.GetEnumerator();

        #endregion
        #endregion

        private struct ObjectNumberRange : IComparable<ObjectNumberRange>
        {
            public readonly int First;

            public readonly int Last;

            public ObjectNumberRange(PdfCrossReferenceSubsection subsection)
                : this(subsection.FirstObjectNumber, subsection.FirstObjectNumber + subsection.Count - 1)
            {
            }

            public ObjectNumberRange(int first, int last)
            {
                First = first;
                Last = last;
            }

            /// <summary>
            /// Any overlap counts as equal, so the order is only consistent among disjoint ranges,
            /// which is all the dictionary holds. 5..9 against 8..12 gives 0, and 5..9 against
            /// 10..12 gives -1.
            /// </summary>
            public int CompareTo(ObjectNumberRange other)
            {
                if (Last < other.First) return -1;
                if (other.Last < First) return 1;
                return 0;
            }

            public override string ToString() => Messages.Format("First = {0}, Last = {1}", First, Last);
        }
    }
}
