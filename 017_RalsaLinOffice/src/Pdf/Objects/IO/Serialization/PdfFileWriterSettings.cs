/*
 * Extends the shared writer settings with a single DecodeStreams flag and passes every other
 * option to the base constructor unchanged.
 */
namespace RalsaLin.Office.Pdf.Objects.IO.Serialization
{
	using System.Diagnostics;

	internal sealed class PdfFileWriterSettings : PdfWriterSettings
	{
		#region Fields

		[DebuggerBrowsable(DebuggerBrowsableState.Never)]
		private readonly bool decodeStreams;
		#endregion

		#region Constructors

		internal PdfFileWriterSettings(
			byte[] endOfLine,
			int numberMaxFractionalDigits,
			bool escapeNonPrintableCharactersInNames,
			bool uppercaseHexadecimalDigits,
			bool escapeNonPrintableCharactersInStrings,
			bool writeLastHexadecimalStringZero,
			bool enforceLineLengthLimitation,
			bool formatOutput,
			bool decodeStreams)
			: base(
			endOfLine,
			numberMaxFractionalDigits,
			escapeNonPrintableCharactersInNames,
			uppercaseHexadecimalDigits,
			escapeNonPrintableCharactersInStrings,
			writeLastHexadecimalStringZero,
			enforceLineLengthLimitation,
			formatOutput)
		{
			this.decodeStreams = decodeStreams;
		}
		#endregion

		#region Properties

		/// <summary>
		/// When true, WriteStream in PdfFileWriter writes unencrypted streams whose filters can all
		/// be decoded in decoded form, without Filter or DecodeParms.
		/// </summary>
		internal bool DecodeStreams
		{
			get { return this.decodeStreams; }
		}
		#endregion
	}
}
