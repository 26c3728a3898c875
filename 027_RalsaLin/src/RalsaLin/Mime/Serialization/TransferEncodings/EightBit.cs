/*
 * Copies bytes unchanged in 1024-byte chunks, as Binary does, but rejects a NUL byte; bytes above
 * 127 pass.
 */
using System;
using System.Globalization;
using System.IO;

namespace RalsaLin.Mime.Serialization.TransferEncodings {
    internal sealed class EightBit : TransferEncoding {
        public override TransferEncodingType EncodingType {
            get {
                return TransferEncodingType.EightBit;
            }
        }

        public override void Decode(Reader input, Stream output) {
            int outputIndex = 0;
            var outputBuffer = new byte[1024];
            do {
                outputBuffer[outputIndex] = (byte)input.Current;
                // A NUL byte throws FormatException, while chunks already written stay in the
                // output stream.
                if(outputBuffer[outputIndex] == 0) {
                    throw new FormatException(string.Format(CultureInfo.InvariantCulture, "Invalid char <0x{0:X2}>.", outputBuffer[outputIndex]));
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

        public override int Encode(Reader input, Stream output) {
            int iBegin = input.Index;
            this.Decode(input, output);
            // Returns how far the reader's Index moved. For readers that also step Index on the
            // read that ends the stream, this equals the bytes copied.
            return input.Index - iBegin;
        }
    }
}
