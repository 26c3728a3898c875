/*
 * Adds encode and decode helpers over the PDF encoding interfaces. The whole-string and
 * whole-array forms check for null. The builder-based and segment-based forms use the unchecked
 * trusted interface where they can. Two empty hooks receive fallback notifications from the system
 * encodings.
 */
namespace RalsaLin.Office.Pdf.Text
{
    using RalsaLin.Office.Binary;

    internal static class PdfEncodingExtensions
    {
        public static byte[] GetBytes(this IPdfEncoding encoding, string s)
        {
            if (encoding is null)
            {
                throw new System.ArgumentNullException(nameof(encoding));
            }

            if (s is null)
            {
                throw new System.ArgumentNullException(nameof(s));
            }

            // The array is sized by GetByteCount, so it holds exactly the encoded bytes and the
            // write starts at index 0.
            var bytes = new byte[encoding.GetByteCount(s)];
            encoding.GetBytes(s, bytes, 0);

            return bytes;
        }

        public static string GetString(this IPdfEncoding encoding, byte[] bytes)
        {
            if (encoding is null)
            {
                throw new System.ArgumentNullException(nameof(encoding));
            }

            if (bytes is null)
            {
                throw new System.ArgumentNullException(nameof(bytes));
            }

            return encoding.GetString(bytes, 0, bytes.Length);
        }

        internal static ByteArrayRefSegment GetBytes(this IPdfTrustedEncoding encoding, ByteArrayRefBuilder bytesBuilder, string s)
        {
            // Room for the worst-case byte count is requested before the write into the builder's
            // array at its current offset. The count actually written then advances NextOffset,
            // and EndSegment returns the written range. The string must not be null, because the
            // trusted interface checks nothing.
            bytesBuilder.EnsureCapacity(encoding.GetMaxByteCount(s.Length));
            bytesBuilder.NextOffset += encoding.GetBytes(s, bytesBuilder.ArrayRef.Array, bytesBuilder.Offset);

            return bytesBuilder.EndSegment();
        }

        /// <summary>
        /// A trusted encoding decodes the segment in place, and any other encoding gets a copy of
        /// the segment's bytes, decoded from index 0.
        /// </summary>
        internal static string GetString(this IPdfEncoding encoding, ByteArraySegment bytes)
            => (encoding is IPdfTrustedEncoding trustedEncoding)
                ? trustedEncoding.GetString(bytes.Array, bytes.Offset, bytes.Count)
                : encoding.GetString(bytes.ToArray(), 0, bytes.Count);

        internal static void OnEncoderFallback(IPdfEncoding encoding, char charUnknownHigh, char charUnknown, int index)
        {
        }

        internal static void OnDecoderFallback(IPdfEncoding encoding, byte[] bytesUnknown, int index)
        {
        }
    }
}
