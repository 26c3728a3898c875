/*
 * Wraps a page-tree dictionary, either an intermediate Pages node or a leaf Page, and exposes its
 * page attributes. Inherited attributes are resolved by walking up the Parent chain.
 * FromDictionary picks the concrete subclass from the dictionary's type value, and the constructor
 * registers the wrapper as the dictionary's attached object. Resources, MediaBox, CropBox and
 * Rotate are read through GetInheritableValue, while the bleed, trim and art boxes are read only
 * from this node and fall back to CropBox, which in turn falls back to MediaBox.
 * SetInheritedValues copies inherited entries down before a node leaves its parent, and
 * CloneMembers copies attributes into a freshly inserted clone.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Office.Pdf.Content;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf
{
	internal abstract class PdfPageObject : PdfObject
	{
		/// <summary>
		/// Passed to GetTypeValue in FromDictionary to limit the accepted type values to the two
		/// page-tree node kinds.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfObjectType[] expectedTypes =
			{
				PdfObjectType.Pages,
				PdfObjectType.Page
			};
		/// <summary>
		/// Parent is stored as an indirect reference to the enclosing Pages dictionary.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo ParentEntryInfo = new(
			"Parent", PdfValueTypes.Dictionary, PdfObjectType.Pages, PdfVersion.PDF_1_0, PdfValueOptions.Indirect);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo MediaBoxEntryInfo = new(
			"MediaBox", PdfValueTypes.Array, PdfObjectType.Pages, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo CropBoxEntryInfo = new(
			"CropBox", PdfValueTypes.Array, PdfObjectType.Pages, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo BleedBoxEntryInfo = new(
			"BleedBox", PdfValueTypes.Array, PdfObjectType.Pages, PdfVersion.PDF_1_3, PdfValueOptions.Optional);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo TrimBoxEntryInfo = new(
			"TrimBox", PdfValueTypes.Array, PdfObjectType.Pages, PdfVersion.PDF_1_3, PdfValueOptions.Optional);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo ArtBoxEntryInfo = new(
			"ArtBox", PdfValueTypes.Array, PdfObjectType.Pages, PdfVersion.PDF_1_3, PdfValueOptions.Optional);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo RotateEntryInfo = new(
			"Rotate", PdfValueTypes.Number, PdfObjectType.PageObject, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

		/// <summary>
		/// Internal rather than private so code outside this class can address the Resources entry.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo ResourcesEntryInfo = new(
			"Resources", PdfValueTypes.Dictionary, PdfObjectType.Pages, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected readonly PdfDictionary dictionary;

		internal sealed override PdfBasicCollection Source => dictionary;

		internal sealed override PdfDictionary Dictionary => dictionary;

		/// <summary>
		/// Returns null when the type value is absent or is neither Pages nor Page; otherwise
		/// returns the wrapper attached to the dictionary, creating one of the matching subclass if
		/// needed.
		/// </summary>
		internal static new PdfPageObject FromDictionary(PdfDictionary dictionary)
		{
			var type = dictionary.GetTypeValue(true, true, expectedTypes);
			if (type != null)
			{
				switch ((PdfObjectType) type)
				{
					case PdfObjectType.Pages:
						return dictionary.GetOrCreateAttachedObject<PdfPages>();
					case PdfObjectType.Page:
						return dictionary.GetOrCreateAttachedObject<PdfPage>();
				}
			}
			return null;
		}

		/// <summary>
		/// Registering as the attached object lets later GetOrCreateAttachedObject calls on this
		/// dictionary find this wrapper.
		/// </summary>
		private protected PdfPageObject(PdfDictionary dictionary)
		{
			this.dictionary = dictionary;
			this.dictionary.AttachedObject = this;
		}

		/// <summary>
		/// InsertClone calls this after the clone is inserted, so this node's getters already see
		/// values inherited from its new parent; an entry is copied only when it differs from what
		/// the clone would inherit anyway. For example, if the source inherits Rotate 90 and the
		/// new parent chain gives 0, the clone gets an own Rotate of 90. Across documents, the
		/// source-to-clone mapping is recorded first so that references back to the source resolve
		/// to this node, and resources are cloned through the output document's clone context.
		/// </summary>
		internal virtual void CloneMembers(PdfPageObject source)
		{
			var outputDocument = Document;
			if (outputDocument != source.Document)
			{
				outputDocument.cloneContext.Set(source.Source, this.Source);
			}
			var sourceResources = source.Resources;
			if (sourceResources != null && this.Resources != sourceResources)
			{
				Resources =
					outputDocument == source.Document
						? sourceResources.CloneIfNeeded()
						: outputDocument.cloneContext.GetOrClone(sourceResources.Source).GetOrCreateAttachedObject<PdfContentResources>();
			}
			var sourceMediaBox = source.MediaBox;
			if (sourceMediaBox != null && !sourceMediaBox.Equals(this.MediaBox))
			{
				this.MediaBox = sourceMediaBox.Clone();
			}
			var sourceCropBox = source.CropBox;
			if (sourceCropBox != null && !sourceCropBox.Equals(this.CropBox))
			{
				this.CropBox = sourceCropBox.Clone();
			}
			if (this.Rotate != source.Rotate)
			{
				this.Rotate = source.Rotate;
			}
		}

		/// <summary>
		/// Null when the dictionary has no root.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfDocument Document => (PdfDocument) dictionary.Root?.AttachedObject;

		/// <summary>
		/// The setter is private; the collection changes the parent only through SetParent.
		/// </summary>
		public PdfPages Parent
		{
			get => dictionary.GetValue<PdfDictionary>(ParentEntryInfo)?.GetOrCreateAttachedObject<PdfPages>();
			private set => dictionary[ParentEntryInfo] = value?.Dictionary;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfContentResources Resources
		{
			// The getter may return a dictionary inherited from an ancestor, but the setter writes
			// only this node's own entry.
			get => ((PdfDictionary) GetInheritableValue(ResourcesEntryInfo))?.GetOrCreateAttachedObject<PdfContentResources>();
			set => dictionary[ResourcesEntryInfo] = value?.Dictionary.AsSettable(false);
		}

		public PdfRectangle MediaBox
		{
			get => ((PdfArray) GetInheritableValue(MediaBoxEntryInfo))?.GetOrCreateAttachedObject<PdfRectangle>();
			set => dictionary[MediaBoxEntryInfo] = value?.Source.AsSettable(false);
		}

		public void SetMediaBox(double left, double bottom, double right, double top)
		{
			MediaBox = PdfRectangle.Create(left, bottom, right, top);
		}

		public void SetMediaBox(double width, double height)
		{
			SetMediaBox(0, 0, width, height);
		}

		[AllowNull]
		public PdfRectangle CropBox
		{
			// When no node in the chain has a CropBox, the MediaBox is returned. Assigning null
			// removes the own entry, so the value reverts to the inherited one or to MediaBox.
			get => ((PdfArray) GetInheritableValue(CropBoxEntryInfo))?.GetOrCreateAttachedObject<PdfRectangle>() ?? MediaBox;
			set => dictionary[CropBoxEntryInfo] = value?.Source.AsSettable(false);
		}

		public void SetCropBox(double left, double bottom, double right, double top)
		{
			CropBox = PdfRectangle.Create(left, bottom, right, top);
		}

		public void SetCropBox(double width, double height)
		{
			SetCropBox(0, 0, width, height);
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfRectangle BleedBox
		{
			// Unlike the inheritable boxes, this reads only this node's own entry, following the
			// PDF rule that the bleed, trim and art boxes are not inherited; when the entry is
			// absent it falls back to CropBox.
			get => ((PdfArray) dictionary[BleedBoxEntryInfo])?.GetOrCreateAttachedObject<PdfRectangle>() ?? CropBox;
			set => dictionary[BleedBoxEntryInfo] = value?.Source.AsSettable(false);
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfRectangle TrimBox
		{
			get => ((PdfArray) dictionary[TrimBoxEntryInfo])?.GetOrCreateAttachedObject<PdfRectangle>() ?? CropBox;
			set => dictionary[TrimBoxEntryInfo] = value?.Source.AsSettable(false);
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfRectangle ArtBox
		{
			get => ((PdfArray) dictionary[ArtBoxEntryInfo])?.GetOrCreateAttachedObject<PdfRectangle>() ?? CropBox;
			set => dictionary[ArtBoxEntryInfo] = value?.Source.AsSettable(false);
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected PdfRectangle Area => GetArea(PdfOutputDeviceType.Screen);

		/// <summary>
		/// The viewer preferences choose which page boundary applies to the output device; GetBox
		/// then resolves that boundary on this node.
		/// </summary>
		private protected PdfRectangle GetArea(PdfOutputDeviceType outputDevice) => GetBox(Document.ViewerPreferences.GetArea(outputDevice));

		private protected PdfRectangle GetClip(PdfOutputDeviceType outputDevice) => GetBox(Document.ViewerPreferences.GetClip(outputDevice));

		/// <summary>
		/// Every boundary except MediaBox is clipped to the media box; MediaBox and any other value
		/// return the media box as is.
		/// </summary>
		private PdfRectangle GetBox(PdfPageBoundaryType pageBoundaryType)
		{
			switch (pageBoundaryType)
			{
				case PdfPageBoundaryType.CropBox:
					return IntersectWithMediaBox(CropBox);
				case PdfPageBoundaryType.BleedBox:
					return IntersectWithMediaBox(BleedBox);
				case PdfPageBoundaryType.TrimBox:
					return IntersectWithMediaBox(TrimBox);
				case PdfPageBoundaryType.ArtBox:
					return IntersectWithMediaBox(ArtBox);
				default:
					return MediaBox;
			}
		}

		/// <summary>
		/// When CropBox fell back to MediaBox, the two are the same object and are returned
		/// directly. A box lying fully inside the media box is returned unchanged. Otherwise each
		/// edge is clamped: for example, box (-10, 0, 700, 800) against media (0, 0, 612, 792)
		/// gives (0, 0, 612, 792).
		/// </summary>
		private PdfRectangle IntersectWithMediaBox(PdfRectangle box)
		{
			var mediaBox = MediaBox;
			if (ReferenceEquals(box, mediaBox))
			{
				return box;
			}
			if (box.Left >= mediaBox.Left && box.Bottom >= mediaBox.Bottom && box.Right <= mediaBox.Right && box.Top <= mediaBox.Top)
			{
				return box;
			}
			return PdfRectangle.Create(
				Math.Max(box.Left, mediaBox.Left), Math.Max(box.Bottom, mediaBox.Bottom), Math.Min(box.Right, mediaBox.Right), Math.Min(box.Top, mediaBox.Top));
		}

		/// <summary>
		/// Reads 0 when no node in the chain sets Rotate. The setter accepts any multiple of 90,
		/// including negatives such as -90 or values beyond 360, and throws for a value such as 45.
		/// </summary>
		public int Rotate
		{
			get => ((PdfInteger) GetInheritableValue(RotateEntryInfo))?.Value ?? 0;
			set
			{
				if (value % 90 != 0)
				{
					throw new ArgumentException(Messages.ValueMustBeMultipleOf(90), "value");
				}
				dictionary[RotateEntryInfo] = PdfInteger.Create(value);
			}
		}

		internal void SetParent(PdfPages value)
		{
			Parent = value;
		}

		/// <summary>
		/// Runs after the node has been given its parent, so both checks see inherited values; own
		/// entries are added only when nothing in the chain supplies one.
		/// </summary>
		internal void SetRequiredValues()
		{
			if (Resources == null)
			{
				Resources = PdfContentResources.Create();
			}
			if (MediaBox == null)
			{
				// Default value A4
				SetMediaBox(0, 0, 595.32, 841.92);
			}
		}

		/// <summary>
		/// DetachItem calls this before clearing the parent, so values the node inherited from its
		/// old ancestors become its own entries and it keeps its appearance outside the tree.
		/// </summary>
		internal void SetInheritedValues()
		{
			SetInheritedValue(ResourcesEntryInfo);
			SetInheritedValue(MediaBoxEntryInfo);
			SetInheritedValue(CropBoxEntryInfo);
			SetInheritedValue(RotateEntryInfo);
		}

		/// <summary>
		/// Only fills entries the node lacks. Simple values are assigned as they are. A direct
		/// container is deep-cloned so the node does not share a mutable object with its old
		/// ancestor, while a container that is the value of an indirect object is shared by
		/// reference.
		/// </summary>
		private void SetInheritedValue(PdfDictionaryEntryInfo entryInfo)
		{
			if (this.dictionary[entryInfo] == null)
			{
				var inheritedValue = GetInheritableValue(entryInfo);
				if (inheritedValue != null)
				{
					if (!inheritedValue.IsValue)
					{
						var inheritedContainer = (PdfBasicContainer) inheritedValue;
						if (!inheritedContainer.IsValueOfIndirect)
						{
							inheritedValue = inheritedContainer.Clone(true);
						}
					}
					this.dictionary[entryInfo] = inheritedValue;
				}
			}
		}

		/// <summary>
		/// The nearest node wins: a page without its own MediaBox under a Pages node that has one
		/// gets the parent's array. Returns null when no node up to the root has the entry.
		/// </summary>
		private PdfBasicObject GetInheritableValue(PdfDictionaryEntryInfo entryInfo)
		{
			for (var current = this; current != null; current = current.Parent)
			{
				var inheritableValue = current.dictionary[entryInfo];
				if (inheritableValue != null)
				{
					return inheritableValue;
				}
			}
			return null;
		}

		internal abstract override PdfObjectType Type { get; set; }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal abstract int LeafCount { get; }

		/// <summary>
		/// InsertClone uses this to make the new node before CloneMembers fills it.
		/// </summary>
		internal abstract PdfPageObject CreateClone();
	}
}
