// The entry and item infos of the PDF objects name the specification page that describes an entry
// (a number handed on to the help link) sometimes as a number and sometimes as a member of one of
// these enums.
namespace RalsaLin.Pdf
{
    [System.Flags]
    internal enum PdfObjectModificationFlags
    {
        None = 0,
        Form = 1,
        Actions = 2,
    }

    internal enum PdfSubsetType
    {
        General2004,
        General2005,
        General2006,
    }

    internal enum PdfDocumentChangeState
    {
        Catalog,
        CatalogAndStartXRef,
        CatalogAndIDAndStartXRef,
    }

    internal enum FlattenCondition
    {
        Unspecified,
        Portfolio,
    }

    internal enum PdfDictionarySubtype
    {
        FormField,
        Annotation,
        BorderStyle,
    }

    internal enum PdfAllowedStreams
    {
        XRef,
    }

    internal enum PdfConformance
    {
    }

    internal enum PdfDictionaryEntryInfoOptions
    {
        None,
        StandardSecurityHandler,
    }
}
