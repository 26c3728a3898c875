/*
 * Describes where a PDF stream's bytes are held: either as a position and length in the PDF file
 * still to be read, or as bytes already in memory. The file-backed source turns itself into a
 * memory source in ToMemory, which follows the parent stream's indirect object to its file and
 * asks that file's reader for the data. A memory source exposes its bytes as a ByteArraySegment
 * through Value, which WriteTo and Open use to write or wrap the bytes without copying them. Two
 * private subclasses hold either a whole array or a segment of one.
 */
using System;
using System.IO;
using System.Linq;
using System.Diagnostics;
using RalsaLin.Binary;
using RalsaLin.IO;
using RalsaLin.Pdf.Objects.IO;

namespace RalsaLin.Pdf.Objects
{
    internal abstract class PdfStreamDataSource {}

    internal sealed class PdfStreamPdfFileDataSource : PdfStreamDataSource
    {
        private readonly long position;

        public long Length { get; }

        public PdfStreamPdfFileDataSource(long position, long length)
        {
            this.position = position;
            Length = length;
        }

        /// <summary>
        /// The return type is the base class because, when skipDisposed is true and the file is
        /// already disposed, this file-backed source is returned unchanged instead of a memory
        /// source.
        /// </summary>
        public PdfStreamDataSource ToMemory(PdfStream parentStream, bool skipDisposed)
        {
            // Any missing link in the chain from stream to file yields null, which is reported as
            // a disposed file.
            var file = parentStream.Indirect?.FileObjectId?.EntrySection.File;
            
            if (file == null)
                throw new ObjectDisposedException("file");

            if (skipDisposed && file.IsDisposed)
                return this;

            return file.Reader.ReadStreamData(position, Length, parentStream, file);
        }
    }

    [DebuggerDisplay("{DebuggerDisplayValue,nq}")]
    internal abstract class PdfStreamMemoryDataSource : PdfStreamDataSource
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal abstract ByteArraySegment Value { get; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        [System.Reflection.Obfuscation]
        private string DebuggerDisplayValue
        {
            get { return Messages.Format("Length = {0}", Value.Count); }
        }

        private DebuggerByteArray DebuggerItems
        {
            get { return new DebuggerByteArray(Value); }
        }

        /// <summary>
        /// One shared instance over a zero-length array serves every empty stream.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public static readonly PdfStreamMemoryDataSource Empty = new PdfStreamByteArrayDataSource(Empty<byte>.Array);

        public static PdfStreamMemoryDataSource FromStream(Stream stream)
        {
            return new PdfStreamByteArrayDataSource(stream.AsMemory(true).ToArray());
        }

        public static PdfStreamMemoryDataSource FromArray(byte[] array)
        {
            return new PdfStreamByteArrayDataSource(array);
        }

        /// <summary>
        /// A segment covering its whole array (Offset 0 and NextOffset equal to the array length)
        /// is stored as the bare array, and any narrower segment keeps its offset and count.
        /// </summary>
        public static PdfStreamMemoryDataSource FromArraySegment(ByteArraySegment arraySegment)
        {
            if (arraySegment.Offset != 0 || arraySegment.NextOffset != arraySegment.Array.Length)
                return new PdfStreamByteArraySegmentDataSource(arraySegment);

            return new PdfStreamByteArrayDataSource(arraySegment.Array);
        }

        public void WriteTo(Stream stream)
        {
            var seg = Value;
            stream.Write(seg.Array, seg.Offset, seg.Count);
        }

        public Stream Open()
        {
            var seg = Value;
            // The stream is created read-only over the same array, so callers can read the bytes
            // but not change them through it.
            return new MemoryStream(seg.Array, seg.Offset, seg.Count, false);
        }

#region PdfStreamByteArrayDataSource

        private sealed class PdfStreamByteArrayDataSource : PdfStreamMemoryDataSource
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly byte[] value;

            internal override ByteArraySegment Value
            {
                // Builds a new segment on each call that spans the whole array from offset 0.
                get { return new ByteArraySegment(0, value.Length, value); }
            }

            public PdfStreamByteArrayDataSource(byte[] value)
            {
                this.value = value;
            }
        }

#endregion

#region PdfStreamByteArraySegmentDataSource

        private sealed class PdfStreamByteArraySegmentDataSource : PdfStreamMemoryDataSource
        {
            [DebuggerBrowsable(DebuggerBrowsableState.Never)]
            private readonly ByteArraySegment value;

            internal override ByteArraySegment Value
            {
                get { return value; }
            }

            public PdfStreamByteArraySegmentDataSource(ByteArraySegment value)
            {
                this.value = value;
            }
        }

#endregion

    }
}
