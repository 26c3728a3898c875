/*
 * Presents a PDF appearance characteristics dictionary as typed properties, reading and writing
 * each entry through a fixed key descriptor. The static constructor builds those descriptors and
 * registers a factory, so a plain dictionary can be wrapped in this class. Setters remove an entry
 * when it is given its default value, so an untouched dictionary stays empty. The icon fit
 * sub-dictionary is changed through SetIconFit. SetIconFit makes a private copy first when the
 * stored one is indirect, and the entry is removed again once all its values are back at their
 * defaults.
 */
using System;
using System.Collections.Generic;
using System.Diagnostics;

using RalsaLin.Pdf.Content;
using RalsaLin.Pdf.Objects;

namespace RalsaLin.Pdf.Annotations
{
    /// <summary>
    /// Represents an appearance characteristics dictionary.
    /// </summary>
    internal sealed class PdfAppearanceCharacteristics : PdfObject
    {
        #region Static members

        /// <summary>
        /// Each descriptor gives one key of the dictionary and the value type expected for it; the
        /// properties read and write through these descriptors rather than through raw key names.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo REntryInfo;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo BCEntryInfo;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo BGEntryInfo;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo IFEntryInfo;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo TPEntryInfo;
        /// <summary>
        /// GetText and SetText index this array by the trigger cast to int, so the order CA, RC, AC
        /// must match the numeric values of PdfAppearanceTrigger.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo[] TextEntryInfos;
        /// <summary>
        /// Indexed by trigger in the same way as TextEntryInfos; these entries hold streams and are
        /// marked Indirect.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private static readonly PdfDictionaryEntryInfo[] IconEntryInfos;

        #endregion
        #region Methods

        /// <summary>
        /// Creates a new appearance characteristics dictionary.
        /// </summary>
        /// <returns>A newly created appearance characteristics dictionary.</returns>
        internal static PdfAppearanceCharacteristics Create()
        {
            // The new dictionary is empty, so every property reads its fallback value and
            // IsDefault is true.
            return new PdfAppearanceCharacteristics(PdfDictionary.Create());
        }

        #endregion
        #region Constructors

        /// <summary>
        /// Initializes the persistent class members.
        /// </summary>
        static PdfAppearanceCharacteristics()
        {
            REntryInfo = new PdfDictionaryEntryInfo("R", PdfValueTypes.Number, 417, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);
            BCEntryInfo = new PdfDictionaryEntryInfo("BC", PdfValueTypes.Array, 417, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);
            BGEntryInfo = new PdfDictionaryEntryInfo("BG", PdfValueTypes.Array, 417, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);
            IFEntryInfo = new PdfDictionaryEntryInfo("IF", PdfValueTypes.Dictionary, 418, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);
            TPEntryInfo = new PdfDictionaryEntryInfo("TP", PdfValueTypes.Number, 418, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null);
            TextEntryInfos = new[]
            {
                new PdfDictionaryEntryInfo("CA", PdfValueTypes.String, 417, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null),
                new PdfDictionaryEntryInfo("RC", PdfValueTypes.String, 417, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null),
                new PdfDictionaryEntryInfo("AC", PdfValueTypes.String, 417, PdfVersion.PDF_1_0, PdfValueOptions.Optional, null)
            };
            IconEntryInfos = new[]
            {
                new PdfDictionaryEntryInfo("I", PdfValueTypes.Stream, 418, PdfVersion.PDF_1_0, PdfValueOptions.Indirect, null),
                new PdfDictionaryEntryInfo("RI", PdfValueTypes.Stream, 418, PdfVersion.PDF_1_0, PdfValueOptions.Indirect, null),
                new PdfDictionaryEntryInfo("IX", PdfValueTypes.Stream, 418, PdfVersion.PDF_1_0, PdfValueOptions.Indirect, null)
            };
            // Registers a factory that builds this wrapper around a given dictionary; as part of
            // the static constructor it runs once, before the type is first used.
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(
                dictionary => new PdfAppearanceCharacteristics(dictionary)));
        }
        /// <summary>
        /// Initializes a new instance off the class.
        /// </summary>
        /// <param name="dictionary">The appearance characteristics dictionary.</param>
        private PdfAppearanceCharacteristics(PdfDictionary dictionary)
        {
            this.dictionary = dictionary;
            // Records this wrapper on the dictionary so that the dictionary and its wrapper stay
            // paired.
            this.dictionary.AttachedObject = this;
        }

        #endregion
        #region Object

        internal override PdfBasicCollection Source => dictionary;

        #endregion

        /// <summary>
        /// The appearance characteristics dictionary.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        private readonly PdfDictionary dictionary;

        internal override PdfDictionary Dictionary => dictionary;

        public int Rotate
        {
            get => dictionary.GetValue<PdfInteger>(REntryInfo)?.Value ?? 0;
            // Zero is never stored: Rotate = 90 writes the integer 90, while Rotate = 0 removes R,
            // which the getter then reads back as 0.
            set => dictionary[REntryInfo] = value != 0 ? PdfInteger.Create(value) : null;
        }

        public PdfColor? BorderColor
        {
            get => PdfColor.FromArray(dictionary.GetValue<PdfArray>(BCEntryInfo));
            // Assigning null removes the BC entry; any other color is stored as the array that
            // ToArray produces.
            set => dictionary[BCEntryInfo] = value?.ToArray();
        }

        public PdfColor? BackgroundColor
        {
            get => PdfColor.FromArray(dictionary.GetValue<PdfArray>(BGEntryInfo));
            set => dictionary[BGEntryInfo] = value?.ToArray();
        }

        private PdfIconFit IconFit
        {
            // The IF sub-dictionary is wrapped on read; the setter stores the wrapper's dictionary
            // through AsSettable(false), and assigning null removes IF.
            get => dictionary.GetValue<PdfDictionary>(IFEntryInfo)?.GetOrCreateAttachedObject<PdfIconFit>();
            set => dictionary[IFEntryInfo] = value?.Dictionary.AsSettable(false);
        }

        private PdfIconFit SetIconFit()
        {
            // Returns an icon fit that can be edited in place. If there is none, a new one is
            // created and stored. If the stored one is an indirect object, it is cloned and the
            // copy replaces it, so edits do not reach the shared object.
            var iconFit = IconFit;
            if (iconFit != null)
            {
                if (iconFit.Dictionary.Indirect != null)
                {
                    IconFit = iconFit = iconFit.Dictionary.Clone(true).GetOrCreateAttachedObject<PdfIconFit>();
                }
            }
            else
            {
                IconFit = iconFit = PdfIconFit.Create();
            }
            return iconFit;
        }

        public PdfScaleCondition IconScaleCondition
        {
            // The fallbacks used when IF is missing (Always, proportional, centered, not fit to
            // bounds) are the values this setter treats as defaults, so removing IF does not
            // change what these properties report.
            get => IconFit?.ScaleCondition ?? PdfScaleCondition.Always;
            set
            {
                var iconFit = SetIconFit();
                iconFit.ScaleCondition = value;
                // After the edit, IF is dropped if the value is the default and the whole icon fit
                // is default. For example, setting Always on an otherwise untouched fit removes
                // IF, and the getter still returns Always.
                if (value == PdfScaleCondition.Always && iconFit.IsDefault) IconFit = null;
            }
        }

        public bool IconScaleProportional
        {
            get => IconFit?.IsScaleProportional ?? true;
            set
            {
                var iconFit = SetIconFit();
                iconFit.IsScaleProportional = value;
                // Same pattern: true is the proportional default, so IF is removed when nothing
                // else in it differs.
                if (value && iconFit.IsDefault) IconFit = null;
            }
        }

        public PdfPoint IconAlignment
        {
            get => IconFit?.Alignment ?? PdfIconFit.CenterAlignment;
            set
            {
                var iconFit = SetIconFit();
                iconFit.Alignment = value;
                // Centered alignment is the default, so IF is removed when the icon fit holds
                // nothing else.
                if (value == PdfIconFit.CenterAlignment && iconFit.IsDefault) IconFit = null;
            }
        }

        public bool IconFitToBounds
        {
            get => IconFit?.IsFitToBounds ?? false;
            set
            {
                var iconFit = SetIconFit();
                iconFit.IsFitToBounds = value;
                // False is the fit-to-bounds default, so IF is removed when nothing else in it
                // differs.
                if (value == false && iconFit.IsDefault) IconFit = null;
            }
        }

        public PdfTextPlacement TextPlacement
        {
            // A missing TP reads as TextOnly, and the setter removes TP when the enum value is 0,
            // so the two agree only while TextOnly is 0.
            get => dictionary.GetValue<PdfInteger>(TPEntryInfo) is { } value ? (PdfTextPlacement)value.Value : PdfTextPlacement.TextOnly;
            set => dictionary[TPEntryInfo] = value != 0 ? PdfInteger.Create((int)value) : null;
        }

        public bool IsDefault
        {
            get
            {
                // Checks the values through the properties, so an explicitly stored zero rotation
                // or zero TP also counts as default, as does an icon fit whose values are all
                // default.
                return Rotate == 0 &&
                    BorderColor is null &&
                    BackgroundColor is null &&
                    GetText(PdfAppearanceTrigger.Normal) is null &&
                    GetText(PdfAppearanceTrigger.Rollover) is null &&
                    GetText(PdfAppearanceTrigger.Down) is null &&
                    GetIcon(PdfAppearanceTrigger.Normal) is null &&
                    GetIcon(PdfAppearanceTrigger.Rollover) is null &&
                    GetIcon(PdfAppearanceTrigger.Down) is null &&
                    (IconFit?.IsDefault ?? true) &&
                    TextPlacement == PdfTextPlacement.TextOnly;
            }
        }

        public PdfString GetText(PdfAppearanceTrigger trigger)
        {
            // The trigger selects CA, RC or AC; a value outside the array's range throws
            // IndexOutOfRangeException.
            return dictionary.GetValue<PdfString>(TextEntryInfos[(int)trigger]);
        }

        public void SetText(PdfAppearanceTrigger trigger, PdfString value)
        {
            dictionary[TextEntryInfos[(int)trigger]] = value;
        }

        public PdfForm GetIcon(PdfAppearanceTrigger trigger)
        {
            // Reads the icon stream for the trigger and wraps its dictionary as a PdfForm; returns
            // null when the entry is absent.
            return dictionary.GetValue<PdfStream>(IconEntryInfos[(int)trigger])?.Dictionary.GetOrCreateAttachedObject<PdfForm>();
        }

        public void SetIcon(PdfAppearanceTrigger trigger, PdfForm value)
        {
            // Stores the form's underlying stream; passing null removes the entry.
            dictionary[IconEntryInfos[(int)trigger]] = value?.Dictionary.Stream;
        }
    }
}
