/*
 * Wraps an optional content configuration dictionary and maps each of its entries to a typed
 * property. One PdfDictionaryEntryInfo per key gives the allowed value types, version and optional
 * flag. The static constructor registers a factory that wraps a given dictionary in this class,
 * while Create starts from an empty dictionary. Every property reads and writes the wrapped
 * dictionary directly through its entry info, so the object keeps no state of its own beyond that
 * dictionary.
 */
namespace RalsaLin.Pdf.Content {
    using RalsaLin.Pdf.Objects;
    using System.Diagnostics;

    /// <summary>
    /// Specifies additional optional content state information.
    /// </summary>
    internal sealed class PdfOptionalContentConfiguration : PdfObject {
        #region Static members

        #region Static fields

        /// <summary>
        /// Name and Creator are string entries. Every entry here is marked Optional, so none has to
        /// be set after Create.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo NameEntryInfo = new PdfDictionaryEntryInfo("Name", PdfValueTypes.String, 237, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo CreatorEntryInfo = new PdfDictionaryEntryInfo("Creator", PdfValueTypes.String, 237, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo BaseStateEntryInfo = new PdfDictionaryEntryInfo("BaseState", PdfValueTypes.Name, 237, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo ONEntryInfo = new PdfDictionaryEntryInfo("ON", PdfValueTypes.Array, 237, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo OFFEntryInfo = new PdfDictionaryEntryInfo("OFF", PdfValueTypes.Array, 237, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        /// <summary>
        /// Intent allows either a name or an array, which is why its property is typed
        /// PdfBasicObject rather than one concrete type.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo IntentEntryInfo = new PdfDictionaryEntryInfo("Intent", PdfValueTypes.Name | PdfValueTypes.Array, 237, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo ASEntryInfo = new PdfDictionaryEntryInfo("AS", PdfValueTypes.Array, 238, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo OrderEntryInfo = new PdfDictionaryEntryInfo("Order", PdfValueTypes.Array, 238, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo ListModeEntryInfo = new PdfDictionaryEntryInfo("ListMode", PdfValueTypes.Name, 238, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo RBGroupsEntryInfo = new PdfDictionaryEntryInfo("RBGroups", PdfValueTypes.Array, 238, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

        /// <summary>
        /// Locked is the only entry here tagged PdfVersion.PDF_1_6; all the others use PDF_1_0.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo LockedEntryInfo = new PdfDictionaryEntryInfo("Locked", PdfValueTypes.Array, 239, PdfVersion.PDF_1_6, PdfValueOptions.Optional);

        #endregion

        /// <summary>
        /// By C# static constructor rules this runs once, when the type is first used. Until then
        /// no factory for this class is registered.
        /// </summary>
        static PdfOptionalContentConfiguration() {
            PdfBasicCollection.RegisterAttachedObjectFactory(
                PdfObjectFactory.FromDictionary(
                    dictionary => new PdfOptionalContentConfiguration(dictionary)
                )
            );
        }

        /// <summary>
        /// Uses PdfDictionary.Create, not the CreateIndirect used by PdfOptionalContentGroup, and
        /// calls no Initialize step afterwards.
        /// </summary>
        internal static PdfOptionalContentConfiguration Create() {
            return new PdfOptionalContentConfiguration(PdfDictionary.Create());
        }

        #endregion

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfDictionary dictionary;

        internal override PdfDictionary Dictionary {
            get {
                return dictionary;
            }
        }

        internal override PdfBasicCollection Source {
            get {
                return dictionary;
            }
        }

        /// <summary>
        /// Setting AttachedObject lets the dictionary point back to this wrapper. The constructor
        /// is private, so instances come only from Create or from the factory lambda registered
        /// above.
        /// </summary>
        private PdfOptionalContentConfiguration(PdfDictionary dictionary) {
            this.dictionary = dictionary;

            this.dictionary.AttachedObject = this;
        }

        public string Name {
            get {
                // Returns null when the entry is absent, through the null-conditional call. A
                // stored value of another type fails the PdfString cast.
                return ((PdfString)dictionary[NameEntryInfo])?.ToString();
            }

            set {
                // A null value is passed to CreateOrNull instead of being rejected, unlike the
                // required Name of PdfOptionalContentGroup.
                dictionary[NameEntryInfo] = PdfString.CreateOrNull(value);
            }
        }

        public string Creator {
            get {
                return ((PdfString)dictionary[CreatorEntryInfo])?.ToString();
            }

            set {
                dictionary[CreatorEntryInfo] = PdfString.CreateOrNull(value);
            }
        }

        private PdfName BaseState {
            get {
                // The typed accessors below cast the raw entry, so a missing entry yields null and
                // a value of the wrong type throws InvalidCastException.
                return (PdfName)dictionary[BaseStateEntryInfo];
            }

            set {
                dictionary[BaseStateEntryInfo] = value;
            }
        }

        private PdfArray ON {
            get {
                return (PdfArray)dictionary[ONEntryInfo];
            }

            set {
                dictionary[ONEntryInfo] = value;
            }
        }

        private PdfArray OFF {
            get {
                return (PdfArray)dictionary[OFFEntryInfo];
            }

            set {
                dictionary[OFFEntryInfo] = value;
            }
        }

        private PdfBasicObject Intent {
            get {
                return dictionary[IntentEntryInfo];
            }

            set {
                dictionary[IntentEntryInfo] = value;
            }
        }

        private PdfArray AS {
            get {
                return (PdfArray)dictionary[ASEntryInfo];
            }

            set {
                dictionary[ASEntryInfo] = value;
            }
        }

        private PdfArray Order {
            get {
                return (PdfArray)dictionary[OrderEntryInfo];
            }

            set {
                dictionary[OrderEntryInfo] = value;
            }
        }

        private PdfName ListMode {
            get {
                return (PdfName)dictionary[ListModeEntryInfo];
            }

            set {
                dictionary[ListModeEntryInfo] = value;
            }
        }

        private PdfArray RBGroups {
            get {
                return (PdfArray)dictionary[RBGroupsEntryInfo];
            }

            set {
                dictionary[RBGroupsEntryInfo] = value;
            }
        }

        private PdfArray Locked {
            get {
                return (PdfArray)dictionary[LockedEntryInfo];
            }

            set {
                dictionary[LockedEntryInfo] = value;
            }
        }

        public override string ToString() {
            // Falls back to the base text when no Name is set, since Name is optional in this
            // dictionary.
            return Name ?? base.ToString();
        }
    }
}
