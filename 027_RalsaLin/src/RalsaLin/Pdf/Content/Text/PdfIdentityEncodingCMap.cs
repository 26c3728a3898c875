using System;
using RalsaLin.Binary;

namespace RalsaLin.Pdf.Content.Text
{
    /// <summary>
    /// Implements the Identity-H and Identity-V CMaps: every code is two bytes, read big-endian as
    /// the value. The two shared instances differ only in writing mode.
    /// </summary>
    internal sealed class PdfIdentityEncodingCMap : PdfEncodingCMap
    {
        public static readonly PdfIdentityEncodingCMap Horizontal = new PdfIdentityEncodingCMap(isVerticalWritingMode: false);
        public static readonly PdfIdentityEncodingCMap Vertical = new PdfIdentityEncodingCMap(isVerticalWritingMode: true);

        private PdfIdentityEncodingCMap(bool isVerticalWritingMode) : base(new PdfEncodingCMapName((isVerticalWritingMode ? PdfPredefinedEncodingCMapName.IdentityV : PdfPredefinedEncodingCMapName.IdentityH)), PdfEncodingCMaps.GetCharacterCollection((isVerticalWritingMode ? PdfPredefinedEncodingCMapName.IdentityV : PdfPredefinedEncodingCMapName.IdentityH), PdfVersion.PDF_1_5), isVerticalWritingMode, null, null, null, null) { }

        /// <summary>
        /// Returns -1 when fewer than two bytes remain. Otherwise it returns 2.
        /// </summary>
        public override int GetCodeLength(ref ByteArraySegment code)
        {
            if (code.Count < 2) return -1;
            return 2;
        }

        /// <summary>
        /// Expects at least two bytes, as GetCodeLength has checked. Bytes 0x01 0x02 give 258.
        /// </summary>
        public override bool TryGet(ref ByteArraySegment code, out int value)
        {
            value = code[0] << 8 | code[1];
            return true;
        }
    }
}
