/*
 * Wraps a group attributes dictionary and attaches the wrapper to it. FromDictionary reuses any
 * wrapper already attached, builds the transparency subclass when the S entry names Transparency,
 * and otherwise builds a plain wrapper.
 */
namespace RalsaLin.Office.Pdf.Content
{
    using RalsaLin.Office.Pdf.Objects;
    using System.Diagnostics;
    using System.Runtime.CompilerServices;

    internal class PdfGroupAttributes : PdfObject
    {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected readonly PdfDictionary dictionary;

        internal sealed override PdfBasicCollection Source => this.dictionary;

        internal sealed override PdfDictionary Dictionary => this.dictionary;

        private protected PdfGroupAttributes(PdfDictionary dictionary)
        {
            this.dictionary = dictionary;
            // Registering as the attached object lets FromDictionary hand back this same instance
            // for the dictionary later instead of building a second wrapper.
            this.dictionary.AttachedObject = this;
        }

        internal static PdfGroupAttributes FromDictionary(PdfDictionary dictionary)
        {
            if (dictionary == null)
            {
                return null;
            }
            if (dictionary.AttachedObject != null)
            {
                return (PdfGroupAttributes)dictionary.AttachedObject;
            }
            // GetEnum's nullable result is reduced with GetValueOrDefault before the comparison,
            // so a missing or unrecognised S name reaches the plain-wrapper path unless the enum's
            // default value is Transparency.
            if ((PdfEnum.GetEnum<PdfObjectType>((PdfName)dictionary[PdfDictionary.SEntryInfo]).GetValueOrDefault() == PdfObjectType.Transparency))
            {
                return dictionary.GetOrCreateAttachedObject<PdfTransparencyGroupAttributes>();
            }
            return new PdfGroupAttributes(dictionary);
        }
    }
}
