/*
 * Reads and writes the two-byte zlib header of RFC 1950 with its optional dictionary id, and wraps
 * DeflateStream to decompress zlib data. ZLibHeader packs every field into the CMF and FLG bytes
 * through masked setters and fills in the check bits last. ZLibReadOnlyStream consumes and
 * validates the header before handing the rest of the stream to DeflateStream. CreateZLibOrDeflate
 * instead falls back to raw deflate, replaying the bytes it consumed, when they do not form a
 * usable header.
 */
using System.IO;
using System.IO.Compression;
using RalsaLin.Office.IO;

namespace RalsaLin.Office.Compression
{
    internal struct ZLibHeader
    {
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private byte cmf;
        [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
        private byte flg;

        public byte CMF
        {
            get { return cmf; }
        }

        public byte FLG
        {
            get { return flg; }
        }

        public uint DICTID { get; set; }

        private ZLibHeader(byte cmf, byte flg)
        {
            this.cmf = cmf;
            this.flg = flg;
            this.DICTID = 0;
        }

        /// <summary>
        /// The defaults give the common bytes 0x78 0x9C: CMF is 0x78 = 120, FLG before its check is
        /// 0x80 = 128, and 120 * 256 + 128 = 30848 leaves remainder 3 mod 31, so the check bits are
        /// 28.
        /// </summary>
        public ZLibHeader(int compressionMethod = 8, int compressionInfo = 7, bool presetDictionary = false, int compressionLevel = 2, uint dictid = 0)
        {
            this.cmf = 0;
            this.flg = 0;
            this.DICTID = dictid;
            this.CompressionMethod = compressionMethod;
            this.CompressionInfo = compressionInfo;
            this.PresetDictionary = presetDictionary;
            this.CompressionLevel = compressionLevel;
            // Set last because it depends on every other bit; when the remainder is already 0, the
            // stored value 31 still keeps the sum a multiple of 31.
            this.CheckBits = 31 - (cmf * 256 + flg) % 31;
        }

        public int CompressionMethod
        {
            get
            {
                return cmf & 0xf;
            }
            private set
            {
                // Each setter keeps the other bits: the method owns the low 4 bits of CMF, and the
                // info owns the high 4.
                cmf = (byte)((cmf & 0xf0) | (value & 0xf));
            }
        }

        public int CompressionInfo
        {
            get
            {
                return (cmf & 0xf0) >> 4;

            }
            private set
            {
                cmf = (byte)((value << 4) & 0xf0 | cmf & 0xf);
            }
        }

        public int WindowSize
        {
            get
            {
                // Addition binds tighter than the shift, so this is 1 << (8 + info): info 7 gives
                // 32768.
                return 1 << 8 + CompressionInfo;
            }
        }

        public int CheckBits
        {
            get
            {
                return flg & 0x1f;
            }
            private set
            {
                // FLG holds the check bits in bits 0 to 4, the preset-dictionary flag in bit 5 and
                // the level in bits 6 and 7.
                flg = (byte)((flg & 0xe0) | (value & 0x1f));
            }
        }

        public bool PresetDictionary
        {
            get
            {
                return (flg & 0x20) != 0;

            }
            private set
            {
                flg = (byte)((flg & 0xdf) | (value ? 0x20 : 0x00));
            }
        }

        public int CompressionLevel
        {
            get
            {
                return (flg & 0xc0) >> 6;
            }
            private set
            {
                flg = (byte)((value << 6) & 0xc0 | flg & 0x3f);
            }
        }

        /// <summary>
        /// Accepts only method 8 (deflate), window info up to 7, and a CMF and FLG pair whose
        /// 16-bit value is a multiple of 31.
        /// </summary>
        public bool IsValid
        {
            get
            {
                if (CompressionMethod != 8)
                {
                    return false;
                }
                if (CompressionInfo > 7)
                {
                    return false;
                }
                // rfc1950: Check bits
                if ((cmf * 256 + flg) % 31 != 0)
                {
                    return false;
                }
                return true;
            }
        }

        /// <summary>
        /// Each consumed byte is counted in bytesRead and, when buffer is given, copied into it so
        /// a caller can replay it; with the dictionary flag set, buffer must hold 6 bytes. The
        /// dictionary id is read big-endian, and if the stream ends inside it, false is returned
        /// although value already holds the header.
        /// </summary>
        public static bool TryRead(Stream stream, byte[] buffer, out ZLibHeader value, out int bytesRead)
        {
            bytesRead = default(int);
            byte cmf;
            byte flg;
            if (TryReadByte(stream, buffer, ref bytesRead, out cmf) && TryReadByte(stream, buffer, ref bytesRead, out flg))
            {
                value = new ZLibHeader(cmf, flg);
                if (value.PresetDictionary)
                {
                    byte b0;
                    byte b1;
                    byte b2;
                    byte b3;
                    if (TryReadByte(stream, buffer, ref bytesRead, out b0) && TryReadByte(stream, buffer, ref bytesRead, out b1) && TryReadByte(stream, buffer, ref bytesRead, out b2) && TryReadByte(stream, buffer, ref bytesRead, out b3))
                    {
                        value.DICTID = (uint)(b0 << 24 | b1 << 16 | b2 << 8 | b3);
                    }
                    else
                    {
                        return false;
                    }
                }
                return true;
            }
            value = default(ZLibHeader);
            return false;
        }

        private static bool TryReadByte(Stream stream, byte[] buffer, ref int bytesRead, out byte value)
        {
            int result = stream.ReadByte();
            // ReadByte returns -1 at the end of the stream.
            if (result < 0)
            {
                value = default(byte);
                return false;
            }
            value = (byte)result;
            if (buffer != null)
            {
                buffer[bytesRead] = value;
            }
            bytesRead++;
            return true;
        }

        /// <summary>
        /// Writes the same layout TryRead reads, with the dictionary id only when its flag is set.
        /// </summary>
        public void Write(Stream stream)
        {
            stream.WriteByte(cmf);
            stream.WriteByte(flg);
            if (PresetDictionary)
            {
                stream.WriteByte((byte)(DICTID >> 24));
                stream.WriteByte((byte)(DICTID >> 16));
                stream.WriteByte((byte)(DICTID >> 8));
                stream.WriteByte((byte)(DICTID));
            }
        }
    }

    internal sealed class ZLibReadOnlyStream : ReadOnlyTransformStream
    {
        private const bool verifyAdler32 = false;

        public static Stream CreateZLibOrDeflate(Stream stream, bool leaveOpen = false)
        {
            // Six bytes cover the largest header, two bytes plus a four-byte dictionary id.
            var buffer = new byte[6];
            int bytesRead;
            // A valid header without a preset dictionary leaves the stream at the deflate data;
            // otherwise the consumed bytes are put back in front of the rest, and everything is
            // read as raw deflate.
            if (TryReadZLibHeader(stream, buffer, out bytesRead))
            {
                return new ZLibReadOnlyStream(CreateDeflate(stream, leaveOpen));
            }
            return new DeflateStream(new BytesPrependedReadOnlyStream(buffer, bytesRead, stream), CompressionMode.Decompress, leaveOpen);
        }

        /// <summary>
        /// Throws InvalidDataException unless the header is valid and has no preset dictionary,
        /// since DeflateStream cannot be given one.
        /// </summary>
        public ZLibReadOnlyStream(Stream stream, bool leaveOpen = false)
            : this(ReadZLibHeaderAndCreateDeflate(stream, leaveOpen))
        {
        }

        private ZLibReadOnlyStream(DeflateStream deflateStream)
            : base(deflateStream)
        {
        }

        public override int Read(byte[] buffer, int offset, int count)
        {
            return BaseStream.Read(buffer, offset, count);
        }

        public override int ReadByte()
        {
            return BaseStream.ReadByte();
        }

        protected override void Dispose(bool disposing)
        {
            // Later calls return early once IsDisposed reports true.
            if (IsDisposed)
            {
                return;
            }
            base.Dispose(disposing);
        }

        private static DeflateStream ReadZLibHeaderAndCreateDeflate(Stream stream, bool leaveOpen)
        {
            int headerBytesRead;
            if (!TryReadZLibHeader(stream, null, out headerBytesRead))
            {
                throw new InvalidDataException("Invalid zlib stream header.");
            }
            return CreateDeflate(stream, leaveOpen);
        }

        private static DeflateStream CreateDeflate(Stream stream, bool leaveOpen)
        {
            return new DeflateStream(stream, CompressionMode.Decompress, leaveOpen);
        }

        private static bool TryReadZLibHeader(Stream stream, byte[] buffer, out int bytesRead)
        {
            ZLibHeader zlibHeader;
            return ZLibHeader.TryRead(stream, buffer, out zlibHeader, out bytesRead) && zlibHeader.IsValid && !zlibHeader.PresetDictionary;
        }
    }
}
