/*
 * Base for markup annotations that keeps the author (T), subject (Subj) and intent (IT) entries
 * shared by its subclasses, plus a helper that validates and stores an inner padding entry whose
 * key the subclass supplies. Intent falls back to the Subtype or S name when IT is absent, and its
 * setter leaves IT out when it would repeat that name. Cloning copies the base annotation members
 * first, then these three entries.
 */
using System.Diagnostics;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Annotations
{
	abstract class PdfMarkupAnnotation : PdfAnnotation
	{
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		static readonly PdfDictionaryEntryInfo TEntryInfo = new PdfDictionaryEntryInfo("T", PdfValueTypes.String, 399, PdfVersion.PDF_1_1, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		static readonly PdfDictionaryEntryInfo SubjEntryInfo = new PdfDictionaryEntryInfo("Subj", PdfValueTypes.String, 400, PdfVersion.PDF_1_5, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		static readonly PdfDictionaryEntryInfo ITEntryInfo = new PdfDictionaryEntryInfo("IT", PdfValueTypes.Name, 400, PdfVersion.PDF_1_6, PdfValueOptions.Optional);

		private protected PdfMarkupAnnotation(PdfDictionary dictionary) : base(dictionary)
		{
		}

		public string Author
		{
			// A missing T entry reads as null.
			get => dictionary[TEntryInfo]?.ToString();
			set => dictionary[TEntryInfo] = PdfString.CreateOrNull(value);
		}

		public string Subject
		{
			get => dictionary[SubjEntryInfo]?.ToString();
			set => dictionary[SubjEntryInfo] = PdfString.CreateOrNull(value);
		}

		public PdfMarkupAnnotationIntent Intent
		{
			get
			{
				// IT is tried first, then Subtype, then S. The Adobe-specific intent enum is
				// matched before the general one, and a name neither enum recognises gives the
				// default intent.
				var nameObject = (PdfName)dictionary[ITEntryInfo] ?? (PdfName)dictionary[PdfDictionary.SubtypeEntryInfo] ?? (PdfName)dictionary[PdfDictionary.SEntryInfo];
				var adobeIntent = PdfEnum.GetEnum<PdfMarkupAnnotationIntentAdobe>(nameObject);
				if (adobeIntent != null)
					return (PdfMarkupAnnotationIntent?)adobeIntent ?? default;
				return PdfEnum.GetEnum<PdfMarkupAnnotationIntent>(nameObject) ?? default;
			}
			internal set
			{
				var nameObject = PdfEnum.GetName(value);
				// When the intent equals the Subtype name, or S if Subtype is absent, IT is
				// removed because the getter already falls back to that name.
				if (nameObject.Equals((PdfName)dictionary[PdfDictionary.SubtypeEntryInfo] ?? (PdfName)dictionary[PdfDictionary.SEntryInfo]))
					nameObject = null;
				dictionary[ITEntryInfo] = nameObject;
			}
		}

		private protected void SetBoundsPadding(PdfDictionaryEntryInfo rdEntryInfo, PdfPadding value, bool updateBounds = false)
		{
			// The stored padding is read first, so an unchanged value skips the checks, the write
			// and the bounds update.
			var oldValue = PdfPadding.FromArray(dictionary.GetValue<PdfArray>(rdEntryInfo));
			if (value != oldValue)
			{
				if (value.Left < 0 || value.Bottom < 0 || value.Right < 0 || value.Top < 0)
					throw new System.ArgumentException("All padding values must be greater than or equal to 0, the sum of the left and right values must be less than the width of the annotation bounds, and the sum of the bottom and top values must be less than the height of the annotation bounds.", nameof(value));

				var bounds = Bounds;

				// The padding must leave a positive inner area. With a width of 100, left 30 plus
				// right 70 gives 100 and is rejected.
				if (value.Left + value.Right >= bounds.Width || value.Bottom + value.Top >= bounds.Height)
					throw new System.ArgumentException("All padding values must be greater than or equal to 0, the sum of the left and right values must be less than the width of the annotation bounds, and the sum of the bottom and top values must be less than the height of the annotation bounds.", nameof(value));

				dictionary[rdEntryInfo] = value.ToArray();

				// The appearance is told of the change only after the new padding is stored.
				Appearance.OnChanged();

				// The bounds move by the change in padding, so the inner rectangle stays put. With
				// Left 10, old left padding 0 and new 5, the new Left is 10 + 0 − 5 = 5, and the
				// inner edge stays at 5 + 5 = 10.
				if (updateBounds)
					SetBounds(bounds.Left + oldValue.Left - value.Left, bounds.Bottom + oldValue.Bottom - value.Bottom, bounds.Right - oldValue.Right + value.Right, bounds.Top - oldValue.Top + value.Top);
			}
		}

		internal override void CloneMembers(PdfAnnotation source)
		{
			base.CloneMembers(source);
			CloneMembers((PdfMarkupAnnotation)source);
		}

		void CloneMembers(PdfMarkupAnnotation source)
		{
			Author = source.Author;
			Subject = source.Subject;
			// IT is copied raw, bypassing the Intent setter's comparison with the Subtype name.
			dictionary[ITEntryInfo] = source.dictionary[ITEntryInfo];
		}
	}
}
