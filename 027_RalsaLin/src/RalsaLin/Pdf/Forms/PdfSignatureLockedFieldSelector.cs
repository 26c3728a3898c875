/*
 * A three-way selector of All, Include or Exclude, where All (0) is the default.
 */
using System.Reflection;

namespace RalsaLin.Pdf.Forms {
    [Obfuscation]
    internal enum PdfSignatureLockedFieldSelector {
        All,
        Include,
        Exclude
    }
}
