/*
 * Base for objects that wrap a PDF collection exposed as Source, with defaults that subclasses
 * override. Dictionary is Source taken as a dictionary, FileObjects is reached through the
 * attached object of Source's root, Type and Subtype read as None and cannot be set, and the
 * stream-data hooks do nothing. IPdfAttachedObject is implemented explicitly by forwarding to
 * private protected members, so subclasses override those members while the interface stays hidden
 * from public callers. Metadata is read through this object's dictionary.
 */
using System;
using System.Diagnostics;
using System.IO;
using System.Reflection;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Objects.IO;
using static RalsaLin.Messages;

namespace RalsaLin.Pdf
{
	internal abstract class PdfObject : IPdfAttachedObject
	{
		[Obfuscation(Exclude = true)]
		internal abstract PdfBasicCollection Source { get; }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual PdfDictionary? Dictionary => this.Source as PdfDictionary;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected virtual bool IsRoot => false;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual PdfFileObjectCollection? FileObjects => this.Source?.Root?.AttachedObject?.FileObjects;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual IPdfDictionaryProvider? DictionaryProvider => null;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected virtual bool IsStreamDataChanged => false;

		private protected PdfObject()
		{
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual PdfObjectType Type
		{
			get => PdfObjectType.None;
			set => throw new NotSupportedException();
		}
		
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual PdfObjectType Subtype
		{
			get => PdfObjectType.None;
			set => throw new NotSupportedException();
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo MetadataEntryInfo = new PdfDictionaryEntryInfo(
			nameof(Metadata),
			PdfValueTypes.Stream,
			557,
			PdfVersion.PDF_1_4,
			PdfValueOptions.Optional);

		public virtual PdfXmlMetadataStream? Metadata
		{
			get
			{
				PdfDictionary? dictionary = this.Dictionary;
				// Objects without a dictionary have no metadata.
				if (dictionary is null)
					return null;

				// Reuses the wrapper already attached to the stream's dictionary. Otherwise,
				// including when the entry is absent, it returns a new metadata object over a
				// provider for this entry, so the result is non-null whenever a dictionary exists.
				return ((PdfStream?)dictionary[in MetadataEntryInfo])?.Dictionary.AttachedObject is IPdfAttachedObject metadata
					? (PdfXmlMetadataStream)metadata
					: new(PdfDictionaryProvider.Create(this, in MetadataEntryInfo));
			}
		}

		internal virtual void Initialize()
		{
		}

		private protected virtual void SaveStreamData(Stream stream)
		{
		}

		private protected virtual void InvalidateStreamData()
		{
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual bool IsReadOnly => this.Source?.IsReadOnly ?? false;

		internal virtual void SetReadOnly()
		{
			// Marks the whole source tree read-only, not just its top level.
			this.Source?.SetDeepReadOnly();
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfBasicCollection? IPdfAttachedObject.Source => this.Source;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		bool IPdfAttachedObject.IsRoot => this.IsRoot;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfFileObjectCollection? IPdfAttachedObject.FileObjects => this.FileObjects;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		bool IPdfAttachedObject.IsStreamDataChanged => this.IsStreamDataChanged;

		void IPdfAttachedObject.SaveStreamData(Stream stream)
		{
			this.SaveStreamData(stream);
		}

		void IPdfAttachedObject.InvalidateStreamData()
		{
			this.InvalidateStreamData();
		}
	}
}
