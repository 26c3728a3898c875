/*
 * Implements the ASCII hexadecimal filter for PDF stream data. Open pairs the base stream with
 * Encoder for writing or Decoder for reading. Encoder writes two hex digits per input byte, high
 * nibble first, followed by the '>' marker from Decoder.EOD. Decoder skips white space, collects
 * digit pairs, pads an odd final digit with '0', and stops after '>'.
 */
using System.IO;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Objects.IO;
using RalsaLin.Office.Pdf.Properties;

namespace RalsaLin.Office.Pdf.Filters
{
    /// <summary>
    /// Decodes data encoded in an ASCII hexadecimal representation.
    /// </summary>
    internal sealed class PdfASCIIHexDecodeFilter : PdfFilter
    {
        internal PdfASCIIHexDecodeFilter(PdfFilterCollection parent, int index) : base(parent, index)
        {
        }



        public override PdfFilterType FilterType => PdfFilterType.ASCIIHexDecode;



        /// <summary>
        /// Read mode gets a decoding stream and Write mode an encoding stream; any other mode value
        /// yields null.
        /// </summary>
        internal override Stream Open(PdfStreamDataMode mode, Stream baseStream, PdfStream parentStream)
        {
            switch (mode)
            {
                case PdfStreamDataMode.Read:
                    return new ReadOnlyStream(baseStream, new Decoder());
                case PdfStreamDataMode.Write:
                    return new WriteOnlyStream(baseStream, new Encoder());
            }

            return null;
        }



        /// <summary>
        /// Reports every mode as openable, although Open itself handles only Read and Write.
        /// </summary>
        internal override bool CanOpen(PdfStreamDataMode mode) => true;



        #region Nested_Classes
        private sealed class Encoder : IEncoder
        {
            public void Encode(Stream inputStream, Stream outputStream)
            {
                int @byte = 0;

                while ((@byte = inputStream.ReadByte()) != -1)
                {
                    byte inputByteValue = (byte)@byte;

                    // The shift gives the high nibble and the mask the low nibble, so 0x4F is
                    // written as '4' then 'F'.
                    outputStream.WriteByte(PdfCharInfo.ToSingleHex(inputByteValue >> (4), true));
                    outputStream.WriteByte(PdfCharInfo.ToSingleHex(inputByteValue & (15), true));
                }

                // The end marker is always written, so empty input encodes to ">".
                outputStream.Write(Decoder.EOD, 0, Decoder.EOD.Length);     //Need to write EOD sequence.
            }
        }

        private sealed class Decoder : IDecoder
        {
            private const int inputBufferSize = 2;

            internal static readonly byte[] EOD = new byte[] { PdfCharInfo.GreaterThanSign };



            public void Decode(Stream inputStream, Stream outputStream)
            {
                byte[] buffer = new byte[inputBufferSize];   //2 bytes input buffer.
                int bufferCount = 0;
                int eodCount = 0;
                int @byte;
                // Works one byte at a time. After '>' has been seen, the loop ends on the next
                // byte it reads.
                while ((@byte = inputStream.ReadByte()) != -1)
                {
                    byte byteChar = (byte)@byte;
                    if (eodCount == EOD.Length)     //Check if the EOD sequence was found or not.
                        break;

                    if (PdfCharInfo.IsWhiteSpace(byteChar))
                        continue;

                    if (byteChar == EOD[eodCount])
                    {
                        eodCount++;

                        // An odd digit count at the marker leaves one digit buffered. It is padded
                        // with '0', so "A>" decodes to 0xA0.
                        if (eodCount == EOD.Length && bufferCount > 0)
                        {
                            for (int i = bufferCount; i < inputBufferSize; i++)
                                buffer[i] = PdfCharInfo.DigitZero;

                            DecodeBuffer(buffer, outputStream);

                            bufferCount = 0;
                        }
                    }
                    else
                    {
                        if (eodCount > 0)
                            throw new InvalidPdfFilterEncodedDataException("The sequence of bytes contains illegal character.", Status.InvalidFilterInvalidEncodedBytes);

                        // Characters are not validated here. Any non-white-space byte is buffered
                        // and checked only when its pair is decoded.
                        buffer[bufferCount++] = byteChar;

                        if (bufferCount == inputBufferSize)
                        {
                            DecodeBuffer(buffer, outputStream);

                            bufferCount = 0;
                        }
                    }
                }
            }
            /// <summary>
            /// Each pair is converted with TryFromSingleHex, and a character that is not a hex
            /// digit throws. For example, "6B" yields 6 * 16 + 11 = 0x6B.
            /// </summary>
            private static void DecodeBuffer(byte[] inputBuffer, Stream outputStream)
            {
                if (!PdfCharInfo.TryFromSingleHex(inputBuffer[0], out int byteUpper))
                    throw new InvalidPdfFilterEncodedDataException("The sequence of bytes contains illegal character.", Status.InvalidFilterInvalidEncodedCharacters);
                if (!PdfCharInfo.TryFromSingleHex(inputBuffer[1], out int byteLower))
                    throw new InvalidPdfFilterEncodedDataException("The sequence of bytes contains illegal character.", Status.InvalidFilterInvalidEncodedCharacters);

                outputStream.WriteByte((byte)((byteUpper * 16) + byteLower));
            }
        }
        #endregion
    }
}
