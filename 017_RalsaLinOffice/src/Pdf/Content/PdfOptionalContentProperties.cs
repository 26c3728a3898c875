/*
 * Wraps a PDF dictionary, reached through a dictionary provider, that holds optional content
 * groups, a default configuration and further configurations. Initialize seeds the required OCGs
 * array and D dictionary. Groups and Configurations are built on first access and cached. Each one
 * is a collection over an array entry of the same dictionary: it turns stored dictionaries into
 * attached wrapper objects when read, and back into their dictionaries when written. Clearing all
 * groups sets the provider's dictionary to null. Clearing configurations does so only when no
 * groups remain.
 */
using System.Diagnostics.CodeAnalysis;
using System.Diagnostics;
using System;
using RalsaLin.Office.Pdf.Objects;

namespace RalsaLin.Office.Pdf.Content;

internal sealed class PdfOptionalContentProperties : PdfObject {
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly IPdfDictionaryProvider dictionaryProvider;
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private PdfOptionalContentGroupCollection? groups;
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private PdfOptionalContentConfigurationCollection? configurations;

    internal override IPdfDictionaryProvider DictionaryProvider => dictionaryProvider;
    internal override PdfDictionary Dictionary => dictionaryProvider.Dictionary;
    internal override PdfBasicCollection Source => dictionaryProvider.Dictionary;

    internal PdfOptionalContentProperties(IPdfDictionaryProvider dictionaryProvider) {
        this.dictionaryProvider = dictionaryProvider;
        this.AttachProviderDictionary(this.dictionaryProvider.Dictionary);
    }

    /// <summary>
    /// Assigns a new empty array to OCGs and a new dictionary to D, replacing any existing group
    /// list or default configuration.
    /// </summary>
    internal override void Initialize() {
        this.Dictionary[OCGsEntryInfo] = PdfArray.Create();
        this.Dictionary[DEntryInfo] = PdfDictionary.Create();
    }

    /// <summary>
    /// The array provider is bound to this object and the OCGs key, so the collection reads and
    /// writes that entry.
    /// </summary>
    public PdfCollection<PdfOptionalContentGroup> Groups
        => this.groups ??= new PdfOptionalContentGroupCollection(this, PdfArrayProvider.Create(this, OCGsEntryInfo));

    public PdfOptionalContentConfiguration? DefaultConfiguration {
        // Yields null when there is no provider dictionary or no D entry. Otherwise it returns the
        // configuration attached to the D dictionary, created on first request.
        get => ((PdfDictionary?)this.GetProviderDictionary()?[DEntryInfo])?.GetOrCreateAttachedObject<PdfOptionalContentConfiguration>();
        // A null value throws ArgumentNullException. Otherwise the configuration's dictionary,
        // passed through AsSettable with readOnly false, is stored under D.
        [param: DisallowNull]
        set => this.SetProviderDictionaryEntry(DEntryInfo, value is not null ? value.Dictionary.AsSettable(readOnly: false) : throw new ArgumentNullException(nameof(value)));
    }

    public PdfCollection<PdfOptionalContentConfiguration> Configurations
        => this.configurations ??= new PdfOptionalContentConfigurationCollection(this, PdfArrayProvider.Create(this, ConfigsEntryInfo));

    /// <summary>
    /// Reading Groups and Configurations here builds and caches their collections if they are not
    /// yet present.
    /// </summary>
    public override string ToString()
        => $"Groups: {this.Groups.Count}, DefaultConfiguration: {this.DefaultConfiguration}, Configurations: {this.Configurations.Count}";

    /// <summary>
    /// Key descriptors for this dictionary: OCGs and D are marked required, and Configs is
    /// optional.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal static readonly PdfDictionaryEntryInfo OCGsEntryInfo = new("OCGs", PdfValueTypes.Array, 236, PdfVersion.PDF_1_0, PdfValueOptions.Required);
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal static readonly PdfDictionaryEntryInfo DEntryInfo = new("D", PdfValueTypes.Dictionary, 237, PdfVersion.PDF_1_0, PdfValueOptions.Required);
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal static readonly PdfDictionaryEntryInfo ConfigsEntryInfo = new("Configs", PdfValueTypes.Array, 237, PdfVersion.PDF_1_0, optionality: PdfValueOptions.Optional);

    /// <summary>
    /// Its item info marks entries as required dictionaries with the Indirect option, which the
    /// configuration collection's item info lacks.
    /// </summary>
    private sealed class PdfOptionalContentGroupCollection : PdfOptionalCollection<PdfOptionalContentGroup> {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfArrayItemInfo ItemInfo = new(PdfValueTypes.Dictionary, 236, PdfValueOptions.Required | PdfValueOptions.Indirect);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfOptionalContentProperties ocProperties;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IPdfArrayProvider arrayProvider;

        internal PdfOptionalContentGroupCollection(PdfOptionalContentProperties ocProperties, IPdfArrayProvider arrayProvider)
            : base(arrayProvider, ItemInfo) {
            this.ocProperties = ocProperties;
            this.arrayProvider = arrayProvider;
        }

        /// <summary>
        /// Each stored dictionary maps to its attached group object through
        /// GetOrCreateAttachedObject. Writing stores that object's dictionary back.
        /// </summary>
        private protected override PdfOptionalContentGroup ConvertItem(PdfBasicObject value)
            => ((PdfDictionary)value).GetOrCreateAttachedObject<PdfOptionalContentGroup>();

        private protected override PdfBasicObject ConvertBackItem(PdfOptionalContentGroup item)
            => item.Dictionary;

        /// <summary>
        /// Only null is rejected; index and replace do not affect the check.
        /// </summary>
        private protected override void VerifyItem(int index, PdfOptionalContentGroup item, bool replace) {
            if (item == null) {
                throw new ArgumentNullException(nameof(item));
            }
        }

        /// <summary>
        /// Removing every group sets the provider's dictionary to null, even when configurations
        /// are still present.
        /// </summary>
        private protected override void OnItemsCleared()
           => this.ocProperties.DictionaryProvider.Dictionary = null;
    }

    private sealed class PdfOptionalContentConfigurationCollection : PdfOptionalCollection<PdfOptionalContentConfiguration> {
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfArrayItemInfo ItemInfo = new(PdfValueTypes.Dictionary, 236, PdfValueOptions.Required);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfOptionalContentProperties ocProperties;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IPdfArrayProvider arrayProvider;

        internal PdfOptionalContentConfigurationCollection(PdfOptionalContentProperties ocProperties, IPdfArrayProvider arrayProvider)
            : base(arrayProvider, ItemInfo) {
            this.ocProperties = ocProperties;
            this.arrayProvider = arrayProvider;
        }

        private protected override PdfOptionalContentConfiguration ConvertItem(PdfBasicObject value)
            => ((PdfDictionary)value).GetOrCreateAttachedObject<PdfOptionalContentConfiguration>();

        private protected override PdfBasicObject ConvertBackItem(PdfOptionalContentConfiguration item)
            => item.Dictionary;

        private protected override void VerifyItem(int index, PdfOptionalContentConfiguration item, bool replace) {
            if (item == null) {
                throw new ArgumentNullException(nameof(item));
            }
        }

        /// <summary>
        /// Reading Groups here builds the group collection if it has not been used yet. The
        /// dictionary stays in place while any group exists.
        /// </summary>
        private protected override void OnItemsCleared() {
            if (this.ocProperties.Groups.Count == 0) {
                this.ocProperties.DictionaryProvider.Dictionary = null;
            }
        }
    }
}
