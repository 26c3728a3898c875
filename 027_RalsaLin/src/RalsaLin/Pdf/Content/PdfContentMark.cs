/*
 * Represents a marked-content operator in a content element collection as one of three kinds:
 * start, end or point. The tag and properties are kept only on the start or point mark, and an end
 * mark reads and writes them through its matching start. FindStart and FindEnd pair an end mark
 * with its start by scanning neighbouring elements and counting nested marks. Every change to the
 * tag or properties is made on the start mark and raises its OnChanged.
 */
using System;
using System.Diagnostics;
using RalsaLin.Pdf.Content.Marked;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content
{
	sealed class PdfContentMark : PdfContentElement
	{
		/// <summary>
		/// Only meaningful on start and point marks; an end mark's own field is never read by Tag
		/// or ToString.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfContentMarkTag tag;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfContentMarkProperties properties;

		internal PdfContentMark(PdfContentElementCollection collection,
			PdfContentMarkType markType) : base(collection)
		{
			this.MarkType = markType;
		}

		public override PdfContentElementType ElementType => PdfContentElementType.Mark;

		public PdfContentMarkType MarkType { get; }

		public PdfContentMarkTag Tag
		{
			// Precondition for end marks: a preceding unmatched start must exist, since the result
			// of FindStart is dereferenced directly.
			get => this.Start.tag;
			set
			{
				var start = this.Start;
				start.Set(ref start.tag, value);
			}
		}

		public PdfContentMarkProperties Properties
		{
			// Absent properties read as the shared empty read-only instance, so this getter never
			// returns null.
			get => this.Start.properties ?? PdfContentMarkProperties.EmptyReadOnly;
			set
			{
				var start = this.Start;
				// The value goes through CloneIfNeeded for this content's document before it is
				// stored; the reference comparison skips OnChanged when the same instance is
				// assigned again.
				var newValue = value?.CloneIfNeeded(this.content.document);
				if ((object)start.properties != (object)newValue)
				{
					start.properties = newValue;
					start.OnChanged();
				}
			}
		}

		/// <summary>
		/// Returns properties that can be modified in place. A fresh instance replaces null or
		/// non-dictionary properties, for example an associated-files array, and read-only
		/// dictionaries are cloned. OnChanged is raised on every call, even when nothing was
		/// replaced.
		/// </summary>
		public PdfContentMarkProperties GetEditableProperties()
		{
			var start = this.Start;
			var properties = start.properties;
			if (properties == null)
				start.properties = properties = PdfContentMarkProperties.Create(false);
			else
			{
				var source = properties.source;
				if (source.ObjectType == PdfBasicObjectType.Dictionary)
				{
					if (source.IsReadOnly)
						start.properties = properties = properties.Clone();
				}
				else
					start.properties = properties = PdfContentMarkProperties.Create(false);
			}

			start.OnChanged();
			return properties;
		}

		/// <summary>
		/// Point marks return null; otherwise a new collection backed by the start mark is built on
		/// each call.
		/// </summary>
		public PdfAssociatedFileCollection AssociatedFiles => this.MarkType == PdfContentMarkType.Point ? null
			: new PdfAssociatedFileCollection(new AssociatedFilesArrayProvider(this.Start));

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfOptionalContent OptionalContent
		{
			get => this.Properties.OptionalContent;
			set => this.Properties = value?.AsContentMarkProperties();
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfContentMark Start => this.MarkType != PdfContentMarkType.End ? this : this.FindStart();

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfContentMark End => this.MarkType == PdfContentMarkType.Start ? this.FindEnd() : this;

		public override string ToString() =>
			this.ElementType + " " + this.MarkType + " " + (this.MarkType == PdfContentMarkType.End ? string.Empty : this.tag.ToString());

		/// <summary>
		/// Walks backwards, counting end marks passed. Example: Start A, Start B, End B, then this
		/// end: End B makes count 1, Start B brings it to 0, so Start A is returned. Point marks
		/// are ignored, and null is returned when nothing matches.
		/// </summary>
		private PdfContentMark FindStart()
		{
			int count = 0;
			foreach (var item in this.GetAllPrevious())
				if (item.ElementType == PdfContentElementType.Mark)
				{
					var mark = (PdfContentMark)item;
					switch (mark.MarkType)
					{
					case PdfContentMarkType.Start:
						if (count > 0)
							count--;
						else
							return mark;

						break;
					case PdfContentMarkType.End:
						count++;
						break;
					}
				}

			return null;
		}

		private PdfContentMark FindEnd()
		{
			int count = 0;
			foreach (var item in this.GetAllNext())
				if (item.ElementType == PdfContentElementType.Mark)
				{
					var mark = (PdfContentMark)item;
					switch (mark.MarkType)
					{
					case PdfContentMarkType.Start:
						count++;
						break;
					case PdfContentMarkType.End:
						if (count > 0)
							count--;
						else
							return mark;

						break;
					}
				}

			return null;
		}

		private protected override PdfContentElement CloneCore(PdfContentElementCollection collection, PdfCloneContext context) =>
			this.Clone(collection, context);

		/// <summary>
		/// The properties' target document is the clone context's destination, or else the document
		/// of the collection's parent content.
		/// </summary>
		internal PdfContentMark Clone(PdfContentElementCollection collection, PdfCloneContext context) => new PdfContentMark(collection, this.MarkType)
		{
			tag = this.tag,
			properties = this.properties?.CloneIfNeeded(context != null ? context.DestinationDocument : collection.parent.content.document),
		};

		private sealed class AssociatedFilesArrayProvider : IPdfArrayProvider
		{
			private readonly PdfContentMark startMark;

			internal AssociatedFilesArrayProvider(PdfContentMark startMark) => this.startMark = startMark;

			public PdfArray Array
			{
				// Null when there are no properties or when their source is a dictionary rather
				// than an array.
				get => this.startMark.properties?.source as PdfArray;

				set
				{
					if (value != null)
					{
						// A direct array is first made indirect, then wrapped as the mark's
						// properties.
						if (!value.IsValueOfIndirect)
							PdfIndirectObject.Create(value);

						this.startMark.properties = PdfContentMarkProperties.FromDictionaryOrArray(value);
						this.startMark.OnChanged();
					}
					else
					{
						// Assigning null leaves an existing empty array in place; otherwise,
						// including when there are no properties, it stores a new empty indirect
						// array, so the properties are never cleared to null.
						var array = this.Array;
						if (array == null || array.Count > 0)
						{
							array = PdfArray.Create();
							PdfIndirectObject.Create(array);
							this.startMark.properties = PdfContentMarkProperties.FromDictionaryOrArray(array);
							this.startMark.OnChanged();
						}
					}
				}
			}
		}
	}
}
