/*
 * Wraps a group attributes dictionary in one shared object. FromDictionary returns the wrapper
 * already attached to the dictionary, or builds a transparency-group subclass when the S entry
 * names Transparency, or else a plain wrapper.
 */
namespace RalsaLin.Pdf.Content;

internal class PdfGroupAttributes : PdfObject
{
    [System.Diagnostics.DebuggerBrowsable(System.Diagnostics.DebuggerBrowsableState.Never)]
    private protected readonly RalsaLin.Pdf.Objects.PdfDictionary dictionary;

    internal sealed override RalsaLin.Pdf.Objects.PdfBasicCollection Source => this.dictionary;
    internal sealed override RalsaLin.Pdf.Objects.PdfDictionary Dictionary => this.dictionary;

    private protected PdfGroupAttributes(RalsaLin.Pdf.Objects.PdfDictionary dictionary)
    {
        this.dictionary = dictionary;
        // Attaching here is what lets FromDictionary return this same instance for the dictionary
        // on later lookups.
        this.dictionary.AttachedObject = this;
    }
    internal static PdfGroupAttributes? FromDictionary(RalsaLin.Pdf.Objects.PdfDictionary dictionary)
    {
        if (dictionary is null)
        { return null; }
        if (dictionary.AttachedObject is not null)
        { return (PdfGroupAttributes)dictionary.AttachedObject; }
        if (PdfEnum.GetEnum<PdfObjectType>((RalsaLin.Pdf.Objects.PdfName)dictionary[RalsaLin.Pdf.Objects.PdfDictionary.SEntryInfo]).GetValueOrDefault() == PdfObjectType.Transparency)
        { return dictionary.GetOrCreateAttachedObject<PdfTransparencyGroupAttributes>(); }
        return new(dictionary);
    }
}
