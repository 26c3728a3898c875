/*
 * Wraps an optional content group dictionary as a PdfOptionalContent whose Type is OCG and whose
 * Name entry is required. Create builds an indirect dictionary and then calls Initialize to write
 * the Type. Dictionaries wrapped by the registered factory are taken as they are. Name is checked
 * when written and assumed present when read.
 */
namespace RalsaLin.Pdf.Content {
    using RalsaLin.Pdf.Objects;
    using System.Diagnostics;

    /// <summary>
    /// Represents a collection of graphics that can be made visible or invisible dynamically by users.
    /// </summary>
    internal sealed class PdfOptionalContentGroup : PdfOptionalContent {
        #region Static members

        #region Static fields

        /// <summary>
        /// This is the only entry here marked Required; the Name setter matches that by refusing
        /// null.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo NameEntryInfo = new PdfDictionaryEntryInfo("Name", PdfValueTypes.String, 230, PdfVersion.PDF_1_0, PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo IntentEntryInfo = new PdfDictionaryEntryInfo("Intent", PdfValueTypes.Name | PdfValueTypes.Array, 230, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo UsageEntryInfo = new PdfDictionaryEntryInfo("Usage", PdfValueTypes.Dictionary, 230, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        #endregion

        static PdfOptionalContentGroup() {
            PdfBasicCollection.RegisterAttachedObjectFactory(
                PdfObjectFactory.FromDictionary(
                    dictionary => new PdfOptionalContentGroup(dictionary)
                )
            );
        }

        internal static PdfOptionalContentGroup Create() {
            // Initialize must follow construction so the new dictionary gets its OCG Type; the
            // factory path skips this step.
            var result = new PdfOptionalContentGroup(PdfDictionary.CreateIndirect());
            result.Initialize();
            return result;
        }

        #endregion

        internal override void Initialize() {
            Type = PdfObjectType.OCG;
        }

        private PdfOptionalContentGroup(PdfDictionary dictionary) : base(dictionary) {
        }

        internal override PdfObjectType Type {
            get {
                // Reads and writes go through the shared GetTypeValue and SetTypeValue helpers,
                // with OCG as this class's type.
                return this.GetTypeValue(true, PdfObjectType.OCG);
            }

            set {
                this.SetTypeValue(value, true, PdfObjectType.OCG);
            }
        }

        public string Name {
            get {
                // There is no null check: the getter relies on the required entry being present,
                // and ToString relies on this getter.
                return ((PdfString)dictionary[NameEntryInfo]).ToString();
            }

            set {
                // A null value throws ArgumentNullException before the entry changes, because the
                // throw expression runs before PdfString.Create.
                dictionary[NameEntryInfo] = PdfString.Create(value ?? throw new System.ArgumentNullException(nameof(value)));
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfBasicObject IntentEntry {
            get {
                return dictionary[IntentEntryInfo];
            }

            set {
                dictionary[IntentEntryInfo] = value;
            }
        }

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private PdfDictionary UsageEntry {
            get {
                return (PdfDictionary)dictionary[UsageEntryInfo];
            }

            set {
                dictionary[UsageEntryInfo] = value;
            }
        }

        public override string ToString() {
            return Name;
        }
    }
}
