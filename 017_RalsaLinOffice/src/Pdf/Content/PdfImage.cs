/*
 * Wraps a PDF stream dictionary that describes a sampled image and exposes its entries as typed
 * properties, each read or written through the entry descriptors declared at the top. Loading
 * opens a file or takes a stream, creates an empty image with Create, and hands it to
 * PdfImageLoader along with options and a bitmap processor. The IPdfImage members let that process
 * set dimensions, colour space, masks and decode ranges, and open the image data for writing
 * behind a filter. The display size is kept only in a private field, not in the dictionary.
 * ToStream and ContentObjectAdjustTransform read that size, and ToStream may set it for the
 * duration of a save through SizeResetter.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.IO;
using System.Linq;

using RalsaLin.Office.Drawing;
using RalsaLin.Office.Drawing.Imaging.Pdf;
using RalsaLin.Office.IO;
using RalsaLin.Office.Pdf.Content.Colors;
using RalsaLin.Office.Pdf.Filters;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content
{
	/// <summary>
	/// A <see cref="PdfImage"/> is a <see cref="PdfExternalObject"/> that defines a sampled image.
	/// </summary>
	internal sealed class PdfImage : PdfExternalObject, IPdfImage
	{
		#region Fields

		/// <summary>
		/// Each descriptor pairs a dictionary key with the value types it may hold, a version and
		/// options, and is passed to the dictionary indexer in place of a raw key. All of these are
		/// marked optional.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo WidthEntryInfo = new PdfDictionaryEntryInfo("Width", PdfValueTypes.Number, 0x00D6, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo HeightEntryInfo = new PdfDictionaryEntryInfo("Height", PdfValueTypes.Number, 0x00D6, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo ColorSpaceEntryInfo = new PdfDictionaryEntryInfo("ColorSpace", PdfValueTypes.Name | PdfValueTypes.Array, 0x00D6, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo BitsPerComponentEntryInfo = new PdfDictionaryEntryInfo("BitsPerComponent", PdfValueTypes.Number, 0x00D7, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo IntentEntryInfo = new PdfDictionaryEntryInfo("Intent", PdfValueTypes.Name, 0x00D7, PdfVersion.PDF_1_1, PdfValueOptions.Optional, null);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo ImageMaskEntryInfo = new PdfDictionaryEntryInfo("ImageMask", PdfValueTypes.Boolean, 0x00D7, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo MaskEntryInfo = new PdfDictionaryEntryInfo("Mask", PdfValueTypes.Array | PdfValueTypes.Stream, 0x00D7, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo DecodeEntryInfo = new PdfDictionaryEntryInfo("Decode", PdfValueTypes.Array, 0x00D7, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo InterpolateEntryInfo = new PdfDictionaryEntryInfo("Interpolate", PdfValueTypes.Boolean, 0x00D7, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo SMaskEntryInfo = new PdfDictionaryEntryInfo("SMask", PdfValueTypes.Stream, 0x00D8, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo SMaskInDataEntryInfo = new PdfDictionaryEntryInfo("SMaskInData", PdfValueTypes.Number, 0x00D8, PdfVersion.PDF_1_5, PdfValueOptions.Optional, null);

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo MatteEntryInfo = new PdfDictionaryEntryInfo("Matte", PdfValueTypes.Array, 0x0165, PdfVersion.PDF_1_4, PdfValueOptions.Optional, null);

		#endregion

		#region Fields

		/// <summary>
		/// Display size in user-space units, held only in memory and never written to the
		/// dictionary. Null means no size is defined, so Size falls back to the pixel dimensions
		/// and TryGetDpi returns false.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfSize? size;

		#endregion

		#region Methods: Static

		[SuppressMessage("Reliability", "CA2000:Dispose objects before losing scope", Justification = "PdfImageLoader does not dispose the image. It is disposed by the caller.")]
		public static PdfImage Load(string path) => Load(path, null);

		/// <summary>
		/// The stream is disposed in the finally block whether FromStream returns or throws. The
		/// returned image is not disposed here, so the caller owns it.
		/// </summary>
		[SuppressMessage("Reliability", "CA2000:Dispose objects before losing scope", Justification = "'stream' is disposed locally when calling 'Load(String, ImageLoadOptions)'. 'result' is disposed by the caller")]
		public static PdfImage Load(string path, ImageLoadOptions options)
		{
			Stream stream = StreamHelper.Open(path, false, false, out Uri uri);
			try
			{
				return FromStream(stream, options);
			}
			finally
			{
				if (stream != null) { stream.Dispose(); }
			}
		}

		[SuppressMessage("Reliability", "CA2000:Dispose objects before losing scope", Justification = "PdfImageLoader does not dispose the image. It is disposed by the caller.")]
		public static PdfImage Load(Stream stream) => Load(stream, null);

		[SuppressMessage("Reliability", "CA2000:Dispose objects before losing scope", Justification = "The PdfImage object is disposed by the caller")]
		public static PdfImage Load(Stream stream, ImageLoadOptions options) => FromStream(stream, options);

		/// <summary>
		/// Builds a fresh empty stream, wraps its dictionary, then runs Initialize so the new image
		/// already carries the Image subtype before any entry is set.
		/// </summary>
		internal static PdfImage Create()
		{
			PdfImage result = new PdfImage(PdfStream.Create().Dictionary);
			result.Initialize();
			return result;
		}

		#endregion

		#region Constructors: Private, Static

		[SuppressMessage("Microsoft.Maintainability", "CA1502:AvoidExcessiveComplexity", Justification = "Can't reduce complexity because of static constructor")]
		static PdfImage()
		{
			// Registers a factory that builds a PdfImage around a dictionary. ExplicitMask and
			// SoftMask depend on it when they call GetOrCreateAttachedObject<PdfImage> on a mask
			// stream's dictionary.
			PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary<PdfImage>((dictionary) => new PdfImage(dictionary)));
		}

		#endregion

		#region Constructors: Private

		private PdfImage(PdfDictionary dictionary)
			: base(dictionary)
		{
		}

		#endregion

		#region Methods

		internal override void Initialize()
		{
			base.Initialize();
			// Runs after the base initialization so the subtype written here is the last value
			// set.
			this.Subtype = PdfObjectType.Image;
		}

		#endregion

		#region Properties: Internal

		internal override string ResourceNamePrefix => "Im";

		#endregion

		#region Properties: Internal, Override

		internal override PdfObjectType Subtype
		{
			get => this.GetSubtypeValue(true, false, PdfObjectType.Image);
			set => this.SetSubtypeValue(value, true, false, PdfObjectType.Image);
		}

		#endregion

		#region Properties: Public

		/// <summary>
		/// Display size of the image. If no size has been defined, the size is made of <see cref="Width"/> and <see cref="Height"/>.
		/// Setting a width or a height of zero removes the defined size.
		/// </summary>
		public PdfSize Size
		{
			// With no defined size and an image of 640 by 480 samples, Size reports 640 by 480.
			// Setting a size of 0 by 100 stores null, so Size again reports the pixel dimensions.
			get => this.size ?? new PdfSize(this.Width, this.Height);
			set => this.size = ((value.Width == 0) || (value.Height == 0)) ? null : value;
		}

		/// <summary>
		/// The resetter captures the current size before the new one is stored, so disposing it
		/// puts the earlier value back, including null.
		/// </summary>
		internal SizeResetter SetSize(PdfSize size)
		{
			SizeResetter result = new SizeResetter(this);
			this.Size = size;
			return result;
		}

		/// <summary>
		/// Gets the horizontal and vertical resolution of this image from its pixel dimensions and its defined size,
		/// using the formula: dpi = pixels * 72 / size.
		/// </summary>
		/// <param name="dpiX">Out. Horizontal dpi.</param>
		/// <param name="dpiY">Out. Vertical dpi.</param>
		/// <returns><c>true</c> when a size is defined and DPI were computed, otherwise, <c>false</c>.</returns>
		internal bool TryGetDpi(out double dpiX, out double dpiY)
		{
			// For example, 1200 samples across a defined width of 288 gives 1200 * 72 / 288 = 300
			// dpi. The Size setter never stores a zero width or height, so the division is never
			// by zero.
			if (this.size is PdfSize definedSize)
			{
				dpiX = this.Width * 72 / definedSize.Width;
				dpiY = this.Height * 72 / definedSize.Height;
				return true;
			}

			dpiX = double.NaN;
			dpiY = double.NaN;
			return false;
		}

		#region Public

		/// <summary>
		/// Width of the image, in samples, in other words, horizontal size of the image, in pixels.
		/// </summary>
		public int Width
		{
			// The entry must be present before this is read, because the cast result is
			// dereferenced directly. SetPixelSize or the internal setter provides it.
			get => ((PdfInteger)this.dictionary[WidthEntryInfo]).Value;
			internal set => this.dictionary[WidthEntryInfo] = PdfInteger.Create(value);
		}

		/// <summary>
		///  Height of the image, in samples, in other words, vertical size of the image, in pixels.
		/// </summary>
		public int Height
		{
			get => ((PdfInteger)this.dictionary[HeightEntryInfo]).Value;
			internal set => this.dictionary[HeightEntryInfo] = PdfInteger.Create(value);
		}

		#endregion

		#region ColorSpace

		/// <summary>
		///  Color space in which image samples are specified, or <c>null</c> if the entry is not present.
		/// </summary>
		public PdfColorSpace ColorSpace
		{
			// An absent entry gives null. Otherwise the name or array is turned into a colour
			// space object on every read, and assigning null stores no value.
			get => this.dictionary[ColorSpaceEntryInfo] is PdfBasicObject nameOrArray ?
				PdfColorSpaces.FromNameOrArray(nameOrArray) :
				null;
			internal set => this.dictionary[ColorSpaceEntryInfo] = value?.NameOrArray.AsSettable();
		}

		#endregion

		#region BitsPerComponent

		/// <summary>
		///  Number of bits used to represent each color component in an image sample. Valid values are 1, 2, 4, 8, or 16.
		///  <c>null</c> if the entry is not present.
		/// </summary>
		/// <exception cref="ArgumentOutOfRangeException">The value is not 1, 2, 4, 8 or 16.</exception>
		public int? BitsPerComponent
		{
			get => ((PdfInteger)this.dictionary[BitsPerComponentEntryInfo])?.Value;
			// Only null, 1, 2, 4, 8 and 16 pass. A value such as 3 throws before the dictionary is
			// touched, and null skips the check and is passed on to PdfInteger.Create.
			internal set
			{
				if (value != null)
				{
					switch (value)
					{
						case 1:
						case 2:
						case 4:
						case 8:
						case 16:
							break;
						default: throw new ArgumentOutOfRangeException(nameof(value));
					}
				}
				this.dictionary[BitsPerComponentEntryInfo] = PdfInteger.Create(value);
			}
		}

		#endregion

		#region Intent

		/// <summary>
		///  Rendering intent applied to the image, or <c>null</c> if the entry is not present.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfColorRenderingIntent? Intent
		{
			// The entry is cast to PdfName and then pattern-matched, so an absent entry yields a
			// null intent rather than an exception.
			get => (PdfName)this.dictionary[IntentEntryInfo] is PdfName name ? new PdfColorRenderingIntent(name) : (PdfColorRenderingIntent?)null;
			set => this.dictionary[IntentEntryInfo] = value?.Value;
		}

		#endregion

		#region ImageMask

		/// <summary>
		///  Flag indicating whether the image is to be treated as an image mask.
		///  If the entry is not present, the value is <c>false</c>; setting <c>false</c> removes the entry.
		/// </summary>
		public bool ImageMask
		{
			// An absent entry reads as false. The setter stores a value only for true, so false
			// and absent are treated the same.
			get => ((PdfBoolean)this.dictionary[ImageMaskEntryInfo])?.Value ?? false;
			internal set => this.dictionary[ImageMaskEntryInfo] = PdfBoolean.CreateTrueOrNull(value);
		}

		#endregion

		#region Mask

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfBasicObject MaskEntry
		{
			// The Mask entry holds either an array of colour-key ranges or a stream with an
			// explicit mask. ExplicitMask and ColorKeyMask read this same entry, so setting one
			// replaces the other.
			get => this.dictionary[MaskEntryInfo];
			private set => this.dictionary[MaskEntryInfo] = value;
		}

		/// <summary>
		///  Specifies an explicit mask to be used in masked image drawing, which enables to paint portions of the image.
		///  <c>null</c> if the mask entry is not a stream.
		/// </summary>
		[SuppressMessage("Globalization", "CA1508:Avoid dead conditional code", Justification = "Check made in PdfDictionary.this[]")]
		public PdfImage ExplicitMask
		{
			// When the entry is a stream, returns the PdfImage attached to that stream's
			// dictionary, created on first access. The setter stores the mask image's own stream,
			// so the same object is shared, not copied.
			get => (this.MaskEntry as PdfStream)?.Dictionary.GetOrCreateAttachedObject<PdfImage>();
			internal set => this.MaskEntry = value?.Dictionary.ParentStream;
		}

		/// <summary>
		///   Colour key masking ranges, read from a mask entry given as an array of minimum and maximum pairs.
		///   <c>null</c> if the mask entry is not an array.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal Int32Interval[] ColorKeyMask
		{
			get
			{
				// Reuses an integer collection already attached to the array, or wraps the array
				// for this read only. Values are taken in min/max pairs, so [0 10 255 255] gives
				// the ranges 0–10 and 255–255, and an odd trailing value is ignored.
				if (!(this.MaskEntry is PdfArray array)) { return null; }
				PdfIntegerCollection collection = array.AttachedObject as PdfIntegerCollection ?? new PdfIntegerCollection(array, null);
				Int32Interval[] result = new Int32Interval[collection.Count / 2];
				for (int index = 0, position = 0; index < result.Length; index++, position += 2)
				{
					result[index] = new Int32Interval(collection[position], collection[position + 1], true);
				}
				return result;
			}
		}

		#endregion

		#region SMask

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfStream SMaskEntry
		{
			// The SMask entry may only hold a stream, so the cast reads either a stream or null.
			get => (PdfStream)this.dictionary[SMaskEntryInfo];
			private set => this.dictionary[SMaskEntryInfo] = value;
		}

		/// <summary>
		///  Specifies a <see cref="SoftMask"/> image to be used in drawing the image; i.e.,
		///  defines a per-pixel mask for the image that specifies the shape and transparency.
		/// </summary>
		[SuppressMessage("Globalization", "CA1508:Avoid dead conditional code", Justification = "Check made in PdfDictionary.this[]")]
		public PdfImage SoftMask
		{
			// Follows the same attached-object pattern as ExplicitMask, so repeated reads of one
			// stream go through GetOrCreateAttachedObject on the same dictionary.
			get => ((PdfStream)this.dictionary[SMaskEntryInfo])?.Dictionary.GetOrCreateAttachedObject<PdfImage>();
			internal set => this.SMaskEntry = value?.Dictionary.ParentStream;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal int SoftMaskInData
		{
			// An absent entry reads as 0, and setting 0 stores no value, so 0 and absent mean the
			// same here.
			get => this.dictionary.GetValue<PdfInteger>(SMaskInDataEntryInfo) is PdfInteger result ? result.Value : 0;
			set => this.dictionary[SMaskInDataEntryInfo] = value != 0 ? PdfInteger.Create(value) : null;
		}

		#endregion

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfArray DecodeEntry
		{
			get => (PdfArray)this.dictionary[DecodeEntryInfo];
			set => this.dictionary[DecodeEntryInfo] = value;
		}

		/// <summary>
		///  Array of numbers describing how to map image sample values into the range of values appropriate for the image's <see cref="ColorSpace"/>.
		///  Each component has a minimum and a maximum value.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal DoubleInterval[] Decode
		{
			get
			{
				// Pairs the numbers in the same way as ColorKeyMask. For example, [1 0 0 1] gives
				// two intervals, 1 to 0 and 0 to 1, and an odd trailing number is dropped.
				if (!(this.DecodeEntry is PdfArray array)) { return null; }
				PdfNumberCollection collection = array.AttachedObject as PdfNumberCollection ?? new PdfNumberCollection(array, null);
				DoubleInterval[] result = new DoubleInterval[collection.Count / 2];
				for (int index = 0, position = 0; index < result.Length; index++, position += 2)
				{
					result[index] = new DoubleInterval(collection[position], collection[position + 1], false);
				}
				return result;
			}
		}

		/// <summary>
		///  Matte colour entry, with one value for each colour component of the parent image's colour space.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfArray MatteEntry
		{
			get => (PdfArray)this.dictionary[MatteEntryInfo];
			set => this.dictionary[MatteEntryInfo] = value;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal double[] Matte
		{
			get
			{
				// Copies every number into a new array, so changing the result leaves the
				// dictionary untouched. An absent entry gives null.
				if (!(this.MatteEntry is PdfArray array)) { return null; }
				PdfNumberCollection collection = array.AttachedObject as PdfNumberCollection ?? new PdfNumberCollection(array, null);
				double[] result = new double[collection.Count];
				for (int index = 0; index < result.Length; index++)
				{
					result[index] = collection[index];
				}
				return result;
			}
		}

		#endregion

		#region Methods: Internal

		/// <summary>
		/// A null options argument falls back to ImageLoadOptions.Default. The source is wrapped by
		/// AsSeekable before the loader reads it.
		/// </summary>
		private static PdfImage FromStream(Stream stream, ImageLoadOptions options)
		{
			PdfImage result = PdfImage.Create();
			PdfImageLoader.Load(result, StreamExtensions.AsSeekable(stream), options ?? ImageLoadOptions.Default, PdfBitmapProcessor.Default, null);
			return result;
		}

		/// <summary>
		/// When no size is defined and the transform is a pure positive scale with no rotation or
		/// skew, its scale factors become the display size for the save only. For example, with M11
		/// = 144 and M22 = 72 on a 288 by 144 image, Size becomes 144 by 72 and TryGetDpi gives 144
		/// dpi on both axes. The using block then restores the null size. In every other case the
		/// image is saved with its current size.
		/// </summary>
		internal void ToStream(Stream stream, ImageSaveOptions options, PdfContentFormatData contentFormatData, PdfMatrix transform)
		{
			if ((this.size == null) && (transform.M11 > 0) && (transform.M22 > 0) && (transform.M12 == 0) && (transform.M21 == 0))
			{
				using (this.SetSize(new PdfSize(transform.M11, transform.M22)))
				{
					PdfImageSaver.Save(this, stream, options, contentFormatData, PdfBitmapProcessor.Default, null);
				}
				return;
			}
			PdfImageSaver.Save(this, stream, options, contentFormatData, PdfBitmapProcessor.Default, null);
		}

		/// <summary>
		/// If the dictionary has an indirect descendant, inlining is allowed only when that
		/// descendant is the ColorSpace value itself. A missing colour space then also rejects it.
		/// Every filter must then lie strictly between Unknown and Crypt or be DCTDecode, and a
		/// stream with no filters passes.
		/// </summary>
		internal static bool CanBeInlined(PdfStream imageStream)
		{
			PdfBasicContainer firstOrDefaultIndirectParentContainer = imageStream.Dictionary.GetFirstOrDefaultIndirectDescendant();
			if (firstOrDefaultIndirectParentContainer != null)
			{
				if (!imageStream.Dictionary.TryGetValue(ColorSpaceEntryInfo.Key, out PdfBasicObject colorSpace) ||
					(firstOrDefaultIndirectParentContainer != colorSpace))
				{
					return false;
				}
			}

			return imageStream.Filters.Select((filter) => filter.FilterType).All((filterType) =>
				((filterType > PdfFilterType.Unknown) && (filterType < PdfFilterType.Crypt)) ||
				(filterType == PdfFilterType.DCTDecode));
		}

		#endregion

		#region PdfExternalObject overrides

		#region Properties: Internal

		/// <summary>
		/// Read-only state lives on the parent stream, and SetReadOnly applies it deeply, so the
		/// dictionary and its nested values are covered too.
		/// </summary>
		internal override bool IsReadOnly => this.dictionary.ParentStream.IsReadOnly;

		#endregion

		#region Methods: Internal

		internal override void SetReadOnly()
		{
			this.dictionary.ParentStream.SetDeepReadOnly();
		}

		#endregion

		#endregion

		#region PdfExternalObject overrides

		#region Methods: Public

		/// <summary>
		/// The clone is a new PdfImage, so its display size starts as null instead of being copied.
		/// If the source stream is the value of an indirect object, the cloned stream is wrapped in
		/// a new indirect object and, when the image belongs to a document, registered through the
		/// document's dictionary.
		/// </summary>
		public PdfImage Clone()
		{
			PdfStream stream = this.dictionary.ParentStream;
			PdfStream clonedImageStream = stream.Clone(true);

			if (stream.IsValueOfIndirect)
			{
				PdfIndirectObject clonedIndirectImage = PdfIndirectObject.Create(clonedImageStream);
				this.Document?.Dictionary.VerifyOrSetTopmostIndirectDescendantsParent(clonedIndirectImage);
			}

			return new PdfImage(clonedImageStream.Dictionary);
		}

		#endregion

		#region Properties: Private

		private protected override PdfSize ContentObjectSize => this.Size;

		#endregion

		#region Methods: Private

		/// <summary>
		/// Scales the transform by the display size, which is the pixel dimensions when no size is
		/// defined. The image is therefore drawn at that size in user space.
		/// </summary>
		private protected override void ContentObjectAdjustTransform(ref PdfMatrix transform)
		{
			PdfSize size = this.Size;
			transform.Scale(size.Width, size.Height, 0, 0);
		}

		private protected override void ContentObjectDraw(PdfContentGroup content, ref PdfMatrix transform)
		{
			content.DrawImage(this, transform);
		}

		#endregion

		#endregion

		#region IPdfImage Members

		/// <summary>
		/// Both entries are written here. SetMask and SetSoftMask copy Width and Height, so this
		/// must run before either of them.
		/// </summary>
		void IPdfImage.SetPixelSize(int width, int height)
		{
			this.Width = width;
			this.Height = height;
		}

		void IPdfImage.SetColorSpace(ColorSpaceType colorSpaceType, Drawing.Color[] palette, byte[] colorProfile, bool isColorProfileZlibCompressed)
		{
			this.ColorSpace = PdfColorSpace.Create(colorSpaceType, palette, colorProfile, isColorProfileZlibCompressed);
		}

		void IPdfImage.SetBitsPerComponent(int value)
		{
			this.BitsPerComponent = value;
		}

		void IPdfImage.SetIntent(ColorRenderingIntent value)
		{
			this.Intent = PdfColorRenderingIntent.Create(value);
		}

		/// <summary>
		/// Each colour value becomes a range whose minimum equals its maximum, so [255, 0, 255] is
		/// stored as [255 255 0 0 255 255]. The same integer object is added twice per value, and
		/// the array replaces any explicit mask stream.
		/// </summary>
		void IPdfImage.SetMaskColor(int[] value)
		{
			PdfArray array = PdfArray.Create(value.Length * 2);
			for (int i = 0; i < value.Length; i++)
			{
				PdfInteger colorValue = PdfInteger.Create(value[i]);
				array.Add(colorValue);
				array.Add(colorValue);
			}
			this.MaskEntry = array;
		}

		/// <summary>
		/// Creates a mask image with the parent's pixel dimensions and the ImageMask flag set, then
		/// stores it as the parent's Mask entry. It is returned so the caller can write its data.
		/// </summary>
		IPdfImage IPdfImage.SetMask()
		{
			PdfImage mask = PdfImage.Create();
			mask.Width = this.Width;
			mask.Height = this.Height;
			mask.ImageMask = true;
			this.ExplicitMask = mask;
			return mask;
		}

		/// <summary>
		/// The soft mask is grey with the parent's pixel dimensions. An invalid bits-per-component
		/// value throws in the setter before the mask is attached to the parent.
		/// </summary>
		IPdfImage IPdfImage.SetSoftMask(int bitsPerComponent)
		{
			PdfImage softMask = PdfImage.Create();
			softMask.Width = this.Width;
			softMask.Height = this.Height;
			softMask.ColorSpace = PdfColorSpace.DeviceGray;
			softMask.BitsPerComponent = bitsPerComponent;
			this.SoftMask = softMask;
			return softMask;
		}

		/// <summary>
		/// Always stores three zeros, whatever number of components the parent's colour space has.
		/// </summary>
		void IPdfImage.SetMatte()
		{
			PdfArray array = PdfArray.Create(3);
			array.Add(PdfInteger.Zero); // R
			array.Add(PdfInteger.Zero); // G
			array.Add(PdfInteger.Zero); // B
			this.MatteEntry = array;
		}

		/// <summary>
		/// Flattens the intervals into min and max pairs, the reverse of what the Decode getter
		/// reads.
		/// </summary>
		void IPdfImage.SetDecode(DoubleInterval[] value)
		{
			PdfArray array = PdfArray.Create(value.Length * 2);
			for (int i = 0; i < value.Length; i++)
			{
				DoubleInterval interval = value[i];
				array.Add(PdfNumber.Create(interval.Min));
				array.Add(PdfNumber.Create(interval.Max));
			}
			this.DecodeEntry = array;
		}

		/// <summary>
		/// Goes through the Size setter, so a zero width or height clears the defined size.
		/// </summary>
		void IPdfImage.SetSize(double width, double height)
		{
			this.Size = new PdfSize(width, height);
		}

		void IPdfImage.SetMetadata(byte[] value)
		{
			this.Metadata.SetValue(value);
		}

		/// <summary>
		/// The filter is added before the data is opened for writing. Predictor parameters are set
		/// only when predictor is greater than 1, so a predictor of 1 leaves the filter with no
		/// parameters.
		/// </summary>
		Stream IPdfImage.OpenWriteFlateDecode(int predictor, int columns, int colors, int bitsPerComponent)
		{
			PdfStream imageStream = this.Dictionary.ParentStream;
			PdfFlateDecodeFilter imageFilter = (PdfFlateDecodeFilter)imageStream.Filters.AddFilter(PdfFilterType.FlateDecode);
			if (predictor > 1)
			{
				imageFilter.Predictor = predictor;
				imageFilter.Columns = columns;
				imageFilter.Colors = colors;
				imageFilter.BitsPerComponent = bitsPerComponent;
			}
			return imageStream.Open(PdfStreamDataMode.Write, PdfStreamDataState.Encoded);
		}

		/// <summary>
		/// A null colorTransform leaves the filter's ColorTransform untouched.
		/// </summary>
		Stream IPdfImage.OpenWriteDCTDecode(bool? colorTransform)
		{
			PdfStream imageStream = this.Dictionary.ParentStream;
			PdfDCTDecodeFilter imageFilter = (PdfDCTDecodeFilter)imageStream.Filters.AddFilter(PdfFilterType.DCTDecode);
			if (colorTransform is bool value) { imageFilter.ColorTransform = value; }
			return imageStream.Open(PdfStreamDataMode.Write, PdfStreamDataState.Encoded);
		}

		Stream IPdfImage.OpenWriteJPXDecode()
		{
			PdfStream imageStream = this.Dictionary.ParentStream;
			imageStream.Filters.AddFilter(PdfFilterType.JPXDecode);
			return imageStream.Open(PdfStreamDataMode.Write, PdfStreamDataState.Encoded);
		}

		/// <summary>
		/// Clearing the stream removes the subtype along with everything else, so Initialize runs
		/// again to restore it. The in-memory display size is not touched.
		/// </summary>
		void IPdfImage.Reset()
		{
			this.dictionary.ParentStream.Clear();
			this.Initialize();
		}

		#endregion

		/// <summary>
		/// A readonly struct that captures the image's size at construction and writes it back on
		/// Dispose, even when that value is null. Disposing it twice stores the same value again.
		/// </summary>
		internal readonly struct SizeResetter : IDisposable
		{
			private readonly PdfImage image;
			private readonly PdfSize? previousSize;

			internal SizeResetter(PdfImage image)
			{
				this.image = image;
				this.previousSize = image.size;
			}

			public void Dispose() => this.image.size = this.previousSize;
		}
	}
}
