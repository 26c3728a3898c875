/*
 * Identity CMap for composite fonts: every character code is exactly two bytes read big-endian,
 * and that number is used unchanged as the value. Horizontal and Vertical are the two shared
 * instances.
 */
#pragma warning disable 1591

using System;
using RalsaLin.Office.Binary;

namespace RalsaLin.Office.Pdf.Content.Text
{
    internal sealed class PdfIdentityEncodingCMap : PdfEncodingCMap
    {
        private PdfIdentityEncodingCMap(bool isVerticalWritingMode)
            : base(new PdfEncodingCMapName(isVerticalWritingMode ? PdfPredefinedEncodingCMapName.Identity_V : PdfPredefinedEncodingCMapName.Identity_H), PdfEncodingCMaps.GetCharacterCollection(isVerticalWritingMode ? PdfPredefinedEncodingCMapName.Identity_V : PdfPredefinedEncodingCMapName.Identity_H, PdfVersion.PDF_1_5), isVerticalWritingMode) { }


        public override Int32 GetCodeLength(ref ByteArraySegment code)
        {
            // Returns -1 when fewer than two bytes remain, signalling an incomplete code.
            if (code.Count < 2)
                return -1;
            return 2;
        }

        public override Boolean TryGet(ref ByteArraySegment code, out Int32 value)
        {
            // Two bytes are read without a length check, so the caller must have checked
            // GetCodeLength first; for example 0x01 0x2C gives 300.
            value = (code[0] << 8) | code[1];
            return true;
        }

        public static readonly PdfIdentityEncodingCMap Horizontal = new PdfIdentityEncodingCMap(false);
        public static readonly PdfIdentityEncodingCMap Vertical = new PdfIdentityEncodingCMap(true);
    }
}
