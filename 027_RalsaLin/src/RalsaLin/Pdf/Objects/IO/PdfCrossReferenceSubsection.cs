/*
 * Stores the cross-reference entries for consecutive object numbers starting at FirstObjectNumber,
 * with a byte length per entry so any entry's file position can be derived from
 * FirstEntryPosition. A subsection is either sized empty and filled through SetEntry and
 * SetEntryLength, or copied from file object entries. GetRangeStart and GetRangeEnd cut off
 * leading or trailing parts, and the IComparable<int> comparison lets a sorted array of
 * subsections be searched by object number.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Reflection;
using RalsaLin.Collections;

namespace RalsaLin.Pdf.Objects.IO
{
    [DebuggerDisplay("{FirstObjectNumber} {Count}")]
    [DebuggerTypeProxy(typeof(EnumerableDebugView<PdfCrossReferenceEntry>))]
    internal sealed class PdfCrossReferenceSubsection : IEnumerable<PdfCrossReferenceEntry>, IComparable<int>
    {
        #region Fields

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfCrossReferenceEntry[] entries;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly int[] entryLengths;

        /// <summary>
        /// Classic PDF cross-reference table entries are 20 bytes, so every length starts here
        /// until SetEntryLength changes it.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private const int entryDefaultLength = 20;

        #endregion

        #region Constructors

        internal PdfCrossReferenceSubsection(int firstObjectNumber, int entryCount, long firstEntryPosition)
        {
            FirstObjectNumber = firstObjectNumber;
            FirstEntryPosition = firstEntryPosition;
            entries = new PdfCrossReferenceEntry[entryCount];
            entryLengths = new int[entryCount];
            for (int i = 0; i < entryCount; i++) entryLengths[i] = entryDefaultLength;
        }

        internal PdfCrossReferenceSubsection(IList<PdfFileObjectEntry> fileObjectEntries, int index, int count)
        {
            FirstObjectNumber = fileObjectEntries.Count > 0 ? fileObjectEntries[index].ObjectNumber : 0;
            entries = new PdfCrossReferenceEntry[count];
            entryLengths = new int[count];
            for (int i = 0; i < count; i++)
            {
                entries[i] = fileObjectEntries[index + i].CrossReferenceEntry;
                entryLengths[i] = entryDefaultLength;
            }
        }

        #endregion

        #region Properties

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal long FirstEntryPosition { get; set; }

        [Obfuscation]
        public int FirstObjectNumber { get; }

        [Obfuscation]
        public int Count => entries.Length;

        internal PdfCrossReferenceEntry this[int index] => entries[index];

        #endregion

        #region Methods

        internal void SetEntry(int index, PdfCrossReferenceEntry entry) => entries[index] = entry;
        internal void SetEntryLength(int index, int entryLength) => entryLengths[index] = entryLength;

        /// <summary>
        /// Sums the lengths of the entries before index. With FirstEntryPosition 100 and default
        /// lengths, index 3 is at 160.
        /// </summary>
        internal long GetEntryPosition(int index)
        {
            long offset = FirstEntryPosition;
            for (int i = 0; i < index; i++) offset += entryLengths[i];
            return offset;
        }

        internal PdfCrossReferenceSubsection GetRangeEnd(int count, int entryLength)
        {
            int begin = Count - count;
            // The start position treats each skipped entry as entryLength bytes. With
            // FirstObjectNumber 5, Count 20 and count 5, begin is 15, so the tail starts at object
            // 20 and at FirstEntryPosition + 15 * entryLength.
            var range = new PdfCrossReferenceSubsection(FirstObjectNumber + begin, count, FirstEntryPosition + entryLength * begin);
            Array.Copy(entries, begin, range.entries, 0, range.entries.Length);
            return range;
        }

        internal PdfCrossReferenceSubsection GetRangeStart(int count)
        {
            // The leading part keeps the first object number and start position, and its entry
            // lengths restart at the default.
            var range = new PdfCrossReferenceSubsection(FirstObjectNumber, count, FirstEntryPosition);
            Array.Copy(entries, 0, range.entries, 0, range.entries.Length);
            return range;
        }

        internal void UpdateFieldSizes(int[] w, ref long maxByteOffsetOrObjectNumber, ref ushort maxGenerationNumberOrObjectIndex)
        {
            for (int i = 0; i < entries.Length; i++)
            {
                entries[i].UpdateFieldSizes(w, ref maxByteOffsetOrObjectNumber, ref maxGenerationNumberOrObjectIndex);
            }
        }

        #region IEnumerable<...>

        public IEnumerator<PdfCrossReferenceEntry> GetEnumerator() => ((IEnumerable<PdfCrossReferenceEntry>)entries).GetEnumerator();

        IEnumerator IEnumerable.GetEnumerator() => entries.GetEnumerator();

        #endregion
        #region IComparable<int>

        int IComparable<int>.CompareTo(int objectNumber)
        {
            int dif = objectNumber - FirstObjectNumber;
            if (0 <= dif && dif < Count) return 0;
            // Returns 0 inside the range; otherwise the sign tells on which side of the number the
            // subsection lies. With FirstObjectNumber 10 and Count 5, 3 gives 7 and 20 gives -10.
            // dif is 0 outside the range only when Count is 0, hence the -1.
            return dif == 0 ? -1 : -dif;
        }

        #endregion
        #endregion
    }
}
