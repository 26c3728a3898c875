/*
 * Adapts a System.Text.Encoding to the PDF encoding base class. The constructor clones the given
 * encoding and wraps its encoder and decoder fallbacks. Each character or byte sequence that
 * cannot be converted is first reported to the hooks in PdfEncodingExtensions and then handled by
 * the original fallback, so the output stays as the original would produce it. The public and core
 * methods forward to the cloned encoding.
 */
namespace RalsaLin.Office.Pdf.Text
{
    using System;
    using System.Diagnostics;
    using System.Text;

    internal abstract class PdfSystemEncoding : PdfEncoding
    {
        /// <summary>
        /// A private clone owned by this instance; subclasses call it directly, as the UTF-16
        /// encoding does to read its preamble.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly Encoding encoding;

        internal PdfSystemEncoding(Encoding encoding)
        {
            // Clone gives a writable copy, so the fallbacks can be replaced without altering the
            // encoding the caller passed in. Each new fallback keeps the previous one and this
            // instance, so the hooks learn which encoding hit the failure.
            this.encoding = (Encoding)encoding.Clone();
            this.encoding.EncoderFallback = new EncoderFallback(this.encoding.EncoderFallback, this);
            this.encoding.DecoderFallback = new DecoderFallback(this.encoding.DecoderFallback, this);
        }

        /// <summary>
        /// These overrides call the core methods without the base class argument checks, leaving
        /// validation to the wrapped encoding and its own exceptions. Because they are sealed,
        /// subclasses change behavior only through the core methods.
        /// </summary>
        public sealed override int GetMaxByteCount(int charCount) => this.GetMaxByteCountCore(charCount);

        public sealed override int GetByteCount(string s) => this.GetByteCountCore(s);

        public sealed override int GetBytes(string s, byte[] bytes, int byteIndex) => this.GetBytesCore(s, bytes, byteIndex);

        public sealed override string GetString(byte[] bytes, int index, int count) => this.GetStringCore(bytes, index, count);

        private protected override int GetMaxByteCountCore(int charCount) => this.encoding.GetMaxByteCount(charCount);

        private protected override int GetByteCountCore(string s) => this.encoding.GetByteCount(s);

        /// <summary>
        /// The whole string is encoded, and the return value is the number of bytes written
        /// starting at byteIndex.
        /// </summary>
        private protected override int GetBytesCore(string s, byte[] bytes, int byteIndex)
            => this.encoding.GetBytes(s, 0, (s ?? string.Empty).Length, bytes, byteIndex);

        private protected override string GetStringCore(byte[] bytes, int index, int count) => this.encoding.GetString(bytes, index, count);

        /// <summary>
        /// Passes MaxCharCount, equality, hash and text through to the wrapped fallback, so it
        /// behaves like the original except that it hands out reporting buffers.
        /// </summary>
        private sealed class EncoderFallback : System.Text.EncoderFallback
        {
            private readonly System.Text.EncoderFallback fallback;
            private readonly PdfSystemEncoding encoding;

            public EncoderFallback(System.Text.EncoderFallback fallback, PdfSystemEncoding encoding)
            {
                this.fallback = fallback;
                this.encoding = encoding;
            }

            public override int MaxCharCount => this.fallback.MaxCharCount;

            public override System.Text.EncoderFallbackBuffer CreateFallbackBuffer()
                => new EncoderFallbackBuffer(this.fallback.CreateFallbackBuffer(), this.encoding);

            public override bool Equals(object obj) => this.fallback.Equals(obj);

            public override int GetHashCode() => this.fallback.GetHashCode();

            public override string ToString() => this.fallback.ToString();

            private sealed class EncoderFallbackBuffer : System.Text.EncoderFallbackBuffer
            {
                private readonly System.Text.EncoderFallbackBuffer fallbackBuffer;
                private readonly PdfSystemEncoding encoding;

                public EncoderFallbackBuffer(System.Text.EncoderFallbackBuffer fallbackBuffer, PdfSystemEncoding encoding)
                {
                    this.fallbackBuffer = fallbackBuffer;
                    this.encoding = encoding;
                }

                public override int Remaining => this.fallbackBuffer.Remaining;

                /// <summary>
                /// A lone char is reported with '\0' as the high surrogate, while the overload
                /// below passes both halves of a surrogate pair.
                /// </summary>
                public override bool Fallback(char charUnknown, int index)
                {
                    PdfEncodingExtensions.OnEncoderFallback(this.encoding, '\0', charUnknown, index);

                    // The result of the wrapped buffer is returned unchanged, so whether a
                    // replacement is produced or an exception is thrown depends only on the
                    // original fallback.
                    return this.fallbackBuffer.Fallback(charUnknown, index);
                }

                public override bool Fallback(char charUnknownHigh, char charUnknownLow, int index)
                {
                    PdfEncodingExtensions.OnEncoderFallback(this.encoding, charUnknownHigh, charUnknownLow, index);

                    return this.fallbackBuffer.Fallback(charUnknownHigh, charUnknownLow, index);
                }

                /// <summary>
                /// Reading back replacement chars is left entirely to the wrapped buffer.
                /// </summary>
                public override char GetNextChar() => this.fallbackBuffer.GetNextChar();

                public override bool MovePrevious() => this.fallbackBuffer.MovePrevious();

                public override void Reset() => this.fallbackBuffer.Reset();

                public override bool Equals(object obj) => this.fallbackBuffer.Equals(obj);

                public override int GetHashCode() => this.fallbackBuffer.GetHashCode();

                public override string ToString() => this.fallbackBuffer.ToString();
            }
        }

        /// <summary>
        /// Mirrors the encoder wrapper for decoding, reporting each unreadable byte sequence before
        /// the original fallback handles it.
        /// </summary>
        private sealed class DecoderFallback : System.Text.DecoderFallback
        {
            private readonly System.Text.DecoderFallback fallback;
            private readonly PdfSystemEncoding encoding;

            public DecoderFallback(System.Text.DecoderFallback fallback, PdfSystemEncoding encoding)
            {
                this.fallback = fallback;
                this.encoding = encoding;
            }

            public override int MaxCharCount => this.fallback.MaxCharCount;

            public override System.Text.DecoderFallbackBuffer CreateFallbackBuffer()
                => new DecoderFallbackBuffer(this.fallback.CreateFallbackBuffer(), this.encoding);

            private sealed class DecoderFallbackBuffer : System.Text.DecoderFallbackBuffer
            {
                private readonly System.Text.DecoderFallbackBuffer fallbackBuffer;
                private readonly PdfSystemEncoding encoding;

                public DecoderFallbackBuffer(System.Text.DecoderFallbackBuffer fallbackBuffer, PdfSystemEncoding encoding)
                {
                    this.fallbackBuffer = fallbackBuffer;
                    this.encoding = encoding;
                }

                public override int Remaining => this.fallbackBuffer.Remaining;

                /// <summary>
                /// The unknown bytes and their index go to the hook exactly as the decoder supplied
                /// them.
                /// </summary>
                public override bool Fallback(byte[] bytesUnknown, int index)
                {
                    PdfEncodingExtensions.OnDecoderFallback(this.encoding, bytesUnknown, index);

                    return this.fallbackBuffer.Fallback(bytesUnknown, index);
                }

                public override char GetNextChar() => this.fallbackBuffer.GetNextChar();

                public override bool MovePrevious() => this.fallbackBuffer.MovePrevious();

                public override void Reset() => this.fallbackBuffer.Reset();

                public override bool Equals(object obj) => this.fallbackBuffer.Equals(obj);

                public override int GetHashCode() => this.fallbackBuffer.GetHashCode();

                public override string ToString() => this.fallbackBuffer.ToString();
            }
        }
    }
}
