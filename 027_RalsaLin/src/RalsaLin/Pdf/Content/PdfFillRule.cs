/*
 * Fill rules; NonzeroWindingNumber is zero and thus the default.
 */
using System.Reflection;

namespace RalsaLin.Pdf.Content
{
    [Obfuscation]
    internal enum PdfFillRule
    {
        NonzeroWindingNumber,
        EvenOdd
    }
}
