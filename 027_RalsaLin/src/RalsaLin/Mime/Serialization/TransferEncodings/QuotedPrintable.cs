/*
 * Decodes and encodes quoted-printable data. Decode copies ordinary bytes. After '=', the next
 * characters form a soft line break, a hex pair giving one byte, or, failing both, are copied back
 * literally. Encode replaces bytes the mask does not allow with '=' and two uppercase hex digits,
 * and can insert soft line breaks. In any mode but Default, '_' decodes to a space, and linear
 * white space the mask rejects encodes as '_'.
 */
using System.IO;

namespace RalsaLin.Mime.Serialization.TransferEncodings {
    internal sealed class QuotedPrintable : TransferEncoding {
        public QuotedPrintable() : this(QuotedPrintableMode.Default, true){}
        public QuotedPrintable(QuotedPrintableMode mode, bool insertLineBreaks){
            this.mode       = mode;
            this.mask       = CharProcessor.GetQuotedPrintableMask(mode);
            this.insertLineBreaks = insertLineBreaks;
        }

        public override TransferEncodingType EncodingType {
            get { return TransferEncodingType.QuotedPrintable; }
        }

        /// <summary>
        /// Maps a hex digit to its value without checking it: 'a' (97) gives 10, 'A' (65) gives 10
        /// and '7' (55) gives 7.
        /// </summary>
        private static byte DecodeHexDigit(int value) {
            if(value >= 97) {
                // lower case
                return (byte)(value - 87);
            }
            if(value >= 65) {
                // upper case
                return (byte)(value - 55);
            }
            return (byte)(value - 48);
        }

        public override void Decode(Reader input, Stream output) {
            bool isEqualSign = false;
            do {
                if(!isEqualSign) {
                    // A continue in a do-while jumps to the while condition, so every branch still
                    // advances the reader.
                    if(input.Current == 61) {
                        isEqualSign = true;
                        continue;
                    }
                    // 0x5F -> '_' 
                    if(this.mode != QuotedPrintableMode.Default && input.Current == 95) {
                        output.WriteByte((byte)0x20); // 0x20 -> ' '
                        continue;
                    }
                    output.WriteByte((byte)input.Current);
                    continue;
                }
                // After '=', a CR is skipped, and a following LF or a bare LF ends a soft line
                // break with nothing written. A lone '=' at the end writes nothing.
                if(input.Current == '\r' && !input.ReadNext()) {
                    break;
                }
                if(input.Current != '\n') {
                    int ch1 = input.Current;
                    if(!input.ReadNext()) {
                        break;
                    }
                    // For "=4A", ch1 is '4' and Current is 'A', giving (4 << 4) | 10 = 0x4A. A
                    // non-hex pair such as "=G1" is written back as '=', 'G', '1'.
                    if(CharProcessor.IsHex(ch1) && CharProcessor.IsHex(input.Current)) {
                        output.WriteByte((byte)(((DecodeHexDigit(ch1) << 4) & 0xF0) | (DecodeHexDigit(input.Current) & 0x0F)));
                    }
                    else {
                        output.Write(new byte[] { 0x3D, (byte)ch1, (byte)input.Current }, 0, 3);
                    }
                }
                isEqualSign = false;
            } while(input.ReadNext());
        }

        public override int Encode(Reader input, Stream output){
            if(input.Current < 0) {
                CharProcessor.ThrowEndOfStream();
            }
            int lineLength  = 0;
            int writenBytes = 0;
            byte[] byteSubstitution = new byte[6];
            do {
                byteSubstitution[0] = (byte)input.Current;
                int byteSubstitutionLength = 1;
                if(!CharProcessor.IsQuotedPrintableSafe(mask, byteSubstitution[0])) {
                    if(this.mode != QuotedPrintableMode.Default && CharProcessor.IsLwsp(byteSubstitution[0])) {
                        byteSubstitution[0] = 95; // 0x5F -> '_' 
                    }
                    else {
                        byteSubstitution[0] = 61; // 0x3D -> '='
                        byteSubstitution[1] = CharProcessor.HexTableUpper[(input.Current >> 4) & 0x0F];
                        byteSubstitution[2] = CharProcessor.HexTableUpper[input.Current & 0x0F];
                        byteSubstitutionLength = 3;
                    }
                }
                // With lineLength 75, a one-byte output makes 76 and reaches the limit, so "=\r\n"
                // follows it and counting restarts at 0. The 6-byte buffer fits a 3-byte escape
                // plus this break.
                if(this.insertLineBreaks && (lineLength + byteSubstitutionLength) >= QuotedPrintable.maxLineLength) {
                    byteSubstitution[byteSubstitutionLength] = 61; // 0x3D -> '='
                    byteSubstitution[byteSubstitutionLength + 1] = 13; // 0x0D -> '\r'
                    byteSubstitution[byteSubstitutionLength + 2] = 10; // 0x0A -> '\n'
                    byteSubstitutionLength += 3;
                    lineLength = 0;
                }
                else {
                    lineLength += byteSubstitutionLength;
                }
                output.Write(byteSubstitution, 0, byteSubstitutionLength);
                writenBytes += byteSubstitutionLength;
            } while(input.ReadNext());
            // The count includes every escape and inserted line break.
            return writenBytes;
        }

        private const int maxLineLength = 76;
        private int mask;
        private QuotedPrintableMode mode;
        private bool insertLineBreaks;
    }
}
