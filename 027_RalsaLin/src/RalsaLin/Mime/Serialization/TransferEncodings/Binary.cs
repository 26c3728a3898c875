/*
 * Copies bytes unchanged from reader to stream in 1024-byte chunks, for both Decode and Encode.
 */
using System;
using System.IO;

namespace RalsaLin.Mime.Serialization.TransferEncodings {
    internal sealed class Binary : TransferEncoding {
        public override TransferEncodingType EncodingType {
            get {
                return TransferEncodingType.Binary;
            }
        }

        public override void Decode(Reader input, Stream output) {
            int outputIndex = 0;
            var outputBuffer = new byte[1024];
            // Current is written before the first ReadNext, so the input must be positioned on a
            // byte.
            do {
                outputBuffer[outputIndex] = (byte)input.Current;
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
            // Returns how far Index moved; a LengthReader of length 5 goes from 0 to 5, giving 5.
            return input.Index - iBegin;
        }
    }
}
