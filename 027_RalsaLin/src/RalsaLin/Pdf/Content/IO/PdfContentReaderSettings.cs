/*
 * Content reader settings that always create a new byte buffer, reuse the given string buffer or
 * make one, and pass fixed flags to PdfReaderSettings.
 */
using RalsaLin.Binary;
using RalsaLin.Pdf.Objects.IO.Serialization;

#nullable enable
namespace RalsaLin.Pdf.Content.IO
{
    internal sealed class PdfContentReaderSettings : PdfReaderSettings
    {
        internal PdfContentReaderSettings(ByteArrayRefBuilder? stringBuffer = null)
            : base(new ByteArrayRefBuilder(), stringBuffer ?? new ByteArrayRefBuilder(), true, true, false, true, false, null!)
        { }
    }
}
