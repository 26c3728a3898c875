/*
 * Builds reader settings for content streams, passing the base settings a new byte buffer, the
 * caller's string buffer or a new one, and a fixed set of flag values.
 */
namespace RalsaLin.Office.Pdf.Content.IO
{
    using Binary;
    using Objects.IO.Serialization;

    internal sealed class PdfContentReaderSettings : PdfReaderSettings
    {
        internal PdfContentReaderSettings(ByteArrayRefBuilder stringBuffer = null)
            : base(
                    new ByteArrayRefBuilder(),
                    stringBuffer ?? new ByteArrayRefBuilder(),
                    true,
                    true,
                    false,
                    true,
                    false,
                    null)
        {
        }
    }
}
