using System.Collections;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Objects.IO;

namespace RalsaLin.Pdf.IO
{
	// defines a collection object for object stream objects
	[DebuggerDisplay("Count = {Count}")]
	[DebuggerTypeProxy(typeof(RalsaLin.Collections.EnumerableDebugView<PdfObjectStream>))]
	internal sealed class PdfFileObjectStreamCollection : IEnumerable<PdfObjectStream>
	{
		// gets the file section to which this object stream collection belongs
		public PdfFileSection FileSection { get; }

		/// <summary>
		/// keyed by the object number of the stream's indirect object, so adding a second stream
		/// with the same number throws.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly IDictionary<int, PdfObjectStream> dictionary = new Dictionary<int, PdfObjectStream>();

		// initializes a new instance of the object stream collection class
		// with the specified file section
		internal PdfFileObjectStreamCollection(PdfFileSection fileSection)
		{
			FileSection = fileSection;
		}

		[System.Reflection.Obfuscation]
		public int Count => dictionary.Count;

		// adds the specified object stream to the collection
		internal void Add(PdfObjectStream objectStream)
			=> dictionary.Add(objectStream.Dictionary.ParentStream.IndirectParent.FileObjectId.ObjectNumber, objectStream);

		// gets the object stream with the specified object number in the collection
		internal PdfObjectStream this[int objectNumber]
		{
			get
			{
				// the cache is filled lazily, and a lookup that finds nothing is never cached, so
				// a later call for the same number searches again and returns null each time.
				if (!dictionary.TryGetValue(objectNumber, out var objectStream) && (objectStream = Find(objectNumber)) != null)
					dictionary.Add(objectNumber, objectStream);
				return objectStream;
			}
		}

		// finds the object stream with the specified object number in the collection
		private PdfObjectStream Find(int objectNumber)
		{
			var fileObjectId = FileSection.GetFileObjectId(objectNumber);
			// an object stream owned by an earlier section is taken from that section's
			// collection, so every section shares one instance per object number; only streams
			// defined in this section are built here, assuming generation zero.
			return fileObjectId == null
				? null
				: fileObjectId.EntrySection != FileSection
					? fileObjectId.EntrySection.ObjectStreams[objectNumber]
					: new PdfObjectStream(((PdfStream)FileSection.Trailer.FileObjects[new PdfIndirectObjectIdentifier(objectNumber, 0)].Value).Dictionary);
		}

		public IEnumerator<PdfObjectStream> GetEnumerator()
			=> dictionary.Values.GetEnumerator();
		IEnumerator IEnumerable.GetEnumerator()
			=> GetEnumerator();
	}
}
