/*
 * These are bit flags that combine with |: None is 0, and setting both SignaturesExist and
 * AppendOnly gives 3.
 */
using System;

namespace RalsaLin.Pdf.Forms {
    [Flags]
    internal enum PdfSignatureFlags {
        None,
        SignaturesExist = 1,
        AppendOnly = 2,
    }
}
