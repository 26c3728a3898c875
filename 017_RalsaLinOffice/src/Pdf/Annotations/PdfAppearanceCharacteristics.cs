/*
 * Wraps an annotation's appearance-characteristics dictionary in typed properties, so that
 * rotation, colours, captions, icons, icon fit and text placement each read and write one entry of
 * that dictionary. Setters write null rather than a default value, so a default value adds no
 * entry. Icon-fit settings go through a separate nested PdfIconFit dictionary, which is created
 * when first written and dropped again once it holds only defaults.
 */
using System;
using System.Collections.Generic;
using RalsaLin.Office.Pdf.Content;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Annotations
{
	internal sealed class PdfAppearanceCharacteristics : PdfObject
	{
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo REntryInfo = new PdfDictionaryEntryInfo("R", PdfValueTypes.Number, 417, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo BCEntryInfo = new PdfDictionaryEntryInfo("BC", PdfValueTypes.Array, 417, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo BGEntryInfo = new PdfDictionaryEntryInfo("BG", PdfValueTypes.Array, 417, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo IFEntryInfo = new PdfDictionaryEntryInfo("IF", PdfValueTypes.Dictionary, 418, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo TPEntryInfo = new PdfDictionaryEntryInfo("TP", PdfValueTypes.Number, 418, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo[] TextEntryInfos = new PdfDictionaryEntryInfo[] {
			new PdfDictionaryEntryInfo("CA", PdfValueTypes.String, 417, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null),
			new PdfDictionaryEntryInfo("RC", PdfValueTypes.String, 417, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null),
			new PdfDictionaryEntryInfo("AC", PdfValueTypes.String, 417, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null)};
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private static readonly PdfDictionaryEntryInfo[] IconEntryInfos = new PdfDictionaryEntryInfo[] {
			new PdfDictionaryEntryInfo("I", PdfValueTypes.Stream, 418, PdfVersion.PDF_1_0, PdfValueOptions.Indirect, null),
			new PdfDictionaryEntryInfo("RI", PdfValueTypes.Stream, 418, PdfVersion.PDF_1_0, PdfValueOptions.Indirect, null),
			new PdfDictionaryEntryInfo("IX", PdfValueTypes.Stream, 418, PdfVersion.PDF_1_0, PdfValueOptions.Indirect, null)};
		[System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
		private readonly PdfDictionary dictionary;

		internal static PdfAppearanceCharacteristics Create() { return new PdfAppearanceCharacteristics(PdfDictionary.Create()); }
		/// <summary>
		/// Registers a factory that wraps a bare dictionary in this class, so generic lookups can
		/// produce this wrapper through the attached-object mechanism.
		/// </summary>
		static PdfAppearanceCharacteristics()
		{
			PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new PdfAppearanceCharacteristics(dictionary)));
		}
		private PdfAppearanceCharacteristics(PdfDictionary dictionary)
		{
			this.dictionary = dictionary;
			// Attaching the wrapper to its dictionary lets GetOrCreateAttachedObject return this
			// instance instead of building a second one.
			this.dictionary.AttachedObject = this;
		}
		internal override PdfBasicCollection Source { get { return dictionary; } }
		internal override PdfDictionary Dictionary { get { return dictionary; } }

		/// <summary>
		/// A missing entry reads as 0, and setting 0 writes null. For example, Rotate = 90 stores
		/// the integer 90, and Rotate = 0 afterwards clears it.
		/// </summary>
		public int Rotate
		{
			get
			{
				PdfInteger value = dictionary.GetValue<PdfInteger>(REntryInfo);
				return value?.Value ?? 0;
			}
			set { dictionary[REntryInfo] = value != 0 ? PdfInteger.Create(value) : null; }
		}
		/// <summary>
		/// Colour entries are arrays converted through PdfColor. Assigning null to the property
		/// writes null to the entry.
		/// </summary>
		public PdfColor? BorderColor
		{
			get
			{
				PdfArray array = dictionary.GetValue<PdfArray>(BCEntryInfo);
				return PdfColor.FromArray(array);
			}
			set { dictionary[BCEntryInfo] = value.HasValue ? value.Value.ToArray() : null; }
		}
		public PdfColor? BackgroundColor
		{
			get
			{
				PdfArray array = dictionary.GetValue<PdfArray>(BGEntryInfo);
				return PdfColor.FromArray(array);
			}
			set { dictionary[BGEntryInfo] = value.HasValue ? value.Value.ToArray() : null; }
		}
		/// <summary>
		/// Reads the nested IF dictionary and returns the PdfIconFit attached to it, or null when
		/// there is no entry. Assigning null writes null to the entry.
		/// </summary>
		private PdfIconFit IconFit
		{
			get
			{
				PdfDictionary dictionary = this.dictionary.GetValue<PdfDictionary>(IFEntryInfo);
				return dictionary?.GetOrCreateAttachedObject<PdfIconFit>();
			}
			set { dictionary[IFEntryInfo] = value != null ? value.Dictionary.AsSettable(false) : null; }
		}
		/// <summary>
		/// Returns a fit that the caller can change. A new fit is created when there is none. An
		/// indirect fit is cloned and the clone is stored in place, so later changes go to this
		/// dictionary's own copy rather than to the indirect object.
		/// </summary>
		private PdfIconFit SetIconFit()
		{
			PdfIconFit fit = IconFit;
			if (fit != null)
			{
				if (fit.Dictionary.Indirect != null) IconFit = fit = fit.Dictionary.Clone(true).GetOrCreateAttachedObject<PdfIconFit>();
			}
			else
				IconFit = fit = PdfIconFit.Create();
			return fit;
		}
		/// <summary>
		/// Every icon-fit setter follows the same pattern: get a changeable fit, set one field,
		/// then drop the whole IF entry if the value just written is the default and the fit
		/// reports IsDefault. For example, setting Always here on an otherwise default fit leaves
		/// no IF entry.
		/// </summary>
		public PdfScaleCondition IconScaleCondition
		{
			get
			{
				PdfIconFit iconFit = IconFit;
				return iconFit?.ScaleCondition ?? PdfScaleCondition.Always;
			}
			set
			{
				PdfIconFit iconFit = SetIconFit();
				iconFit.ScaleCondition = value;
				if (value == PdfScaleCondition.Always && iconFit.IsDefault) IconFit = null;
			}
		}
		/// <summary>
		/// A missing fit reads as proportional scaling. Writing true onto an otherwise default fit
		/// removes the fit.
		/// </summary>
		public bool IconScaleProportional
		{
			get
			{
				PdfIconFit iconFit = IconFit;
				return iconFit?.IsScaleProportional ?? true;
			}
			set
			{
				PdfIconFit iconFit = SetIconFit();
				iconFit.IsScaleProportional = value;
				if (value && iconFit.IsDefault) IconFit = null;
			}
		}
		/// <summary>
		/// A missing fit reads as PdfIconFit.CenterAlignment, and writing that value onto an
		/// otherwise default fit removes the fit.
		/// </summary>
		public PdfPoint IconAlignment
		{
			get
			{
				PdfIconFit iconFit = IconFit;
				return iconFit?.Alignment ?? PdfIconFit.CenterAlignment;
			}
			set
			{
				PdfIconFit iconFit = SetIconFit();
				iconFit.Alignment = value;
				if (value == PdfIconFit.CenterAlignment && iconFit.IsDefault) IconFit = null;
			}
		}
		/// <summary>
		/// A missing fit reads as false, and writing false onto an otherwise default fit removes
		/// the fit.
		/// </summary>
		public bool IconFitToBounds
		{
			get
			{
				PdfIconFit iconFit = IconFit;
				return iconFit?.IsFitToBounds ?? false;
			}
			set
			{
				PdfIconFit iconFit = SetIconFit();
				iconFit.IsFitToBounds = value;
				if (!value && iconFit.IsDefault) IconFit = null;
			}
		}
		/// <summary>
		/// A missing entry reads as TextOnly, and setting TextOnly writes null. Any other value is
		/// stored as its integer.
		/// </summary>
		public PdfTextPlacement TextPlacement
		{
			get
			{
				PdfInteger value = dictionary.GetValue<PdfInteger>(TPEntryInfo);
				if (value == null) return PdfTextPlacement.TextOnly;
				return ((PdfTextPlacement)value.Value);
			}
			set { dictionary[TPEntryInfo] = value != PdfTextPlacement.TextOnly ? PdfInteger.Create((int)value) : null; }
		}
		/// <summary>
		/// True only when every property reads its default value, meaning it holds no visible
		/// setting: rotation 0, no colours, no text or icon for any of the three triggers, a
		/// default or missing fit, and TextOnly placement.
		/// </summary>
		public bool IsDefault
		{
			get { return Rotate == 0 && BorderColor == null && BackgroundColor == null && GetText(PdfAppearanceTrigger.Normal) == null && GetText(PdfAppearanceTrigger.Rollover) == null && GetText(PdfAppearanceTrigger.Down) == null && GetIcon(PdfAppearanceTrigger.Normal) == null && GetIcon(PdfAppearanceTrigger.Rollover) == null && GetIcon(PdfAppearanceTrigger.Down) == null && (IconFit?.IsDefault ?? true) && TextPlacement == PdfTextPlacement.TextOnly; }
		}

		/// <summary>
		/// The trigger's integer value selects a position in TextEntryInfos, giving the CA, RC or
		/// AC entry in that order. Icons use IconEntryInfos in the same way.
		/// </summary>
		public PdfString GetText(PdfAppearanceTrigger trigger) { return dictionary.GetValue<PdfString>(TextEntryInfos[(int)trigger]); }
		public void SetText(PdfAppearanceTrigger trigger, PdfString value) { dictionary[TextEntryInfos[(int)trigger]] = value; }
		public PdfForm GetIcon(PdfAppearanceTrigger trigger)
		{
			PdfStream stream = dictionary.GetValue<PdfStream>(IconEntryInfos[(int)trigger]);
			// The icon is stored as a stream, and reading it wraps that stream's dictionary as a
			// PdfForm.
			return stream?.Dictionary.GetOrCreateAttachedObject<PdfForm>();
		}
		/// <summary>
		/// Stores the form's stream itself, or null when no form is given.
		/// </summary>
		public void SetIcon(PdfAppearanceTrigger trigger, PdfForm value) { dictionary[IconEntryInfos[(int)trigger]] = value != null ? value.Dictionary.Stream : null; }
	}
}
