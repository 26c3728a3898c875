/*
 * Two authorization events, DocOpen (0) and EFOpen (1).
 */
using System.Reflection;

namespace RalsaLin.Pdf.Security {
    [Obfuscation]
    internal enum PdfAuthorizationEvent {
        DocOpen,
        EFOpen,
    }
}
