using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using RalsaLin.Collections;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content.Text
{
    /// <summary>
    /// Represents the CID (character ID) to GID (glyph ID) mapping table in a PDF file.
    /// </summary>
    // http://wwwimages.adobe.com/content/dam/Adobe/en/devnet/acrobat/pdfs/pdf_reference_1-7.pdf#page=272
    // http://wwwimages.adobe.com/content/dam/Adobe/en/devnet/acrobat/pdfs/PDF32000_2008.pdf#page=253
    internal class PdfCIDToGIDMap
    {
        #region Fields

        /// <summary>
        /// Represents an identity mapping of the CID (character ID) to the GID (glyph ID).
        /// </summary>
        public static readonly PdfCIDToGIDMap Identity = new PdfCIDToGIDIdentityMap();

        /// <summary>
        /// Contains the mapped CIDs to GIDs.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly IList<UInt16> list;

        #endregion

        #region Constructors

        /// <summary>
        /// Creates a new <see cref="PdfCIDToGIDMap"/> instance.
        /// </summary>
        /// <param name="list">A list that maps the CIDs to GIDs.</param>
        public PdfCIDToGIDMap(IList<UInt16> list)
        {
            // The list is kept as given, so later changes to it show through the indexer and
            // Write.
            this.list = list;
        }

        #endregion

        #region Methods

        /// <summary>
        /// Creates a <see cref="PdfCIDToGIDMap"/> from the specified name or stream.
        /// </summary>
        /// <param name="nameOrStream">The name or stream.</param>
        /// <returns>
        /// If <paramref name="nameOrStream"/> is a name, this method returns <see cref="Identity"/>.
        /// Otherwise if it is a stream, this method reads a CID to GID mapping from the stream.
        /// </returns>
        public static PdfCIDToGIDMap FromNameOrStream(PdfBasicObject nameOrStream)
        {
            // A missing entry yields null rather than Identity, so callers can tell an absent map
            // from an identity one.
            if (nameOrStream == null)
                return null;

            // Any name yields Identity without checking its value; only a stream carries an
            // explicit table.
            switch (nameOrStream.ObjectType)
            {
                case PdfBasicObjectType.Name:
                    return Identity;
                case PdfBasicObjectType.Stream:
                {
                    // The stream is read decoded, so its filters do not affect the two-byte pairs.
                    var cidToGIDMapStream = (PdfStream)nameOrStream;
                    using (var stream = cidToGIDMapStream.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded))
                        return Read(stream, cidToGIDMapStream.DecodedLength);
                }
                // Other object types are not a valid map and yield null.
                default:
                    return null;
            }
        }

        #endregion

        #region Properties

        /// <summary>
        /// Returns the GID mapped to the specified character ID.
        /// </summary>
        /// <param name="cid">The character ID.</param>
        /// <returns>The GID mapped to the specified character ID.</returns>
        public virtual UInt16 this[Int32 cid]
        {
            // A CID past the end of the table maps to glyph 0; a negative CID is not guarded and
            // reaches the list indexer.
            get { return cid >= this.list.Count ? (UInt16)0 : this.list[cid]; }
        }

        #endregion

        #region I/O

        /// <summary>
        /// Reads the specified stream and returns a <see cref="PdfCIDToGIDMap"/>.
        /// </summary>
        /// <param name="stream">The stream to read.</param>
        /// <param name="length">Length in byte of the <paramref name="stream"/>.</param>
        /// <returns>A <see cref="PdfCIDToGIDMap"/> instance to map character IDs to GIDs, read from the specified stream.</returns>
        internal static PdfCIDToGIDMap Read(Stream stream, Int32? length = null)
        {
            // Two bytes for each CID.
            // Read as many CID to GID pairs as possible.
            var list = length.HasValue
                ? new List<UInt16>(length.Value)
                : new List<UInt16>();
            // Each byte value read MUST not exceed 255.
            for (
                Int32 cidHi;
                (cidHi = stream.ReadByte()) >= 0;
                list.Add((UInt16)(cidHi << 8 | stream.ReadByte())))
                ;
            // Each entry is the high byte shifted left by 8 and OR-ed with the next byte, e.g.
            // bytes 0x01 0x2C give GID 300; the capacity hint is in bytes, so it is about twice
            // the entry count.
            return new PdfCIDToGIDMap(list.ToArray());
        }

        /// <summary>
        /// Writes this mapping to the specified stream.
        /// </summary>
        /// <param name="stream">The stream to write.</param>
        internal void Write(Stream stream)
        {
            // Each mapped CID to GID is written in two bytes: high byte, then low byte.
            for (Int32 index = 0,
                        length = this.list.Count;
                index < length;
                index++)
            {
                // Values are unsigned 16-bit, so the high byte is in 0..255 and the cast to Byte
                // keeps it whole.
                Int32 value = this.list[index];
                Int32 byteHi = value >> 8, byteLo = value & 0xFF;

                // High byte first, matching the order Read expects, so a Write then Read
                // round-trips.
                stream.WriteByte((Byte)byteHi);
                stream.WriteByte((Byte)byteLo);
            }
        }

        #endregion

        /// <summary>
        /// Identity keeps an empty list, so Write emits nothing and the base indexer is never used
        /// for it.
        /// </summary>
        private sealed class PdfCIDToGIDIdentityMap : PdfCIDToGIDMap
        {
            public PdfCIDToGIDIdentityMap() : base(Empty<UInt16>.Array) { }

            /// <summary>
            /// Every CID maps to the glyph with the same number, truncated to 16 bits.
            /// </summary>
            public override UInt16 this[Int32 cid] => (UInt16)cid;
        }
    }
}
