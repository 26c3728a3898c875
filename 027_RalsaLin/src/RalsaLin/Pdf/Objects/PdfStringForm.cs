/*
 * Four string form kinds, where Literal is 0 and the default.
 */
namespace RalsaLin.Pdf.Objects {
    internal enum PdfStringForm {
        Literal,
        Hexadecimal,
        CompositeFont,
        SimpleFont,
    }
}
