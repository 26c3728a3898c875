/*
 * Base for the content transfer encodings: each subclass moves data from a Reader to a Stream in
 * Decode and Encode. The overloads here first confine the input with a LengthReader or a
 * BoundaryReader. Those wrappers are created with leaveOpen true and disposed after the call, so
 * the caller's reader stays open and usable. Static helpers map header text to
 * TransferEncodingType, map the type back to text, and map either to an encoder instance.
 */
using System;
using System.IO;
using RalsaLin.Mime.Serialization.TransferEncodings;

namespace RalsaLin.Mime.Serialization
{
    /// <summary>
    /// Provides methods for encoding and decoding Mime content.
    /// </summary>
    internal abstract class TransferEncoding
    {
        public abstract TransferEncodingType EncodingType { get; }

        public abstract void Decode(Reader input, Stream output);

        /// <summary>
        /// Length must be positive and the input not at its end, as LengthReader demands.
        /// </summary>
        public void Decode(Reader input, Stream output, int length)
        {
            using (var reader = new LengthReader(input, true, length))
            {
                this.Decode(reader, output);
            }
        }

        /// <summary>
        /// The boundary is not treated as an entity boundary, so the data ends at the first full
        /// occurrence of its characters, whatever follows.
        /// </summary>
        public void Decode(Reader input, Stream output, string boundary)
        {
            using (var reader = new BoundaryReader(input, true, boundary, false))
            {
                this.Decode(reader, output);
            }
        }

        public abstract int Encode(Reader input, Stream output);

        public int Encode(Reader input, Stream output, int length)
        {
            using (var reader = new LengthReader(input, true, length))
            {
                return this.Encode(reader, output);
            }
        }

        public static TransferEncodingType ParseEncodingType(string value)
        {
            // ToUpperInvariant makes the match ignore case, so "base64" and "Base64" both give
            // Base64. Any other text gives Unknown, and a null value throws.
            switch (value.ToUpperInvariant())
            {
                case "BASE64":

                    return TransferEncodingType.Base64;

                case "QUOTED-PRINTABLE":

                    return TransferEncodingType.QuotedPrintable;

                case "7BIT":

                    return TransferEncodingType.SevenBit;

                case "8BIT":

                    return TransferEncodingType.EightBit;

                case "BINARY":

                    return TransferEncodingType.Binary;

                default:

                    return TransferEncodingType.Unknown;
            }
        }

        public static string FormatEncodingType(TransferEncodingType value)
        {
            switch (value)
            {
                case TransferEncodingType.Base64:

                    return "base64";

                case TransferEncodingType.QuotedPrintable:

                    return "quoted-printable";

                case TransferEncodingType.SevenBit:

                    return "7bit";

                case TransferEncodingType.EightBit:

                    return "8bit";

                case TransferEncodingType.Binary:

                    return "binary";

                // Unknown and any other unlisted value have no text form.
                default:

                    throw new NotSupportedException();
            }
        }

        public static TransferEncoding GetEncoding(string encodingType)
        {
            return TransferEncoding.GetEncoding(TransferEncoding.ParseEncodingType(encodingType));
        }

        /// <summary>
        /// Binary, Unknown and any unlisted type all get the Binary encoder, which copies bytes
        /// unchanged.
        /// </summary>
        public static TransferEncoding GetEncoding(TransferEncodingType encodingType)
        {
            switch (encodingType)
            {
                case TransferEncodingType.Base64:

                    return new Base64();

                case TransferEncodingType.QuotedPrintable:

                    return new QuotedPrintable();

                case TransferEncodingType.SevenBit:

                    // Lax convert to simplify handling of real data
                    return new SevenBit(false);

                case TransferEncodingType.EightBit:

                    return new EightBit();

                default:

                    return new TransferEncodings.Binary();
            }
        }
    }
}
