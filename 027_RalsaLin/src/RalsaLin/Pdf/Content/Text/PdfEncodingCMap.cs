/*
 * Holds an encoding CMap that maps byte codes to integer values through the inherited map, plus a
 * separate notdef map, along with its name, character collection and writing mode. A code missing
 * from either map is looked up in the Base CMap chain.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;
using RalsaLin.Binary;
using RalsaLin.Pdf.Text;

namespace RalsaLin.Pdf.Content.Text
{
    //[9.7.6 / Table 118]
    internal class PdfEncodingCMap : PdfCMap<Int32>
    {
        #region Fields

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly IDictionary<ByteArraySegment, Int32> notdefMap;

        #endregion

        #region Constructors

        public PdfEncodingCMap(PdfEncodingCMapName name, PdfCIDSystemInfo characterCollection, Boolean isVerticalWritingMode, PdfEncodingCMap @base, ByteArraySegmentRange[] codespaceRanges, IDictionary<ByteArraySegment, Int32> map, IDictionary<ByteArraySegment, Int32> notdefMap)
            : base(codespaceRanges, map)
        {
            this.Name = name;
            this.CharacterCollection = characterCollection;
            this.IsVerticalWritingMode = isVerticalWritingMode;
            this.Base = @base;
            this.notdefMap = notdefMap;
        }

        #endregion

        #region Properties

        /// <summary>
        /// Returning Base here makes the inherited TryGet and CodespaceRanges follow the same chain
        /// as TryGetNotDef.
        /// </summary>
        protected override PdfCMap<Int32> BaseCore => this.Base;

        public PdfEncodingCMapName Name { get; }

        public PdfCIDSystemInfo CharacterCollection { get; }

        public Boolean IsVerticalWritingMode { get; }

        public new PdfEncodingCMap Base { get; }

        #endregion

        #region Methods

        /// <summary>
        /// Checks this CMap's notdef map first, then recurses into Base; if no CMap in the chain
        /// matches, cid becomes 0 and false is returned.
        /// </summary>
        public virtual Boolean TryGetNotDef(ref ByteArraySegment code, out Int32 cid)
        {
            if (this.notdefMap.TryGetValue(code, out cid))
                return true;
            var @base = this.Base;
            if (@base != null)
                return @base.TryGetNotDef(ref code, out cid);
            cid = 0;
            return false;
        }

        #endregion
    }
}
