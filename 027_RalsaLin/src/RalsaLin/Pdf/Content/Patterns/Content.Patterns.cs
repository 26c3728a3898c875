/*
 * Wraps shading dictionaries and the two pattern kinds, shading and tiling, as objects attached to
 * their PDF dictionaries. Each type registers a factory in its static constructor so
 * GetOrCreateAttachedObject can build it. Each constructor attaches the new wrapper to its
 * dictionary, so later lookups return that wrapper. PdfShadingPattern reads its Shading entry
 * through PdfShading.FromDictionaryInternal and, on set, stores a shading first prepared by
 * CloneIfNeeded for the pattern's document. PdfTilingPattern exposes cell geometry, paint type and
 * resources, and acts as its own content provider, writing and reading drawing content in the
 * stream that owns its dictionary.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Pdf.Content.Patterns;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content.Patterns
{
	internal class PdfShading : PdfContentResource
	{
		/// <summary>
		/// The source is the dictionary itself even when it belongs to a stream; CloneIfNeeded
		/// passes StreamOrSelf instead.
		/// </summary>
		internal sealed override PdfBasicCollection Source
			=> dictionary;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo ShadingTypeEntryInfo = new PdfDictionaryEntryInfo("ShadingType", PdfValueTypes.Number, 191, PdfVersion.PDF_1_0, PdfValueOptions.Required);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected readonly PdfDictionary dictionary;

		internal sealed override PdfDictionary Dictionary
			=> dictionary;

		/// <summary>
		/// Backed by a required entry.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected int ShadingType
		{
			get => dictionary.GetValue<PdfInteger>(ShadingTypeEntryInfo).Value;
			set => dictionary[ShadingTypeEntryInfo] = PdfInteger.Create(value);
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo BBoxEntryInfo = new PdfDictionaryEntryInfo("BBox", PdfValueTypes.Array, 191, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfRectangle BoundingBox
		{
			// The rectangle wrapper is attached to the array on first read; the setter stores the
			// rectangle's own array via AsSettable(false).
			get => dictionary.GetValue<PdfArray>(BBoxEntryInfo)?.GetOrCreateAttachedObject<PdfRectangle>();
			set => dictionary[BBoxEntryInfo] = value?.Source.AsSettable(false);
		}

		/// <summary>
		/// Registering the factory lets GetOrCreateAttachedObject&lt;PdfShading&gt; in
		/// FromDictionaryInternal build a wrapper.
		/// </summary>
		static PdfShading()
			=> PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary<PdfShading>(dictionary => new PdfShading(dictionary)));

		/// <summary>
		/// An attached object is returned as is; otherwise only shading types 1 to 7 get a wrapper,
		/// and any other value, for example 0 or 8, returns null.
		/// </summary>
		internal static PdfShading FromDictionaryInternal(PdfDictionary dictionary)
		{
			if (dictionary.AttachedObject != null)
				return (PdfShading)dictionary.AttachedObject;

			switch (dictionary.GetValue<PdfInteger>(ShadingTypeEntryInfo).Value)
			{
			case 1:
			case 2:
			case 3:
			case 4:
			case 5:
			case 6:
			case 7:
				return dictionary.GetOrCreateAttachedObject<PdfShading>();
			}

			return null;
		}

		[SuppressMessage("Microsoft.Design", "CA1024:UsePropertiesWhereAppropriate", Justification = "Method is needed.")]
		public static PdfShading FromDictionary(PdfDictionary dictionary)
		{
			if (dictionary == null)
				throw new ArgumentNullException(nameof(dictionary));

			return FromDictionaryInternal(dictionary);
		}

		/// <summary>
		/// Attaching here is what lets FromDictionaryInternal find this wrapper again.
		/// </summary>
		private protected PdfShading(PdfDictionary dictionary)
		{
			this.dictionary = dictionary;
			this.dictionary.AttachedObject = this;
		}

		private protected sealed override PdfContentResource CloneIfNeededCore(PdfDocument document)
			=> CloneIfNeeded(document);

		/// <summary>
		/// Passing StreamOrSelf means a shading stored in a stream is checked or copied together
		/// with its stream; when a new container comes back, the shading is rebuilt from its
		/// dictionary, unwrapping a stream first.
		/// </summary>
		internal PdfShading CloneIfNeeded(PdfDocument document)
		{
			if (VerifyOrSetOrClone(dictionary.StreamOrSelf, document, true, out PdfBasicContainer fence))
				return FromDictionaryInternal(fence.ObjectType == PdfBasicObjectType.Stream ? ((PdfStream)fence).Dictionary : (PdfDictionary)fence);

			return this;
		}
	}
}

namespace RalsaLin.Pdf.Content.Patterns
{
	internal sealed class PdfShadingPattern: PdfPattern
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo ShadingEntryInfo = new PdfDictionaryEntryInfo("Shading", PdfValueTypes.Dictionary | PdfValueTypes.Stream, 189, PdfVersion.PDF_1_0, PdfValueOptions.Required);

		static PdfShadingPattern()
			=> PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary<PdfShadingPattern>(dictionary => new PdfShadingPattern(dictionary)));

		private PdfShadingPattern(PdfDictionary dictionary)
			: base(dictionary)
		{
		}

		/// <summary>
		/// Marks a newly created pattern as a shading pattern.
		/// </summary>
		internal override void Initialize()
			=> PatternType = PdfPatternType.Shading;

		/// <summary>
		/// Always colored, unlike a tiling pattern, whose answer depends on PaintType.
		/// </summary>
		private protected override bool IsColoredCore
			=> true;

		public PdfShading Shading
		{
			get
			{
				// The required entry may hold a stream or a plain dictionary, and the shading is
				// always read from the dictionary.
				PdfBasicObject shading = dictionary[ShadingEntryInfo];

				return PdfShading.FromDictionaryInternal(shading.ObjectType == PdfBasicObjectType.Stream ? ((PdfStream)shading).Dictionary : (PdfDictionary)shading);
			}

			set
			{
				if (value == null)
					throw new ArgumentNullException(nameof(value));

				// The shading is first prepared for this pattern's document, then its stream, if
				// any, and its indirect form, if any, is stored so the entry refers to the shading
				// rather than inlining it.
				dictionary[ShadingEntryInfo] = value.CloneIfNeeded(Document).Dictionary.StreamOrSelf.IndirectOrSelf;
			}
		}
	}
}

namespace RalsaLin.Pdf.Content.Patterns
{
	internal sealed class PdfTilingPattern: PdfPattern, IPdfContentProvider, IPdfContentResourcesProvider
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo PaintTypeEntryInfo = new PdfDictionaryEntryInfo("PaintType", PdfValueTypes.Number, 183, PdfVersion.PDF_1_0, PdfValueOptions.Required);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo TilingTypeEntryInfo = new PdfDictionaryEntryInfo("TilingType", PdfValueTypes.Number, 183, PdfVersion.PDF_1_0, PdfValueOptions.Required);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo BBoxEntryInfo = new PdfDictionaryEntryInfo("BBox", PdfValueTypes.Array, 183, PdfVersion.PDF_1_0, PdfValueOptions.Required);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo XStepEntryInfo = new PdfDictionaryEntryInfo("XStep", PdfValueTypes.Number, 183, PdfVersion.PDF_1_0, PdfValueOptions.Required);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo YStepEntryInfo = new PdfDictionaryEntryInfo("YStep", PdfValueTypes.Number, 183, PdfVersion.PDF_1_0, PdfValueOptions.Required);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo ResourcesEntryInfo = new PdfDictionaryEntryInfo("Resources", PdfValueTypes.Dictionary, 183, PdfVersion.PDF_1_0, PdfValueOptions.Required);

		/// <summary>
		/// Cache filled lazily by the Content getter and cleared by the setter, so the next read
		/// builds a fresh PdfContent.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfContent content;

		static PdfTilingPattern()
			=> PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary<PdfTilingPattern>(dictionary => new PdfTilingPattern(dictionary)));

		private PdfTilingPattern(PdfDictionary dictionary)
			: base(dictionary)
		{
		}

		internal override void Initialize()
			=> PatternType = PdfPatternType.Tiling;

		public PdfContent Content
		{
			get => content ?? (content = new PdfContent(this, null));
			internal set
			{
				// Font face changes are accepted before the elements are written into this
				// pattern's stream; null clears the stream's content instead.
				if (value != null)
				{
					value.AcceptFontFaceChanges();
					PdfContentProviderHelper.WriteContentElements(this, value.Elements);
				}
				else
					PdfContentProviderHelper.ClearContent(this);

				content = null;
			}
		}

		private protected override bool IsColoredCore
			=> IsColored;

		public bool IsColored
		{
			get
			{
				// PaintType 1 means colored and 2 uncolored; any other value is treated as
				// colored, and the setter only ever writes 1 or 2.
				switch (dictionary.GetValue<PdfInteger>(PaintTypeEntryInfo).Value)
				{
				case 1:
					return true;
				case 2:
					return false;
				default:
					break;
				}

				return true;
			}

			set => dictionary[PaintTypeEntryInfo] = PdfInteger.Create(value ? 1 : 2);
		}

		/// <summary>
		/// Returns or sets an optional adjustment to the spacing of tiles relative to the device.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private int TilingType
		{
			get => dictionary.GetValue<PdfInteger>(TilingTypeEntryInfo).Value;
			set => dictionary[TilingTypeEntryInfo] = PdfInteger.Create(value);
		}

		public PdfRectangle BoundingBox
		{
			get => dictionary.GetValue<PdfArray>(BBoxEntryInfo)?.GetOrCreateAttachedObject<PdfRectangle>();
			set => dictionary[BBoxEntryInfo] = value?.Source.AsSettable(false);
		}

		/// <summary>
		/// For example (0, 0, 10, 10) stores a 10 by 10 cell box.
		/// </summary>
		public void SetBoundingBox(double left, double bottom, double right, double top)
			=> BoundingBox = PdfRectangle.Create(left, bottom, right, top);

		/// <summary>
		/// Returns or sets the horizontal spacing of the pattern cells.
		/// </summary>
		/// <value>
		/// A <see cref="T:System.Double" />.
		/// </value>
		/// <exception cref="T:System.ArgumentException">
		/// The value is zero.
		/// </exception>
		public double XStep
		{
			// Any nonzero value, negative ones included, is stored as given.
			get => ((PdfNumber)dictionary[XStepEntryInfo]).Value;
			set => dictionary[XStepEntryInfo] = value != 0 ? PdfNumber.Create(value) : throw new ArgumentException("Argument is zero.", nameof(value));
		}

		/// <summary>
		/// Returns or sets the vertical spacing of the pattern cells.
		/// </summary>
		/// <value>
		/// A <see cref="T:System.Double" />.
		/// </value>
		/// <exception cref="T:System.ArgumentException">
		/// The value is zero.
		/// </exception>
		public double YStep
		{
			get => ((PdfNumber)dictionary[YStepEntryInfo]).Value;
			set => dictionary[YStepEntryInfo] = value != 0 ? PdfNumber.Create(value) : throw new ArgumentException("Argument is zero.", nameof(value));
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfContentResources Resources
		{
			// The required Resources entry is cast to a dictionary and its resources wrapper is
			// attached on first use.
			get => ((PdfDictionary)dictionary[ResourcesEntryInfo]).GetOrCreateAttachedObject<PdfContentResources>();
			set => dictionary[ResourcesEntryInfo] = value?.Dictionary.AsSettable(false);
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfContentResources IPdfContentResourcesProvider.Resources
			=> Resources;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfBasicContainer IPdfContentProvider.Contents
		{
			// Content lives in the stream whose dictionary is this pattern's, so the container
			// cannot be replaced.
			get => dictionary.ParentStream;
			set => throw new NotSupportedException();
		}

		/// <summary>
		/// The pattern reports itself self-contained, not breakable, without inherited resources,
		/// and in explicit edit mode.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		bool IPdfContentProvider.IsSelfContained
			=> true;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		bool IPdfContentProvider.CanBreak
			=> false;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		bool IPdfContentProvider.HasInheritedResources
			=> false;

		/// <summary>
		/// The owning document is the object attached to the root; a dictionary with no root yields
		/// null.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfDocument IPdfContentProvider.Document
			=> (PdfDocument)dictionary.Root?.AttachedObject;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfContentEditMode IPdfContentProvider.EditMode
			=> PdfContentEditMode.Explicit;

		/// <summary>
		/// Routes through the Resources setter.
		/// </summary>
		void IPdfContentProvider.SetResources(PdfContentResources value)
			=> Resources = value;
	}
}
