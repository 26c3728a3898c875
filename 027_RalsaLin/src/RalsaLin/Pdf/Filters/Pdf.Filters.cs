/*
 * Defines the abstract base for one entry in a PDF stream's filter chain, tied to a slot in a
 * PdfFilterCollection and to the filter name read from that slot at construction. Create maps a
 * PdfFilterType to its concrete subclass, and GetPdfFilterType looks up the type for a subclass.
 * Accessors call Verify, which rereads the name at the stored index, so a filter whose slot has
 * changed in the parent throws rather than return stale data. Subclasses implement Open and can
 * use the nested buffering streams: reading decodes the whole base stream into memory on the first
 * Read, and writing collects every byte and encodes them on dispose.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using System.Reflection;

using RalsaLin;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Filters
{
    [DebuggerDisplay("{ToString(),nq}", Type = "{FilterType,nq}")]
    internal abstract class PdfFilter
    {
        /// <summary>
        /// Maps each concrete filter class to its type; any class not listed here, such as the
        /// unknown-filter class, resolves to Unknown through GetPdfFilterType.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly IDictionary<Type, PdfFilterType> filterTypes = new Dictionary<Type, PdfFilterType>
        { 
            { typeof(PdfASCIIHexDecodeFilter) , PdfFilterType.ASCIIHexDecode } ,
			{ typeof(PdfASCII85DecodeFilter) , PdfFilterType.ASCII85Decode },
			{ typeof(PdfLZWDecodeFilter) , PdfFilterType.LZWDecode },
			{ typeof(PdfFlateDecodeFilter) , PdfFilterType.FlateDecode },
			{ typeof(PdfRunLengthDecodeFilter) , PdfFilterType.RunLengthDecode },
			{ typeof(PdfCCITTFaxDecodeFilter) , PdfFilterType.CCITTFaxDecode },
			{ typeof(PdfJBIG2DecodeFilter) , PdfFilterType.JBIG2Decode },
			{ typeof(PdfDCTDecodeFilter) , PdfFilterType.DCTDecode },
			{ typeof(PdfJPXDecodeFilter) , PdfFilterType.JPXDecode },
			{ typeof(PdfCryptFilter) , PdfFilterType.Crypt }
		};

        [Obfuscation]
        public abstract PdfFilterType FilterType { get; }

        internal static PdfFilterType GetPdfFilterType(Type filterType)
        {
            PdfFilterType pdfFilterType;
            // A type missing from the table yields Unknown instead of throwing.
            if (!filterTypes.TryGetValue(filterType, out pdfFilterType)) return PdfFilterType.Unknown;
            return pdfFilterType;
        }

        /// <summary>
        /// The constructor reads the filter name at index from parent, so index must be valid for
        /// parent at call time. Any enum value without a case, Unknown included, produces a
        /// PdfUnknownFilter.
        /// </summary>
        internal static PdfFilter Create(PdfFilterType filterType, PdfFilterCollection parent, int index)
        {
            switch (filterType)
            {
                case PdfFilterType.ASCIIHexDecode    : return new PdfASCIIHexDecodeFilter(parent, index);
                case PdfFilterType.ASCII85Decode     : return new PdfASCII85DecodeFilter(parent, index);
                case PdfFilterType.LZWDecode         : return new PdfLZWDecodeFilter(parent, index);
                case PdfFilterType.FlateDecode       : return new PdfFlateDecodeFilter(parent, index);
                case PdfFilterType.RunLengthDecode   : return new PdfRunLengthDecodeFilter(parent, index);
                case PdfFilterType.CCITTFaxDecode    : return new PdfCCITTFaxDecodeFilter(parent, index);
                case PdfFilterType.JBIG2Decode       : return new PdfJBIG2DecodeFilter(parent, index);
                case PdfFilterType.DCTDecode         : return new PdfDCTDecodeFilter(parent, index);
                case PdfFilterType.JPXDecode         : return new PdfJPXDecodeFilter(parent, index);
                case PdfFilterType.Crypt             : return new PdfCryptFilter(parent, index);
                default                              : return new PdfUnknownFilter(parent, index);
            }
        }

        private protected PdfFilter(PdfFilterCollection parent, int index)
        {
            this.parent = parent;
            this.index = index;
            // The name captured here is what Verify compares against later, so this object stays
            // bound to the name its slot had at creation.
            this.name = this.parent.GetFilterName(this.index);
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfFilterCollection Parent
        {
            get
            {
                Verify();
                return parent;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal int Index
        {
            get
            {
                Verify();
                return index;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfName Name
        {
            get
            {
                Verify();
                return name;
            }
        }

        /// <summary>
        /// Nothing is cached: each access asks the parent for the dictionary at the current index,
        /// so later edits in the collection show up here.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfDictionary DecodeParms
        {
            get
            {
                Verify();
                return parent.GetDecodeParmsDictionary(index);
            }
        }

        internal abstract bool CanOpen(PdfStreamDataMode mode);

        internal abstract Stream Open(PdfStreamDataMode mode, Stream baseStream, PdfStream parentStream);

        /// <summary>
        /// Returns true when there is no parameter dictionary or it has no entries; overrides can
        /// apply their own test.
        /// </summary>
        internal virtual bool OptimizeDecodeParms()
        {
            PdfDictionary decodeParms = DecodeParms;
            return (decodeParms == null) || (decodeParms.Count == 0);
        }

        private protected PdfDictionary GetEditableDecodeParms()
        {
            Verify();
            return parent.GetEditableDecodeParmsDictionary(index);
        }

        /// <summary>
        /// Read maps to "Decoding" and any other mode to "Encoding"; the message also carries the
        /// stored filter name.
        /// </summary>
        private protected Exception CreateOpenNotSupportedException(PdfStreamDataMode mode)
        {
            return new NotSupportedException(Messages.PdfFilterOpenNotSupported
				(mode == PdfStreamDataMode.Read ? "Decoding" : "Encoding", name));
        }

        /// <summary>
        /// The first call fetches the editable dictionary and stores it in the caller's variable.
        /// Later calls that pass the same variable return that stored dictionary without asking the
        /// parent again.
        /// </summary>
        private protected PdfDictionary GetEditableDecodeParms(ref PdfDictionary editableDecodeParms)
        {
            return editableDecodeParms ?? (editableDecodeParms = GetEditableDecodeParms());
        }

        private protected void Verify()
        {
            // Example: a filter created at index 1 with name FlateDecode throws once slot 1 of the
            // parent holds another name, for instance after a filter was inserted ahead of it. It
            // still passes if a filter with the same name now occupies that slot.
            if (!name.Equals(parent.GetFilterName(index))) throw new InvalidOperationException(Messages.PdfFilterIsInvalid(index, FilterType));
        }

        private bool Equals(PdfFilter other)
        {
            if (other == null) return false;
            // Identity is the parent reference plus the index, not the name, so two wrappers for
            // the same slot compare equal.
            return (parent == other.parent) && (index == other.index);
        }

        public sealed override bool Equals(object obj)
        {
            PdfFilter other = obj as PdfFilter;
            if (other == null) return false;
            return Equals(other);
        }

        public sealed override int GetHashCode()
        {
            // Uses only the index, which stays consistent with Equals because equal filters share
            // an index.
            return index;
        }

        public sealed override string ToString()
        {
            PdfFilterType filterType = FilterType;
            // Unknown filters show their raw PDF name rather than the enum value.
            if (filterType == PdfFilterType.Unknown) return name.ToString();
            return filterType.ToString();
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfFilterCollection parent;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly int index;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfName name;

        /// <summary>
        /// Pass-through wrapper for filters that leave data unchanged. Modes other than Read and
        /// Write return null.
        /// </summary>
        private protected static Stream CreateIdentityStream(PdfStreamDataMode mode, Stream baseStream)
        {
            switch (mode)
            {
                case PdfStreamDataMode.Read  : return new IO.IdentityReadOnlyStream(baseStream, false);
                case PdfStreamDataMode.Write : return new IO.IdentityWriteOnlyStream(baseStream, false);
                default                      : return null;
            }
        }

        private protected interface IDecoder
        {
            void Decode(Stream inputStream, Stream outputStream);
        }

        private protected interface IEncoder
        {
            void Encode(Stream inputStream, Stream outputStream);
        }

        private protected sealed class ReadOnlyStream : RalsaLin.IO.ReadOnlyTransformStream
        {
            public ReadOnlyStream(Stream baseStream, IDecoder decoder) : base(baseStream, false)
            {
                this.decoder = decoder;
            }

            /// <summary>
            /// The first Read runs the decoder over the whole base stream into a MemoryStream and
            /// rewinds it. That call and every later one are served from this buffer, so the full
            /// decoded output is held in memory.
            /// </summary>
            public override int Read(byte[] buffer, int offset, int count)
            {
                if (bufferStream == null)
                {
                    decoder.Decode(BaseStream, bufferStream = new MemoryStream());
                    bufferStream.Position = 0L;
                }

                return bufferStream.Read(buffer, offset, count);
            }

            private MemoryStream bufferStream;

            private readonly IDecoder decoder;
        }

        private protected sealed class WriteOnlyStream : RalsaLin.IO.WriteOnlyTransformStream
        {
            public WriteOnlyStream(Stream baseStream, IEncoder encoder) : base(baseStream, false)
            {
                this.encoder = encoder;
            }

            /// <summary>
            /// Bytes are only collected here; nothing reaches the base stream until Dispose.
            /// </summary>
            public override void Write(byte[] buffer, int offset, int count)
            {
                bufferStream.Write(buffer, offset, count);
            }

            protected override void Dispose(bool disposing)
            {
                // Encoding happens once, when disposing. The buffer is rewound so the encoder
                // reads from the start, and the encoded result goes to the base stream. The buffer
                // is then set to null, so a second Dispose does not encode again.
                if (disposing && (bufferStream != null))
                {
                    bufferStream.Position = 0L;
                    encoder.Encode(bufferStream, BaseStream);
                    bufferStream.Dispose();
                    bufferStream = null;
                }

                base.Dispose(disposing);
            }

            private MemoryStream bufferStream = new MemoryStream();

            private readonly IEncoder encoder;
        }
    }
}
