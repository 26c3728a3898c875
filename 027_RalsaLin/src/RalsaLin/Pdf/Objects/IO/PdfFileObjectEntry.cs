/*
 * Pairs an object number with a cross-reference entry so the pair can be compared by value, sorted
 * by object number through the shared Comparer, and formatted for display. GetFreeListAndOthers
 * builds the chain of free entries for a set of removed objects. The chain starts at object 0 with
 * generation 65535, and each link points to the next removed object.
 */
using System;
using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;

using static RalsaLin.Pdf.Objects.IO.PdfCrossReferenceEntryType;

namespace RalsaLin.Pdf.Objects.IO
{
	///////////////////////////////////////////////////////////////////
	internal readonly struct PdfFileObjectEntry
	{
		internal PdfFileObjectEntry(int objectNumber, PdfCrossReferenceEntry crossReferenceEntry)
		{
			ObjectNumber = objectNumber;
			CrossReferenceEntry = crossReferenceEntry;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly IComparer<PdfFileObjectEntry> Comparer = new ObjectNumberComparer();

		///////////////////////////////////////////////////////////////
		private sealed class ObjectNumberComparer : IComparer<PdfFileObjectEntry>
		{
			/// <summary>
			/// Sorts ascending by object number and ignores the cross-reference entry, so two
			/// entries for the same object compare as equal.
			/// </summary>
			public int Compare(PdfFileObjectEntry x, PdfFileObjectEntry y) => x.ObjectNumber - y.ObjectNumber;
		}

		/// <summary>
		/// Each yielded entry belongs to the previous link and names the current removed object as
		/// its next free object. For example, removed (5,0) and (8,2) with previousFreeObjectNumber
		/// 3 yield: object 0 free, next 5, generation 65535; object 5 free, next 8, generation 1;
		/// object 8 free, next 3, generation 3. Empty input yields nothing, not even object 0.
		/// </summary>
		internal static IEnumerable<PdfFileObjectEntry> GetFreeListAndOthers(IEnumerable<PdfIndirectObjectIdentifier> removedObjectIds, int previousFreeObjectNumber)
		{
			var id = new PdfIndirectObjectIdentifier(0, 65535);

			var hasRemoved = false;

			foreach (var removedObjectId in removedObjectIds)
			{
				hasRemoved = true;

				yield return new PdfFileObjectEntry(id.ObjectNumber, new PdfCrossReferenceEntry(Free, removedObjectId.ObjectNumber, id.GenerationNumber));

				// The next link uses the removed object's generation plus one, which is the
				// generation a reused object number would need.
				id = new PdfIndirectObjectIdentifier(removedObjectId.ObjectNumber, removedObjectId.GenerationNumber + 1);
			}

			// The last removed object ends the chain by pointing to the free list that existed
			// before.
			if (hasRemoved)
				yield return new PdfFileObjectEntry(id.ObjectNumber, new PdfCrossReferenceEntry(Free, previousFreeObjectNumber, id.GenerationNumber));
		}

		///////////////////////////////////////////////////////////////
		public int ObjectNumber { get; }

		public PdfCrossReferenceEntry CrossReferenceEntry { get; }

		///////////////////////////////////////////////////////////////
		public bool Equals(PdfFileObjectEntry other) =>
			ObjectNumber == other.ObjectNumber &&
			CrossReferenceEntry == other.CrossReferenceEntry;

		public override bool Equals(object obj) => obj is PdfFileObjectEntry entry && Equals(entry);

		public override int GetHashCode() => HashCode.Combine(ObjectNumber, CrossReferenceEntry.GetHashCode());

		public override string ToString() => Messages.Format("{0} {1}", ObjectNumber, CrossReferenceEntry);

		public static bool operator ==(PdfFileObjectEntry first, PdfFileObjectEntry second) => first.Equals(second);
		public static bool operator !=(PdfFileObjectEntry first, PdfFileObjectEntry second) => !(first == second);
	}
}
