/*
 * Holds an FDF trailer dictionary and exposes it through IPdfFileTrailer, where only Root and Size
 * carry values and Prev, Encrypt, Info and ID are null. One constructor wraps a dictionary that
 * was already read and makes it the root of the given object collection. The other creates an
 * empty dictionary with its own collection for writing. Size stays -1 until SetSize is called.
 */
using System.Diagnostics;
using RalsaLin.Pdf.IO;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Objects.IO;

namespace RalsaLin.Pdf.Forms.IO
{
	internal sealed class FdfFileTrailer : PdfFileObject, IPdfFileTrailer
	{
		/// <summary>
		/// Describes the Root key as a required dictionary that must be an indirect object; the
		/// Root getter and setter both go through this entry.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo RootEntryInfo = new PdfDictionaryEntryInfo(
			"Root",
			PdfValueTypes.Dictionary,
			466,
			PdfVersion.PDF_1_0,
			PdfValueOptions.Required | PdfValueOptions.Indirect);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly PdfDictionary dictionary;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly PdfFileObjectCollection fileObjects;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private int size = -1;

		internal FdfFileTrailer(PdfDictionary dictionary, PdfFileObjectCollection fileObjects)
		{
			this.dictionary = dictionary;
			this.dictionary.AttachedObject = this;
			this.fileObjects = fileObjects;
			this.fileObjects.SetRoot(this.dictionary);
		}

		/// <summary>
		/// Used for writing: the new object collection is created around this dictionary and bound
		/// to the given section.
		/// </summary>
		internal FdfFileTrailer(FdfFileSection fileSection)
		{
			this.dictionary = PdfDictionary.Create();
			this.dictionary.AttachedObject = this;
			this.fileObjects = new PdfFileObjectCollection(fileSection, this.dictionary, false);
		}

		internal override PdfBasicCollection Source => dictionary;

		internal override PdfDictionary Dictionary => dictionary;

		private protected override bool IsRoot => true;

		internal override PdfFileObjectCollection FileObjects => fileObjects;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		public PdfDictionary Root
		{
			get => (PdfDictionary)dictionary[RootEntryInfo];
			internal set => dictionary[RootEntryInfo] = value;
		}

		internal void SetSize(int value)
		{ this.size = value; }

		/// <summary>
		/// Makes only the top level of the dictionary read-only; FdfFileSection calls this just
		/// before writing the trailer.
		/// </summary>
		internal override void Seal() => dictionary.SetShallowReadOnly();

		public override string ToString()
			=> Messages.Format("trailer << Root={0} >>", Root.IndirectParent.Id);

		// IPdfFileTrailer

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		int IPdfFileTrailer.Size => size;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		long? IPdfFileTrailer.Prev => null;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfDictionary IPdfFileTrailer.Encrypt => null;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfDictionary IPdfFileTrailer.Info => null;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfArray IPdfFileTrailer.ID => null;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfDictionary IPdfFileTrailer.Source => dictionary;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfFileObjectCollection IPdfFileTrailer.FileObjects => fileObjects;

		void IPdfFileTrailer.Seal() => Seal();
	}
}
