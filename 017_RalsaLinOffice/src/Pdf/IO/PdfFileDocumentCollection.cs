using RalsaLin.Office.Collections;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Objects.IO;
using System.Collections;
using System.Collections.Generic;
using Obfuscation = System.Reflection.ObfuscationAttribute;

namespace RalsaLin.Office.Pdf.IO
{
	/// <summary>
	/// A read/write document collection in the PDF file section.
	/// </summary>
	[System.Diagnostics.DebuggerDisplay("Count = {Count}")]
	[System.Diagnostics.DebuggerTypeProxy(typeof(EnumerableDebugView<PdfDocument>))]
	internal sealed class PdfFileDocumentCollection : IEnumerable<PdfDocument>
	{
		/// <summary>
		/// Initializes a new instance of the PdfFileDocumentCollection object.
		/// </summary>
		/// <param name="fileSection"></param>
		internal PdfFileDocumentCollection(PdfFileSection fileSection)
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
		/// Gets the count of the Pdf documents.
		/// </summary>
		[Obfuscation]
		public int Count => this.documents.Count;

		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private readonly IList<PdfDocument> documents = new List<PdfDocument>();

		private static void Attach(PdfDocument document, PdfFileObjectCollection value) => document.SetFileObjects(value);
		private static void Detach(PdfDocument document)
		{
			document.SetFileObjects(null);
		}

		/// <summary>
		/// Adds the specified <paramref name="document" />.
		/// </summary>
		/// <param name="document">The PdfDocument object to add.</param>
		internal void Add(PdfDocument document)
		{
			// The collection is created in writing mode when the section is being written, so the
			// document's objects target this section.
			var documentFileObjects = new PdfFileObjectCollection(FileSection, document.Dictionary, FileSection.State == PdfFileSectionState.Writing);
			this.documents.Add(document);
			Attach(document, documentFileObjects);
			// Only a section that is not being written copies trailer entries into the document
			// dictionary; a writing section keeps the dictionary as given.
			if (FileSection.State != PdfFileSectionState.Writing)
			{
				InitializeDocumentDictionary(document.Dictionary, documentFileObjects);
			}
		}
		/// <summary>
		/// Removes the specified <paramref name="document" /> from the collection.
		/// </summary>
		/// <param name="document">The PdfDocument object to remove.</param>
		/// <returns>true if is successfully removed; otherwise, false.</returns>
		internal bool Remove(PdfDocument document)
		{
			// The document is detached even when it is not in this collection, so its file objects
			// are cleared either way.
			Detach(document);
			return this.documents.Remove(document);
		}
		internal void Move(PdfDocument document, PdfFileSection updateSection)
		{
			// Move keeps the existing file object collection and repoints it at the update section
			// instead of detaching and reattaching.
			this.documents.Remove(document);
			document.FileObjects.SetFileSection(updateSection);
			// Adds straight to the target list so the document is not given a new file object
			// collection, as Add would do.
			updateSection.Documents.documents.Add(document);
		}

		internal void Clear()
		{
			// Every document is detached before the list is emptied so none keeps a link to this
			// section.
			foreach (var document in this)
			{
				Detach(document);
			}
			this.documents.Clear();
		}

		private void InitializeDocumentDictionary(PdfDictionary documentDictionary, PdfFileObjectCollection documentFileObjects)
		{
			var trailerKeys = FileSection.TrailerFileRelatedKeys;
			foreach (var entry in FileSection.Trailer.Source)
			{
				// Keys tied to the file layout stay in the trailer, except the ID entry, which is
				// still copied to the document.
				if (!trailerKeys.Contains(entry.Key) || entry.Key.Equals(PdfFileTrailer.IDEntryInfo.Key))
				{
					// Each value is cloned into the document's own object collection rather than
					// shared with the trailer.
					documentDictionary.Add(entry.Key, documentFileObjects.Clone(entry.Value, false));
				}
			}
			// The copied entries are treated as the dictionary's starting state, not as edits.
			documentDictionary.ResetVersion();
		}

		public IEnumerator<PdfDocument> GetEnumerator() => this.documents.GetEnumerator();
		IEnumerator IEnumerable.GetEnumerator() => this.documents.GetEnumerator();
	}
}
