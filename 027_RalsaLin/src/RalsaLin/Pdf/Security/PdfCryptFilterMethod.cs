/*
 * Crypt filter methods, where Unknown (0, with a null name) is distinct from None (1).
 */
using System.Reflection;

namespace RalsaLin.Pdf.Security {
    [Obfuscation]
    internal enum PdfCryptFilterMethod {

        [PdfEnumName(null)]
        Unknown,

        None,

        V2,
        AESV2,
        AESV3,
    }
}
