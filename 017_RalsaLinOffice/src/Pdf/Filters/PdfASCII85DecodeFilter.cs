/*
 * Implements the ASCII base-85 filter for PDF stream data. Open wraps the base stream in a read
 * stream driven by Decoder or a write stream driven by Encoder. Encoder turns each group of four
 * bytes into five characters from '!' to 'u', writes 'z' for an all-zero full group, writes a
 * shorter form for a final partial group, and ends with the "~>" marker shared through
 * Decoder.EOD. Decoder reverses this: it skips white space, expands 'z', pads a final partial
 * group and stops at the marker.
 */
using System;
using System.IO;
using RalsaLin.Office.Pdf.Objects;
using RalsaLin.Office.Pdf.Objects.IO;
using RalsaLin.Office.Pdf.Properties;

namespace RalsaLin.Office.Pdf.Filters
{
    /// <summary>
    /// Decodes data encoded in an ASCII base-85 representation.
    /// </summary>
    internal sealed class PdfASCII85DecodeFilter : PdfFilter
    {
        internal PdfASCII85DecodeFilter(PdfFilterCollection parent, int index) : base(parent, index)
        {
        }



        public override PdfFilterType FilterType => PdfFilterType.ASCII85Decode;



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
            private const int inputBufferSize = 4;
            private const int outputBufferSize = 5;



            public void Encode(Stream inputStream, Stream outputStream)
            {
                byte[] buffer = new byte[inputBufferSize];   //4 bytes input buffer.
                int count = 0;



                // Read may return fewer bytes than asked for, so the inner loop keeps reading
                // until the group holds four bytes or the input ends. Only the last group of the
                // input can therefore be partial.
                while ((count = inputStream.Read(buffer, 0, inputBufferSize)) > 0)
                {
                    int read;
                    while (count < inputBufferSize && (read = inputStream.Read(buffer, count, inputBufferSize - count)) > 0)
                        count += read;
                    EncodeBuffer(buffer, count, outputStream);
                }



                // The end marker is written even for empty input, so an empty stream encodes to
                // "~>".
                outputStream.Write(Decoder.EOD, 0, Decoder.EOD.Length);     //Need to write EOD sequence.
            }
            private static void EncodeBuffer(byte[] inputBuffer, int inputBufferCount, Stream outputStream)
            {
                // The unused tail of the reused buffer still holds bytes from the previous group,
                // so it is zeroed before the group is turned into a number.
                if (inputBufferCount < inputBufferSize)
                {
                    for (int i = inputBufferCount; i < inputBufferSize; i++)
                        inputBuffer[i] = 0;
                }

                // Big-endian packing, so bytes 0, 0, 0, 1 give the value 1.
                uint value = ((uint)inputBuffer[0] << 24) + ((uint)inputBuffer[1] << 16) + ((uint)inputBuffer[2] << 8) + inputBuffer[3];   //4 bytes -> 32-bit number.

                // A partial group of zeros must still be written as digits, because 'z' always
                // decodes to four bytes.
                if (value == 0 && inputBufferCount == inputBufferSize)  //This check is needed because the final partial group, holding less than four bytes, shall be represented by the number of characters needed to represent it.
                {
                    outputStream.Write(new byte[] { PdfCharInfo.LatinSmallLetterZ }, 0, 1);

                    return;
                }

                byte[] outputBuffer = new byte[outputBufferSize];   //5 bytes output buffer.

                // Base-85 digits are filled from the least significant end, each offset by 33
                // ('!'). For the value 1 this gives "!!!!\"".
                outputBuffer[outputBufferSize - 1] = (byte)((value % 85) + 33);
                value /= 85;
                outputBuffer[outputBufferSize - 2] = (byte)((value % 85) + 33);
                value /= 85;
                outputBuffer[outputBufferSize - 3] = (byte)((value % 85) + 33);
                value /= 85;
                outputBuffer[outputBufferSize - 4] = (byte)((value % 85) + 33);
                value /= 85;
                outputBuffer[outputBufferSize - 5] = (byte)(value + 33);
                // A group of n bytes needs only n + 1 characters, for example 2 bytes give 3
                // characters. The decoder pads these back with 'u'.
                outputStream.Write(outputBuffer, 0, inputBufferCount + 1);
            }
        }

        private sealed class Decoder : IDecoder
        {
            private const int inputBufferSize = 5;
            private const int outputBufferSize = 4;

            /// <summary>
            /// The "~&gt;" end-of-data marker, which the encoder also writes.
            /// </summary>
            internal static readonly byte[] EOD = new byte[] { PdfCharInfo.Tilde, PdfCharInfo.GreaterThanSign };



            public void Decode(Stream inputStream, Stream outputStream)
            {
                byte[] buffer = new byte[inputBufferSize];   //5 bytes input buffer.
                int bufferCount = 0;
                int eodCount = 0;
                int @byte;
                // Reads byte by byte. Once the marker is complete, the loop stops on the next byte
                // it reads. If the input ends before the marker, a partially filled group is not
                // written.
                while ((@byte = inputStream.ReadByte()) != -1)
                {
                    byte byteChar = (byte)@byte;
                    if (eodCount == EOD.Length)     //Check if the EOD sequence was found or not.
                        break;

                    if (PdfCharInfo.IsWhiteSpace(byteChar))
                        continue;

                    // Marker characters are matched one at a time; eodCount counts how many have
                    // been seen so far.
                    if (byteChar == EOD[eodCount])
                    {
                        eodCount++;

                        if (eodCount == EOD.Length)
                        {
                            // A single leftover character carries fewer than 8 bits, so it cannot
                            // form a byte and is rejected.
                            if (bufferCount == 1)  //Only one input byte left, which would produce only 8 bits of output.
                                throw new InvalidPdfFilterEncodedDataException("The sequence of bytes contains illegal character.", Status.InvalidFilterInvalidEncodedBytes);
                            // Padding with 'u', the highest digit, makes the truncated group round
                            // up to the right leading bytes. For example, 3 characters are padded
                            // to 5, and 2 bytes are written.
                            if (bufferCount > 1)     //For the partial group, we have to fill the rest to get an integer value before decoding to 4 bytes.
                            {
                                for (int i = bufferCount; i < inputBufferSize; i++)
                                    buffer[i] = PdfCharInfo.LatinSmallLetterU;

                                DecodeBuffer(buffer, bufferCount, outputStream);

                                bufferCount = 0;
                            }
                        }
                    }
                    else
                    {
                        // A '~' must be followed directly by '>'; any other character after it is
                        // an error.
                        if (eodCount > 0)
                            throw new InvalidPdfFilterEncodedDataException("The sequence of bytes contains illegal character.", Status.InvalidFilterInvalidEncodedBytes);

                        if (byteChar >= PdfCharInfo.ExclamationMark && byteChar <= PdfCharInfo.LatinSmallLetterU)
                            buffer[bufferCount++] = byteChar;
                        else if (byteChar == PdfCharInfo.LatinSmallLetterZ)
                        {
                            // 'z' is valid only between groups, never inside a partly filled
                            // group.
                            if (bufferCount > 0)
                                throw new InvalidPdfFilterEncodedDataException("The sequence of bytes contains illegal character.", Status.InvalidFilterInvalidEncodedBytes);

                            for (int i = 0; i < outputBufferSize; i++)
                                outputStream.WriteByte(0);
                        }
                        else
                            throw new InvalidPdfFilterEncodedDataException("The sequence of bytes contains illegal character.", Status.InvalidFilterInvalidEncodedBytes);

                        // A full group of five characters is decoded as soon as it is complete.
                        if (bufferCount == inputBufferSize)
                        {
                            DecodeBuffer(buffer, bufferCount, outputStream);

                            bufferCount = 0;
                        }
                    }
                }
            }
            private static void DecodeBuffer(byte[] inputBuffer, int inputBufferCount, Stream outputStream)
            {
                byte[] outputBuffer = new byte[outputBufferSize];   //4 bytes output buffer.

                // The weights are 85^4, 85^3, 85^2, 85 and 1, applied to each character minus 33.
                uint value = (inputBuffer[0] - 33U) * 52200625U + (inputBuffer[1] - 33U) * 614125U + (inputBuffer[2] - 33U) * 7225U + (inputBuffer[3] - 33U) * 85U + (inputBuffer[4] - 33U);

                outputBuffer[0] = (byte)(value >> 24);
                outputBuffer[1] = (byte)(value >> 16);
                outputBuffer[2] = (byte)(value >> 8);
                outputBuffer[3] = (byte)value;

                // Writes one byte fewer than the characters received: 4 bytes for a full group,
                // and fewer for a padded final group.
                outputStream.Write(outputBuffer, 0, inputBufferCount - 1);
            }
        }
        #endregion
    }
}
