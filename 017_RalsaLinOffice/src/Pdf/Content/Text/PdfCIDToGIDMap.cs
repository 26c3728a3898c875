/*
 * Maps CIDs to glyph indices using a list of 16-bit values. FromNameOrStream turns a font's
 * CIDToGIDMap entry into a map: a name entry yields the shared Identity map, and a stream entry is
 * decoded and parsed by Read. Read and Write use the same layout, with each entry stored as two
 * bytes, high byte first. Lookups past the end of the list return 0.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.IO;
using RalsaLin.Office.Binary;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content.Text
{
    /// <summary>
    ///     Represents a CID-to-GID mapping.
    /// </summary>
    internal class PdfCIDToGIDMap
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly IList<ushort> list;


        /// <summary>
        /// Overrides the indexer so that each CID is returned as its own glyph index; its backing
        /// list is empty, so Write on Identity writes no bytes.
        /// </summary>
        private sealed class PdfCIDToGIDIdentityMap : PdfCIDToGIDMap
        {
            public PdfCIDToGIDIdentityMap()
                : base(Empty<ushort>.Array)
            { }

            #region PdfCIDToGIDMap Members

            public override ushort this[int cid]
            {
                get { return (ushort)cid; }
            }

            #endregion
        }

        public static readonly PdfCIDToGIDMap Identity = new PdfCIDToGIDIdentityMap();


        public PdfCIDToGIDMap(IList<ushort> list)
        {
            this.list = list;
        }

        public static PdfCIDToGIDMap FromNameOrStream(PdfBasicObject nameOrStream)
        {
            // A null entry gives null, and so does any object type other than a name or a stream;
            // the value of a name entry is not examined.
            if (nameOrStream == null)
                return null;
            switch (nameOrStream.ObjectType)
            {
                case PdfBasicObjectType.Name:
                    return Identity;
                case PdfBasicObjectType.Stream:
                    var stream = (PdfStream)nameOrStream;
                    using (var readStream = stream.Open(PdfStreamDataMode.Read, PdfStreamDataState.Decoded))
                    {
                        // The decoded length is only passed on as the initial capacity of the list
                        // in Read.
                        return Read(readStream, stream.DecodedLength);
                    }
                default:
                    return null;
            }
        }

        #region PdfCIDToGIDMap Members

        public virtual ushort this[int cid]
        {
            get
            {
                // A CID at or beyond the list's length maps to glyph 0.
                if (cid >= list.Count)
                    return 0;
                return list[cid];
            }
        }

        #endregion

        internal static PdfCIDToGIDMap Read(Stream stream, int? length = null)
        {
            List<ushort> list = length.HasValue ? new List<ushort>(length.Value) : new List<ushort>();
            int b0;
            while ((b0 = stream.ReadByte()) >= 0)
            {
                int b1 = stream.ReadByte();
                // Big-endian pairing: for example, the bytes 0x01 0x2C give 0x012C, which is 300.
                ushort value = (ushort)((b0 << 8) | b1);
                list.Add(value);
            }
            return new PdfCIDToGIDMap(list.ToArray());
        }

        internal void Write(Stream stream)
        {
            // Writes each entry high byte first, the inverse of Read, so the output of Write can
            // be parsed again by Read.
            for (int i = 0; i < list.Count; i++)
            {
                ushort value = list[i];
                int b0 = value >> 8;
                int b1 = value & 255;
                stream.WriteByte((byte)b0);
                stream.WriteByte((byte)b1);
            }
        }
    }
}
