using System.Reflection;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Filters
{
	/// <summary>
	/// Each identifier equals the PDF filter name. Zero is reserved for an unrecognised filter.
	/// </summary>
	[Obfuscation]
	internal enum PdfFilterType
	{
		[PdfEnumName(null)]
		Unknown = 0,

		ASCIIHexDecode,
		ASCII85Decode,
		LZWDecode,
		FlateDecode,
		RunLengthDecode,
		CCITTFaxDecode,
		JBIG2Decode,
		DCTDecode,
		JPXDecode,
		Crypt
	}

	/// <summary>
	/// These are the abbreviated filter names. Each value equals its full-name counterpart in
	/// PdfFilterType. DCT is set to 8 to skip 7, since JBIG2Decode has no abbreviation.
	/// </summary>
	[Obfuscation]
	internal enum PdfFilterTypeAbbreviation
	{
		/// <summary>
		/// Starting at 1 keeps these values aligned with PdfFilterType, where 0 is Unknown.
		/// </summary>
		AHx = 1, // ASCIIHexDecode
		A85, // ASCII85Decode
		LZW, // LZWDecode
		Fl, // FlateDecode
		RL, // RunLengthDecode
		CCF, // CCITTFaxDecode
		DCT = 8 // DCTDecode
	}

	/// <summary>
	/// Member values equal the numeric Predictor entry, so a value read from a dictionary can be
	/// cast directly.
	/// </summary>
	internal enum PdfPredictorFunction
	{
		[PdfEnumName(null)]
		Unknown, // Zero doesn't make sense, see PDF Reference 1.7

		/// <summary>
		/// None is 1, which is also the Predictor default meaning no prediction.
		/// </summary>
		None, // No Predictor specified in the Decoding Params dictionary
		TIFF2, // TIFF Predictor 2, see PDF Reference 1.7

		/// <summary>
		/// The values jump to 10 because the PNG predictors are numbered 10 through 15. Values 3 to
		/// 9 are not defined here.
		/// </summary>
		PNGNoneOnAllRows = 10, // PNG prediction (on encoding, PNG None on all rows)
		PNGSubOnAllRows = 11, // PNG prediction (on encoding, PNG Sub on all rows)
		PNGUpOnAllRows = 12, // PNG prediction (on encoding, PNG Up on all rows)
		PNGAverageOnAllRows = 13, // PNG prediction (on encoding, PNG Average on all rows)
		PNGPaethOnAllRows = 14, // PNG prediction (on encoding, PNG Paeth on all rows)
		PNGOptimum = 15, // PNG prediction (on encoding, PNG optimum)
		PNGNone,
	}
}
