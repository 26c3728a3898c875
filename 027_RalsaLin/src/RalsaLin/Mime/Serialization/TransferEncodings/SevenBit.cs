/*
 * Passes bytes through unchanged in 1024-byte chunks for both Decode and Encode. In strict mode, a
 * NUL or any byte above 127 throws FormatException.
 */
using System;
using System.Globalization;
using System.IO;

namespace RalsaLin.Mime.Serialization.TransferEncodings {
    internal sealed class SevenBit : TransferEncoding {
        /// <summary>
        /// TransferEncoding.GetEncoding creates this with strict off.
        /// </summary>
        public SevenBit(bool strict) {
            this.Strict = strict;
        }

        public override TransferEncodingType EncodingType {
            get {
                return TransferEncodingType.SevenBit;
            }
        }

        public bool Strict {
            get;
            private set;
        }

        private void Convert(Reader input, Stream output){
            int outputIndex = 0;
            var outputBuffer = new byte[1024];
            do {
                outputBuffer[outputIndex] = (byte)input.Current;
                // Non-strict mode skips only the throw; the byte is still written.
                if(outputBuffer[outputIndex] == 0 || outputBuffer[outputIndex] > 127) {
                    if(this.Strict) {
                        throw new FormatException(string.Format(CultureInfo.InvariantCulture, "Invalid char <0x{0:X2}>.", outputBuffer[outputIndex]));
                    }
                }
                if(++outputIndex == outputBuffer.Length) {
                    output.Write(outputBuffer, 0, outputIndex);
                    outputIndex = 0;
                }
            } while(input.ReadNext());
            if(outputIndex > 0) {
                output.Write(outputBuffer, 0, outputIndex);
            }
        }

        public override void Decode(Reader input, Stream output)
        {
            this.Convert(input, output);
        }

        public override int Encode(Reader input, Stream output){
            int iBegin = input.Index;
            this.Convert(input, output);
            // Returns how far Index moved: a StringReader over "abc" goes from 0 to 3, giving 3.
            return input.Index - iBegin;
        }
    }
}
