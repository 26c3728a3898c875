/*
 * Wraps a PDF dictionary with optional SW, S, A and FB entries, exposed as the scale condition,
 * proportional scaling, alignment and fit-to-bounds flag. Each setter stores null when given the
 * value an absent entry reads as, so a dictionary from Create satisfies IsDefault. Alignment is
 * kept as a two-number array. Before that array is changed in place, SetAlignmentEntry replaces it
 * with a direct copy or a fresh one. Alignment is read back as a PdfPoint, with (0.5, 0.5) when A
 * is absent.
 */
using System;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Content;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Annotations
{
	internal sealed class PdfIconFit : PdfObject
	{
		internal static PdfIconFit Create()
		{
			return new PdfIconFit(PdfDictionary.Create());
		}

		/// <summary>
		/// Returned when A is absent and compared against in the setter and in IsDefault.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)] public static readonly PdfPoint CenterAlignment = new PdfPoint(0.5, 0.5);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo SWEntryInfo = new PdfDictionaryEntryInfo("SW", PdfValueTypes.Name, 471, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo SEntryInfo = new PdfDictionaryEntryInfo("S", PdfValueTypes.Name, 471, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo AEntryInfo = new PdfDictionaryEntryInfo("A", PdfValueTypes.Array, 471, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo FBEntryInfo = new PdfDictionaryEntryInfo("FB", PdfValueTypes.Boolean, 471, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfName AName = PdfName.Intern("A");
		/// <summary>
		/// A single number instance that fills both slots of a newly created alignment array.
		/// </summary>
		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfNumber defaultAlignment = PdfNumber.Create(0.5);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private readonly PdfDictionary dictionary;

		static PdfIconFit()
		{
			PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new PdfIconFit(dictionary)));
		}

		private PdfIconFit(PdfDictionary dictionary)
		{
			this.dictionary = dictionary;
			this.dictionary.AttachedObject = this;
		}

		internal override PdfBasicCollection Source => dictionary;
		internal override PdfDictionary Dictionary => dictionary;

		public PdfScaleCondition ScaleCondition
		{
			// A missing or unrecognised name reads as the zero enum value, and zero is written as
			// null.
			get => PdfEnum.GetEnum<PdfScaleCondition>(dictionary.GetValue<PdfName>(SWEntryInfo)) ?? 0;
			set => dictionary[SWEntryInfo] = value != 0 ? PdfEnum.GetName(value) : null;
		}

		public bool IsScaleProportional
		{
			// Only the name A turns proportional scaling off; a missing entry or any other name
			// reads as true.
			get => !AName.Equals(dictionary.GetValue<PdfName>(SEntryInfo));
			set => dictionary[SEntryInfo] = value ? null : AName;
		}

		private PdfArray AlignmentEntry
		{
			get => dictionary.GetValue<PdfArray>(AEntryInfo);
			set => dictionary[AEntryInfo] = value;
		}

		/// <summary>
		/// Returns an array that can be edited in place. An indirect array is replaced by a clone,
		/// so the edits do not reach other holders of that reference. A missing entry becomes [0.5,
		/// 0.5].
		/// </summary>
		private PdfArray SetAlignmentEntry()
		{
			PdfArray array = AlignmentEntry;
			if (array != null)
			{
				if (array.Indirect != null)
					AlignmentEntry = array = array.Clone(true);
			}
			else
			{
				AlignmentEntry = array = PdfArray.Create(2);
				array.Add(defaultAlignment);
				array.Add(defaultAlignment);
			}
			return array;
		}

		public PdfPoint Alignment
		{
			get
			{
				PdfArray array = AlignmentEntry;
				if (array == null)
					return CenterAlignment;
				// The casts require both items to be PdfNumber values.
				return new PdfPoint(((PdfNumber)array[0]).Value, ((PdfNumber)array[1]).Value);
			}
			set
			{
				PdfArray array = SetAlignmentEntry();
				array[0] = PdfNumber.Create(value.X);
				array[1] = PdfNumber.Create(value.Y);

				// The values are written first and the entry is then dropped for the centre, so
				// setting (0.5, 0.5) leaves no A entry.
				if (value == CenterAlignment)
					AlignmentEntry = null;
			}
		}

		public bool IsFitToBounds
		{
			get => dictionary.GetValue<PdfBoolean>(FBEntryInfo)?.Value ?? false;
			// False is stored as null, and a missing FB reads as false.
			set => dictionary[FBEntryInfo] = value ? PdfBoolean.True : null;
		}

		public bool IsDefault => ScaleCondition == 0 && IsScaleProportional && Alignment == CenterAlignment && !IsFitToBounds;
	}
}
