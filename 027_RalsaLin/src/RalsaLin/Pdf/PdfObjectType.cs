/*
 * Type and Subtype names of PDF objects, from Catalog and Page through fonts, XObjects and
 * signatures; None, at 0, has a null name.
 */
using System.Reflection;

namespace RalsaLin.Pdf
{
    [Obfuscation(Exclude=true)]
    internal enum PdfObjectType
    {
        [PdfEnumName(null)]
        None,
        CryptFilterDecodeParms,
        ObjStm,
        XRef,
        Catalog,
        Pages,
        Page,
        Outlines,
        Metadata,
        XML,
        EmbeddedFile,
        Font,
        Type0,
        Type1,
        MMType1,
        Type3,
        TrueType,
        CIDFontType0,
        CIDFontType2,
        FontDescriptor,
        Type1C,
        CIDFontType0C,
        OpenType,
        Encoding,
        CMap,
        ExtGState,
        Pattern,
        XObject,
        Image,
        Form,
        PS,
        CryptFilter,
        Filespec,
        Sig,
        DocTimeStamp,
        OCG,
        OCMD,
        Transparency,
        /// <summary>
        /// Null, Boolean, Integer, Real, Name, String, Array and Dictionary name basic PDF object
        /// kinds rather than Type values.
        /// </summary>
        Null,
        Boolean,
        Integer,
        Real,
        Name,
        String,
        Array,
        Dictionary,
        Resources,
    }
}
