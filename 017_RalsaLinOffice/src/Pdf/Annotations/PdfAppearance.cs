/*
 * Wraps an annotation's PDF dictionary and exposes its appearance entries (appearance streams and
 * state, border, colors, opacity, appearance characteristics and default text) as typed
 * properties, and rebuilds the appearance streams when they change. Each *Core setter writes
 * through to the dictionary and calls OnChanged, which marks the object dirty and makes it the
 * document's one pending appearance, first flushing whichever appearance was pending before.
 * Update then runs the subclass's UpdateCore, or removes the appearance for link, popup and
 * projection annotations or empty bounds. Readers such as Get and IsValid call Update first, so
 * pending changes are drawn before anything is returned. BeginInit and EndInit hold regeneration
 * back so that a batch of changes causes a single rebuild, and static drawing helpers lay out
 * background, border, clip and text/icon content for subclasses.
 */
using RalsaLin.Office.Drawing;
using RalsaLin.Office.Pdf.Content;
using RalsaLin.Office.Pdf.Content.Colors;
using RalsaLin.Office.Pdf.Objects;
using System;
using System.Collections.Generic;
using System.Diagnostics;
using static RalsaLin.Office.Messages;

namespace RalsaLin.Office.Pdf.Annotations
{
	/// <summary>
	/// Abstract base whose subclasses supply UpdateCore; everything else here is shared storage,
	/// change tracking and drawing support.
	/// </summary>
	internal abstract class PdfAppearance
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfName CustomName = PdfName.Intern("Custom");
		/// <summary>
		/// Each entry info pairs a dictionary key with its allowed value type, a version and an
		/// optional/required flag; the dictionary indexer and GetValue take these instead of raw
		/// keys.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo APEntryInfo = new PdfDictionaryEntryInfo("AP", PdfValueTypes.Dictionary, 391, PdfVersion.PDF_1_2, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo ASEntryInfo = new PdfDictionaryEntryInfo("AS", PdfValueTypes.Name, 392, PdfVersion.PDF_1_2, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo BorderEntryInfo = new PdfDictionaryEntryInfo("Border", PdfValueTypes.Array, 392, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo CEntryInfo = new PdfDictionaryEntryInfo("C", PdfValueTypes.Array, 392, PdfVersion.PDF_1_1, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo ICEntryInfo = new PdfDictionaryEntryInfo("IC", PdfValueTypes.Array, 406, PdfVersion.PDF_1_4, PdfValueOptions.Optional);
		/// <summary>
		/// PDF names are case-sensitive, so "ca" and "CA" are separate keys: FillOpacityCore reads
		/// ca and StrokeOpacityCore reads CA.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo caEntryInfo = new PdfDictionaryEntryInfo("ca", PdfValueTypes.Number, 0, PdfVersion.PDF_2_0, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo CAEntryInfo = new PdfDictionaryEntryInfo("CA", PdfValueTypes.Number, 0, PdfVersion.PDF_2_0, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo BMEntryInfo = new PdfDictionaryEntryInfo("BM", PdfValueTypes.Name, 0, PdfVersion.PDF_2_0, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo BSEntryInfo = new PdfDictionaryEntryInfo("BS", PdfValueTypes.Dictionary, 394, PdfVersion.PDF_1_2, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo BEEntryInfo = new PdfDictionaryEntryInfo("BE", PdfValueTypes.Dictionary, 395, PdfVersion.PDF_1_5, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo MKEntryInfo = new PdfDictionaryEntryInfo("MK", PdfValueTypes.Dictionary, 416, PdfVersion.PDF_1_2, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo DAEntryInfo = new PdfDictionaryEntryInfo("DA", PdfValueTypes.String, 442, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal static readonly PdfDictionaryEntryInfo QEntryInfo = new PdfDictionaryEntryInfo("Q", PdfValueTypes.Number, 442, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		/// <summary>
		/// Indexed with (int)PdfAppearanceTrigger throughout, so the order of these three entries
		/// has to match the trigger enum's numeric values; element 0 is the required one that
		/// IsValid checks for.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo[] AppearanceDictionaryEntryInfos = new[]
		{
			new PdfDictionaryEntryInfo("N", PdfValueTypes.Dictionary|PdfValueTypes.Stream, 397, PdfVersion.PDF_1_0, PdfValueOptions.Required),
			new PdfDictionaryEntryInfo("R", PdfValueTypes.Dictionary|PdfValueTypes.Stream, 397, PdfVersion.PDF_1_0, PdfValueOptions.Optional),
			new PdfDictionaryEntryInfo("D", PdfValueTypes.Dictionary|PdfValueTypes.Stream, 397, PdfVersion.PDF_1_0, PdfValueOptions.Optional)
		};

		/// <summary>
		/// The annotation dictionary being wrapped; its AttachedObject is the annotation, and its
		/// Root's AttachedObject is the owning document.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly PdfDictionary dictionary;
		/// <summary>
		/// Created on first access through Text and then reused.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfTextAppearance text;
		/// <summary>
		/// True between BeginInit and EndInit; while set, OnChanged does not register this
		/// appearance with the document and Update regenerates only when forced.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private bool isInitializing;
		/// <summary>
		/// Dirty flag: set by the first OnChanged, cleared when Update regenerates or when
		/// EndInit(false) discards the pending change.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private bool isChanged;

		/// <summary>
		/// Rebuilds the appearance streams from the current properties; Update calls it only for
		/// annotation types other than Link, Popup and Projection, and only when the bounds are not
		/// empty.
		/// </summary>
		private protected abstract void UpdateCore();

		private protected PdfAppearance(PdfDictionary dictionary)
			=> this.dictionary = dictionary;

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected PdfDocument Document => (PdfDocument)dictionary.Root?.AttachedObject;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfAnnotation Annotation => (PdfAnnotation)dictionary.AttachedObject;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal bool IsVisible => !Annotation.Bounds.IsEmpty;
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected PdfTextAppearance Text => text ??= new PdfTextAppearance(Document, this);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual PdfFontFace DefaultFontFace => PdfFonts.GetStandardFontFace("Helvetica");
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal double DefaultFontSize => 0;

		#region Generic appearance state

		/// <summary>
		/// The AS entry, which picks one stream out of an appearance subdictionary; a missing AS
		/// gives a state whose value is null, which the Get overloads treat as the unnamed state.
		/// </summary>
		public PdfAppearanceState State
		{
			get => new((PdfName)dictionary[ASEntryInfo]);
			// Writing an empty state stores null, which removes AS in the same way that assigning
			// null to AP removes AP.
			set => dictionary[ASEntryInfo] = value.value;
		}

		/// <summary>
		/// GetValue yields null when AP is missing; assigning null removes it, which is how Clear
		/// and the Set overloads drop an appearance dictionary once it is empty.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfDictionary AP
		{
			get => dictionary.GetValue<PdfDictionary>(APEntryInfo);
			set => dictionary[APEntryInfo] = value?.AsSettable();
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal bool IsValid
		{
			// Flushes pending changes before checking; the appearance counts as valid when there
			// is no AP at all, or when AP has the required entry, so an AP that lacks it is
			// invalid.
			get
			{
				Update();
				var ap = AP;
				return ap == null || ap.ContainsKey(AppearanceDictionaryEntryInfos[0].Key);
			}
		}

		/// <summary>
		/// Returns every (state, form) pair for one trigger. A lone stream gives a single pair with
		/// the empty state; a subdictionary gives one pair per key, in enumeration order; a missing
		/// AP or trigger entry gives an empty array.
		/// </summary>
		public ICollection<KeyValuePair<PdfAppearanceState, PdfForm>> Get(PdfAppearanceTrigger trigger)
		{
			Update();
			var ap = AP;
			if (ap == null)
				return Empty<KeyValuePair<PdfAppearanceState, PdfForm>>.Array;

			var o = ap[AppearanceDictionaryEntryInfos[(int)trigger]];
			if (o == null)
				return Empty<KeyValuePair<PdfAppearanceState, PdfForm>>.Array;

			if (o.ObjectType == PdfBasicObjectType.Stream)
				return new[] { new KeyValuePair<PdfAppearanceState, PdfForm>(PdfAppearanceState.Empty, ((PdfStream)o).Dictionary.GetOrCreateAttachedObject<PdfForm>()) };

			var normalAP = (PdfDictionary)o;
			var result = new KeyValuePair<PdfAppearanceState, PdfForm>[normalAP.Count];
			var i = 0;
			// Subdictionary values are expected to be indirect references to streams, which is how
			// both Set overloads and Move write them.
			foreach (var entry in normalAP)
				result[i++] = new KeyValuePair<PdfAppearanceState, PdfForm>(new PdfAppearanceState(entry.Key), ((PdfStream)((PdfIndirectObject)entry.Value).Value).Dictionary.GetOrCreateAttachedObject<PdfForm>());
			return result;
		}

		/// <summary>
		/// A lone stream answers only the empty state, and any named state gets null. In a
		/// subdictionary the empty state or an unknown name gets null. For example, with /N
		/// &lt;&lt; /On r1 /Off r2 &gt;&gt;, state On returns the form on r1.
		/// </summary>
		public PdfForm Get(PdfAppearanceTrigger trigger, PdfAppearanceState state)
		{
			Update();
			var ap = AP;
			if (ap == null)
				return null;

			var o = ap[AppearanceDictionaryEntryInfos[(int)trigger]];
			if (o == null)
				return null;

			if (o.ObjectType == PdfBasicObjectType.Stream)
				return state.value == null ? ((PdfStream)o).Dictionary.GetOrCreateAttachedObject<PdfForm>() : null;

			if (state.value == null || !((PdfDictionary)o).TryGetValue(state.value, out var obj))
				return null;

			return ((PdfStream)((PdfIndirectObject)obj).Value).Dictionary.GetOrCreateAttachedObject<PdfForm>();
		}

		/// <summary>
		/// The normal appearance for the current AS state, which is the appearance a viewer shows
		/// by default.
		/// </summary>
		public PdfForm Get()
			=> Get(PdfAppearanceTrigger.Normal, State);

		/// <summary>
		/// Replaces everything under one trigger. Null counts as an empty collection, which removes
		/// the trigger entry and then removes AP if nothing is left. One pair with the empty state
		/// is stored as a direct stream; anything else becomes a subdictionary, so {(On, f1), (Off,
		/// f2)} becomes &lt;&lt; /On ref(f1) /Off ref(f2) &gt;&gt;.
		/// </summary>
		public void Set(PdfAppearanceTrigger trigger, ICollection<KeyValuePair<PdfAppearanceState, PdfForm>> value)
		{
			if (value == null)
				value = Empty<KeyValuePair<PdfAppearanceState, PdfForm>>.Array;

			// An AP that is an indirect object is replaced by Clone(keepIndirect: true) before any
			// edit, so the edits below go to the dictionary assigned back to AP and not to the
			// original indirect one.
			var ap = AP;
			if (ap == null)
			{
				// Nothing to store and no AP: return without creating an empty dictionary.
				if (value.Count == 0)
					return;

				AP = ap = PdfDictionary.Create(1);
			}
			else if (ap.Indirect != null)
				AP = ap = ap.Clone(keepIndirect: true);

			if (value.Count == 0)
			{
				// Remove returns false when the key was absent, so AP is dropped only when this
				// removal actually empties it.
				if (ap.Remove(AppearanceDictionaryEntryInfos[(int)trigger].Key) && ap.Count == 0)
					AP = null;
			}
			else
			{
				// Only a single pair with the empty state takes the direct-stream form; a single
				// pair with a named state falls through and gets a one-entry subdictionary.
				if (value.Count == 1)
				{
					foreach (var kvp in value)
					{
						if (kvp.Key.value == null)
						{
							ap[AppearanceDictionaryEntryInfos[(int)trigger]] = kvp.Value.Dictionary.ParentStream;
							return;
						}
					}
				}

				var normalAP = PdfDictionary.Create(value.Count);
				foreach (var kvp in value)
					normalAP.Add(kvp.Key.value, kvp.Value.Dictionary.ParentStream.IndirectParent);
				ap[AppearanceDictionaryEntryInfos[(int)trigger]] = normalAP;
			}
		}

		/// <summary>
		/// Edits one state under one trigger and leaves the others alone. With the empty state,
		/// null removes the trigger entry and a form becomes the direct stream. With a named state,
		/// the form is added to or replaces that key in the subdictionary.
		/// </summary>
		public void Set(PdfAppearanceTrigger trigger, PdfAppearanceState state, PdfForm value)
		{
			var ap = AP;
			if (ap == null)
			{
				if (value == null)
					return;

				AP = ap = PdfDictionary.Create(1);
			}
			else if (ap.Indirect != null)
				AP = ap = ap.Clone(keepIndirect: true);

			// The empty state addresses the direct-stream form of the trigger entry.
			if (state.value == null)
			{
				if (value == null)
				{
					if (ap.Remove(AppearanceDictionaryEntryInfos[(int)trigger].Key) && ap.Count == 0)
						AP = null;
				}
				else
					ap[AppearanceDictionaryEntryInfos[(int)trigger]] = value.Dictionary.ParentStream;
			}
			else
			{
				var dictEntryInfo = AppearanceDictionaryEntryInfos[(int)trigger];
				PdfDictionary normalAP;
				if (ap.ContainsKey(dictEntryInfo.Key))
				{
					// An existing direct stream is replaced by a new one-entry subdictionary, so
					// the old unnamed stream stops being referenced from this trigger.
					var o = ap[dictEntryInfo];
					if (o.ObjectType == PdfBasicObjectType.Stream)

						ap[dictEntryInfo] = normalAP = PdfDictionary.Create(1);
					else
					{
						normalAP = (PdfDictionary)o;
						// The subdictionary gets the same clone-before-edit treatment as AP when
						// it is an indirect object.
						if (normalAP.Indirect != null)
							ap[dictEntryInfo.Key] = normalAP = normalAP.Clone(keepIndirect: true);
					}
				}
				else
					ap[dictEntryInfo] = normalAP = PdfDictionary.Create(1);

				normalAP[state.value] = value.Dictionary.ParentStream.IndirectParent;
			}
		}

		/// <summary>
		/// Stores the form as the normal appearance for the current AS state.
		/// </summary>
		public void Set(PdfForm value)
			=> Set(PdfAppearanceTrigger.Normal, State, value);

		#endregion
		#region Update appearance
		#region Basic functions

		/// <summary>
		/// Starts a batch: property changes until EndInit only set the dirty flag.
		/// </summary>
		public void BeginInit()
			=> isInitializing = true;

		public void EndInit()
			=> EndInit(true);

		/// <summary>
		/// Does nothing unless a batch is open. With update true, any change made during the batch
		/// is drawn once now; with false, that change is discarded and the current streams are
		/// kept.
		/// </summary>
		internal void EndInit(bool update)
		{
			if (isInitializing)
			{
				isInitializing = false;
				if (update)
					Update();
				else
					isChanged = false;
			}
		}

		/// <summary>
		/// Forces a rebuild even when nothing changed and even inside a batch.
		/// </summary>
		public void Refresh()
			=> Update(true);

		/// <summary>
		/// Acts only on the first change after a rebuild. Outside a batch, it first updates the
		/// document's previously pending appearance, so at most one appearance per document waits
		/// at a time, and then registers this one. Inside a batch it only sets the flag, and
		/// EndInit performs the update.
		/// </summary>
		internal void OnChanged()
		{
			if (!isChanged)
			{
				if (!isInitializing)
				{
					var document = Document;
					document.ChangingAppearance?.Update();
					document.SetChangingAppearance(this);
				}
				isChanged = true;
			}
		}

		/// <summary>
		/// Runs when dirty or forced. The document's pending slot is released even when a batch
		/// blocks the rebuild; in that case isChanged stays set so that EndInit still regenerates.
		/// </summary>
		internal void Update(bool force = false)
		{
			if (isChanged || force)
			{
				var document = Document;
				if (this == document.ChangingAppearance)
					document.SetChangingAppearance(null);

				if (!isInitializing || force)
				{
					// The flag is cleared before drawing, so an OnChanged raised while UpdateCore
					// runs marks the appearance dirty again instead of being lost.
					isChanged = false;
					switch (Annotation.AnnotationType)
					{
						// These annotation types get no generated appearance; any existing AP is
						// removed.
						case PdfAnnotationType.Link:
						case PdfAnnotationType.Popup:
						case PdfAnnotationType.Projection:
							Clear();
							break;
						default:
							if (IsVisible)
								UpdateCore();
							else
								Clear();
							break;
					}
				}
			}
		}

		/// <summary>
		/// Returns the content area of the annotation: its bounds, moved to the origin when
		/// resetOrigin is true, then pulled in on each side by the padding in the array under
		/// rdEntryInfo. For example, 60x30 bounds at (100,200) with every padding value 2 give
		/// (2,2)-(58,28).
		/// </summary>
		private protected PdfRect GetContentBounds(PdfDictionaryEntryInfo rdEntryInfo, bool resetOrigin = true)
		{
			var result = (PdfRect)Annotation.Bounds;
			if (resetOrigin)
			{
				result.left = 0;
				result.bottom = 0;
			}
			result.Inflate(PdfPadding.FromArray(dictionary.GetValue<PdfArray>(rdEntryInfo)).Negate());
			return result;
		}

		/// <summary>
		/// Resizes the annotation so the given content size plus the rdEntryInfo padding fits
		/// exactly, keeping the left and top edges fixed. For example, size 50x20 with padding 2 on
		/// every side gives 54x24; with top 230 the new bottom is 206.
		/// </summary>
		private protected void SetContentBounds(PdfDictionaryEntryInfo rdEntryInfo, PdfSize size)
		{
			var annotationBounds = Annotation.Bounds;
			var rd = PdfPadding.FromArray(dictionary.GetValue<PdfArray>(rdEntryInfo));
			var width = rd.Left + size.Width + rd.Right;
			var height = rd.Bottom + size.Height + rd.Top;
			// SetBounds is called only when the size actually differs.
			if (width != annotationBounds.Width || height != annotationBounds.Height)
				Annotation.SetBounds(annotationBounds.Left, annotationBounds.Top - height, annotationBounds.Left + width, annotationBounds.Top);
		}

		/// <summary>
		/// A null color draws nothing. When down is true, the fill is a darkened shade: the RGB
		/// form (white if there is none) is inverted to CMY, combined with a black component of
		/// 0.25 and converted back to RGB.
		/// </summary>
		private protected static void DrawBackground(PdfContentGroup content, PdfSize size, PdfColor? color, double opacity, bool down = false)
		{
			if (color != null)
			{
				var path = content.Elements.AddPath(new List<PdfSubpath>(1) { new PdfSubpath(new PdfPoint(0, 0), size.Width, size.Height) }, PdfRenderingModes.Fill);
				if (down)
				{
					if (!((PdfColor)color).TryGetRgb(out double r, out double g, out double b))
						r = g = b = 1;
					PdfDeviceCMYKColorSpace.ConvertToRgb(1 - r, 1 - g, 1 - b, 0.25, out r, out g, out b);
					path.FillColor = PdfColor.FromRgb(r, g, b);
				}
				else
					path.FillColor = (PdfColor)color;
				path.FillOpacity = opacity;
			}
		}

		/// <summary>
		/// A width of zero or less draws nothing. Inset and Beveled styles first fill two bevel
		/// bands between insets width and 2*width. The frame is stroked only when color is set, and
		/// the dash pattern is applied only for the Dashed style.
		/// </summary>
		private protected static void DrawBorder(PdfContentGroup content, PdfSize size, PdfColor? color, double width, PdfBorderStyle style, PdfLineDashPattern dashPattern, double opacity, PdfColor backgroundColor, bool down = false)
		{
			if (width > 0)
			{
				if (style == PdfBorderStyle.Inset || style == PdfBorderStyle.Beveled)
				{
					// diff is the inner edge of the bevel band. For example, with width 2 on a
					// 100x20 size the bands lie between insets 2 and 4.
					var diff = width * 2;
					// An L-shaped band along the left and top edges, running from the outer corner
					// (width,width) up and across to the inner edge and back.
					var topLeftInnerPath = content.Elements.AddPath(new List<PdfSubpath>(1)
					{
						new PdfSubpath(new PdfPoint(width, width), true, new PdfPoint(diff, diff), new PdfPoint( diff, size.Height - diff), new PdfPoint(size.Width - diff, size.Height - diff), new PdfPoint( size.Width - width, size.Height - width), new PdfPoint(width, size.Height - width))
					}, PdfRenderingModes.Fill);
					topLeftInnerPath.FillOpacity = opacity;

					// The matching L-shaped band along the bottom and right edges, sharing the
					// corner (width,width) with the top-left band.
					var bottomRightInnerPath = content.Elements.AddPath(new List<PdfSubpath>(1)
					{
						new PdfSubpath(new PdfPoint(width, width), true, new PdfPoint(size.Width - width, width), new PdfPoint(size.Width - width, size.Height - width), new PdfPoint(size.Width - diff, size.Height - diff), new PdfPoint(size.Width - diff, diff), new PdfPoint(diff, diff))
					}, PdfRenderingModes.Fill);
					bottomRightInnerPath.FillOpacity = opacity;

					if (style == PdfBorderStyle.Inset)
					{
						// Inset: when pressed, the top-left is black and the bottom-right white;
						// otherwise two grays of 0.5 and 0.75.
						if (down)
						{
							topLeftInnerPath.FillColor = PdfColors.Black;
							bottomRightInnerPath.FillColor = PdfColors.White;
						}
						else
						{
							topLeftInnerPath.FillColor = PdfColor.FromGray(0.5);
							bottomRightInnerPath.FillColor = PdfColor.FromGray(0.75);
						}
					}
					else // PdfBorderStyle.Beveled
					{
						// Beveled: the background is darkened in the same way as the pressed
						// background in DrawBackground. Unpressed puts white at the top-left and
						// the shade at the bottom-right; pressed swaps them.
						if (!backgroundColor.TryGetRgb(out double r, out double g, out double b))
							r = g = b = 1;
						PdfDeviceCMYKColorSpace.ConvertToRgb(1 - r, 1 - g, 1 - b, 0.25, out r, out g, out b);
						backgroundColor = PdfColor.FromRgb(r, g, b);

						if (down)
						{
							bottomRightInnerPath.FillColor = PdfColors.White;
							topLeftInnerPath.FillColor = backgroundColor;
						}
						else
						{
							topLeftInnerPath.FillColor = PdfColors.White;
							bottomRightInnerPath.FillColor = backgroundColor;
						}
					}
				}

				if (color != null)
				{
					// The stroke is centred on the path, so insetting it by half the width puts
					// its outer edge on the form boundary. For example, width 2 on 100x20 strokes
					// the rectangle (1,1) of size 98x18, and an underline is a single line at y =
					// 1.
					var radius = width / 2;
					var frame = content.Elements.AddPath(new List<PdfSubpath>(1) { style == PdfBorderStyle.Underlined ? new PdfSubpath(new PdfPoint(0, radius), new PdfPoint(size.Width, radius)) : new PdfSubpath(new PdfPoint(radius, radius), size.Width - width, size.Height - width) }, PdfRenderingModes.Stroke);
					frame.StrokeColor = (PdfColor)color;
					frame.StrokeWidth = width;
					if (style == PdfBorderStyle.Dashed)
						frame.StrokeDashPattern = dashPattern;
					frame.StrokeOpacity = opacity;
				}
			}
		}

		/// <summary>
		/// Clips to the area inside the padding; if the padding leaves no positive width or height,
		/// no clip is added and later content is not clipped.
		/// </summary>
		private protected static void DrawClipRectangle(PdfContentGroup content, PdfSize size, Thickness padding)
		{
			var width = size.Width - padding.Left - padding.Right;
			var height = size.Height - padding.Bottom - padding.Top;
			if (width > 0 && height > 0)
				content.Elements.AddPath(new List<PdfSubpath>(1) { new PdfSubpath(new PdfPoint(padding.Left, padding.Bottom), width, height) }, PdfRenderingModes.Clip);
		}

		/// <summary>
		/// Formats text and/or icon into the area left after border padding and draws each at its
		/// slot's bottom-left plus its offset. Because y grows upward, "below" means a lower y. The
		/// slot split for the side-by-side and stacked placements comes from GetTextHeight or
		/// GetTextWidth.
		/// </summary>
		private protected static void DrawTextAndIcon(PdfContentGroup content, PdfSize size, PdfFormattedText text, PdfExternalObject icon, PdfTextPlacement textPlacement, double textRelativeExtent, Thickness borderPadding, bool fitToBounds, Thickness textPadding, PdfScaleCondition textScaleCondition, bool textScaleProportional, PdfPoint textAlignment, PdfPoint textOverflownAlignment, PdfPoint textOffset, Thickness iconPadding, PdfScaleCondition iconScaleCondition, bool iconScaleProportional, PdfPoint iconAlignment, PdfPoint iconOverflownAlignment, PdfPoint iconOffset)
		{
			// Unless fitToBounds is set, the border padding is doubled; fitToBounds uses the full
			// size. For example, padding 1 on each side of a 100x20 size leaves 96x16, and a
			// negative result is clamped to 0.
			borderPadding = fitToBounds ? new Thickness() : borderPadding * 2;
			var availableSize = new PdfSize(Math.Max(size.Width - (borderPadding.Left + borderPadding.Right), 0), Math.Max(size.Height - (borderPadding.Bottom + borderPadding.Top), 0));

			switch (textPlacement)
			{
				case PdfTextPlacement.IconOnly:
					var iconObj = new PdfFormattedContentObject(icon, iconPadding, iconScaleCondition, iconScaleProportional, iconAlignment, iconOverflownAlignment);
					iconObj.Format(availableSize);
					iconObj.Draw(content, new PdfPoint(borderPadding.Left + iconOffset.X, borderPadding.Bottom + iconOffset.Y));
					break;
				// Text takes the bottom slot of height textHeight; the icon is drawn on top of it
				// from y = textHeight.
				case PdfTextPlacement.TextBelowIcon:
					var textObj = new PdfFormattedContentObject(text, textPadding, textScaleCondition, textScaleProportional, textAlignment, textOverflownAlignment);
					iconObj = new PdfFormattedContentObject(icon, iconPadding, iconScaleCondition, iconScaleProportional, iconAlignment, iconOverflownAlignment);
					var textHeight = GetTextHeight(availableSize, textRelativeExtent, textObj, iconObj);
					var iconStyleHeight = Math.Max(availableSize.Height - textHeight, 0);
					textObj.Format(new PdfSize(availableSize.Width, textHeight));
					textObj.Draw(content, new PdfPoint(borderPadding.Left + textOffset.X, borderPadding.Bottom + textOffset.Y));
					iconObj.Format(new PdfSize(availableSize.Width, iconStyleHeight));
					iconObj.Draw(content, new PdfPoint(borderPadding.Left + iconOffset.X, borderPadding.Bottom + textHeight + iconOffset.Y));
					break;
				// The icon takes the bottom slot and the text is placed above it from y =
				// iconStyleHeight.
				case PdfTextPlacement.TextAboveIcon:
					textObj = new PdfFormattedContentObject(text, textPadding, textScaleCondition, textScaleProportional, textAlignment, textOverflownAlignment);
					iconObj = new PdfFormattedContentObject(icon, iconPadding, iconScaleCondition, iconScaleProportional, iconAlignment, iconOverflownAlignment);
					textHeight = GetTextHeight(availableSize, textRelativeExtent, textObj, iconObj);
					iconStyleHeight = Math.Max(availableSize.Height - textHeight, 0);
					iconObj.Format(new PdfSize(availableSize.Width, iconStyleHeight));
					iconObj.Draw(content, new PdfPoint(borderPadding.Left + iconOffset.X, borderPadding.Bottom + iconOffset.Y));
					textObj.Format(new PdfSize(availableSize.Width, textHeight));
					textObj.Draw(content, new PdfPoint(borderPadding.Left + textOffset.X, borderPadding.Bottom + iconStyleHeight + textOffset.Y));
					break;
				// The icon takes the left slot; the text starts at x = iconStyleWidth.
				case PdfTextPlacement.TextRightOfIcon:
					textObj = new PdfFormattedContentObject(text, textPadding, textScaleCondition, textScaleProportional, textAlignment, textOverflownAlignment);
					iconObj = new PdfFormattedContentObject(icon, iconPadding, iconScaleCondition, iconScaleProportional, iconAlignment, iconOverflownAlignment);
					var textWidth = GetTextWidth(availableSize, textRelativeExtent, textObj, iconObj);
					var iconStyleWidth = Math.Max(availableSize.Width - textWidth, 0);
					iconObj.Format(new PdfSize(iconStyleWidth, availableSize.Height));
					iconObj.Draw(content, new PdfPoint(borderPadding.Left + iconOffset.X, borderPadding.Bottom + iconOffset.Y));
					textObj.Format(new PdfSize(textWidth, availableSize.Height));
					textObj.Draw(content, new PdfPoint(borderPadding.Left + iconStyleWidth + textOffset.X, borderPadding.Bottom + textOffset.Y));
					break;
				// The text takes the left slot; the icon starts at x = textWidth.
				case PdfTextPlacement.TextLeftOfIcon:
					textObj = new PdfFormattedContentObject(text, textPadding, textScaleCondition, textScaleProportional, textAlignment, textOverflownAlignment);
					iconObj = new PdfFormattedContentObject(icon, iconPadding, iconScaleCondition, iconScaleProportional, iconAlignment, iconOverflownAlignment);
					textWidth = GetTextWidth(availableSize, textRelativeExtent, textObj, iconObj);
					iconStyleWidth = Math.Max(availableSize.Width - textWidth, 0);
					textObj.Format(new PdfSize(textWidth, availableSize.Height));
					textObj.Draw(content, new PdfPoint(borderPadding.Left + textOffset.X, borderPadding.Bottom + textOffset.Y));
					iconObj.Format(new PdfSize(iconStyleWidth, availableSize.Height));
					iconObj.Draw(content, new PdfPoint(borderPadding.Left + textWidth + iconOffset.X, borderPadding.Bottom + iconOffset.Y));
					break;
				// Both use the whole area; the icon is drawn first so the text paints over it.
				case PdfTextPlacement.TextOverIcon:
					iconObj = new PdfFormattedContentObject(icon, iconPadding, iconScaleCondition, iconScaleProportional, iconAlignment, iconAlignment);
					iconObj.Format(availableSize);
					iconObj.Draw(content, new PdfPoint(borderPadding.Left + iconOffset.X, borderPadding.Bottom + iconOffset.Y));
					textObj = new PdfFormattedContentObject(text, textPadding, textScaleCondition, textScaleProportional, textAlignment, textOverflownAlignment);
					textObj.Format(availableSize);
					textObj.Draw(content, new PdfPoint(borderPadding.Left + textOffset.X, borderPadding.Bottom + textOffset.Y));
					break;
				// Any other placement draws only the text, and draws nothing when the text is
				// null.
				default: // PdfTextPlacement.TextOnly
					if (text != null)
					{
						textObj = new PdfFormattedContentObject(text, textPadding, textScaleCondition, textScaleProportional, textAlignment, textOverflownAlignment);
						textObj.Format(availableSize);
						textObj.Draw(content, new PdfPoint(borderPadding.Left + textOffset.X, borderPadding.Bottom + textOffset.Y));
					}
					break;
			}
		}

		/// <summary>
		/// Decides how much height the text gets when stacked with the icon. A fraction in (0,1) is
		/// used directly. Otherwise the text is formatted at full size: if IsScaled stays false its
		/// padded height is used; if only the text scales, the icon keeps its padded height and the
		/// text gets the rest; if both scale, the heights are shared out below.
		/// </summary>
		private static double GetTextHeight(PdfSize availableSize, double textRelativeExtent, PdfFormattedContentObject formattedTextObj, PdfFormattedContentObject formattedIconObj)
		{
			if (textRelativeExtent > 0 && textRelativeExtent < 1)
				return textRelativeExtent * availableSize.Height;
			else
			{
				formattedTextObj.Format(availableSize);
				if (formattedTextObj.IsScaled)
				{
					formattedIconObj.Format(availableSize);
					if (formattedIconObj.IsScaled)
					{
						// When both scale, a value in (-1,0) gives the fraction as its magnitude,
						// so -0.3 gives 30%. Any other value shares height by padded heights: text
						// 12 and icon 36 in 32 gives 12/48 = 0.25, so 8.
						if (textRelativeExtent < 0 && textRelativeExtent > -1)
							textRelativeExtent = -textRelativeExtent;
						else
						{
							var textHeight = formattedTextObj.PaddedHeight;
							textRelativeExtent = textHeight / (textHeight + formattedIconObj.PaddedHeight);
						}
						return textRelativeExtent * availableSize.Height;
					}
					else
						return Math.Max(availableSize.Height - formattedIconObj.PaddedHeight, 0);
				}
				else
					return formattedTextObj.PaddedHeight;
			}
		}

		/// <summary>
		/// Same rule as GetTextHeight along the horizontal axis, used for the side-by-side
		/// placements.
		/// </summary>
		private static double GetTextWidth(PdfSize availableSize, double textRelativeExtent, PdfFormattedContentObject formattedTextObj, PdfFormattedContentObject formattedIconObj)
		{
			if (textRelativeExtent > 0 && textRelativeExtent < 1)
				return textRelativeExtent * availableSize.Width;
			else
			{
				formattedTextObj.Format(availableSize);
				if (formattedTextObj.IsScaled)
				{
					formattedIconObj.Format(availableSize);
					if (formattedIconObj.IsScaled)
					{
						if (textRelativeExtent < 0 && textRelativeExtent > -1)
							textRelativeExtent = -textRelativeExtent;
						else
						{
							var textWidth = formattedTextObj.PaddedWidth;
							textRelativeExtent = textWidth / (textWidth + formattedIconObj.PaddedWidth);
						}
						return textRelativeExtent * availableSize.Width;
					}
					else
						return Math.Max(availableSize.Width - formattedIconObj.PaddedWidth, 0);
				}
				else
					return formattedTextObj.PaddedWidth;
			}
		}

		/// <summary>
		/// A missing text forces IconOnly and a missing icon forces TextOnly. The icon check runs
		/// second, so when both are missing the result is TextOnly, which then draws nothing.
		/// </summary>
		private protected static PdfTextPlacement CoerceTextPlacement(PdfTextPlacement textPlacement, PdfFormattedText text, PdfExternalObject icon)
		{
			if (text == null)
				textPlacement = PdfTextPlacement.IconOnly;
			if (icon == null)
				textPlacement = PdfTextPlacement.TextOnly;

			return textPlacement;
		}

		/// <summary>
		/// Removes AP, after which the Get overloads return empty results and IsValid is true.
		/// </summary>
		private protected void Clear()
			=> AP = null;

		/// <summary>
		/// Within the same document the source's objects are assigned directly. For another
		/// document each is passed through GetOrClone with this document first. State, DA and Q are
		/// assigned as they are in both cases.
		/// </summary>
		internal void CloneMembers(PdfAppearance source)
		{
			var document = Document;
			if (document == source.Document)
			{
				AP = source.AP;
				Border = source.Border;
				C = source.C;
				IC = source.IC;
				BorderEffect = source.BorderEffect;
				BorderStyleDictionary = source.BorderStyleDictionary;
				Characteristics = source.Characteristics;
			}
			else
			{
				C = (PdfArray)source.C.GetOrClone(document);
				IC = (PdfArray)source.IC.GetOrClone(document);
				AP = (PdfDictionary)source.AP.GetOrClone(document);
				Border = source.Border.GetOrClone(document);
				BorderEffect = source.BorderEffect.GetOrClone(document);
				BorderStyleDictionary = source.BorderStyleDictionary.GetOrClone(document);
				Characteristics = source.Characteristics.GetOrClone(document);
			}
			State = source.State;
			DA = source.DA;
			Q = source.Q;
		}
		#endregion
		#region Computing

		/// <summary>
		/// Applies the form matrix to the appearance bounding box, then returns the matrix that
		/// maps that transformed box onto the annotation rectangle, as PDF does when it places an
		/// appearance stream.
		/// </summary>
		internal static PdfMatrix ComputeTransform(PdfRectangle annotationBounds, PdfRectangle boundingBox, ref PdfMatrix transform)
		{
			var transformedAppearanceBox = (PdfRect)boundingBox;
			transform.Transform(ref transformedAppearanceBox);

			return PdfMatrix.CreateRectangleTransformation(transformedAppearanceBox, (PdfRect)annotationBounds);
		}
		#endregion
		#endregion

		/// <summary>
		/// Space the border occupies on each side: zero when there is no border color (unless
		/// ignoreColor is set) or the width is 0, and doubled for Beveled and Inset because of the
		/// bevel band. For example, width 1.5 Beveled gives 3.
		/// </summary>
		private protected Thickness GetBorderPadding(bool ignoreColor = false)
		{
			if (ignoreColor || BorderColorCore != null)
			{
				var width = BorderWidthCore;
				if (width > 0)
				{
					var style = BorderStyleCore;
					return style == PdfBorderStyle.Beveled || style == PdfBorderStyle.Inset ? new Thickness(width * 2) : new Thickness(width);
				}
			}
			return new Thickness(0);
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected Thickness BorderPadding => GetBorderPadding();

		#region General
		#region Annotation content

		/// <summary>
		/// The C entry, an array of color components that ColorCore converts through
		/// PdfColor.FromArray.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected PdfArray C
		{
			get => dictionary.GetValue<PdfArray>(CEntryInfo);
			set => dictionary[CEntryInfo] = value?.AsSettable();
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected PdfArray IC
		{
			get => dictionary.GetValue<PdfArray>(ICEntryInfo);
			set => dictionary[ICEntryInfo] = value?.AsSettable();
		}

		/// <summary>
		/// The setter compares with the current value first, so assigning the same color does not
		/// mark the appearance dirty; null removes C.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected PdfColor? ColorCore
		{
			get => PdfColor.FromArray(C);
			set
			{
				if (value != ColorCore)
				{
					C = value == null ? (PdfArray)null : ((PdfColor)value).ToArray();
					OnChanged();
				}
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected PdfColor? InteriorColorCore
		{
			get => PdfColor.FromArray(IC);
			set
			{
				if (value != InteriorColorCore)
				{
					IC = value == null ? (PdfArray)null : ((PdfColor)value).ToArray();
					OnChanged();
				}
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected double FillOpacityCore
		{
			// A missing ca falls back to the stroke opacity, and a missing CA falls back to 1. ca
			// is removed only when both would be 1. For example, with CA 0.5, setting the fill to
			// 1 writes ca=1 explicitly, because the fallback would give 0.5.
			get => dictionary.GetValue<PdfNumber>(caEntryInfo)?.Value ?? StrokeOpacityCore;
			set
			{
				if (value != FillOpacityCore)
				{
					dictionary[caEntryInfo] = value == 1 && StrokeOpacityCore == 1 ? null : PdfNumber.Create(value);
					OnChanged();
				}
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected double StrokeOpacityCore
		{
			get => dictionary.GetValue<PdfNumber>(CAEntryInfo)?.Value ?? 1;
			set
			{
				if (value != StrokeOpacityCore)
				{
					// If ca is absent, the fill opacity currently inherits CA, so it is saved
					// before CA changes and written back afterwards. For example, with no ca and
					// CA 1, setting the stroke to 0.4 leaves the fill reading 0.4, so it is reset
					// to 1 and ca=1 is stored.
					double? oldFillOpacityCore = dictionary.ContainsKey(caEntryInfo.Key) ? null : (double?)FillOpacityCore;
					dictionary[CAEntryInfo] = value == 1 ? null : PdfNumber.Create(value);
					if (oldFillOpacityCore != null)
						FillOpacityCore = (double)oldFillOpacityCore;
					OnChanged();
				}
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected PdfName BlendModeCore
		{
			get => dictionary.GetValue<PdfName>(BMEntryInfo);
			set
			{
				// Null-aware comparison: null equals only null, and any other name is compared
				// with Equals.
				if (value == null ? BlendModeCore != null : !value.Equals(BlendModeCore))
				{
					dictionary[BMEntryInfo] = value;
					OnChanged();
				}
			}
		}
		#endregion
		#region Border

		internal double BorderWidthCore
		{
			// The BS width wins, then the Border array width, and 1 applies when neither exists.
			// The setter writes both entries so they agree, and at width 1 it removes either one
			// that then holds only default values.
			get => BorderStyleDictionary is PdfBorderStyleDictionary borderStyle ? borderStyle.Width : (Border is PdfBorder border ? border.Width : 1);
			private protected set
			{
				if (value < 0)
					throw new ArgumentOutOfRangeException(nameof(value), value, "Argument is less than zero.");

				if (value != BorderWidthCore)
				{
					// The style dictionary is obtained first, so a newly created one is seeded
					// from the old Border; SetBorder then finds Border present or seeds it from
					// the updated style dictionary.
					var borderStyle = SetBorderStyleDictionary();
					borderStyle.Width = value;
					var border = SetBorder();
					border.Width = value;

					if (value == 1)
					{
						if (borderStyle.IsDefault)
							BorderStyleDictionary = null;
						if (border.IsDefault)
							Border = null;
					}

					OnChanged();
				}
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected double BorderRadiusXCore
		{
			// The corner radii exist only in the Border array; the BS dictionary has no
			// counterpart.
			get => Border?.RadiusX ?? 0;
			set
			{
				if (value != BorderRadiusXCore)
				{
					var border = SetBorder();
					border.RadiusX = value;
					if (value == 0 && border.IsDefault)
						Border = null;

					OnChanged();
				}
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected double BorderRadiusYCore
		{
			get => Border?.RadiusY ?? 0;
			set
			{
				if (value != BorderRadiusYCore)
				{
					var border = SetBorder();
					border.RadiusY = value;
					if (value == 0 && border.IsDefault)
						Border = null;

					OnChanged();
				}
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal PdfBorderStyle BorderStyleCore
		{
			// An explicit BS style wins; otherwise the style is derived from the Border dash
			// pattern, where solid or absent means Solid and anything else means Dashed.
			get => BorderStyleDictionary?.Style ?? ((Border?.DashPattern ?? PdfLineDashPatterns.Solid) == PdfLineDashPatterns.Solid ? PdfBorderStyle.Solid : PdfBorderStyle.Dashed);
			private protected set
			{
				if (value != BorderStyleCore)
				{
					var borderStyle = SetBorderStyleDictionary();
					// Solid is stored as absent only when the Border dash is solid, because the
					// getter then derives Solid anyway; with a dashed Border it is written
					// explicitly so that it is not read back as Dashed.
					borderStyle.Style = value == PdfBorderStyle.Solid && (Border?.DashPattern ?? PdfLineDashPatterns.Solid) == PdfLineDashPatterns.Solid ? (PdfBorderStyle?)null : value;
					if (value == PdfBorderStyle.Solid && borderStyle.IsDefault)
						BorderStyleDictionary = null;

					OnChanged();
				}
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected PdfLineDashPattern BorderDashPatternCore
		{
			// Written to both BS and Border so that either path in the getters gives the same
			// pattern.
			get => BorderStyleDictionary is PdfBorderStyleDictionary borderStyle ? borderStyle.DashPattern : Border?.DashPattern ?? PdfLineDashPatterns.Solid;
			set
			{
				if (value != BorderDashPatternCore)
				{
					var borderStyle = SetBorderStyleDictionary();
					borderStyle.DashPattern = value;
					if (borderStyle.IsDefault)
						BorderStyleDictionary = null;

					var border = SetBorder();
					border.DashPattern = value;
					if (value == PdfLineDashPatterns.Solid && border.IsDefault)
						Border = null;

					OnChanged();
				}
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfBorder Border
		{
			// Wraps the Border array in a PdfBorder attached to it.
			get => dictionary.GetValue<PdfArray>(BorderEntryInfo)?.GetOrCreateAttachedObject<PdfBorder>();
			set => dictionary[BorderEntryInfo] = value?.Source.AsSettable();
		}

		/// <summary>
		/// Returns a Border that can be edited for this annotation. A new one is seeded with the BS
		/// width and dash so the two entries start out consistent; an indirect one is replaced by a
		/// clone first.
		/// </summary>
		private PdfBorder SetBorder()
		{
			var border = Border;
			if (border == null)
			{
				Border = border = PdfBorder.Create();
				if (BorderStyleDictionary is PdfBorderStyleDictionary borderStyle)
				{
					border.Width = borderStyle.Width;
					border.DashPattern = borderStyle.DashPattern;
				}
			}
			else if (border.array.Indirect != null)
				Border = border = border.array.Clone(keepIndirect: true).GetOrCreateAttachedObject<PdfBorder>();
			return border;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfBorderStyleDictionary BorderStyleDictionary
		{
			get => dictionary.GetValue<PdfDictionary>(BSEntryInfo)?.GetOrCreateAttachedObject<PdfBorderStyleDictionary>();
			set => dictionary[BSEntryInfo] = value?.Dictionary.AsSettable();
		}

		/// <summary>
		/// Mirror of SetBorder: a new style dictionary is seeded from the Border array, and an
		/// indirect one is cloned before editing.
		/// </summary>
		private PdfBorderStyleDictionary SetBorderStyleDictionary()
		{
			var borderStyle = BorderStyleDictionary;
			if (borderStyle == null)
			{
				BorderStyleDictionary = borderStyle = PdfBorderStyleDictionary.Create();
				if (Border is PdfBorder border)
				{
					borderStyle.Width = border.Width;
					borderStyle.DashPattern = border.DashPattern;
				}
			}
			else if (borderStyle.Dictionary.Indirect != null)
				BorderStyleDictionary = borderStyle = borderStyle.Dictionary.Clone(keepIndirect: true).GetOrCreateAttachedObject<PdfBorderStyleDictionary>();
			return borderStyle;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfBorderEffect BorderEffect
		{
			get => dictionary.GetValue<PdfDictionary>(BEEntryInfo)?.GetOrCreateAttachedObject<PdfBorderEffect>();
			set => dictionary[BEEntryInfo] = value?.Dictionary.AsSettable();
		}

		/// <summary>
		/// Same create-or-clone pattern for the BE dictionary, with nothing to seed it from.
		/// </summary>
		private PdfBorderEffect SetBorderEffect()
		{
			var borderEffect = BorderEffect;
			if (borderEffect == null)
				BorderEffect = borderEffect = PdfBorderEffect.Create();
			else if (borderEffect.Dictionary.Indirect != null)
				BorderEffect = borderEffect = borderEffect.Dictionary.Clone(keepIndirect: true).GetOrCreateAttachedObject<PdfBorderEffect>();
			return borderEffect;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected bool BorderIsCloudyCore
		{
			// The BE dictionary is removed again once cloudiness is off and it holds only default
			// values.
			get => BorderEffect?.IsCloudy == true;
			set
			{
				if (value != BorderIsCloudyCore)
				{
					var borderEffect = SetBorderEffect();
					borderEffect.IsCloudy = value;
					if (!value && borderEffect.IsDefault)
						BorderEffect = null;

					OnChanged();
				}
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected double BorderCloudyIntensityCore
		{
			get => BorderEffect?.Intensity ?? 0;
			set
			{
				if (value != BorderCloudyIntensityCore)
				{
					var borderEffect = SetBorderEffect();
					borderEffect.Intensity = value;
					if (value == 0 && borderEffect.IsDefault)
						BorderEffect = null;

					OnChanged();
				}
			}
		}
		#endregion
		#region Appearance characteristics dictionary

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private PdfAppearanceCharacteristics Characteristics
		{
			get => dictionary.GetValue<PdfDictionary>(MKEntryInfo)?.GetOrCreateAttachedObject<PdfAppearanceCharacteristics>();
			set => dictionary[MKEntryInfo] = value?.Dictionary.AsSettable();
		}

		private PdfAppearanceCharacteristics SetCharacteristics()
		{
			var characteristics = Characteristics;
			if (characteristics == null)
				Characteristics = characteristics = PdfAppearanceCharacteristics.Create();
			else if (characteristics.Dictionary.Indirect != null)
				Characteristics = characteristics = characteristics.Dictionary.Clone(keepIndirect: true).GetOrCreateAttachedObject<PdfAppearanceCharacteristics>();
			return characteristics;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected int OrientationCore
		{
			// The setter accepts only multiples of 90, negative ones included: -90 and 270 pass,
			// 45 throws. The check runs only when the value differs from the current one.
			get => Characteristics?.Rotate ?? 0;
			set
			{
				if (value != OrientationCore)
				{
					if (value % 90 != 0)
						throw new ArgumentException(ValueMustBeMultipleOf(90), nameof(value));

					var characteristics = SetCharacteristics();
					characteristics.Rotate = value;
					if (value == 0 && characteristics.IsDefault)
						Characteristics = null;

					OnChanged();
				}
			}
		}

		/// <summary>
		/// Lives in the MK dictionary; GetBorderPadding treats a null border color as no border
		/// unless ignoreColor is set.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected PdfColor? BorderColorCore
		{
			get => Characteristics?.BorderColor;
			set
			{
				if (value != BorderColorCore)
				{
					var characteristics = SetCharacteristics();
					characteristics.BorderColor = value;
					if (value == null && characteristics.IsDefault)
						Characteristics = null;

					OnChanged();
				}
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected PdfColor? BackgroundColorCore
		{
			get => Characteristics?.BackgroundColor;
			set
			{
				if (value != BackgroundColorCore)
				{
					var characteristics = SetCharacteristics();
					characteristics.BackgroundColor = value;
					if (value == null && characteristics.IsDefault)
						Characteristics = null;

					OnChanged();
				}
			}
		}

		/// <summary>
		/// Caption text per trigger from the MK dictionary; null when MK or the entry is missing.
		/// </summary>
		private protected PdfString GetTextCore(PdfAppearanceTrigger trigger)
			=> Characteristics?.GetText(trigger);

		private protected void SetTextCore(PdfAppearanceTrigger trigger, PdfString value)
		{
			if (!EqualityComparer<PdfString>.Default.Equals(value, GetTextCore(trigger)))
			{
				var characteristics = SetCharacteristics();
				characteristics.SetText(trigger, value);
				if (value == null && characteristics.IsDefault)
					Characteristics = null;

				OnChanged();
			}
		}

		private protected PdfForm GetIconCore(PdfAppearanceTrigger trigger)
			=> Characteristics?.GetIcon(trigger);

		/// <summary>
		/// Forms are compared by reference. A new icon is passed through CloneIfNeeded for this
		/// document before it is stored in MK.
		/// </summary>
		private protected void SetIconCore(PdfAppearanceTrigger trigger, PdfForm value)
		{
			if (value != GetIconCore(trigger))
			{
				var characteristics = SetCharacteristics();
				characteristics.SetIcon(trigger, (PdfForm)value?.CloneIfNeeded(Document));
				if (value == null && characteristics.IsDefault)
					Characteristics = null;

				OnChanged();
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected PdfScaleCondition IconScaleConditionCore
		{
			get => Characteristics?.IconScaleCondition ?? PdfScaleCondition.Always;
			set
			{
				if (value != IconScaleConditionCore)
				{
					var characteristics = SetCharacteristics();
					characteristics.IconScaleCondition = value;
					// MK is dropped only when the value is the enum's zero value and nothing else
					// in MK is non-default.
					if (value == 0 && characteristics.IsDefault)
						Characteristics = null;

					OnChanged();
				}
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected bool IconScaleProportionalCore
		{
			get => Characteristics?.IconScaleProportional ?? true;
			set
			{
				if (value != IconScaleProportionalCore)
				{
					var characteristics = SetCharacteristics();
					characteristics.IconScaleProportional = value;
					if (value && characteristics.IsDefault)
						Characteristics = null;

					OnChanged();
				}
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected bool IconFitToBoundsCore
		{
			get => Characteristics?.IconFitToBounds == true;
			set
			{
				if (value != IconFitToBoundsCore)
				{
					var characteristics = SetCharacteristics();
					characteristics.IconFitToBounds = value;
					if (!value && characteristics.IsDefault)
						Characteristics = null;

					OnChanged();
				}
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected PdfPoint IconAlignmentCore
		{
			get => Characteristics?.IconAlignment ?? PdfIconFit.CenterAlignment;
			set
			{
				if (value != IconAlignmentCore)
				{
					// Each coordinate of the alignment must lie in [0,1]; the check runs only for
					// a value that differs from the current one.
					if (value.X < 0 || value.X > 1 || value.Y < 0 || value.Y > 1)
						throw new ArgumentOutOfRangeException(nameof(value), ArgumentOutOfRange(0, 1));

					var characteristics = SetCharacteristics();
					characteristics.IconAlignment = value;
					if (value == PdfIconFit.CenterAlignment && characteristics.IsDefault)
						Characteristics = null;

					OnChanged();
				}
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected PdfTextPlacement TextPlacementCore
		{
			get => Characteristics?.TextPlacement ?? PdfTextPlacement.TextOnly;
			set
			{
				if (value != TextPlacementCore)
				{
					var characteristics = SetCharacteristics();
					characteristics.TextPlacement = value;
					// As with the icon scale condition, MK is dropped only for the enum's zero
					// value when everything else in it is default.
					if (value == 0 && characteristics.IsDefault)
						Characteristics = null;

					OnChanged();
				}
			}
		}
		#endregion
		#region Variable text annotation

		/// <summary>
		/// Unlike the *Core setters, DA and Q write the entry without calling OnChanged, so they do
		/// not schedule a rebuild.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual PdfString DA
		{
			get => dictionary.GetValue<PdfString>(DAEntryInfo);
			set => dictionary[DAEntryInfo] = value;
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		internal virtual int? Q
		{
			get => dictionary.GetValue<PdfInteger>(QEntryInfo)?.Value;
			// Null removes Q; otherwise the value is stored as a PDF integer.
			set => dictionary[QEntryInfo] = value == null ? null : PdfInteger.Create((int)value);
		}

		/// <summary>
		/// Each text setter returns whether the value actually changed, and only then is the
		/// appearance marked dirty.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected PdfColor FontColorCore
		{
			get => Text.Color;
			set
			{
				if (Text.SetColor(value))
					OnChanged();
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected double FontSizeCore
		{
			get => Text.FontSize;
			set
			{
				if (Text.SetFontSize(value))
					OnChanged();
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected PdfFontFace FontFaceCore
		{
			get => Text.FontFace;
			set
			{
				if (Text.SetFontFace(value))
					OnChanged();
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected PdfFont FontCore
		{
			get => Text.Font;
			set
			{
				if (Text.SetFont(value))
					OnChanged();
			}
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private protected PdfTextAlignment TextAlignmentCore
		{
			get => Text.Alignment;
			set
			{
				if (Text.SetAlignment(value))
					OnChanged();
			}
		}
		#endregion
		#endregion

		/// <summary>
		/// Renames a state under every trigger present in AP. A lone stream is wrapped in a
		/// one-entry subdictionary only when moving from the empty state to a named one; in a
		/// subdictionary the entry is re-keyed, so /N &lt;&lt; /Off r &gt;&gt; with Move(Off, On)
		/// becomes &lt;&lt; /On r &gt;&gt;. Missing names are left alone.
		/// </summary>
		private protected void Move(PdfAppearanceState oldState, PdfAppearanceState newState)
		{
			var normalAP = AP;
			if (normalAP == null)
				return;

			foreach (var dictEntryInfo in AppearanceDictionaryEntryInfos)
			{
				var o = normalAP[dictEntryInfo];
				if (o != null)
				{
					if (o.ObjectType == PdfBasicObjectType.Stream)
					{
						if (oldState.IsEmpty && !newState.IsEmpty)
						{
							var dict = PdfDictionary.Create(1);
							// The wrapped stream is stored as its indirect reference, the same
							// form Set uses for subdictionary values.
							dict.Add(newState.value, ((PdfStream)o).IndirectParent);
							normalAP[dictEntryInfo] = dict;
						}
					}
					else
					{
						var dict = (PdfDictionary)o;
						if (dict.TryGetValue(oldState.value, out var value))
						{
							// The old key is removed before the value is stored under the new one,
							// so when both names are the same the entry is written back unchanged.
							dict.Remove(oldState.value);
							dict[newState.value] = value;
						}
					}
				}
			}
		}
	}
}
