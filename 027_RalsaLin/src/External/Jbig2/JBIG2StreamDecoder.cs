// The JBIG2 decoder of the PDF JBIG2Decode filter, handing the work to the JBig2Decoder.NETStandard
// package.
namespace External.Jbig2
{
    internal sealed class JBIG2StreamDecoder
    {
        private readonly JBig2Decoder.NETStandard.JBIG2StreamDecoder decoder = new JBig2Decoder.NETStandard.JBIG2StreamDecoder();

        /// <summary>The segments shared by the pages (the JBIG2Globals stream of the PDF).</summary>
        public void setGlobalData(byte[] data) => decoder.SetGlobalData(data);

        /// <summary>The page's bitmap, one bit per pixel, each row starting on a byte.</summary>
        public byte[] decodeJBIG2(byte[] data) => decoder.DecodeJBIG2(data, out _, out _);
    }
}
