/*
 * Wraps a PDF dictionary with optional W, S and D entries, exposed as Width, Style and
 * DashPattern. An absent W reads as 1, an absent S as null, and an absent D as defaultDashPattern.
 * Each setter stores null for the value that an absent entry reads as. Create explicitly assigns a
 * solid pattern, because leaving D absent would read back as defaultDashPattern instead.
 */
using System;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Content;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Annotations
{
	internal sealed class PdfBorderStyleDictionary : PdfObject
	{
		internal static PdfBorderStyleDictionary Create()
		{
			// The assignment goes through the DashPattern setter, so a D entry is written whenever
			// Solid differs from defaultDashPattern.
			return new PdfBorderStyleDictionary(PdfDictionary.Create()) { DashPattern = PdfLineDashPatterns.Solid };
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo WEntryInfo = new PdfDictionaryEntryInfo("W", PdfValueTypes.Number, 394, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo SEntryInfo = new PdfDictionaryEntryInfo("S", PdfValueTypes.Name, 395, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo DEntryInfo = new PdfDictionaryEntryInfo("D", PdfValueTypes.Array, 395, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		/// <summary>
		/// The pattern reported when D is missing; the setter compares against it to decide whether
		/// to clear D.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfLineDashPattern defaultDashPattern = new PdfLineDashPattern(0, new double[] { 3 });
		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private readonly PdfDictionary dictionary;

		static PdfBorderStyleDictionary()
		{
			PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new PdfBorderStyleDictionary(dictionary)));
		}

		private PdfBorderStyleDictionary(PdfDictionary dictionary)
		{
			this.dictionary = dictionary;
			this.dictionary.AttachedObject = this;
		}

		internal override PdfBasicCollection Source => dictionary;
		internal override PdfDictionary Dictionary => dictionary;

		public double Width
		{
			get => dictionary.GetValue<PdfNumber>(WEntryInfo)?.Value ?? 1;
			// Width 1 is stored as null and reads back as 1.
			set => dictionary[WEntryInfo] = value != 1 ? PdfNumber.Create(value) : null;
		}

		public PdfBorderStyle? Style
		{
			get => PdfEnum.GetEnum<PdfBorderStyle>(dictionary.GetValue<PdfName>(SEntryInfo));
			// GetValueOrDefault unwraps the nullable; assigning null clears S, so Style reads null
			// again.
			set => dictionary[SEntryInfo] = value != null ? PdfEnum.GetName(value.GetValueOrDefault()) : null;
		}

		public PdfLineDashPattern DashPattern
		{
			get
			{
				PdfArray array = dictionary.GetValue<PdfArray>(DEntryInfo);
				if (array == null)
					return defaultDashPattern;

				// The array is used as stored; the default is substituted only when D is absent.
				return PdfLineDashPattern.FromArray(array, 0);
			}
			set
			{
				// If ToArray returns null, an empty array is stored. An empty array differs from
				// an absent D, which reads as the dashed default.
				dictionary[DEntryInfo] = value != defaultDashPattern ? value.ToArray() ?? PdfArray.Create() : null;
			}
		}

		public bool IsDefault => Width == 1 && Style == null && DashPattern == defaultDashPattern;
	}
}
