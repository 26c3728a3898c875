/*
 * A sealed BitmapProcessor whose shared Default instance is built from the base DefaultImpls list
 * and is used when no processor is supplied.
 */
using RalsaLin.Office.Drawing.Imaging;
using RalsaLin.Office.Drawing.Imaging.Impl;

namespace RalsaLin.Office.Pdf.Content;

internal sealed class PdfBitmapProcessor : BitmapProcessor
{
    public static readonly BitmapProcessor Default = new PdfBitmapProcessor(DefaultImpls);

    internal PdfBitmapProcessor(BitmapProcessorImpl[] bitmapProcessorImpls) : base(bitmapProcessorImpls)
    {
    }
}
