/*
 * Base reader for sources that hold indirect objects. It keeps an object context made of the
 * collection that resolves references and the entry file section of the object being read.
 * GetIndirectObject is sealed and always looks ids up in that collection, so a context must be set
 * before any reference is resolved. SetObjectContext and SetPosition each return a disposable
 * struct that snapshots the old values and restores them on Dispose, which makes them suitable for
 * nested using blocks.
 */
namespace RalsaLin.Office.Pdf.Objects.IO.Serialization
{
	using System;
	using System.Diagnostics;
	using dio = global::RalsaLin.Office.IO;

	internal abstract class PdfObjectStoreReader : PdfReader
	{
		#region Fields

		/// <summary>
		/// Unset until SetObjectContext is called; GetIndirectObject indexes it directly.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfFileObjectCollection objects;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfFileSection parentEntryFileSection;
		#endregion

		#region Constructors

		internal PdfObjectStoreReader(
			dio::IByteStreamReader streamReader,
			PdfReaderSettings settings) : base(streamReader, settings)
		{
		}
		#endregion

		#region Properties

		protected PdfFileSection ParentEntryFileSection
		{
			get { return this.parentEntryFileSection; }
		}
		#endregion

		#region Methods

		/// <summary>
		/// The obj argument is not used; the value is read from the current position.
		/// </summary>
		protected PdfBasicObject ReadIndirectObjectValue(PdfIndirectObject obj, bool indirectValue)
		{
			return this.ReadObject(indirectValue);
		}

		protected sealed override PdfIndirectObject GetIndirectObject(PdfIndirectObjectIdentifier id)
		{
			return this.objects[id];
		}

		protected ObjectContextResetter SetObjectContext(
			PdfFileObjectCollection objects,
			PdfFileSection parentEntryFileSection)
		{
			ObjectContextResetter result = new ObjectContextResetter(this);
			this.objects = objects;
			this.parentEntryFileSection = parentEntryFileSection;
			return result;
		}

		/// <summary>
		/// Takes the collection from the object's RootFileObjects and the section from the
		/// EntrySection of its FileObjectId.
		/// </summary>
		protected ObjectContextResetter SetObjectContext(PdfIndirectObject obj)
		{
			return SetObjectContext(obj.RootFileObjects, obj.FileObjectId.EntrySection);
		}

		internal PositionResetter SetPosition(long value)
		{
			PositionResetter result = new PositionResetter(this);
			this.SetReaderPosition(value);
			return result;
		}
		#endregion

		#region Nested types

		#region PositionResetter

		internal struct PositionResetter : IDisposable
		{
			private readonly PdfObjectStoreReader reader;
			private readonly long oldPosition;

			public PositionResetter(PdfObjectStoreReader reader)
			{
				this.reader = reader;
				this.oldPosition = reader.Position;
			}

			public void Dispose()
			{
				this.reader.SetReaderPosition(this.oldPosition);
			}
		}
		#endregion

		#region ObjectContextResetter

		/// <summary>
		/// Snapshots both context fields together so Dispose restores them as a pair.
		/// </summary>
		internal struct ObjectContextResetter : IDisposable
		{
			private readonly PdfObjectStoreReader reader;
			private readonly PdfFileObjectCollection oldObjects;
			private readonly PdfFileSection oldParentEntryFileSection;

			internal ObjectContextResetter(PdfObjectStoreReader reader)
			{
				this.reader = reader;
				this.oldObjects = reader.objects;
				this.oldParentEntryFileSection = reader.parentEntryFileSection;
			}

			public void Dispose()
			{
				this.reader.objects = this.oldObjects;
				this.reader.parentEntryFileSection = this.oldParentEntryFileSection;
			}
		}
		#endregion

		#endregion
	}
}
