/*
 * Portfolio field data types, most paired with a PdfEnumName string. CreationDate, Size and
 * CompressedSize carry no attribute, and Unknown, the zero default, carries null.
 */
using System.Reflection;

namespace RalsaLin.Pdf.Portfolios {
    [Obfuscation]
    internal enum PdfPortfolioFieldDataType {

        [PdfEnumName(null)]
        Unknown,

        [PdfEnumName("S")]
        String,

        [PdfEnumName("D")]
        Date,

        [PdfEnumName("N")]
        Number,

        [PdfEnumName("F")]
        Name,

        [PdfEnumName("Desc")]
        Description,

        [PdfEnumName("ModDate")]
        ModificationDate,

        CreationDate,

        Size,

        CompressedSize,

        [PdfEnumName("AFRelationship")]
        AssociatedRelationship,
    }
}
