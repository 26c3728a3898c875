/*
 * Signature levels in declared order, from None (0) to PAdES_B_LTA (4).
 */
namespace RalsaLin.Pdf.Forms {
    internal enum PdfSignatureLevel {
        None,
        PAdES_B_B,
        PAdES_B_T,
        PAdES_B_LT,
        PAdES_B_LTA
    }
}
