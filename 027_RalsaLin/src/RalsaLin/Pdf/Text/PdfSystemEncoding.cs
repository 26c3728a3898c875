using System.Diagnostics;
using System.Text;
#if !NET || WEBINTEROP_BUILD
using System.Runtime.CompilerServices;
#endif

namespace RalsaLin.Pdf.Text
{
    /// <summary>
    /// Specifies a text encoder and a decoder.
    /// </summary>
    internal abstract class PdfSystemEncoding : PdfEncoding
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly Encoding encoding;

        internal PdfSystemEncoding(Encoding encoding)
        {
            this.encoding = (Encoding)encoding.Clone();
            this.encoding.EncoderFallback = new EncoderFallback(this.encoding.EncoderFallback, this);
            this.encoding.DecoderFallback = new DecoderFallback(this.encoding.DecoderFallback, this);
        }

        public sealed override int GetMaxByteCount(int charCount)
        {
            return GetMaxByteCountCore(charCount);
        }

        public sealed override int GetByteCount(string s)
        {
            return GetByteCountCore(s);
        }

        public sealed override int GetBytes(string s, byte[] bytes, int byteIndex)
        {
            return GetBytesCore(s, bytes, byteIndex);
        }

        public sealed override string GetString(byte[] bytes, int index, int count)
        {
            return GetStringCore(bytes, index, count);
        }

        private protected override int GetMaxByteCountCore(int charCount)
        {
            return encoding.GetMaxByteCount(charCount);
        }

        private protected override int GetByteCountCore(string s)
        {
            return encoding.GetByteCount(s);
        }

        private protected override int GetBytesCore(string s, byte[] bytes, int byteIndex)
        {
            return encoding.GetBytes(s, 0, (s ?? string.Empty).Length, bytes, byteIndex);
        }

        private protected override string GetStringCore(byte[] bytes, int index, int count)
        {
            return encoding.GetString(bytes, index, count);
        }

        #region Fallback classes

        private sealed class EncoderFallback : System.Text.EncoderFallback
        {
            private readonly System.Text.EncoderFallback fallback;

            private readonly PdfSystemEncoding encoding;

            public EncoderFallback(System.Text.EncoderFallback fallback, PdfSystemEncoding encoding)
            {
                this.fallback = fallback;
                this.encoding = encoding;
            }

            public override int MaxCharCount
            {
                get { return fallback.MaxCharCount; }
            }

            public override System.Text.EncoderFallbackBuffer CreateFallbackBuffer()
            {
                return new EncoderFallbackBuffer(fallback.CreateFallbackBuffer(), encoding);
            }

            public override bool Equals(object obj)
            {
                return fallback.Equals(obj);
            }

            public override int GetHashCode()
            {
                return fallback.GetHashCode();
            }

            public override string ToString()
            {
                return fallback.ToString();
            }

            private sealed class EncoderFallbackBuffer : System.Text.EncoderFallbackBuffer
            {
                private readonly System.Text.EncoderFallbackBuffer fallbackBuffer;

                private readonly PdfSystemEncoding encoding;

                public EncoderFallbackBuffer(System.Text.EncoderFallbackBuffer fallbackBuffer, PdfSystemEncoding encoding)
                {
                    this.fallbackBuffer = fallbackBuffer;
                    this.encoding = encoding;
                }

                public override int Remaining
                {
                    get { return fallbackBuffer.Remaining; }
                }

                public override bool Fallback(char charUnknown, int index)
                {
                    PdfEncodingExtensions.OnEncoderFallback(encoding, default(char), charUnknown, index);

                    return fallbackBuffer.Fallback(charUnknown, index);
                }

                public override bool Fallback(char charUnknownHigh, char charUnknownLow, int index)
                {
                    PdfEncodingExtensions.OnEncoderFallback(encoding, charUnknownHigh, charUnknownLow, index);

                    return fallbackBuffer.Fallback(charUnknownHigh, charUnknownLow, index);
                }

                public override char GetNextChar()
                {
                    return fallbackBuffer.GetNextChar();
                }

                public override bool MovePrevious()
                {
                    return fallbackBuffer.MovePrevious();
                }

                public override void Reset()
                {
                    fallbackBuffer.Reset();
                }

                public override bool Equals(object obj)
                {
                    return fallbackBuffer.Equals(obj);
                }

                public override int GetHashCode()
                {
                    return fallbackBuffer.GetHashCode();
                }

                public override string ToString()
                {
                    return fallbackBuffer.ToString();
                }
            }
        }

        private sealed class DecoderFallback : System.Text.DecoderFallback
        {
            private readonly System.Text.DecoderFallback fallback;

            private readonly PdfSystemEncoding encoding;

            public DecoderFallback(System.Text.DecoderFallback fallback, PdfSystemEncoding encoding)
            {
                this.fallback = fallback;
                this.encoding = encoding;
            }

            public override int MaxCharCount
            {
                get { return fallback.MaxCharCount; }
            }

            public override System.Text.DecoderFallbackBuffer CreateFallbackBuffer()
            {
                return new DecoderFallbackBuffer(fallback.CreateFallbackBuffer(), encoding);
            }

            private sealed class DecoderFallbackBuffer : System.Text.DecoderFallbackBuffer
            {
                private readonly System.Text.DecoderFallbackBuffer fallbackBuffer;

                private readonly PdfSystemEncoding encoding;

                public DecoderFallbackBuffer(System.Text.DecoderFallbackBuffer fallbackBuffer, PdfSystemEncoding encoding)
                {
                    this.fallbackBuffer = fallbackBuffer;
                    this.encoding = encoding;
                }

                public override int Remaining
                {
                    get { return fallbackBuffer.Remaining; }
                }

                public override bool Fallback(byte[] bytesUnknown, int index)
                {
                    PdfEncodingExtensions.OnDecoderFallback(encoding, bytesUnknown, index);

                    return fallbackBuffer.Fallback(bytesUnknown, index);
                }

                public override char GetNextChar()
                {
                    return fallbackBuffer.GetNextChar();
                }

                public override bool MovePrevious()
                {
                    return fallbackBuffer.MovePrevious();
                }

                public override void Reset()
                {
                    fallbackBuffer.Reset();
                }

                public override bool Equals(object obj)
                {
                    return fallbackBuffer.Equals(obj);
                }

                public override int GetHashCode()
                {
                    return fallbackBuffer.GetHashCode();
                }

                public override string ToString()
                {
                    return fallbackBuffer.ToString();
                }
            }
        }

        #endregion

    }
}
