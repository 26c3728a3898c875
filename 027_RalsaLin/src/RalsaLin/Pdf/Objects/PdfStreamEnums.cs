/*
 * Stream data access modes, and whether the data is held decoded or encoded.
 */
namespace RalsaLin.Pdf.Objects {

    internal enum PdfStreamDataMode {
        Read,
        Write,
        Decode,
    }

    internal enum PdfStreamDataState {
        Decoded,
        Encoded
    }
}
