/*
 * Gives the debugger a browsable view of a PdfStream. Its dictionary, length and filters are
 * passed straight through, and its data is offered twice, as encoded and as decoded bytes. Each
 * data view opens the stream only when its bytes are first requested, keeps them, and shows them
 * as a byte list or as text.
 */
using System.Diagnostics;
using System.Reflection;
using RalsaLin.IO;
using RalsaLin.Pdf.Filters;
using RalsaLin.Pdf.Text;

namespace RalsaLin.Pdf.Objects
{
    [Obfuscation]
    internal sealed class PdfStreamDebugView
    {
        private readonly PdfStream stream;

        public PdfStreamDebugView(PdfStream stream)
        {
            this.stream = stream;
        }

        public PdfDictionary Dictionary
        {
            get { return stream.Dictionary; }
        }

        public int Length
        {
            get { return stream.Length; }
        }

        public PdfFilterCollection Filters
        {
            get { return stream.Filters; }
        }

        public PdfStreamDataDebugView Data
        {
            // A new view is built on every access, so each time the debugger evaluates this
            // property the data is read again.
            get { return new PdfStreamDataDebugView(stream, PdfStreamDataState.Encoded); }
        }

        public PdfStreamDataDebugView DecodedData
        {
            get { return new PdfStreamDataDebugView(stream, PdfStreamDataState.Decoded); }
        }
    }
        
    /// <summary>
    /// The display text names the state, for example Encoded Data or Decoded Data.
    /// </summary>
    [DebuggerDisplay("{state} Data", Type = "PdfStreamData")]
    [Obfuscation]
    internal sealed class PdfStreamDataDebugView
    {
        #region Private fields

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfStream stream;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [Obfuscation]
        private readonly PdfStreamDataState state;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Binary.ByteArraySegment value;

        #endregion

        #region Public constructors

        public PdfStreamDataDebugView(PdfStream stream, PdfStreamDataState state)
        {
            this.stream = stream;
            this.state = state;
        }

        #endregion

        #region Public properties

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private Binary.ByteArraySegment Value
        {
            get
            {
                // The segment has no array until the first read. The whole stream is then read
                // once in the requested state and cached for both DebuggerItems and Text.
                if (value.Array == null)
                {
                    using (var input = this.stream.Open(PdfStreamDataMode.Read, state))
                    {
                        value = new Binary.ByteArraySegment(input.AsMemory(true).ToArray());
                    }
                }

                return value;
            }
        }

        public Binary.DebuggerByteArray DebuggerItems
        {
            get { return new Binary.DebuggerByteArray(Value); }
        }

        public string Text
        {
            // Decodes the full cached array with the single-byte PDF encoding.
            get { return PdfEncodingExtensions.GetString(PdfEncoding.Byte, Value.Array); }
        }

        #endregion
    }
}
