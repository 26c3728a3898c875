// The enums that entry and item infos name in place of a specification page (the value only picks the help link).
namespace RalsaLin.Pdf
{
    /// <summary>Adobe developer extension levels that introduced an entry.</summary>
    internal enum PdfAdobeDevExt
    {
        LE3 = 3,
        LE8 = 8,
    }

    /// <summary>The kind of object that an entry or item holds.</summary>
    internal enum PdfObjectTypes
    {
        Number,
        Array,
    }

    /// <summary>How an entry is referred to.</summary>
    internal enum PdfReferenceTypes
    {
        None,
        DictionaryEntry,
        DirectDictionaryEntry,
    }
}
