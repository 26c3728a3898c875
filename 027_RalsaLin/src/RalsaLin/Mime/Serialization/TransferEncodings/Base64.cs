// Used by TransferEncoding and HeaderSerializer, beside QuotedPrintable.
using System.IO;

namespace RalsaLin.Mime.Serialization.TransferEncodings {
    /// <summary>
    /// Base64 of RFC 2045: bodies get a line break every 76 characters; encoded words (RFC 2047)
    /// are written without line breaks.
    /// </summary>
    internal sealed class Base64 : TransferEncoding {
        public Base64() : this(true) { }

        public Base64(bool insertLineBreaks) {
            this.insertLineBreaks = insertLineBreaks;
        }

        public override TransferEncodingType EncodingType {
            get { return TransferEncodingType.Base64; }
        }

        /// <summary>
        /// Characters outside the alphabet (line breaks, spaces, the '=' padding) are skipped; the
        /// input is read to its end, and bits short of a byte at the end are dropped.
        /// </summary>
        public override void Decode(Reader input, Stream output) {
            if(input.Current < 0) {
                return;
            }
            int bits = 0;
            int bitCount = 0;
            do {
                int value = DecodeChar(input.Current);
                if(value < 0) {
                    continue;
                }
                bits = (bits << 6) | value;
                bitCount += 6;
                if(bitCount >= 8) {
                    bitCount -= 8;
                    output.WriteByte((byte)(bits >> bitCount));
                    bits &= (1 << bitCount) - 1;
                }
            } while(input.ReadNext());
        }

        public override int Encode(Reader input, Stream output) {
            if(input.Current < 0) {
                CharProcessor.ThrowEndOfStream();
            }
            int writtenBytes = 0;
            int lineLength = 0;
            var group = new byte[3];
            var encoded = new byte[6];
            bool more = true;
            while(more) {
                int count = 0;
                while(count < 3 && more) {
                    group[count++] = (byte)input.Current;
                    more = input.ReadNext();
                }
                encoded[0] = Alphabet[group[0] >> 2];
                encoded[1] = Alphabet[((group[0] & 0x03) << 4) | (count > 1 ? group[1] >> 4 : 0)];
                encoded[2] = count > 1 ? Alphabet[((group[1] & 0x0F) << 2) | (count > 2 ? group[2] >> 6 : 0)] : (byte)'=';
                encoded[3] = count > 2 ? Alphabet[group[2] & 0x3F] : (byte)'=';
                int length = 4;
                lineLength += 4;
                if(this.insertLineBreaks && lineLength >= Base64.maxLineLength && more) {
                    encoded[4] = 13;
                    encoded[5] = 10;
                    length = 6;
                    lineLength = 0;
                }
                output.Write(encoded, 0, length);
                writtenBytes += length;
            }
            return writtenBytes;
        }

        private static int DecodeChar(int value) {
            if(value >= 'A' && value <= 'Z') return value - 'A';
            if(value >= 'a' && value <= 'z') return value - 'a' + 26;
            if(value >= '0' && value <= '9') return value - '0' + 52;
            if(value == '+') return 62;
            if(value == '/') return 63;
            return -1;
        }

        private static readonly byte[] Alphabet = System.Text.Encoding.ASCII.GetBytes("ABCDEFGHIJKLMNOPQRSTUVWXYZabcdefghijklmnopqrstuvwxyz0123456789+/");

        private const int maxLineLength = 76;
        private readonly bool insertLineBreaks;
    }
}
