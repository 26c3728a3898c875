/*
 * Adds to the generic code-to-CID CMap a name, a character collection, a writing mode, a parent
 * CMap and a separate map for notdef codes. The parent is given to the base class through
 * BaseCore, so lookups and TryGetNotDef both fall through a chain of CMaps.
 */
using System;
using System.Diagnostics;
using System.Collections.Generic;
using RalsaLin.Office.Binary;

namespace RalsaLin.Office.Pdf.Content.Text
{
    internal class PdfEncodingCMap : PdfCMap<Int32>
    {
        public PdfEncodingCMapName Name { get; }

        // 9.7.3 CMap Mapping
        public PdfCIDSystemInfo CharacterCollection { get; }

        // 9.2.4 Glyph Positioning and Metrics
        public Boolean IsVerticalWritingMode { get; }

        /// <summary>
        /// Parent CMap whose mappings are used when this one lacks an entry.
        /// </summary>
        public PdfEncodingCMap Base { get; }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly IDictionary<ByteArraySegment, Int32> notdefMap;

        public PdfEncodingCMap(
            PdfEncodingCMapName name,
            PdfCIDSystemInfo characterCollection,
            Boolean isVerticalWritingMode,
            PdfEncodingCMap @base,
            ByteArraySegmentRange[] codespaceRanges,
            IDictionary<ByteArraySegment, Int32> map,
            IDictionary<ByteArraySegment, Int32> notdefMap)
            : base(codespaceRanges, map)
        {
            this.Name = name;
            this.CharacterCollection = characterCollection;
            this.IsVerticalWritingMode = isVerticalWritingMode;
            this.Base = @base;
            this.notdefMap = notdefMap;
        }

        protected override PdfCMap<Int32> BaseCore => this.Base;

        // 9.7.3 CMap Mapping
        public virtual Boolean TryGetNotDef(ref ByteArraySegment code, out Int32 cid)
        {
            if (this.notdefMap.TryGetValue(code, out cid))
            {
                return true;
            }
            else if (this.Base != null)
            {
                return this.Base.TryGetNotDef(ref code, out cid);
            }
            else
            {
                cid = 0;
                return false;
            }
        }
    }
}
