/*
 * Wraps a PDF array whose first three numbers are read and written as RadiusX, RadiusY and Width,
 * with an optional dash array at index 3. The static constructor registers a factory that can wrap
 * an existing array in this class. The private constructor stores a back-link on the array, so the
 * array and its wrapper point at each other. Create builds the array so that IsDefault reports
 * true with no dash entry present.
 */
using System;
using System.Diagnostics;
using RalsaLin.Office.Pdf.Content;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Annotations
{
	internal sealed class PdfBorder : PdfObject
	{
		internal static PdfBorder Create()
		{
			// Builds [0, 0, 1], meaning zero radii and width 1, which are the values IsDefault
			// checks for.
			PdfArray dictionary = PdfArray.Create(3);
			dictionary.Add(PdfInteger.Zero);
			dictionary.Add(PdfInteger.Zero);
			dictionary.Add(PdfInteger.One);
			return new PdfBorder(dictionary);
		}

		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfArrayItemInfo NumberItemInfo = new PdfArrayItemInfo(PdfValueTypes.Number, 392, PdfValueOptions.Required);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfArrayItemInfo DashArrayItemInfo = new PdfArrayItemInfo(PdfValueTypes.Array | PdfValueTypes.Null, 392, PdfValueOptions.Optional);
		[DebuggerBrowsable(DebuggerBrowsableState.Never)] internal readonly PdfArray array;

		static PdfBorder()
		{
			// Lets the collection layer wrap any PdfArray it is given as a PdfBorder.
			PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromArray(array => new PdfBorder(array)));
		}

		private PdfBorder(PdfArray array)
		{
			this.array = array;
			// Back-link from the array to this wrapper; every constructor path sets it.
			this.array.AttachedObject = this;
		}

		internal override PdfBasicCollection Source => array;

		public double RadiusX
		{
			// NumberItemInfo marks indexes 0 to 2 as required numbers.
			get => array.GetValue<PdfNumber>(0, NumberItemInfo).Value;
			set => array[0, NumberItemInfo] = PdfNumber.Create(value);
		}

		public double RadiusY
		{
			get => array.GetValue<PdfNumber>(1, NumberItemInfo).Value;
			set => array[1, NumberItemInfo] = PdfNumber.Create(value);
		}

		public double Width
		{
			get => array.GetValue<PdfNumber>(2, NumberItemInfo).Value;
			set => array[2, NumberItemInfo] = PdfNumber.Create(value);
		}

		public PdfLineDashPattern DashPattern
		{
			get => PdfLineDashPattern.FromArray(array.GetValue<PdfArray>(3, DashArrayItemInfo), 0);
			// A solid pattern is stored as null in slot 3 rather than as an array.
			set => array[3, DashArrayItemInfo] = value != PdfLineDashPatterns.Solid ? value.ToArray() : null;
		}

		/// <summary>
		/// Uses exact double comparison, so a width of 1.0000001 is not treated as default.
		/// </summary>
		public bool IsDefault => RadiusX == 0 && RadiusY == 0 && Width == 1 && DashPattern == PdfLineDashPatterns.Solid;
	}
}
