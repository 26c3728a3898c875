/*
 * Holds the output options a PdfWriter reads. These are the line-ending bytes, the
 * fractional-digit count and the number format built from it, switches for escaping and hex case,
 * the trailing hex zero, and line-length and formatting flags.
 */
using System;
using System.Diagnostics;

namespace RalsaLin.Pdf.Objects.IO.Serialization {
	internal abstract class PdfWriterSettings {
		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		internal Byte[] endOfLine;

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		internal Int32 numberMaxFractionalDigits;

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		internal Int32 maxLineLength;

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		internal String numberFormat;

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		internal Boolean writeLastHexadecimalStringZero;

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		internal Boolean enforceLineLengthLimitation;

		[DebuggerBrowsable( DebuggerBrowsableState.Never )]
		internal Boolean formatOutput;

		internal PdfWriterSettings( Byte[] endOfLine, Int32 numberMaxFractionalDigits, Boolean escapeNonPrintableCharactersInNames, Boolean uppercaseHexadecimalDigits, Boolean escapeNonPrintableCharactersInStrings, Boolean writeLastHexadecimalStringZero, Boolean enforceLineLengthLimitation, Boolean formatOutput ) {
			this.endOfLine = endOfLine;
			this.numberMaxFractionalDigits = numberMaxFractionalDigits;
			// With 3 digits the format is #.###, so 1.5 prints as 1.5 and 0.25 as .25. With 0
			// digits the format is just #.
			this.numberFormat = "#." + new String( '#', numberMaxFractionalDigits ); // "#.###############" (for max 15).
			this.EscapeNonPrintableCharactersInNames = escapeNonPrintableCharactersInNames;
			this.UppercaseHexadecimalDigits = uppercaseHexadecimalDigits;
			this.EscapeNonPrintableCharactersInStrings = escapeNonPrintableCharactersInStrings;
			this.writeLastHexadecimalStringZero = writeLastHexadecimalStringZero;
			this.enforceLineLengthLimitation = enforceLineLengthLimitation;
			this.formatOutput = formatOutput;

			// The line-length limit is 255 bytes when enforced and Int32.MaxValue, in effect no
			// limit, otherwise.
			this.maxLineLength = enforceLineLengthLimitation ? 255 : Int32.MaxValue;
		}

		public Boolean EscapeNonPrintableCharactersInNames { get; set; }

		public Boolean UppercaseHexadecimalDigits { get; set; }

		public Boolean EscapeNonPrintableCharactersInStrings { get; set; }
	}
}
