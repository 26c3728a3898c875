/*
 * Wraps a PDF graphics-state dictionary as a content resource of type ExtGState. Each entry is
 * exposed as a typed property that reads from or writes to the wrapped dictionary on every access,
 * so no values are cached. Static entry descriptors pair each key with its accepted value types
 * and a PDF version, and every accessor indexes the dictionary through them. The constructor
 * attaches the wrapper to its dictionary, which lets FromDictionary hand back the existing
 * wrapper. A group of color-related entries can be tested for or stripped out by cloning, and
 * CloneIfNeeded yields a wrapper usable in another document.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using RalsaLin.Office.Pdf.Content.Colors;
using RalsaLin.Office.Pdf.Content.Text;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content
{
	/// <summary>
	///   Represents a graphics state dictionary.
	/// </summary>
#pragma warning disable PDF00008, PDF00042, PDF00120, PDF00135
	internal sealed class PdfGraphicsState : PdfContentResource
#pragma warning restore PDF00008, PDF00042, PDF00120, PDF00135
	{
		/// <summary>
		/// Each descriptor below passes a key, the value types accepted for it, a numeric argument
		/// and a minimum PDF version. The properties index the dictionary with these descriptors
		/// rather than with raw names.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo LWEntryInfo = new PdfDictionaryEntryInfo("LW", PdfValueTypes.Number, 136//p.208
			, PdfVersion.PDF_1_3);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo LCEntryInfo = new PdfDictionaryEntryInfo("LC", PdfValueTypes.Number, 136//p.208
			, PdfVersion.PDF_1_3);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo LJEntryInfo = new PdfDictionaryEntryInfo("LJ", PdfValueTypes.Number, 136//p.208
			, PdfVersion.PDF_1_3);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo MLEntryInfo = new PdfDictionaryEntryInfo("ML", PdfValueTypes.Number, 136//p.208
			, PdfVersion.PDF_1_3);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo DEntryInfo = new PdfDictionaryEntryInfo("D", PdfValueTypes.Array, 136//p.208
			, PdfVersion.PDF_1_3);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo RIEntryInfo = new PdfDictionaryEntryInfo("RI", PdfValueTypes.Name, 136//p.208
			, PdfVersion.PDF_1_3);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo OPEntryInfo = new PdfDictionaryEntryInfo("OP", PdfValueTypes.Boolean, 137//p.209
			, PdfVersion.PDF_1_0);
		/// <summary>
		/// PDF keys are case-sensitive, so "op" is a separate entry from "OP" (stroking). The same
		/// split applies to "ca" and "CA".
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo opEntryInfo = new PdfDictionaryEntryInfo("op", PdfValueTypes.Boolean, 137//p.209
			, PdfVersion.PDF_1_3);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo OPMEntryInfo = new PdfDictionaryEntryInfo("OPM", PdfValueTypes.Number, 137//p.209
			, PdfVersion.PDF_1_3);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo FontEntryInfo = new PdfDictionaryEntryInfo("Font", PdfValueTypes.Array, 137//p.209
			, PdfVersion.PDF_1_3);
		/// <summary>
		/// BG accepts only a dictionary or stream, while BG2 also accepts a name. The BG getter's
		/// cast to PdfBasicContainer depends on this difference, and UCR/UCR2 follow the same
		/// split.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo BGEntryInfo = new PdfDictionaryEntryInfo("BG", PdfValueTypes.Dictionary | PdfValueTypes.Stream, 137//p.210
			, PdfVersion.PDF_1_0);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo BG2EntryInfo = new PdfDictionaryEntryInfo("BG2", PdfValueTypes.Name | PdfValueTypes.Dictionary | PdfValueTypes.Stream, 137//p.210
			, PdfVersion.PDF_1_3);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo UCREntryInfo = new PdfDictionaryEntryInfo("UCR", PdfValueTypes.Dictionary | PdfValueTypes.Stream, 137//p.210
			, PdfVersion.PDF_1_0);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo UCR2EntryInfo = new PdfDictionaryEntryInfo("UCR2", PdfValueTypes.Name | PdfValueTypes.Dictionary | PdfValueTypes.Stream, 137//p.210
			, PdfVersion.PDF_1_3);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo TREntryInfo = new PdfDictionaryEntryInfo("TR", PdfValueTypes.Name | PdfValueTypes.Array | PdfValueTypes.Dictionary | PdfValueTypes.Stream, 137//p.211
			, PdfVersion.PDF_1_0);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo TR2EntryInfo = new PdfDictionaryEntryInfo("TR2", PdfValueTypes.Name | PdfValueTypes.Array | PdfValueTypes.Dictionary | PdfValueTypes.Stream, 137//p.211
			, PdfVersion.PDF_1_3);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo HTEntryInfo = new PdfDictionaryEntryInfo("HT", PdfValueTypes.Name | PdfValueTypes.Dictionary | PdfValueTypes.Stream, 137//p.211
			, PdfVersion.PDF_1_0);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo FLEntryInfo = new PdfDictionaryEntryInfo("FL", PdfValueTypes.Number, 137//p.212
			, PdfVersion.PDF_1_3);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo SMEntryInfo = new PdfDictionaryEntryInfo("SM", PdfValueTypes.Number, 137//p.212
			, PdfVersion.PDF_1_3);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo SAEntryInfo = new PdfDictionaryEntryInfo("SA", PdfValueTypes.Boolean, 138//p.212
			, PdfVersion.PDF_1_0);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo BMEntryInfo = new PdfDictionaryEntryInfo("BM", PdfValueTypes.Name | PdfValueTypes.Array, 138//p.212
			, PdfVersion.PDF_1_4);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo SMaskEntryInfo = new PdfDictionaryEntryInfo("SMask", PdfValueTypes.Name | PdfValueTypes.Dictionary, 138//p.213
			, PdfVersion.PDF_1_4);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo CAEntryInfo = new PdfDictionaryEntryInfo("CA", PdfValueTypes.Number, 138//p.213
			, PdfVersion.PDF_1_4);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo caEntryInfo = new PdfDictionaryEntryInfo("ca", PdfValueTypes.Number, 138//p.213
			, PdfVersion.PDF_1_4);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo AISEntryInfo = new PdfDictionaryEntryInfo("AIS", PdfValueTypes.Boolean, 138//p.214
			, PdfVersion.PDF_1_4);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo TKEntryInfo = new PdfDictionaryEntryInfo("TK", PdfValueTypes.Boolean, 138//p.214
			, PdfVersion.PDF_1_4);

		//not supported before 2.0
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo UseBlackPTCompEntryInfo = new PdfDictionaryEntryInfo("UseBlackPTComp", PdfValueTypes.Name, 0, PdfVersion.PDF_2_0);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo HTOEntryInfo = new PdfDictionaryEntryInfo("HTO", PdfValueTypes.Array, 0, PdfVersion.PDF_2_0);

		/// <summary>
		/// Lookup of the color-related entries, keyed by each descriptor's Key; it holds ten
		/// entries. HasColorEntry and CloneWithoutColorEntries use it. ToDictionary throws on a
		/// duplicate key, so listing a descriptor twice would make the type initializer fail. Line,
		/// overprint, font and transparency entries are deliberately outside this set.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly IDictionary<PdfName, PdfDictionaryEntryInfo> ColorEntryInfos = new[]
			{
				RIEntryInfo,
				BGEntryInfo,
				BG2EntryInfo,
				UCREntryInfo,
				UCR2EntryInfo,
				TREntryInfo,
				TR2EntryInfo,
				HTEntryInfo,
				UseBlackPTCompEntryInfo,
				HTOEntryInfo
			}.ToDictionary(entryInfo => entryInfo.Key);

		/// <summary>
		/// The only storage for the state. Every property reads and writes it directly, so edits
		/// made to the same dictionary through other references are visible here immediately.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal readonly PdfDictionary dictionary;

		#region Dispose & properties

		/// <summary>
		/// Returns the same instance as Dictionary; both views of the resource refer to one
		/// underlying collection.
		/// </summary>
		internal override PdfBasicCollection Source
		{
			get
			{
				return dictionary;
			}
		}
		#endregion

		#region Construction

		internal override PdfDictionary Dictionary
		{
			get
			{
				return dictionary;
			}
		}

		/// <summary>
		/// Delegates to shared helpers, passing ExtGState as the type that applies to this
		/// resource.
		/// </summary>
		internal override PdfObjectType Type
		{
			get
			{
				return this.GetTypeValue(false, PdfObjectType.ExtGState);
			}
			set
			{
				this.SetTypeValue(value, false, PdfObjectType.ExtGState);
			}
		}

		/// <summary>
		/// Starts from a new empty dictionary. The constructor attaches the wrapper to it, so later
		/// FromDictionary calls on that dictionary return this same object.
		/// </summary>
		internal static PdfGraphicsState Create()
		{
			return new PdfGraphicsState(PdfDictionary.Create());
		}

		/// <summary>
		/// Reuses a wrapper already attached to the dictionary, so one dictionary maps to one
		/// wrapper. If an object of another type is attached, the cast throws InvalidCastException.
		/// </summary>
		private static PdfGraphicsState FromDictionary(PdfDictionary dictionary)
		{
			if (dictionary.AttachedObject != null)
				return (PdfGraphicsState)(object)dictionary.AttachedObject;
			return new PdfGraphicsState(dictionary);
		}

		/// <summary>
		/// Registers a factory with the base collection type. Unlike FromDictionary, it always
		/// constructs a new wrapper, and that wrapper replaces the attached object.
		/// </summary>
		static PdfGraphicsState()
		{
			PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary<PdfGraphicsState>(dictionary => new PdfGraphicsState(dictionary)));
		}

		/// <summary>
		/// Any object previously attached to the dictionary is overwritten by this wrapper.
		/// </summary>
		PdfGraphicsState(PdfDictionary dictionary)
		{
			this.dictionary = dictionary;
			this.dictionary.AttachedObject = this;
		}
		#endregion

		/// <summary>
		/// True when at least one key in ColorEntryInfos is present. An absent entry reads as null.
		/// Example: a state holding only CA 0.5 gives false, and adding RI makes it true.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal bool HasColorEntry
		{
			get
			{
				return ColorEntryInfos.Values.Any(entryInfo => dictionary[entryInfo] != null);
			}
		}

		/// <summary>
		/// Builds a new dictionary that keeps only keys outside ColorEntryInfos, and the original
		/// state is left unchanged. The first lambda returns each indirect object as given.
		/// Example: {CA 0.5, HT /Default, TR /Identity} becomes {CA 0.5}.
		/// </summary>
		internal PdfGraphicsState CloneWithoutColorEntries()
		{
			return new PdfGraphicsState(
				dictionary.Clone(
					indirect => indirect,
					key => !ColorEntryInfos.ContainsKey(key)
					)
				);
		}

		/// <summary>
		///   Line width. Nullable.
		/// </summary>
		public double? LW
		{
			get
			{
				// The direct cast throws if the stored value is not a PdfNumber. The same holds
				// for ML, FL, SM, CA and ca.
				var lw = (PdfNumber)dictionary[LWEntryInfo];
				return lw != null ? lw.Value : (double?)null;
			}
			set
			{
				// A null value is passed straight to PdfNumber.Create, and the result is written
				// to the entry.
				dictionary[LWEntryInfo] = PdfNumber.Create(value);
			}
		}
		/// <summary>
		///   Line cap.
		/// </summary>
		public PdfLineCap? LC
		{
			get
			{
				// Reads through GetValue<PdfInteger>, unlike the number properties that cast the
				// indexer result.
				var lc = dictionary.GetValue<PdfInteger>(LCEntryInfo);
				if (lc == null)
					return null;
				// Casting an int to an enum does not validate it, so a stored 7 yields an
				// undefined PdfLineCap value of 7.
				return (PdfLineCap)lc.Value;
			}
			set
			{
				// The enum is stored as its integer value; null writes null to the entry.
				dictionary[LCEntryInfo] = value != null ? PdfInteger.Create((int)value.Value) : null;
			}
		}
		/// <summary>
		///   Line join.
		/// </summary>
		public PdfLineJoin? LJ
		{
			get
			{
				var lj = dictionary.GetValue<PdfInteger>(LJEntryInfo);
				if (lj == null)
					return null;
				// As with LC, out-of-range integers pass through as undefined enum values.
				return (PdfLineJoin)lj.Value;
			}
			set
			{
				dictionary[LJEntryInfo] = value != null ? PdfInteger.Create((int)value.Value) : null;
			}
		}
		/// <summary>
		///   Miter limit. Nullable.
		/// </summary>
		public double? ML
		{
			get
			{
				var ml = (PdfNumber)dictionary[MLEntryInfo];
				return ml != null ? ml.Value : (double?)null;
			}
			set
			{
				dictionary[MLEntryInfo] = PdfNumber.Create(value);
			}
		}
		/// <summary>
		///   Dash pattern.
		/// </summary>
		public PdfLineDashPattern? D
		{
			get
			{
				var d = (PdfArray)dictionary[DEntryInfo];
				if (d == null)
					return null;
				// The entry is a two-element array of [dash array, phase], and both elements are
				// resolved through Direct, so either may be a reference. Example: [[3 2] 0] yields
				// dashes {3, 2} with phase 0.
				return PdfLineDashPattern.FromArray((PdfArray)d[0].Direct, ((PdfNumber)d[1].Direct).Value);
			}
			set
			{
				// A null value leaves d null, which clears the entry.
				PdfArray d = null;
				if (value != null)
				{
					var d_ = value.Value;
					d = PdfArray.Create(2);
					// The first slot must always hold an array, so a pattern with no dash array
					// falls back to an empty one (a solid line). Example: dashes {4, 2} with phase
					// 1 become [[4 2] 1].
					d.Add(d_.ToArray() ?? PdfArray.Create());
					d.Add(PdfNumber.Create(d_.Phase));
				}
				dictionary[DEntryInfo] = d;
			}
		}
		/// <summary>
		///   Rendering intent.
		/// </summary>
		public PdfColorRenderingIntent? RI
		{
			get
			{
				var ri = (PdfName)dictionary[RIEntryInfo];
				if (ri == null)
					return null;
				// The stored name is wrapped in a new intent value on every read.
				return new PdfColorRenderingIntent(ri);
			}
			set
			{
				// value.Value unwraps the nullable, and the second .Value is the name held by the
				// intent, which is what gets stored.
				dictionary[RIEntryInfo] = value != null ? value.Value.Value : null;
			}
		}
		/// <summary>
		///   Overprint mode for stroke operations.
		/// </summary>
		public bool? OP
		{
			get
			{
				var op = (PdfBoolean)dictionary[OPEntryInfo];
				return op != null ? op.Value : (bool?)null;
			}
			set
			{
				// A null value is passed to PdfBoolean.Create and stored as the result.
				dictionary[OPEntryInfo] = PdfBoolean.Create(value);
			}
		}
		/// <summary>
		///   Overprint mode for non-stroke operations.
		/// </summary>
		public bool? op
		{
			get
			{
				var op = (PdfBoolean)dictionary[opEntryInfo];
				return op != null ? op.Value : (bool?)null;
			}
			set
			{
				dictionary[opEntryInfo] = PdfBoolean.Create(value);
			}
		}
		/// <summary>
		///   Overprint mode. Nullable.
		/// </summary>
		public int? OPM
		{
			get
			{
				// Like LC and LJ, reads through GetValue<PdfInteger>, so the value is an integer
				// rather than a general number.
				var opm = dictionary.GetValue<PdfInteger>(OPMEntryInfo);
				return opm != null ? opm.Value : (int?)null;
			}
			set
			{
				dictionary[OPMEntryInfo] = PdfInteger.Create(value);
			}
		}
		/// <summary>
		///   Text font and size.
		/// </summary>
		public bool GetFont(out PdfBasicFont font, out double size)
		{
			// The entry is an array [font reference, size]. Its first element is cast to
			// PdfIndirectObject without resolving, so a font placed inline in the array would fail
			// the cast.
			var fontAndSize = (PdfArray)dictionary[FontEntryInfo];
			if (fontAndSize != null)
			{
				font = PdfBasicFont.FromDictionaryInternal((PdfDictionary)((PdfIndirectObject)fontAndSize[0]).Value);
				// The size is resolved through Direct, so it may itself be stored as a reference.
				size = ((PdfNumber)fontAndSize[1].Direct).Value;
				return true;
			}

			font = null;
			// When no Font entry exists, size is NaN and font is null. Check the return value
			// rather than the outputs.
			size = Double.NaN;
			return false;
		}
		/// <summary>
		///   Sets the specified font and size to graphics state.
		/// </summary>
		/// <param name="font">Font reference. <c>null</c> value removes current <c>Font</c> entry from this collection.</param>
		/// <param name="size">Font size.</param>
		public void SetFont(PdfBasicFont font, double size)
		{
			PdfArray fontAndSize = null;
			if (font != null)
			{
				fontAndSize = PdfArray.Create(2);
				// Reuses the font dictionary's existing indirect object, or creates one. This
				// keeps the first element a reference, which GetFont requires.
				fontAndSize.Add(font.Dictionary.Indirect ?? PdfIndirectObject.Create(font.Dictionary));
				fontAndSize.Add(PdfNumber.Create(size));
			}
			// A null font stores null and ignores size.
			dictionary[FontEntryInfo] = fontAndSize;
		}
		/// <summary>
		///   Black-generation function.
		/// </summary>
		public PdfBasicContainer BG
		{
			get
			{
				// The cast to PdfBasicContainer matches BG's accepted types. A name stored there
				// would throw, so name-valued functions belong in BG2.
				return (PdfBasicContainer)dictionary[BGEntryInfo];
			}
			set
			{
				// BG and UCR call AsSettable with false, while the other object-valued setters use
				// the default overload.
				dictionary[BGEntryInfo] = value != null ? value.AsSettable(false) : null;
			}
		}
		/// <summary>
		///   Black-generation function.
		/// </summary>
		public PdfBasicObject BG2
		{
			get
			{
				// Returned untyped because the entry may be a name, dictionary or stream.
				return dictionary[BG2EntryInfo];
			}
			set
			{
				dictionary[BG2EntryInfo] = value != null ? value.AsSettable() : null;
			}
		}
		/// <summary>
		///   Undercolor-removal function.
		/// </summary>
		public PdfBasicContainer UCR
		{
			get
			{
				// The same container cast and reasoning as BG apply here.
				return (PdfBasicContainer)dictionary[UCREntryInfo];
			}
			set
			{
				dictionary[UCREntryInfo] = value != null ? value.AsSettable(false) : null;
			}
		}
		/// <summary>
		///   Undercolor-removal function.
		/// </summary>
		public PdfBasicObject UCR2
		{
			get
			{
				return dictionary[UCR2EntryInfo];
			}
			set
			{
				dictionary[UCR2EntryInfo] = value != null ? value.AsSettable() : null;
			}
		}
		/// <summary>
		///   Transfer functions.
		/// </summary>
		public PdfBasicObject TR
		{
			get
			{
				// TR may also be an array, so it is returned untyped like TR2.
				return dictionary[TREntryInfo];
			}
			set
			{
				dictionary[TREntryInfo] = value != null ? value.AsSettable() : null;
			}
		}
		/// <summary>
		///   Transfer functions.
		/// </summary>
		public PdfBasicObject TR2
		{
			get
			{
				return dictionary[TR2EntryInfo];
			}
			set
			{
				dictionary[TR2EntryInfo] = value != null ? value.AsSettable() : null;
			}
		}
		/// <summary>
		///   Halftone dictionary or stream or the name of a halftone dictionary in the <c>Halftones</c> entry in the document's default resource dictionary.
		/// </summary>
		public PdfBasicObject HT
		{
			get
			{
				// Either a halftone object or a name, so it is returned untyped.
				return dictionary[HTEntryInfo];
			}
			set
			{
				dictionary[HTEntryInfo] = value != null ? value.AsSettable() : null;
			}
		}
		/// <summary>
		///   Flatness tolerance. Nullable.
		/// </summary>
		public double? FL
		{
			get
			{
				var fl = (PdfNumber)dictionary[FLEntryInfo];
				return fl != null ? fl.Value : (double?)null;
			}
			set
			{
				dictionary[FLEntryInfo] = PdfNumber.Create(value);
			}
		}
		/// <summary>
		///   Smoothness tolerance. Nullable.
		/// </summary>
		public double? SM
		{
			get
			{
				var sm = (PdfNumber)dictionary[SMEntryInfo];
				return sm != null ? sm.Value : (double?)null;
			}
			set
			{
				dictionary[SMEntryInfo] = PdfNumber.Create(value);
			}
		}
		/// <summary>
		///   Automatic stroke adjustment. Nullable.
		/// </summary>
		public bool? SA
		{
			get
			{
				// Reads null when absent, so "not set" stays distinct from false. This applies to
				// every boolean entry here.
				var sa = (PdfBoolean)dictionary[SAEntryInfo];
				return sa != null ? sa.Value : (bool?)null;
			}
			set
			{
				dictionary[SAEntryInfo] = PdfBoolean.Create(value);
			}
		}
		/// <summary>
		///   Blend mode to be used in the transparent imaging model.
		/// </summary>
		public PdfBasicObject BM
		{
			get
			{
				// The blend mode may be a name or an array of names, so the raw object is
				// returned.
				return dictionary[BMEntryInfo];
			}
			set
			{
				dictionary[BMEntryInfo] = value != null ? value.AsSettable() : null;
			}
		}
		/// <summary>
		///   Soft mask to be used in the transparent imaging model.
		/// </summary>
		public PdfBasicObject SMask
		{
			get
			{
				// The soft mask may be a name or a dictionary, so it is returned untyped.
				return dictionary[SMaskEntryInfo];
			}
			set
			{
				dictionary[SMaskEntryInfo] = value != null ? value.AsSettable() : null;
			}
		}
		/// <summary>
		///   Constant opacity to be used in the transparent imaging model (for stroking operations). Nullable.
		/// </summary>
		public double? CA
		{
			get
			{
				var ca = (PdfNumber)dictionary[CAEntryInfo];
				return ca != null ? ca.Value : (double?)null;
			}
			set
			{
				dictionary[CAEntryInfo] = PdfNumber.Create(value);
			}
		}
		/// <summary>
		///   Constant opacity to be used in the transparent imaging model (for nonstroking operations). Nullable.
		/// </summary>
		public double? ca
		{
			get
			{
				// Non-stroking opacity is read from the lowercase "ca" key. The stroking value
				// comes from CA.
				var ca = (PdfNumber)dictionary[caEntryInfo];
				return ca != null ? ca.Value : (double?)null;
			}
			set
			{
				dictionary[caEntryInfo] = PdfNumber.Create(value);
			}
		}
		/// <summary>
		///   Alpha source: flag indicating whether the current soft mask and alpha constant are to be interpreted as shape values
		///   (<c>true</c>) or opacity values (<c>false</c>). Nullable.
		/// </summary>
		/// <remarks>This flag also governs the interpretation of the image mask in an image dictionary and the <c>SMask</c> entry in an image dictionary.</remarks>
		public bool? AIS
		{
			get
			{
				var ais = (PdfBoolean)dictionary[AISEntryInfo];
				// The same nullable boolean pattern is used as for SA, read from the AIS key.
				return ais != null ? ais.Value : (bool?)null;
			}
			set
			{
				dictionary[AISEntryInfo] = PdfBoolean.Create(value);
			}
		}
		/// <summary>
		///   Text knockout flag (alpha constant is applied during the painting of text). Nullable.
		/// </summary>
		public bool? TK
		{
			get
			{
				var tk = (PdfBoolean)dictionary[TKEntryInfo];
				// The same nullable boolean pattern is used as for SA, read from the TK key.
				return tk != null ? tk.Value : (bool?)null;
			}
			set
			{
				dictionary[TKEntryInfo] = PdfBoolean.Create(value);
			}
		}
		/// <summary>
		///   Black point compensation rule in PDF 2.0.
		/// </summary>
		public PdfName UseBlackPTComp
		{
			get
			{
				// The name is returned as stored, with no conversion to an enumeration.
				return (PdfName)dictionary[UseBlackPTCompEntryInfo];
			}
			set
			{
				// The value is written as given, and null writes null.
				dictionary[UseBlackPTCompEntryInfo] = value;
			}
		}
		/// <summary>
		///   The phase of the halftone screen in PDF 2.0.
		/// </summary>
		public PdfPoint? HTO
		{
			get
			{
				var phase = (PdfArray)dictionary[HTOEntryInfo];
				// The array is [x, y], and its elements are cast straight to PdfNumber without
				// Direct. Unlike D, both coordinates must be stored as direct numbers.
				return phase != null ? new PdfPoint(((PdfNumber)phase[0]).Value, ((PdfNumber)phase[1]).Value) : (PdfPoint?)null;
			}
			set
			{
				PdfArray phase = null;
				if (value != null)
				{
					// Example: the point (2, 3) is stored as [2 3].
					phase = PdfArray.Create(2);
					phase.Add(PdfNumber.Create(value.Value.X));
					phase.Add(PdfNumber.Create(value.Value.Y));
				}
				dictionary[HTOEntryInfo] = phase;
			}
		}

		#region Deep copy

		/// <summary>
		/// Forwards to the typed overload, so callers holding this type get a PdfGraphicsState
		/// back.
		/// </summary>
		private protected sealed override PdfContentResource CloneIfNeededCore(PdfDocument document)
		{
			return CloneIfNeeded(document);
		}

		/// <summary>
		/// When VerifyOrSetOrClone returns true, data holds the dictionary to use, and
		/// FromDictionary wraps it, reusing any attached wrapper. Otherwise this instance is
		/// returned unchanged.
		/// </summary>
		internal PdfGraphicsState CloneIfNeeded(PdfDocument document)
		{
			PdfBasicContainer data;
			return VerifyOrSetOrClone(this.dictionary, document, true, out data) ? PdfGraphicsState.FromDictionary((PdfDictionary)data) : this;
		}
		#endregion
	}
}
