/*
 * Wraps the optional content properties dictionary that a provider supplies and exposes its
 * groups, default configuration and alternate configurations as typed objects. Groups and
 * Configurations are created on first access and bound to the OCGs and Configs arrays through
 * array providers. Their private collections convert between stored dictionaries and the wrapper
 * objects attached to them. Initialize writes the two required entries for a new object: an empty
 * OCGs array and an empty D dictionary. Clearing the groups, or clearing the configurations while
 * no groups remain, sets the provider's dictionary to null, so the whole properties dictionary is
 * dropped rather than left empty.
 */
using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Content;

// Based on PDF 32000-1:2008, 8.11.4 - Optional content.
internal sealed class PdfOptionalContentProperties : PdfObject
{
    /// <summary>
    /// Entry descriptors that name each key and its expected value type; OCGs and D are marked
    /// required while Configs is optional.
    /// </summary>
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal static readonly PdfDictionaryEntryInfo OCGsEntryInfo =
        new("OCGs", PdfValueTypes.Array, 236, PdfVersion.PDF_1_0, PdfValueOptions.Required);

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal static readonly PdfDictionaryEntryInfo DEntryInfo =
        new("D", PdfValueTypes.Dictionary, 237, PdfVersion.PDF_1_0, PdfValueOptions.Required);

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    internal static readonly PdfDictionaryEntryInfo ConfigsEntryInfo =
        new("Configs", PdfValueTypes.Array, 237, PdfVersion.PDF_1_0, PdfValueOptions.Optional);

    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private readonly IPdfDictionaryProvider dictionaryProvider;
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private PdfOptionalContentGroupCollection? groups;
    [DebuggerBrowsable(DebuggerBrowsableState.Never)]
    private PdfOptionalContentConfigurationCollection? configurations;

    internal override IPdfDictionaryProvider DictionaryProvider => dictionaryProvider;

    internal override PdfDictionary Dictionary => dictionaryProvider.Dictionary!;

    internal override PdfBasicCollection Source => dictionaryProvider.Dictionary!;

    /// <summary>
    /// Binds this wrapper to the dictionary the provider holds at construction, before any property
    /// is read.
    /// </summary>
    internal PdfOptionalContentProperties( IPdfDictionaryProvider dictionaryProvider )
    {
        this.dictionaryProvider = dictionaryProvider;
        this.AttachProviderDictionary( this.dictionaryProvider.Dictionary );
    }

    /// <summary>
    /// Fills only the required entries, replacing any existing values; Configs is left untouched.
    /// </summary>
    internal override void Initialize()
    {
        this.Dictionary[OCGsEntryInfo] = PdfArray.Create();
        this.Dictionary[DEntryInfo] = PdfDictionary.Create();
    }

    /// <summary>
    /// Built once and cached, so repeated reads return the same collection over the OCGs array.
    /// </summary>
    public PdfCollection<PdfOptionalContentGroup> Groups
    {
        get
        {
            if( this.groups is null )
                this.groups = new PdfOptionalContentGroupCollection( this, PdfArrayProvider.Create( this, OCGsEntryInfo ) );
            return this.groups;
        }
    }

    /// <summary>
    /// Reads D from the provider dictionary and returns null when either the dictionary or the
    /// entry is missing; otherwise it returns the configuration object attached to that dictionary.
    /// </summary>
    public PdfOptionalContentConfiguration? DefaultConfiguration
    {
        get
        {
            var dictionary = (PdfDictionary?)this.GetProviderDictionary()?[DEntryInfo];
            return dictionary?.GetOrCreateAttachedObject<PdfOptionalContentConfiguration>();
        }
        // Null is rejected with ArgumentNullException before the entry is touched; the
        // configuration's own dictionary becomes the D value.
        [param: DisallowNull]
        set
        {
            this.SetProviderDictionaryEntry( DEntryInfo, (value ?? throw new ArgumentNullException( nameof( value ) )).Dictionary.AsSettable( false ) );
        }
    }

    /// <summary>
    /// Cached like Groups, but bound to the optional Configs array.
    /// </summary>
    public PdfCollection<PdfOptionalContentConfiguration> Configurations
    {
        get
        {
            if( this.configurations is null )
                this.configurations = new PdfOptionalContentConfigurationCollection( this, PdfArrayProvider.Create( this, ConfigsEntryInfo ) );
            return this.configurations;
        }
    }

    /// <summary>
    /// Reading Groups and Configurations here creates and caches their collections if they were not
    /// yet built.
    /// </summary>
    public override string ToString()
    {
        return $"Groups: {this.Groups.Count}, DefaultConfiguration: {this.DefaultConfiguration}, Configurations: {this.Configurations.Count}";
    }

    /// <summary>
    /// Group entries must be dictionaries and are marked Indirect, unlike the configuration entries
    /// below; VerifyItem rejects a null group on insert or replace.
    /// </summary>
    private sealed class PdfOptionalContentGroupCollection : PdfOptionalCollection<PdfOptionalContentGroup>
    {
        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        internal static readonly PdfArrayItemInfo ItemInfo = new(PdfValueTypes.Dictionary,
            236, PdfValueOptions.Required | PdfValueOptions.Indirect );

        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private readonly PdfOptionalContentProperties ocProperties;
        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private readonly IPdfArrayProvider arrayProvider;

        internal PdfOptionalContentGroupCollection( PdfOptionalContentProperties ocProperties, IPdfArrayProvider arrayProvider )
            : base( arrayProvider, ItemInfo )
        {
            this.ocProperties = ocProperties;
            this.arrayProvider = arrayProvider;
        }

        /// <summary>
        /// Each array element is cast to PdfDictionary, so a non-dictionary element throws
        /// InvalidCastException; ConvertBackItem stores the group's own dictionary back into the
        /// array.
        /// </summary>
        private protected override PdfOptionalContentGroup? ConvertItem( PdfBasicObject? value )
        {
            return ((PdfDictionary)value!).GetOrCreateAttachedObject<PdfOptionalContentGroup>();
        }

        private protected override PdfBasicObject ConvertBackItem( PdfOptionalContentGroup item )
        {
            return item.Dictionary;
        }

        private protected override void VerifyItem( int index, PdfOptionalContentGroup? item, bool replace )
        {
            if( item is null )
                throw new ArgumentNullException( nameof( item ) );
        }

        /// <summary>
        /// Emptying the group list drops the whole properties dictionary, D and Configs included,
        /// not just the OCGs array.
        /// </summary>
        private protected override void OnItemsCleared()
        {
            this.ocProperties.DictionaryProvider.Dictionary = null;
        }
    }

    private sealed class PdfOptionalContentConfigurationCollection : PdfOptionalCollection<PdfOptionalContentConfiguration>
    {
        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        internal static readonly PdfArrayItemInfo ItemInfo = new(PdfValueTypes.Dictionary,
            236, PdfValueOptions.Required );

        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private readonly PdfOptionalContentProperties ocProperties;
        [DebuggerBrowsable( DebuggerBrowsableState.Never )]
        private readonly IPdfArrayProvider arrayProvider;

        internal PdfOptionalContentConfigurationCollection( PdfOptionalContentProperties ocProperties, IPdfArrayProvider arrayProvider )
            : base( arrayProvider, ItemInfo )
        {
            this.ocProperties = ocProperties;
            this.arrayProvider = arrayProvider;
        }

        /// <summary>
        /// Same conversion as for groups: element cast to PdfDictionary on read, the
        /// configuration's dictionary stored on write.
        /// </summary>
        private protected override PdfOptionalContentConfiguration? ConvertItem( PdfBasicObject? value )
        {
            return ((PdfDictionary)value!).GetOrCreateAttachedObject<PdfOptionalContentConfiguration>();
        }

        private protected override PdfBasicObject ConvertBackItem( PdfOptionalContentConfiguration item )
        {
            return item.Dictionary;
        }

        private protected override void VerifyItem( int index, PdfOptionalContentConfiguration? item, bool replace )
        {
            if( item is null )
                throw new ArgumentNullException( nameof( item ) );
        }

        /// <summary>
        /// The properties dictionary is dropped only when no groups remain; while any group exists,
        /// the dictionary with its OCGs and D entries stays in place.
        /// </summary>
        private protected override void OnItemsCleared()
        {
            if( this.ocProperties.Groups.Count == 0 )
            {
                this.ocProperties.DictionaryProvider.Dictionary = null;
            }
        }
    }
}
