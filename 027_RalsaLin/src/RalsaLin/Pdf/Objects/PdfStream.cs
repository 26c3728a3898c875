/*
 * Models a PDF stream object as a dictionary paired with a PdfStreamData that holds the encoded
 * bytes and, optionally, cached decoded bytes. Callers reach the bytes through Open. Opening for
 * reading first flushes pending edits from the dictionary's attached object, then wraps data.Open
 * in a read-only stream. Opening for writing invalidates that attached object, replaces Data with
 * a fresh PdfStreamData built from the current Filter and DecodeParms, and returns a write-only
 * wrapper over an in-memory buffer. When disposed, these streams store the buffered bytes in
 * data.source or data.decodedSource and update Length and DL. A shared isOpened flag allows only
 * one open stream at a time, so each must be disposed before the next Open call.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.IO;
using System.Linq;
using RalsaLin.Binary;
using RalsaLin.IO;
using RalsaLin.Pdf.Filters;
using RalsaLin.Pdf.Serializers;

namespace RalsaLin.Pdf.Objects
{
    [DebuggerTypeProxy(typeof(PdfStreamDebugView))]
    internal sealed class PdfStream : PdfBasicContainer
    {
        /// <summary>
        /// Backing field that is written only through the Dictionary setter, so the dictionary is
        /// always registered as this container's child item.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfDictionary dictionary;
        /// <summary>
        /// Create and Clear set this to an empty memory source, and every write open replaces it.
        /// Create(PdfDictionary) leaves it null, so callers of that overload must assign it before
        /// Open, IsEmpty or Clone.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfStreamData data;
        /// <summary>
        /// Set by the PdfDataStream constructor and cleared when that wrapper is disposed. Both
        /// OpenReadInternal and OpenWriteInternal throw while it is true.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool isOpened;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal int? DecodedFilterCount;

        /// <summary>
        /// DP is read only as a fallback for DecodeParms, and it is cleared whenever DecodeParms is
        /// assigned.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo DPEntryInfo = new PdfDictionaryEntryInfo("DP", PdfValueTypes.Array | PdfValueTypes.Dictionary, -1100, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo FEntryInfo = new PdfDictionaryEntryInfo("F", PdfValueTypes.String | PdfValueTypes.Dictionary, 28, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo FFilterEntryInfo = new PdfDictionaryEntryInfo("FFilter", PdfValueTypes.Name | PdfValueTypes.Array, 28, PdfVersion.PDF_1_2, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] private static readonly PdfDictionaryEntryInfo FDecodeParmsEntryInfo = new PdfDictionaryEntryInfo("FDecodeParms", PdfValueTypes.Array | PdfValueTypes.Dictionary, 28, PdfVersion.PDF_1_2, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] internal static readonly PdfDictionaryEntryInfo LengthEntryInfo = new PdfDictionaryEntryInfo("Length", PdfValueTypes.Number, 28, PdfVersion.PDF_1_0, PdfValueOptions.Required);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] internal static readonly PdfDictionaryEntryInfo FilterEntryInfo = new PdfDictionaryEntryInfo("Filter", PdfValueTypes.Name | PdfValueTypes.Array, 28, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] internal static readonly PdfDictionaryEntryInfo DecodeParmsEntryInfo = new PdfDictionaryEntryInfo("DecodeParms", PdfValueTypes.Array | PdfValueTypes.Dictionary, 28, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
        [DebuggerBrowsable(DebuggerBrowsableState.Never)] internal static readonly PdfDictionaryEntryInfo DLEntryInfo = new PdfDictionaryEntryInfo("DL", PdfValueTypes.Number, 29, PdfVersion.PDF_1_5, PdfValueOptions.Optional);

        /// <summary>
        /// Lazily yields all eight entry descriptors in a fixed order, including the four private
        /// ones.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static IEnumerable<PdfDictionaryEntryInfo> AllEntryInfos
        {
            get
            {
                yield return LengthEntryInfo;
                yield return FilterEntryInfo;
                yield return DecodeParmsEntryInfo;
                yield return DPEntryInfo;
                yield return FEntryInfo;
                yield return FFilterEntryInfo;
                yield return FDecodeParmsEntryInfo;
                yield return DLEntryInfo;
            }
        }

        /// <summary>
        /// Builds a direct stream whose dictionary holds only Length 0, with an empty memory
        /// source. Filter and DecodeParms are read from that one-entry dictionary when the data
        /// object is built.
        /// </summary>
        public static PdfStream Create()
        {
            var dictionary = PdfDictionary.Create(1);
            dictionary.Add(LengthEntryInfo.Key, PdfInteger.Zero);

            var stream = Create(dictionary);
            stream.data = new PdfStreamData(stream.Filter, stream.DecodeParms)
            {
                source = PdfStreamMemoryDataSource.Empty,
            };

            return stream;
        }
        internal static PdfStream Create(PdfDictionary dictionary)
        {
            return new PdfStream(dictionary);
        }

        /// <summary>
        /// Passes the new stream to PdfIndirectObject.Create and returns the stream itself, not
        /// that call's result.
        /// </summary>
        internal static PdfStream CreateIndirect()
        {
            var context = Create();
            PdfIndirectObject.Create(context);
            return context;
        }

        private PdfStream(PdfDictionary dictionary)
        {
            Dictionary = dictionary;
        }

        public override PdfBasicObjectType ObjectType
        {
            get { return PdfBasicObjectType.Stream; }
        }

        public PdfDictionary Dictionary
        {
            get { return dictionary; }
            // AttachItem makes the dictionary a child of this container, and GetItemEnumerator
            // reports it as such.
            private set
            {
                dictionary = value;
                AttachItem(value);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfStreamData Data
        {
            get { return data; }
            // Assigning through this property bumps the version. The direct writes to the data
            // field in Create, Clear and Clone do not.
            [param: DisallowNull]
            set
            {
                data = value;
                IncrementVersion();
            }
        }

        public int Length
        {
            get { return Dictionary.GetValue<PdfInteger>(LengthEntryInfo).Value; }
            // Rejects negative lengths; for example, -1 throws and 0 is accepted.
            internal set
            {
                if (value < 0)
                    throw new ArgumentOutOfRangeException(nameof(value), value, "Argument is less than zero.");

                Dictionary[LengthEntryInfo] = PdfInteger.Create(value);
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsLengthIndirect
        {
            // Indexing by key returns the stored object itself, so IsIndirect tells whether Length
            // is held as a reference.
            get { return Dictionary[LengthEntryInfo.Key].IsIndirect; }
            set
            {
                // Setting true wraps the current value in a new indirect object, and setting false
                // stores the resolved integer instead. Either way, nothing changes when Length is
                // already in the requested form.
                if (value)
                {
                    if (!IsLengthIndirect)
                        Dictionary[LengthEntryInfo.Key] = PdfIndirectObject.Create(Dictionary[LengthEntryInfo]);
                }
                else
                {
                    if (IsLengthIndirect)
                        Dictionary[LengthEntryInfo.Key] = Dictionary.GetValue<PdfInteger>(LengthEntryInfo);
                }
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfBasicObject Filter
        {
            get { return Dictionary[FilterEntryInfo]; }
            set { Dictionary[FilterEntryInfo] = value; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfBasicObject DecodeParms
        {
            // The long key wins over the abbreviated DP key; DP is consulted only when DecodeParms
            // is absent.
            get { return Dictionary[DecodeParmsEntryInfo] ?? Dictionary[DPEntryInfo]; }
            set
            {
                // DP is cleared so that a later null DecodeParms cannot fall back to a stale DP
                // value.
                Dictionary[DecodeParmsEntryInfo] = value;
                Dictionary[DPEntryInfo] = null;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfBasicObject F
        {
            get { return Dictionary[FEntryInfo]; }
            set { Dictionary[FEntryInfo] = value; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfBasicObject FFilter
        {
            get { return Dictionary[FFilterEntryInfo]; }
            set { Dictionary[FFilterEntryInfo] = value; }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfBasicObject FDecodeParms
        {
            get { return Dictionary[FDecodeParmsEntryInfo]; }
            set { Dictionary[FDecodeParmsEntryInfo] = value; }
        }

        public int? DecodedLength
        {
            get { return Dictionary.GetValue<PdfInteger>(DLEntryInfo)?.Value; }
            internal set
            {
                // Null and non-negative values are stored; for example, -5 throws.
                if (value == null || value >= 0)
                    Dictionary[DLEntryInfo] = PdfInteger.Create(value);
                else
                    throw new ArgumentOutOfRangeException(nameof(value), value, "Argument is less than zero.");
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool IsEmpty
        {
            // Uses the cached decoded bytes when present. Otherwise it opens a decoded read
            // stream, which runs the filters and requires that no other stream is open; reading -1
            // at the first byte means empty.
            get
            {
                if (data.decodedSource != null)
                    return data.decodedSource.Value.Count == 0;

                using (var stream = Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded))
                    return stream.ReadByte() < 0;
            }
        }

        /// <summary>
        /// Removes every entry, filters included, then restores Length 0. The new PdfStreamData
        /// therefore receives the Filter and DecodeParms of the emptied dictionary, and the version
        /// is not bumped.
        /// </summary>
        internal void Clear()
        {
            dictionary.Clear();
            dictionary.Add(LengthEntryInfo.Key, PdfInteger.Zero);

            data = new PdfStreamData(Filter, DecodeParms)
            {
                source = PdfStreamMemoryDataSource.Empty,
            };
        }

        /// <summary>
        /// The dictionary is the only child object. The stream bytes are not enumerated, and
        /// readIndirectValue has no effect here.
        /// </summary>
        private protected override IEnumerator<PdfBasicObject> GetItemEnumerator(bool readIndirectValue)
        {
            yield return dictionary;
        }

        public PdfStream Clone(Func<PdfIndirectObject, PdfBasicObject> indirectObjectClone)
        {
            // Pending edits from the attached object are written into data first, so the copy
            // includes them.
            SaveAttachedObjectStreamData();

            var stream = new PdfStream(Dictionary.Clone(indirectObjectClone));
            stream.data = data.Clone(stream, this);
            return stream;
        }

        public PdfStream Clone(bool shallowIndirect)
        {
            // True keeps references to the same indirect objects; false clones them through
            // CreateDefaultIndirectObjectCloner.
            return Clone(shallowIndirect ? (Func<PdfIndirectObject, PdfBasicObject>)(indirect => indirect) : CreateDefaultIndirectObjectCloner());
        }

        private protected override PdfBasicContainer CloneCore(Func<PdfIndirectObject, PdfBasicObject> indirectObjectClone)
        {
            return Clone(indirectObjectClone);
        }

        public override string ToString()
        {
            return Dictionary + "stream " + Length + " endstream";
        }

        public PdfFilterCollection Filters
        {
            // A new wrapper is made on each call and keeps no state of its own; every read and
            // write goes to this stream's Filter and DecodeParms entries.
            get { return new PdfStreamFilterCollection(this); }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal PdfFilterCollection FileFilters
        {
            get { return new PdfStreamFileFilterCollection(this); }
        }

        /// <summary>Opens the decoded data for the mode.</summary>
        public Stream Open(PdfStreamDataMode mode) => Open(mode, PdfStreamDataState.Decoded);

        /// <summary>
        /// keepDecoded is true only for an encoded read. For example, Read with Encoded gives true,
        /// and Write with Decoded gives false.
        /// </summary>
        public Stream Open(PdfStreamDataMode mode, PdfStreamDataState state)
        {
            return Open(mode, state, mode == PdfStreamDataMode.Read && state == PdfStreamDataState.Encoded);
        }

        internal Stream Open(PdfStreamDataMode mode, PdfStreamDataState state, bool keepDecoded)
        {
            switch (mode)
            {
                case PdfStreamDataMode.Read:
                    // Reads see the attached object's latest edits because they are saved into
                    // data first.
                    SaveAttachedObjectStreamData();
                    return OpenReadInternal(state, keepDecoded);

                case PdfStreamDataMode.Write:
                    // New bytes will supersede whatever the attached object holds, so its stream
                    // data is invalidated rather than saved.
                    InvalidateAttachedObjectStreamData();
                    return OpenWriteInternal(state, keepDecoded);

                default:
                    return null;
            }
        }

        /// <summary>
        /// Writes the attached object's data in the Decoded state with keepDecoded true, so the
        /// bytes become decodedSource without being encoded now. It calls OpenWriteInternal
        /// directly, so the attached object is not invalidated by this save.
        /// </summary>
        private void SaveAttachedObjectStreamData()
        {
            if (dictionary.AttachedObject?.IsStreamDataChanged ?? false)
            {
                using (var stream = OpenWriteInternal(PdfStreamDataState.Decoded, true))
                    dictionary.AttachedObject.SaveStreamData(stream);
            }
        }

        internal Stream OpenReadInternal(PdfStreamDataState state, bool keepDecoded)
        {
            // The checks run in this order (already opened, external F data, then Verify), all
            // before the wrapper sets isOpened, so a failed check leaves the stream closed.
            if (isOpened)
                throw new InvalidOperationException($"{nameof(PdfStream)} is already opened. Make sure that Stream instance returned from {nameof(PdfStream)}.{nameof(Open)} method is disposed before calling {nameof(PdfStream)}.{nameof(Open)} method again.");

            if (F != null)
                throw new NotSupportedException("External PdfStream data is currently not supported.");

            data.Verify(state, this);
            return new PdfReadOnlyDataStream(this, data.Open(state, keepDecoded, this));
        }

        private void InvalidateAttachedObjectStreamData()
        {
            dictionary.AttachedObject?.InvalidateStreamData();
        }

        internal Stream OpenWriteInternal(PdfStreamDataState state, bool keepDecoded)
        {
            if (isOpened)
                throw new InvalidOperationException($"{nameof(PdfStream)} is already opened. Make sure that Stream instance returned from {nameof(PdfStream)}.{nameof(Open)} method is disposed before calling {nameof(PdfStream)}.{nameof(Open)} method again.");

            if (F != null)
                throw new NotSupportedException("External PdfStream data is currently not supported.");

            // Runs before the new data object is built, so that object captures the optimized
            // parameters.
            Filters.OptimizeDecodeParms();

            // The previous contents are dropped as soon as a write stream is opened, even if
            // nothing is written afterwards.
            Data = new PdfStreamData(Filter, DecodeParms);

            switch (state)
            {
                case PdfStreamDataState.Decoded:
                    // With keepDecoded, the raw bytes become the decoded source and the Length
                    // entry is removed. Otherwise the bytes pass through the filters in write mode
                    // into SetDataEncodedSourceStream, which stores the encoded bytes and sets
                    // Length.
                    return new PdfWriteOnlyDataStream(this, keepDecoded ? new SetDataDecodedSourceStream(this, data) : Filters.Open(new SetDataEncodedSourceStream(this, data), PdfStreamDataMode.Write, null, null), state);

                case PdfStreamDataState.Encoded:
                    // Bytes are stored unchanged as the encoded source; the wrapper sets Length
                    // and clears DL when it is disposed.
                    return new PdfWriteOnlyDataStream(this, new SetDataSourceStream(data, state), state);

                default:
                    return null;
            }
        }

        internal ByteArraySegment Encode()
        {
            // Opens and immediately disposes an encoded read stream inside temporary transparent
            // scopes on both the stream and its dictionary. The open also saves the attached
            // object's pending data.
            using (SetTemporaryTransparent())
            using (Dictionary.SetTemporaryTransparent())
            using (Open(PdfStreamDataMode.Read, PdfStreamDataState.Encoded, true))
            { }

            // The cast throws InvalidCastException if data.source is not a
            // PdfStreamMemoryDataSource at this point.
            return ((PdfStreamMemoryDataSource)data.source).Value;
        }

        internal ByteArraySegment Decode()
        {
            // Uses the cached decoded bytes when present; otherwise it reads the whole decoded
            // stream into a new array.
            var decoded = data.decodedSource?.Value;
            if (decoded == null)
            {
                using (var stream = Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded))
                    decoded = new ByteArraySegment(stream.AsMemory(true).ToArray());
            }

            return decoded.Value;
        }

        /// <summary>
        /// Maps the collection's Filter and DecodeParms onto the stream's main entries, including
        /// the DP fallback.
        /// </summary>
        private sealed class PdfStreamFilterCollection : PdfFilterCollection
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly PdfStream stream;

            public PdfStreamFilterCollection(PdfStream stream)
            {
                this.stream = stream;
            }

            private protected override PdfBasicObject Filter
            {
                get { return stream.Filter; }
                set { stream.Filter = value; }
            }

            private protected override PdfBasicObject DecodeParms
            {
                get { return stream.DecodeParms; }
                set { stream.DecodeParms = value; }
            }
        }

        /// <summary>
        /// Same mapping, applied to the file-level FFilter and FDecodeParms entries.
        /// </summary>
        private sealed class PdfStreamFileFilterCollection : PdfFilterCollection
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly PdfStream stream;

            public PdfStreamFileFilterCollection(PdfStream stream)
            {
                this.stream = stream;
            }

            private protected override PdfBasicObject Filter
            {
                get { return stream.FFilter; }
                set { stream.FFilter = value; }
            }

            private protected override PdfBasicObject DecodeParms
            {
                get { return stream.FDecodeParms; }
                set { stream.FDecodeParms = value; }
            }
        }

        private abstract class PdfDataStream : NonSeekableTransformStream
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            protected readonly PdfStream stream;

            /// <summary>
            /// Each wrapper marks its owning stream as open for exactly the wrapper's lifetime.
            /// </summary>
            protected PdfDataStream(PdfStream stream, Stream baseStream) : base(baseStream, false)
            {
                this.stream = stream;
                stream.isOpened = true;
            }

            protected override void Dispose(bool disposing)
            {
                base.Dispose(disposing);

                // Only an explicit Dispose clears the flag; a finalizer run leaves it set.
                if (disposing)
                    stream.isOpened = false;
            }
        }

        private sealed class PdfReadOnlyDataStream : PdfDataStream
        {
            public PdfReadOnlyDataStream(PdfStream stream, Stream baseStream) : base(stream, baseStream)
            { }

            public override bool CanRead
            {
                get { return true; }
            }

            public override bool CanWrite
            {
                get { return false; }
            }

            /// <summary>
            /// Validates the arguments the same way as the Stream contract before delegating to the
            /// base class.
            /// </summary>
            public override int Read(byte[] buffer, int offset, int count)
            {
                if (buffer == null)
                    throw new ArgumentNullException(nameof(buffer));

                if (offset < 0)
                    throw new ArgumentOutOfRangeException(nameof(offset), "Argument is less than zero.");

                if (count < 0)
                    throw new ArgumentOutOfRangeException(nameof(count), "Argument is less than zero.");

                if (buffer.Length - offset < count)
                    throw new ArgumentException("The sum of offset and count is larger than the buffer length.");

                return base.Read(buffer, offset, count);
            }

            public override int ReadByte()
            {
                // Goes straight to the base stream, skipping the argument checks that don't apply
                // to a single byte.
                return BaseStream.ReadByte();
            }

            public override void Write(byte[] buffer, int offset, int count)
            {
                throw new InvalidOperationException($"{nameof(PdfStream)} is opened for reading and it cannot be written to.");
            }

            public override void WriteByte(byte value)
            {
                throw new InvalidOperationException($"{nameof(PdfStream)} is opened for reading and it cannot be written to.");
            }

            /// <summary>
            /// Flush also throws, because a read-only wrapper has nothing to flush.
            /// </summary>
            public override void Flush()
            {
                throw new InvalidOperationException($"{nameof(PdfStream)} is opened for reading and it cannot be written to.");
            }
        }

        private sealed class PdfWriteOnlyDataStream : PdfDataStream
        {
            private readonly PdfStreamDataState state;
            /// <summary>
            /// Counts bytes exactly as the caller wrote them, before any filter encoding.
            /// </summary>
            private int length;

            public PdfWriteOnlyDataStream(PdfStream stream, Stream baseStream, PdfStreamDataState state) : base(stream, baseStream)
            {
                this.state = state;
            }

            public override bool CanRead
            {
                get { return false; }
            }

            public override bool CanWrite
            {
                get { return true; }
            }

            public override int Read(byte[] buffer, int offset, int count)
            {
                throw new InvalidOperationException($"{nameof(PdfStream)} is opened for writing and it cannot be read.");
            }

            public override int ReadByte()
            {
                throw new InvalidOperationException($"{nameof(PdfStream)} is opened for writing and it cannot be read.");
            }

            public override void Write(byte[] buffer, int offset, int count)
            {
                if (buffer == null)
                    throw new ArgumentNullException(nameof(buffer));

                if (offset < 0)
                    throw new ArgumentOutOfRangeException(nameof(offset), "Argument is less than zero.");

                if (count < 0)
                    throw new ArgumentOutOfRangeException(nameof(count), "Argument is less than zero.");

                if (buffer.Length - offset < count)
                    throw new ArgumentException("The sum of offset and count is larger than the buffer length.");

                base.Write(buffer, offset, count);
                length += count;
            }

            public override void WriteByte(byte value)
            {
                BaseStream.WriteByte(value);
                length++;
            }

            protected override void Dispose(bool disposing)
            {
                base.Dispose(disposing);

                if (!disposing)
                    return;

                // In the Decoded state, DL receives the caller's byte count only when a Filter
                // exists. For example, 100 bytes written under a filter give DL 100, and with no
                // filter DL is stored as null. Length in that case comes from
                // SetDataEncodedSourceStream.
                switch (state)
                {
                    case PdfStreamDataState.Decoded:
                        stream.DecodedLength = stream.Filter == null ? (int?)null : length;
                        break;

                    case PdfStreamDataState.Encoded:
                        // Encoded bytes are the stored form, so their count is Length, and no
                        // decoded length is recorded.
                        stream.Length = length;
                        stream.DecodedLength = null;
                        break;
                }
            }
        }

        /// <summary>
        /// Buffers all written bytes in memory and hands them to the data object when disposed.
        /// </summary>
        private class SetDataSourceStream : MemoryStream
        {
            private readonly PdfStreamData data;
            private readonly PdfStreamDataState state;

            public SetDataSourceStream(PdfStreamData data, PdfStreamDataState state)
            {
                this.data = data;
                this.state = state;
            }

            protected override void Dispose(bool disposing)
            {
                if (disposing)
                {
                    // Rewinds so FromStream reads from the start. This must happen before
                    // base.Dispose, because a disposed MemoryStream rejects Position and reads.
                    Position = 0;

                    switch (state)
                    {
                        case PdfStreamDataState.Decoded:
                            data.decodedSource = PdfStreamMemoryDataSource.FromStream(this);
                            break;

                        case PdfStreamDataState.Encoded:
                            data.source = PdfStreamMemoryDataSource.FromStream(this);
                            break;
                    }
                }

                base.Dispose(disposing);
            }
        }

        /// <summary>
        /// Stores the bytes as decoded data, then removes Length, because no encoded form exists
        /// yet.
        /// </summary>
        private sealed class SetDataDecodedSourceStream : SetDataSourceStream
        {
            private readonly PdfStream stream;

            public SetDataDecodedSourceStream(PdfStream stream, PdfStreamData data) : base(data, PdfStreamDataState.Decoded)
            {
                this.stream = stream;
            }

            protected override void Dispose(bool disposing)
            {
                base.Dispose(disposing);

                if (disposing)
                    stream.Dictionary.Remove(LengthEntryInfo.Key);
            }
        }

        /// <summary>
        /// Receives the output of the filter chain, so its count is the encoded size. For example,
        /// 100 decoded bytes that compress to 37 give Length 37, while the outer wrapper sets DL to
        /// 100.
        /// </summary>
        private sealed class SetDataEncodedSourceStream : SetDataSourceStream
        {
            private readonly PdfStream stream;
            private int length;

            public SetDataEncodedSourceStream(PdfStream stream, PdfStreamData data) : base(data, PdfStreamDataState.Encoded)
            {
                this.stream = stream;
            }

            public override void Write(byte[] buffer, int offset, int count)
            {
                base.Write(buffer, offset, count);
                length += count;
            }

            public override void WriteByte(byte value)
            {
                base.WriteByte(value);
                length++;
            }

            protected override void Dispose(bool disposing)
            {
                // Length is set after the base class has stored the buffer as data.source.
                base.Dispose(disposing);

                if (disposing)
                    stream.Length = length;
            }
        }
    }
}
