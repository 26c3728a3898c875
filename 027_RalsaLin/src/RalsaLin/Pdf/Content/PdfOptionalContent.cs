/*
 * Shared base for optional content objects. It wraps a PDF dictionary, registers itself on that
 * dictionary as the attached object, and returns the same dictionary from both Dictionary and
 * Source. It builds one PdfContentMarkProperties view of itself on the first request and returns
 * that cached view after that.
 */
namespace RalsaLin.Pdf.Content {
    using RalsaLin.Pdf.Content.Marked;
    using RalsaLin.Pdf.Objects;
    using System.Diagnostics;

    internal abstract class PdfOptionalContent : PdfObject {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private protected readonly PdfDictionary dictionary;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfContentMarkProperties properties;

        internal sealed override PdfDictionary Dictionary {
            get {
                return dictionary;
            }
        }

        internal sealed override PdfBasicCollection Source {
            get {
                return dictionary;
            }
        }

        private protected PdfOptionalContent(PdfDictionary dictionary) {
            this.dictionary = dictionary;

            this.dictionary.AttachedObject = this;
        }

        internal PdfContentMarkProperties AsContentMarkProperties() {
            return properties ?? (properties = new PdfContentMarkProperties(this));
        }
    }
}
