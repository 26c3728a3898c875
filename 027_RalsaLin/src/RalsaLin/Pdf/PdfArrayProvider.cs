/*
 * Gives typed access to a PdfArray in one of two ways. The entry variant reads and writes one
 * dictionary entry, described by a PdfDictionaryEntryInfo, on a source object. The instance
 * variant wraps a fixed array and refuses assignment. Create picks the variant from the arguments.
 */
using System;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf
{
	internal abstract class PdfArrayProvider
		: IPdfArrayProvider
	{
		private readonly PdfDictionaryEntryInfo entryInfo;

		public static IPdfArrayProvider Create(PdfObject source, PdfDictionaryEntryInfo entryInfo)
		{
			return new PdfArrayEntryProvider(source, entryInfo);
		}

		public static IPdfArrayProvider Create(PdfArray array)
		{
			return new PdfArrayInstanceProvider(array);
		}

		protected PdfArrayProvider(PdfDictionaryEntryInfo entryInfo)
		{
			this.entryInfo = entryInfo;
		}

		protected abstract PdfObject Source
		{
			get;
		}

		protected virtual PdfDictionary SourceDictionary
		{
			get { return Source.Dictionary; }
		}

		/// <summary>
		/// The dictionary is created only when a write needs it. Reads go through SourceDictionary
		/// and see null instead.
		/// </summary>
		protected virtual PdfDictionary GetEditableSourceDictionary()
		{
			return SourceDictionary
				?? Source.GetProviderEditableDictionary();
		}

		public PdfArray Array
		{
			get { return (PdfArray)SourceDictionary?[entryInfo]; }
			// Clearing an entry on a source that has no dictionary does nothing, so no dictionary
			// is created just to hold an absent value. For required entries, null empties the
			// existing array and keeps the entry.
			set
			{
				if (value == null && SourceDictionary == null)
					return;
				if (value == null && (entryInfo.SetOptions & PdfValueOptions.Required)
					!= 0)
				{
					Array?.Clear();
					return;
				}
				GetEditableSourceDictionary()[entryInfo] = value;
			}
		}

		#region Nested type: PdfArrayEntryProvider

		private sealed class PdfArrayEntryProvider
			: PdfArrayProvider
		{
			private readonly PdfObject source;

			public PdfArrayEntryProvider(PdfObject source,
				PdfDictionaryEntryInfo entryInfo)
				: base(entryInfo)
			{
				this.source = source;
			}

			protected override PdfObject Source
			{
				get { return source; }
			}
		}

		#endregion

		#region Nested type: PdfArrayInstanceProvider

		private sealed class PdfArrayInstanceProvider
			: IPdfArrayProvider
		{
			private readonly PdfArray array;

			public PdfArrayInstanceProvider(PdfArray array)
			{
				this.array = array;
			}

			public PdfArray Array
			{
				get { return array; }
				set
				{
					// A wrapped array can be changed in place, but it cannot be replaced.
					throw new NotSupportedException();
				}
			}
		}

		#endregion
	}
}
