/*
 * How an associated file relates to its owner; Custom, at 0, has a null name, and the rest match
 * the PDF relationship names.
 */
using System.Reflection;

namespace RalsaLin.Pdf
{
    [Obfuscation(Exclude=true)]
    internal enum PdfAssociatedFileRelationshipType
    {
        [PdfEnumName(null)]
        Custom,
        Source,
        Data,
        Supplement,
        EncryptedPayload,
        FormData,
        Schema,
        Unspecified
    }
}
