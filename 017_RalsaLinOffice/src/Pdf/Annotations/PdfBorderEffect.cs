/*
 * Wraps a PDF dictionary with two optional entries, a name under S and a number under I, and
 * exposes them as IsCloudy and Intensity. Each setter stores null when given the value the getter
 * reports for an absent entry, so setting a default value leaves nothing distinct behind. A
 * dictionary from Create has neither entry, so IsDefault is true for it.
 */
using System;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Annotations
{
	internal sealed class PdfBorderEffect : PdfObject
	{
		internal static PdfBorderEffect Create()
		{
			return new PdfBorderEffect(PdfDictionary.Create());
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo SEntryInfo = new PdfDictionaryEntryInfo("S", PdfValueTypes.Name, 395, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo IEntryInfo = new PdfDictionaryEntryInfo("I", PdfValueTypes.Number, 395, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfName SName = PdfName.Intern("S");
		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfName CName = PdfName.Intern("C");
		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private readonly PdfDictionary dictionary;

		static PdfBorderEffect()
		{
			// Lets the collection layer wrap an existing dictionary as a PdfBorderEffect.
			PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new PdfBorderEffect(dictionary)));
		}

		private PdfBorderEffect(PdfDictionary dictionary)
		{
			this.dictionary = dictionary;
			this.dictionary.AttachedObject = this;
		}

		internal override PdfBasicCollection Source => dictionary;
		internal override PdfDictionary Dictionary => dictionary;

		public bool IsCloudy
		{
			// A missing S reads as SName, so only the name C makes this true.
			get => CName.Equals(dictionary.GetValue<PdfName>(SEntryInfo) ?? SName);
			// False clears the entry instead of writing SName.
			set => dictionary[SEntryInfo] = value ? CName : null;
		}

		public double Intensity
		{
			get => dictionary.GetValue<PdfNumber>(IEntryInfo)?.Value ?? 0;
			set => dictionary[IEntryInfo] = value != 0 ? PdfNumber.Create(value) : null;
		}

		public bool IsDefault => !IsCloudy && Intensity == 0;
	}
}
