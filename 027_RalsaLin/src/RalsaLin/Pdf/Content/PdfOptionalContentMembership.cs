/*
 * Wraps an optional content membership dictionary as a PdfOptionalContent whose Type is OCMD.
 * Create builds a direct dictionary with PdfDictionary.Create, unlike the indirect one in
 * PdfOptionalContentGroup, then calls Initialize to write that Type. The factory registered in the
 * static constructor wraps existing dictionaries without calling Initialize, so their stored Type
 * is kept.
 */
namespace RalsaLin.Pdf.Content {
    using RalsaLin.Pdf.Objects;

    /// <summary>
    /// Represents a collection of graphics’ visibility that depend on the states of multiple optional content group.
    /// </summary>
    internal sealed class PdfOptionalContentMembership : PdfOptionalContent {
        #region Static members

        static PdfOptionalContentMembership() {
            PdfBasicCollection.RegisterAttachedObjectFactory(
                PdfObjectFactory.FromDictionary(
                    dictionary => new PdfOptionalContentMembership(dictionary)
                )
            );
        }

        internal static PdfOptionalContentMembership Create() {
            var result = new PdfOptionalContentMembership(PdfDictionary.Create());
            result.Initialize();
            return result;
        }

        #endregion

        private PdfOptionalContentMembership(PdfDictionary dictionary) : base(dictionary) {
        }

        internal override void Initialize() {
            Type = PdfObjectType.OCMD;
        }

        internal override PdfObjectType Type {
            get {
                return this.GetTypeValue(true, PdfObjectType.OCMD);
            }

            set {
                this.SetTypeValue(value, true, PdfObjectType.OCMD);
            }
        }
    }
}
