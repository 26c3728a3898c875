/*
 * Provides the content-side wrappers for document resources and drawing formats. The resource base
 * class resolves which document a resource belongs to and, through VerifyOrSetOrClone, either
 * keeps a container, adopts a detached one into the target document, or clones it from another
 * document. External objects wrap an XObject dictionary, attach themselves to it, and are created
 * by FromDictionary according to the dictionary's subtype. The fill format is a validating view
 * whose state lives entirely in a format provider, while font and font face are immutable values
 * whose Set methods return new instances.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Reflection;
using RalsaLin.Drawing;
using RalsaLin.Drawing.Text;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content
{
	abstract class PdfContentResource : PdfObject
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual bool IsSingleton => false;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual PdfResourceKey ResourceKey { get; set; }

		/// <summary>
		/// The document is the object attached to the root of the source container; singleton
		/// resources always report null.
		/// </summary>
		public PdfDocument Document => this.IsSingleton ? null : (PdfDocument)this.Source.Root?.AttachedObject;

		internal PdfContentResource CloneIfNeeded(PdfDocument document) => this.CloneIfNeededCore(document);

		private protected abstract PdfContentResource CloneIfNeededCore(PdfDocument document);

		internal PdfBasicContainer MakeIndirectIfPossible()
		{
			MakeIndirectIfPossible(this.Source);
			return this.Source;
		}

		/// <summary>
		/// Returns true only when a clone was made. When the source's document matches the target,
		/// including both being null, the source is kept. When the source has no document, it is
		/// adopted by the target through its indirect wrapper, or through itself if it has none.
		/// Otherwise it is cloned from its own document and the clone is adopted.
		/// </summary>
		internal static bool VerifyOrSetOrClone(PdfBasicContainer source, PdfDocument document, bool makeIndirect, out PdfBasicContainer destination)
		{
			if (makeIndirect)
				MakeIndirectIfPossible(source);

			var sourceDocument = (PdfDocument)source.Root?.AttachedObject;
			if ((object)sourceDocument == (object)document)
			{
				destination = source;
				return false;
			}

			if (sourceDocument == null)
			{
				document.Dictionary.VerifyOrSetTopmostIndirectDescendantsParent(source.Indirect ?? source);
				destination = source;
				return false;
			}

			destination = document.BeginClone(sourceDocument).GetOrClone(source);
			document.Dictionary.VerifyOrSetTopmostIndirectDescendantsParent(destination.Indirect ?? destination);
			return true;
		}

		/// <summary>
		/// Indirect objects are left alone. A detached object gets its own indirect object, and an
		/// object inside a direct, writable collection is made indirect by that collection. An
		/// object whose parent is indirect or read-only stays direct.
		/// </summary>
		private static void MakeIndirectIfPossible(PdfBasicContainer obj)
		{
			if (!obj.IsIndirect)
			{
				var parent = obj.Parent;
				if (parent == null)
					PdfIndirectObject.Create(obj);
				else if (!parent.IsIndirect && !parent.IsReadOnly)
					((PdfBasicCollection)parent).MakeIndirect(obj);
			}
		}
	}

	/// <summary>
	/// The constructor attaches the wrapper to its dictionary, which lets FromDictionary return
	/// that same wrapper on later calls.
	/// </summary>
	abstract class PdfExternalObject : PdfContentResource, IPdfContentObject
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal readonly PdfDictionary dictionary;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfObjectType[] expectedSubtypes = { PdfObjectType.Image, PdfObjectType.Form, PdfObjectType.PS };

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo Subtype2EntryInfo = new PdfDictionaryEntryInfo(
			"Subtype2", PdfValueTypes.Name, 210, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo NameEntryInfo = new PdfDictionaryEntryInfo(
			"Name", PdfValueTypes.Name, 216, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfAssociatedFileCollection associatedFiles;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal abstract string ResourceNamePrefix { get; }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected abstract PdfSize ContentObjectSize { get; }

		internal sealed override PdfBasicCollection Source => this.dictionary;

		internal sealed override PdfDictionary Dictionary => this.dictionary;

		internal sealed override PdfObjectType Type
		{
			// The false flag and XObject default are passed unchanged to the shared type
			// accessors; both get and set use the same arguments.
			get => this.GetTypeValue(false, PdfObjectType.XObject);
			set => this.SetTypeValue(value, false, PdfObjectType.XObject);
		}

		internal abstract override PdfObjectType Subtype { get; set; }

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		[Obsolete("This entry is obsolescent and shall no longer be used.")]
		private PdfName Name { set => this.dictionary[NameEntryInfo] = value; }

		/// <summary>
		/// Once the key has a container, the Name entry is removed from the dictionary.
		/// </summary>
		internal sealed override PdfResourceKey ResourceKey
		{
			get => base.ResourceKey;
			set
			{
				base.ResourceKey = value;
				if (this.ResourceKey.Container != null)
					this.Name = null;
			}
		}

		public PdfAssociatedFileCollection AssociatedFiles => this.associatedFiles ?? (this.associatedFiles = new PdfAssociatedFileCollection(this));

		/// <summary>
		/// An already attached wrapper is returned as is. Otherwise the subtype, checked against
		/// expectedSubtypes, selects an image, form or PostScript wrapper, and any other or missing
		/// subtype yields null.
		/// </summary>
		internal static PdfExternalObject FromDictionary(PdfDictionary dictionary)
		{
			if (dictionary.AttachedObject != null)
				return (PdfExternalObject)dictionary.AttachedObject;

			PdfObjectType? subtype = dictionary.GetSubtypeValue(true, false, true, expectedSubtypes);
			if (subtype.HasValue)
				switch (subtype.GetValueOrDefault())
				{
				case PdfObjectType.Image:
					return dictionary.GetOrCreateAttachedObject<PdfImage>();
				case PdfObjectType.Form:
					// A form whose Subtype2 entry names PS is rewritten to subtype PS and loses
					// Subtype2, then wrapped as PostScript rather than as a form.
					if (dictionary.VerifyName(Subtype2EntryInfo, PdfEnum.GetName(PdfObjectType.PS), false) == true)
					{
						// The rewrite runs inside the scope returned by SetTemporaryTransparent,
						// which is disposed when the block ends, even on an exception.
						using (dictionary.SetTemporaryTransparent())
						{
							dictionary.SetSubtypeValue(PdfObjectType.PS, false, false, PdfObjectType.PS);
							dictionary[Subtype2EntryInfo] = null;
						}

						return dictionary.GetOrCreateAttachedObject<PdfPostScript>();
					}

					return dictionary.GetOrCreateAttachedObject<PdfForm>();
				case PdfObjectType.PS:
					return dictionary.GetOrCreateAttachedObject<PdfPostScript>();
				}

			return null;
		}

		private protected sealed override PdfContentResource CloneIfNeededCore(PdfDocument document) => this.CloneIfNeeded(document);

		/// <summary>
		/// Works on the stream that owns the dictionary, making it indirect where possible. When a
		/// clone was made, the cloned stream's dictionary is wrapped, so the result is a different
		/// object; otherwise this instance is returned.
		/// </summary>
		internal PdfExternalObject CloneIfNeeded(PdfDocument document) =>
			PdfContentResource.VerifyOrSetOrClone(this.dictionary.ParentStream, document, true, out PdfBasicContainer container) ? FromDictionary(((PdfStream)container).Dictionary) : this;

		private protected PdfExternalObject(PdfDictionary dictionary)
		{
			this.dictionary = dictionary;
			this.dictionary.AttachedObject = this;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		PdfSize IPdfContentObject.Size => this.ContentObjectSize;

		/// <summary>
		/// The explicit interface members forward to the protected abstract members that subclasses
		/// implement.
		/// </summary>
		void IPdfContentObject.AdjustTransform(ref PdfMatrix transform) => this.ContentObjectAdjustTransform(ref transform);

		void IPdfContentObject.Draw(PdfContentGroup content, ref PdfMatrix transform) => this.ContentObjectDraw(content, ref transform);

		private protected abstract void ContentObjectAdjustTransform(ref PdfMatrix transform);

		private protected abstract void ContentObjectDraw(PdfContentGroup content, ref PdfMatrix transform);
	}

	sealed class PdfFillFormat
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly IPdfContentFormatProvider provider;

		internal PdfFillFormat(IPdfContentFormatProvider provider) => this.provider = provider;

		public bool IsApplied
		{
			get => this.provider.FillIsApplied;
			set => this.provider.FillIsApplied = value;
		}

		public PdfColor Color
		{
			get => this.provider.FillColor;
			// The assigned color is passed through CloneIfNeeded with the provider before it is
			// stored.
			set => this.provider.FillColor = value.CloneIfNeeded(this.provider);
		}

		public double Opacity
		{
			get => this.provider.FillOpacity;

			set
			{
				var provider = this.provider;
				// The negated comparisons also reject NaN, which fails both tests; the range 0 to
				// 1 is inclusive.
				if (!(value >= 0) || !(value <= 1))
					throw new ArgumentOutOfRangeException(nameof(value), value, Messages.ArgumentOutOfRange(0, 1));

				provider.FillOpacity = value;
			}
		}

		public PdfFillRule Rule
		{
			get => this.provider.FillRule;

			set
			{
				var provider = this.provider;
				// Only the two numeric values 0 and 1 are accepted, checked through an int cast so
				// that undefined enum values are rejected too.
				if ((int)value < 0 || (int)value > 1)
					throw new ArgumentOutOfRangeException(nameof(value), value, Messages.ArgumentOutOfRange(PdfFillRule.NonzeroWindingNumber, PdfFillRule.EvenOdd));

				provider.FillRule = value;
			}
		}

		/// <summary>
		/// Copies the fill settings from another provider; a null source resets the data to
		/// Initial. Applied state and rule are copied directly. The data is cloned across
		/// documents, or else taken from the cache for the same document. With an alpha-source flag
		/// the alpha is inverted, so 0.3 becomes 0.7, and sealed data is cloned first so the shared
		/// instance is not modified.
		/// </summary>
		internal static void SetData(IPdfContentFormatProvider provider, IPdfContentFormatProvider fillFormatProvider)
		{
			PdfFillFormatData data;
			if (fillFormatProvider != null)
			{
				provider.FillIsApplied = fillFormatProvider.FillIsApplied;
				provider.FillRule = fillFormatProvider.FillRule;

				var document = provider.Document;
				var srcDocument = fillFormatProvider.Document;
				data = (object)document != (object)srcDocument ? fillFormatProvider.FormatData.Fill.Clone(document.BeginClone(srcDocument)) 
					: PdfFormatHelper.GetCachedFillFormatData(fillFormatProvider);
				if (fillFormatProvider.FormatData.DeviceIndependent.AlphaSource)
				{
					if (data.IsSealed)
						data = data.Clone(null);

					data.Alpha = 1 - data.Alpha;
				}
			}
			else
				data = PdfFillFormatData.Initial;

			provider.FillData = data;
		}

		/// <summary>
		/// Unwraps the format to its provider; a null format resets the data.
		/// </summary>
		internal static void SetData(IPdfContentFormatProvider provider, PdfFillFormat fillFormat) => SetData(provider, fillFormat != null ? fillFormat.provider : null);
	}

	sealed class PdfFont
	{
		public PdfFontFace Face { get; }

		public double Size { get; }

		public PdfFont(PdfFontFace face, double size)
		{
			this.Face = face ?? throw new ArgumentNullException(nameof(face));
			// The negated comparison rejects negative sizes as well as a NaN result from Verify;
			// zero is allowed.
			if (!(PdfNumber.Verify(size) >= 0))
				throw new ArgumentOutOfRangeException(nameof(size), size, "Argument is less than zero.");

			this.Size = size;
		}

		/// <summary>
		/// This constructor skips all validation; the swapped parameter order keeps its signature
		/// distinct from the public one.
		/// </summary>
		internal PdfFont(double size, PdfFontFace face)
		{
			this.Face = face;
			this.Size = size;
		}

		public override string ToString() =>
			this.Face + " " + (this.Size != 0 ? this.Size.ToString(Messages.FormatProvider) : "Auto");
	}

	sealed class PdfFontFace : ITypeface, IEquatable<ITypeface>, IEquatable<PdfFontFace>
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly TypefaceAxes axes;

		/// <summary>
		/// These fields back the explicit ITypeface _canonical and _canonicalIsNull members,
		/// through which the canonical typeface is stored.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private CanonicalTypeface canonical;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private bool canonicalIsNull;

		public PdfFontFamily Family { get; }

		/// <summary>
		/// A face created from a name alone uses the normal axes.
		/// </summary>
		public PdfFontFace(string name)
		{
			if (name == null)
				throw new ArgumentNullException(nameof(name));

			this.Family = new PdfFontFamily(name);
			this.axes = TypefaceAxes.Normal;
		}

		public PdfFontFace(PdfFontFamily family, PdfFontStyle style, PdfFontWeight weight, PdfFontStretch stretch)
		{
			this.Family = family ?? throw new ArgumentNullException(nameof(family));
			// The enum values are converted to their integer forms to build the axes.
			this.axes = new TypefaceAxes(new FontStyle((int)style), new FontWeight((int)weight), new FontStretch((int)stretch));
		}

		internal PdfFontFace(PdfFontFamily family, TypefaceAxes axes, CanonicalTypeface canonical)
		{
			this.Family = family;
			this.axes = axes;
			this.canonical = canonical;
		}

		private PdfFontFace(PdfFontFamily family, TypefaceAxes axes)
		{
			this.Family = family;
			this.axes = axes;
		}

		public PdfFontStyle Style => (PdfFontStyle)this.axes.Style.value;

		public PdfFontWeight Weight => (PdfFontWeight)this.axes.Weight.ToOpenTypeWeight();

		public PdfFontStretch Stretch => (PdfFontStretch)this.axes.Stretch.ToOpenTypeStretch();

		public PdfFontEmbeddingRights EmbeddingRights => (PdfFontEmbeddingRights)this.GetCanonical().EmbeddingRightsOpenType;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		[Obfuscation]
		internal string DeviceFontName => this.GetCanonical().DeviceFontName;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		[Obfuscation]
		internal ICollection<int> DeviceFontCharacters => this.GetCanonical().DeviceFontCharacterMetrics.Keys;

		/// <summary>
		/// Each Set method returns this when nothing changes. Otherwise it builds a face through
		/// the private constructor, which leaves the canonical typeface unset.
		/// </summary>
		internal PdfFontFace SetFamily(PdfFontFamily value) => this.Family.Equals(value) ? this : new PdfFontFace(value, this.axes);

		internal PdfFontFace SetStyle(PdfFontStyle value) => value == this.Style ? this
			: new PdfFontFace(this.Family, new TypefaceAxes(new FontStyle((int)value), this.axes.Weight, this.axes.Stretch));

		internal PdfFontFace SetWeight(PdfFontWeight value) => value == this.Weight ? this
			: new PdfFontFace(this.Family, new TypefaceAxes(this.axes.Style, new FontWeight((int)value), this.axes.Stretch));

		internal PdfFontFace SetStretch(PdfFontStretch value) => value == this.Stretch ? this
			: new PdfFontFace(this.Family, new TypefaceAxes(this.axes.Style, this.axes.Weight, new FontStretch((int)value)));

		public bool Equals(PdfFontFace other) => TypefaceExtensions.EqualsCore(this, other);

		public override bool Equals(object obj) => obj is PdfFontFace other && TypefaceExtensions.EqualsCore(this, other);

		public override int GetHashCode() => TypefaceExtensions.GetHashCodeCore(this);

		/// <summary>
		/// Only non-normal axes are appended after the quoted family, in the order stretch, weight,
		/// style; a face with all normal axes prints just the family.
		/// </summary>
		public override string ToString()
		{
			string result = "'" + this.Family + "'";
			if (this.Stretch != PdfFontStretch.Normal)
				result += " " + this.Stretch;

			if (this.Weight != PdfFontWeight.Normal)
				result += " " + this.Weight;

			if (this.Style != PdfFontStyle.Normal)
				result += " " + this.Style;

			return result;
		}

		/// <summary>
		/// A non-composite typeface is looked up in its character-to-glyph map, and a composite one
		/// in the keys of its device font character metrics.
		/// </summary>
		internal bool ContainsCharacter(int codePoint)
		{
			var canonical = this.GetCanonical();
			if (!canonical.IsComposite)
				return ((CanonicalGlyphTypeface)canonical).CharacterToGlyph.TryGet(codePoint, out int _);

			return ((CanonicalCompositeTypeface)canonical).DeviceFontCharacterMetrics.ContainsKey(codePoint);
		}

		bool IEquatable<ITypeface>.Equals(ITypeface other) => TypefaceExtensions.EqualsCore(this, other);
		
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		IFontFamily ITypeface.FontFamily => this.Family;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		TypefaceAxes ITypeface.Axes => this.axes;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		IFontFamily ITypeface.FallbackFontFamily => PdfFonts.DefaultFallbackFontFamily;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		CanonicalTypeface ITypeface._canonical
		{
			get => this.canonical;
			set => this.canonical = value;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		bool ITypeface._canonicalIsNull
		{
			get => this.canonicalIsNull;
			set => this.canonicalIsNull = value;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		bool ITypeface.IsCanonical => false;
	}
}
