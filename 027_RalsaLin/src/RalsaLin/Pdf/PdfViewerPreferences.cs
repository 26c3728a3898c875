/*
 * Exposes a PDF viewer-preferences dictionary as typed properties, reading and writing through a
 * dictionary obtained from an IPdfDictionaryProvider. Each getter fetches the provider's
 * dictionary, which may be null. It reads one entry described by a static PdfDictionaryEntryInfo,
 * and a missing or unmatched value falls back to a fixed default. Each setter writes through
 * SetProviderDictionaryEntry and passes null instead of a value whenever the value equals that
 * default. GetArea and GetClip pick the view or print boundary pair for a given output device.
 */
using System.Diagnostics;

using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf
{
    // A dictionary specifying the viewer preferences for this document.
    // The viewer preference values in this dictionary are intended to respected
    // both when the document is opened on its own and when it is opened as
    // part of a collection. The conflicting preference values placed directly
    // in the document catalog always take precedence over the
    // ones in the viewer preferences sub dictionary.
    internal sealed class PdfViewerPreferences : PdfObject
    {
        /// <summary>
        /// Reads the boolean entry; a null dictionary, a missing entry or a failed typed lookup all
        /// leave b null. The setter hands the value to PdfBoolean.CreateTrueOrNull.
        /// </summary>
        public bool HideToolbar
        {
            get
            {
                // GetProviderDictionary is nullable, so every later step uses null-conditional
                // access rather than assuming the dictionary exists.
                PdfDictionary? dictionary = this.GetProviderDictionary();
                bool? b = dictionary?.GetValue<PdfBoolean>(HideToolbarEntryInfo)?.Value;
                // A null b turns into false here, so an absent entry reads the same as an explicit
                // false.
                return b.GetValueOrDefault();
            }
            set => this.SetProviderDictionaryEntry(HideToolbarEntryInfo, PdfBoolean.CreateTrueOrNull(value));
        }

        /// <summary>
        /// Same read/write pattern as HideToolbar, keyed by HideMenubarEntryInfo.
        /// </summary>
        public bool HideMenubar
        {
            get
            {
                var dictionary = this.GetProviderDictionary();
                var b = dictionary?.GetValue<PdfBoolean>(HideMenubarEntryInfo)?.Value;
                return b.GetValueOrDefault();
            }
            set => this.SetProviderDictionaryEntry(HideMenubarEntryInfo, PdfBoolean.CreateTrueOrNull(value));
        }

        /// <summary>
        /// Same pattern as HideToolbar, keyed by HideWindowUIEntryInfo.
        /// </summary>
        public bool HideWindowUI
        {
            get
            {
                var dictionary = this.GetProviderDictionary();
                var b = dictionary?.GetValue<PdfBoolean>(HideWindowUIEntryInfo)?.Value;
                return b.GetValueOrDefault();
            }
            set => this.SetProviderDictionaryEntry(HideWindowUIEntryInfo, PdfBoolean.CreateTrueOrNull(value));
        }

        /// <summary>
        /// Same pattern as HideToolbar, keyed by FitWindowEntryInfo.
        /// </summary>
        public bool FitWindow
        {
            get
            {
                var dictionary = this.GetProviderDictionary();
                var b = dictionary?.GetValue<PdfBoolean>(FitWindowEntryInfo)?.Value;
                return b.GetValueOrDefault();
            }
            set => this.SetProviderDictionaryEntry(FitWindowEntryInfo, PdfBoolean.CreateTrueOrNull(value));
        }

        /// <summary>
        /// Same pattern as HideToolbar, keyed by CenterWindowEntryInfo.
        /// </summary>
        public bool CenterWindow
        {
            get
            {
                var dictionary = this.GetProviderDictionary();
                var b = dictionary?.GetValue<PdfBoolean>(CenterWindowEntryInfo)?.Value;
                return b.GetValueOrDefault();
            }
            set => this.SetProviderDictionaryEntry(CenterWindowEntryInfo, PdfBoolean.CreateTrueOrNull(value));
        }

        /// <summary>
        /// Same pattern as HideToolbar, keyed by DisplayDocTitleEntryInfo.
        /// </summary>
        public bool DisplayDocTitle
        {
            get
            {
                var dictionary = this.GetProviderDictionary();
                var b = dictionary?.GetValue<PdfBoolean>(DisplayDocTitleEntryInfo)?.Value;
                return b.GetValueOrDefault();
            }
            set => this.SetProviderDictionaryEntry(
                       DisplayDocTitleEntryInfo,
                       PdfBoolean.CreateTrueOrNull(value));
        }

        /// <summary>
        /// PdfEnum.GetEnum maps the stored name to a nullable PdfPageMode, and a null result
        /// becomes the enum's zero value. The setter stores null for PdfPageMode.None and the
        /// enum's PDF name for every other mode.
        /// </summary>
        public PdfPageMode NonFullScreenPageMode
        {
            get
            {
                var dictionary = this.GetProviderDictionary();
                var result = PdfEnum.GetEnum<PdfPageMode>((PdfName?)dictionary?[NonFullScreenPageModeEntryInfo]);
                return result.GetValueOrDefault();
            }
            set => this.SetProviderDictionaryEntry(
                       NonFullScreenPageModeEntryInfo,
                       value != PdfPageMode.None ? PdfEnum.GetName<PdfPageMode>(value) : null);
        }

        /// <summary>
        /// Only an entry equal to the interned R2L name reads as true. A missing entry, a value
        /// that is not a PdfName, or any other name reads false.
        /// </summary>
        public bool DirectionRightToLeft
        {
            get
            {
                var dictionary = this.GetProviderDictionary();
                var result = dictionary?[DirectionEntryInfo] as PdfName;
                return result != null && result.Equals(directionR2LName);
            }
            // True writes the R2L name and false passes null, so false is never written out as a
            // name.
            set => this.SetProviderDictionaryEntry(DirectionEntryInfo, value ? directionR2LName : null);
        }

        /// <summary>
        /// A missing or unmapped name reads as CropBox, and setting CropBox passes null. For
        /// example, assigning CropBox and then reading back goes through the !HasValue branch and
        /// again yields CropBox.
        /// </summary>
        public PdfPageBoundaryType ViewArea
        {
            get
            {
                var dictionary = this.GetProviderDictionary();
                var result = PdfEnum.GetEnum<PdfPageBoundaryType>((PdfName?)dictionary?[ViewAreaEntryInfo]);
                // The explicit HasValue check matters because CropBox, not the enum's zero value,
                // is the fallback.
                return !result.HasValue ? PdfPageBoundaryType.CropBox : result.GetValueOrDefault();
            }
            set => this.SetProviderDictionaryEntry(
                       ViewAreaEntryInfo,
                       value != PdfPageBoundaryType.CropBox ? PdfEnum.GetName<PdfPageBoundaryType>(value) : null);
        }

        /// <summary>
        /// Same CropBox-default mapping as ViewArea, keyed by ViewClipEntryInfo.
        /// </summary>
        public PdfPageBoundaryType ViewClip
        {
            get
            {
                var dictionary = this.GetProviderDictionary();
                var result = PdfEnum.GetEnum<PdfPageBoundaryType>((PdfName?)dictionary?[ViewClipEntryInfo]);
                return !result.HasValue ? PdfPageBoundaryType.CropBox : result.GetValueOrDefault();
            }
            set => this.SetProviderDictionaryEntry(
                       ViewClipEntryInfo,
                       value != PdfPageBoundaryType.CropBox ? PdfEnum.GetName<PdfPageBoundaryType>(value) : null);
        }

        /// <summary>
        /// Same CropBox-default mapping as ViewArea, keyed by PrintAreaEntryInfo.
        /// </summary>
        public PdfPageBoundaryType PrintArea
        {
            get
            {
                var dictionary = this.GetProviderDictionary();
                var result = PdfEnum.GetEnum<PdfPageBoundaryType>((PdfName?)dictionary?[PrintAreaEntryInfo]);
                return !result.HasValue ? PdfPageBoundaryType.CropBox : result.GetValueOrDefault();
            }
            set => this.SetProviderDictionaryEntry(
                       PrintAreaEntryInfo,
                       value != PdfPageBoundaryType.CropBox ? PdfEnum.GetName<PdfPageBoundaryType>(value) : null);
        }

        /// <summary>
        /// Same CropBox-default mapping as ViewArea, keyed by PrintClipEntryInfo.
        /// </summary>
        public PdfPageBoundaryType PrintClip
        {
            get
            {
                var dictionary = this.GetProviderDictionary();
                var result = PdfEnum.GetEnum<PdfPageBoundaryType>((PdfName?)dictionary?[PrintClipEntryInfo]);
                return !result.HasValue ? PdfPageBoundaryType.CropBox : result.GetValueOrDefault();
            }
            set => this.SetProviderDictionaryEntry(
                       PrintClipEntryInfo,
                       value != PdfPageBoundaryType.CropBox ? PdfEnum.GetName<PdfPageBoundaryType>(value) : null);
        }

        /// <summary>
        /// The getter is true unless the entry is exactly the name None. Setting false writes None,
        /// and setting true passes null. So false followed by true ends with a null entry, and the
        /// getter then returns true.
        /// </summary>
        public bool PrintScalingAppDefault
        {
            get
            {
                var dictionary = this.GetProviderDictionary();
                var itemName = dictionary?[PrintScalingEntryInfo] as PdfName;
                return itemName == null || !itemName.Equals(printScalingNoneName);
            }
            set => this.SetProviderDictionaryEntry(PrintScalingEntryInfo, !value ? printScalingNoneName : null);
        }

        // Removes this object from the owner.
        public void Clear() => this.RemoveProviderDictionary();

        /// <summary>
        /// Every device other than Printer uses ViewArea, and Printer uses PrintArea.
        /// </summary>
        internal PdfPageBoundaryType GetArea(PdfOutputDeviceType outputDevice) => outputDevice != PdfOutputDeviceType.Printer ? this.ViewArea : this.PrintArea;

        /// <summary>
        /// Follows the same device split as GetArea, choosing between ViewClip and PrintClip.
        /// </summary>
        internal PdfPageBoundaryType GetClip(PdfOutputDeviceType outputDevice) => outputDevice != PdfOutputDeviceType.Printer ? this.ViewClip : this.PrintClip;

        /// <summary>
        /// The provider field is assigned before AttachProviderDictionary runs, so the override
        /// properties below, which read the field, are already usable during the attach.
        /// </summary>
        internal PdfViewerPreferences(IPdfDictionaryProvider dictionaryProvider)
        {
            this.dictionaryProvider = dictionaryProvider;
            this.AttachProviderDictionary(this.dictionaryProvider.Dictionary);
        }

        // PdfObject overrides.
        internal override IPdfDictionaryProvider DictionaryProvider => this.dictionaryProvider;

        /// <summary>
        /// Source and Dictionary read the provider's Dictionary on each access rather than caching
        /// it.
        /// </summary>
        internal override PdfBasicCollection Source => this.dictionaryProvider.Dictionary;

        internal override PdfDictionary Dictionary => this.dictionaryProvider.Dictionary;

        // Fields

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo HideToolbarEntryInfo = new PdfDictionaryEntryInfo(
            nameof(HideToolbar),
            PdfValueTypes.Boolean,
            370,
            PdfVersion.PDF_1_0,
            PdfValueOptions.Optional);

        /// <summary>
        /// Each entry info pairs a dictionary key with its value type, a number, a PdfVersion and
        /// PdfValueOptions.Optional. The keys built with nameof match their property names, so
        /// renaming such a property also renames the stored key.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo HideMenubarEntryInfo = new PdfDictionaryEntryInfo(
            nameof(HideMenubar),
            PdfValueTypes.Boolean,
            370,
            PdfVersion.PDF_1_0,
            PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo HideWindowUIEntryInfo = new PdfDictionaryEntryInfo(
            nameof(HideWindowUI),
            PdfValueTypes.Boolean,
            371,
            PdfVersion.PDF_1_0,
            PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo FitWindowEntryInfo = new PdfDictionaryEntryInfo(
            nameof(FitWindow),
            PdfValueTypes.Boolean,
            371,
            PdfVersion.PDF_1_0,
            PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo CenterWindowEntryInfo = new PdfDictionaryEntryInfo(
            nameof(CenterWindow),
            PdfValueTypes.Boolean,
            371,
            PdfVersion.PDF_1_0,
            PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo DisplayDocTitleEntryInfo = new PdfDictionaryEntryInfo(
            nameof(DisplayDocTitle),
            PdfValueTypes.Boolean,
            371,
            PdfVersion.PDF_1_0,
            PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo NonFullScreenPageModeEntryInfo = new PdfDictionaryEntryInfo(
            nameof(NonFullScreenPageMode),
            PdfValueTypes.Name,
            371,
            PdfVersion.PDF_1_0,
            PdfValueOptions.Optional);

        /// <summary>
        /// Direction uses a literal key because no property has that name; the property that reads
        /// it is DirectionRightToLeft.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo DirectionEntryInfo = new PdfDictionaryEntryInfo(
            "Direction",
            PdfValueTypes.Name,
            371,
            PdfVersion.PDF_1_0,
            PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo ViewAreaEntryInfo = new PdfDictionaryEntryInfo(
            nameof(ViewArea),
            PdfValueTypes.Name,
            371,
            PdfVersion.PDF_1_0,
            PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo ViewClipEntryInfo = new PdfDictionaryEntryInfo(
            nameof(ViewClip),
            PdfValueTypes.Name,
            372,
            PdfVersion.PDF_1_0,
            PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo PrintAreaEntryInfo = new PdfDictionaryEntryInfo(
            nameof(PrintArea),
            PdfValueTypes.Name,
            372,
            PdfVersion.PDF_1_0,
            PdfValueOptions.Optional);

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo PrintClipEntryInfo = new PdfDictionaryEntryInfo(
            nameof(PrintClip),
            PdfValueTypes.Name,
            372,
            PdfVersion.PDF_1_0,
            PdfValueOptions.Optional);

        /// <summary>
        /// PrintScaling also uses a literal key, since its property is PrintScalingAppDefault.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo PrintScalingEntryInfo = new PdfDictionaryEntryInfo(
            "PrintScaling",
            PdfValueTypes.Name,
            372,
            PdfVersion.PDF_1_0,
            PdfValueOptions.Optional);

        /// <summary>
        /// Interned once and compared with Equals in DirectionRightToLeft; it is also the only
        /// value that property ever writes.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfName directionR2LName = PdfName.Intern("R2L");

        /// <summary>
        /// The only name PrintScalingAppDefault writes, and the only one that makes it read false.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfName printScalingNoneName = PdfName.Intern("None");

        /// <summary>
        /// Set once in the constructor; all dictionary access in this class goes through it.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly IPdfDictionaryProvider dictionaryProvider;
    }
}
