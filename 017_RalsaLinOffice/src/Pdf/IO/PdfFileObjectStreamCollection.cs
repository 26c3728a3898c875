using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Objects.IO;
using System.Collections;
using System.Collections.Generic;
using Obfuscation = System.Reflection.ObfuscationAttribute;
using RalsaLin.Office.Collections;

namespace RalsaLin.Office.Pdf.IO
{
	/// <summary>
	/// An indexed-collection of Pdf object stream.
	/// </summary>
	[System.Diagnostics.DebuggerDisplay("Count = {Count}")]
	[System.Diagnostics.DebuggerTypeProxy(typeof(EnumerableDebugView<PdfObjectStream>))]
	internal sealed class PdfFileObjectStreamCollection : IEnumerable<PdfObjectStream>
	{
		/// <summary>
		/// Initialize a new instance of the PdfFileObjectStreamCollection object.
		/// </summary>
		/// <param name="fileSection"></param>
		internal PdfFileObjectStreamCollection(PdfFileSection fileSection)
		{
			FileSection = fileSection;
		}

		/// <summary>
		/// For internal use only.
		/// Gets the PdfFileSection object that owns this instance.
		/// </summary>
		public PdfFileSection FileSection { get; }

		/// <summary>
		/// For internal use only.
		/// Gets the count of object streams.
		/// </summary>
		[Obfuscation]
		public int Count => this.dictionary.Count;

		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private readonly IDictionary<int, PdfObjectStream> dictionary = new Dictionary<int, PdfObjectStream>();

		/// <summary>
		/// Adds the specified <paramref name="objectStream" />.
		/// </summary>
		/// <param name="objectStream">The PdfObjectStream object to add.</param>
		internal void Add(PdfObjectStream objectStream)
		{
			// The key is the object number of the indirect stream that holds the object stream,
			// the same number the indexer looks up.
			this.dictionary.Add(objectStream.Dictionary.ParentStream.IndirectParent.FileObjectId.ObjectNumber, objectStream);
		}

		/// <summary>
		/// For internal use only.
		/// Gets the PdfObjectStream by its object number.
		/// </summary>
		/// <param name="objectNumber"></param>
		/// <returns></returns>
		internal PdfObjectStream this[int objectNumber]
		{
			get
			{
				// A miss is resolved once and cached; a null result is not cached, so it is looked
				// up again next time.
				if (!this.dictionary.TryGetValue(objectNumber, out var document))
				{
					document = Find(objectNumber);
					if (document != null)
					{
						this.dictionary.Add(objectNumber, document);
					}
				}
				return document;
			}
		}

		private PdfObjectStream Find(int objectNumber)
		{
			var fileObjectId = FileSection.GetFileObjectId(objectNumber);
			if (fileObjectId != null)
			{
				// When the cross-reference entry belongs to an earlier section, lookup goes to
				// that section's collection, which may recurse through older sections.
				return fileObjectId.EntrySection != FileSection
					? fileObjectId.EntrySection.ObjectStreams[objectNumber]
					: new PdfObjectStream(((PdfStream)FileSection.Trailer.FileObjects[new PdfIndirectObjectIdentifier(objectNumber, 0)].Value).Dictionary);
			}
			else
			{
				return null;
			}
		}

		/// <summary>
		/// For internal use only.
		/// Gets an enumerator that iterate through the elements of the collection.
		/// </summary>
		/// <returns></returns>
		public IEnumerator<PdfObjectStream> GetEnumerator() => this.dictionary.Values.GetEnumerator();
		IEnumerator IEnumerable.GetEnumerator() => GetEnumerator();
	}
}
