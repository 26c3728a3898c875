/*
 * Transform method kinds, where Unknown is 0, the default, and carries a null PdfEnumName.
 */
using System.Reflection;

namespace RalsaLin.Pdf.Forms {
    [Obfuscation]
    internal enum PdfSignatureReferenceTransformMethod {
        [PdfEnumName(null)]
        Unknown,

        DocMDP,
        FieldMDP,

        UR,
        UR3,
        Identity
    }
}
