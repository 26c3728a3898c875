/*
 * Writer settings extended with one flag, DecodeStreams, which PdfFileWriter.WriteStream reads.
 * When the flag is true, an unencrypted stream with decodable filters is written decoded, without
 * Filter or DecodeParms and with Length set to the decoded size. The other arguments pass
 * unchanged to the base settings.
 */
using System.Diagnostics;

namespace RalsaLin.Pdf.Objects.IO.Serialization
{
    internal sealed class PdfFileWriterSettings : PdfWriterSettings
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool DecodeStreams { get; private set; }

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
            : base(endOfLine, numberMaxFractionalDigits, escapeNonPrintableCharactersInNames, uppercaseHexadecimalDigits, escapeNonPrintableCharactersInStrings, writeLastHexadecimalStringZero, enforceLineLengthLimitation, formatOutput)
        {
            this.DecodeStreams = decodeStreams;
        }
    }
}
