using System;
using System.Collections.Generic;
using System.Diagnostics;
using System.Linq;
using RalsaLin.Pdf.Objects;
using RalsaLin.Pdf.Content.Colors;
using RalsaLin.Pdf.Content.Functions;
using RalsaLin.Common;
using RalsaLin.Pdf.Content.Text;

namespace RalsaLin.Pdf.Content
{
    /// <summary>
    /// Represents a ExtGState class (§8.4) used by the <see cref="PdfContext.GraphicsState"/> operators.
    /// </summary>
    /// <seealso cref="PdfContext.GraphicsState"/>
    internal sealed class PdfGraphicsState : PdfContentResource
    {
        #region entries
        #region general
        /// <summary>
        /// Represents a LW Entry as defined in Table 127 of PDF 32000-1:2008 .
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo LWEntryInfo = new PdfDictionaryEntryInfo("LW", PdfValueTypes.Number, 136, PdfVersion.PDF_1_3, PdfValueOptions.Optional);
        /// <summary>
        /// Represents a LC Entry as defined in Table 127 of PDF 32000-1:2008 .
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo LCEntryInfo = new PdfDictionaryEntryInfo("LC", PdfValueTypes.Number, 136, PdfVersion.PDF_1_3, PdfValueOptions.Optional);
        /// <summary>
        /// Represents a LJ Entry as defined in Table 127 of PDF 32000-1:2008 .
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo LJEntryInfo = new PdfDictionaryEntryInfo("LJ", PdfValueTypes.Number, 136, PdfVersion.PDF_1_3, PdfValueOptions.Optional);
        /// <summary>
        /// Represents a ML Entry as defined in Table 127 of PDF 32000-1:2008 .
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo MLEntryInfo = new PdfDictionaryEntryInfo("ML", PdfValueTypes.Number, 136, PdfVersion.PDF_1_3, PdfValueOptions.Optional);
        /// <summary>
        /// Represents a D Entry as defined in Table 127 of PDF 32000-1:2008 .
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo DEntryInfo = new PdfDictionaryEntryInfo("D", PdfValueTypes.Array, 136, PdfVersion.PDF_1_3, PdfValueOptions.Optional);
        /// <summary>
        /// Represents a RI Entry as defined in Table 127 of PDF 32000-1:2008 .
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo RIEntryInfo = new PdfDictionaryEntryInfo("RI", PdfValueTypes.Name, 136, PdfVersion.PDF_1_3, PdfValueOptions.Optional);
        /// <summary>
        /// Represents a OP Entry as defined in Table 127 of PDF 32000-1:2008 .
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo OPEntryInfo = new PdfDictionaryEntryInfo("OP", PdfValueTypes.Boolean, 137, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
        /// <summary>
        /// Represents a op Entry as defined in Table 127 of PDF 32000-1:2008 .
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo opEntryInfo = new PdfDictionaryEntryInfo("op", PdfValueTypes.Boolean, 137, PdfVersion.PDF_1_3, PdfValueOptions.Optional);
        /// <summary>
        /// Represents a OPM Entry as defined in Table 127 of PDF 32000-1:2008 .
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo OPMEntryInfo = new PdfDictionaryEntryInfo("OPM", PdfValueTypes.Number, 137, PdfVersion.PDF_1_3, PdfValueOptions.Optional);
        /// <summary>
        /// Represents a Font Entry as defined in Table 127 of PDF 32000-1:2008 .
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo FontEntryInfo = new PdfDictionaryEntryInfo("Font", PdfValueTypes.Array, 137, PdfVersion.PDF_1_3, PdfValueOptions.Optional);
        /// <summary>
        /// Represents a BG Entry as defined in Table 127 of PDF 32000-1:2008 .
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo BGEntryInfo = new PdfDictionaryEntryInfo("BG", PdfValueTypes.Dictionary | PdfValueTypes.Stream, 137, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
        /// <summary>
        /// Represents a BG2 Entry as defined in Table 127 of PDF 32000-1:2008 .
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo BG2EntryInfo = new PdfDictionaryEntryInfo("BG2", PdfValueTypes.Name | PdfValueTypes.Dictionary | PdfValueTypes.Stream, 137, PdfVersion.PDF_1_3, PdfValueOptions.Optional);
        /// <summary>
        /// Represents a UCR Entry as defined in Table 127 of PDF 32000-1:2008 .
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo UCREntryInfo = new PdfDictionaryEntryInfo("UCR", PdfValueTypes.Dictionary | PdfValueTypes.Stream, 137, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
        /// <summary>
        /// Represents a UCR2 Entry as defined in Table 127 of PDF 32000-1:2008 .
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo UCR2EntryInfo = new PdfDictionaryEntryInfo("UCR2", PdfValueTypes.Name | PdfValueTypes.Dictionary | PdfValueTypes.Stream, 137, PdfVersion.PDF_1_3, PdfValueOptions.Optional);
        /// <summary>
        /// Represents a TR Entry as defined in Table 127 of PDF 32000-1:2008 .
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo TREntryInfo = new PdfDictionaryEntryInfo("TR", PdfValueTypes.Name | PdfValueTypes.Array | PdfValueTypes.Dictionary | PdfValueTypes.Stream, 137, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
        /// <summary>
        /// Represents a TR2 Entry as defined in Table 127 of PDF 32000-1:2008 .
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo TR2EntryInfo = new PdfDictionaryEntryInfo("TR2", PdfValueTypes.Name | PdfValueTypes.Array | PdfValueTypes.Dictionary | PdfValueTypes.Stream, 137, PdfVersion.PDF_1_3, PdfValueOptions.Optional);
        /// <summary>
        /// Represents a HT Entry as defined in Table 127 of PDF 32000-1:2008 .
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo HTEntryInfo = new PdfDictionaryEntryInfo("HT", PdfValueTypes.Name | PdfValueTypes.Dictionary | PdfValueTypes.Stream, 137, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
        /// <summary>
        /// Represents a FL Entry as defined in Table 127 of PDF 32000-1:2008 .
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo FLEntryInfo = new PdfDictionaryEntryInfo("FL", PdfValueTypes.Number, 137, PdfVersion.PDF_1_3, PdfValueOptions.Optional);
        /// <summary>
        /// Represents a SM Entry as defined in Table 127 of PDF 32000-1:2008 .
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo SMEntryInfo = new PdfDictionaryEntryInfo("SM", PdfValueTypes.Number, 137, PdfVersion.PDF_1_3, PdfValueOptions.Optional);
        /// <summary>
        /// Represents a SA Entry as defined in Table 127 of PDF 32000-1:2008 .
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo SAEntryInfo = new PdfDictionaryEntryInfo("SA", PdfValueTypes.Boolean, 138, PdfVersion.PDF_1_0, PdfValueOptions.Optional);
        /// <summary>
        /// Represents a BM Entry as defined in Table 127 of PDF 32000-1:2008 .
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo BMEntryInfo = new PdfDictionaryEntryInfo("BM", PdfValueTypes.Name | PdfValueTypes.Array, 138, PdfVersion.PDF_1_4, PdfValueOptions.Optional);
        /// <summary>
        /// Represents a SMask Entry as defined in Table 127 of PDF 32000-1:2008 .
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo SMaskEntryInfo = new PdfDictionaryEntryInfo("SMask", PdfValueTypes.Name | PdfValueTypes.Dictionary, 138, PdfVersion.PDF_1_4, PdfValueOptions.Optional);
        /// <summary>
        /// Represents a CA Entry as defined in Table 127 of PDF 32000-1:2008 .
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo CAEntryInfo = new PdfDictionaryEntryInfo("CA", PdfValueTypes.Number, 138, PdfVersion.PDF_1_4, PdfValueOptions.Optional);
        /// <summary>
        /// Represents a ca Entry as defined in Table 127 of PDF 32000-1:2008 .
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo caEntryInfo = new PdfDictionaryEntryInfo("ca", PdfValueTypes.Number, 138, PdfVersion.PDF_1_4, PdfValueOptions.Optional);
        /// <summary>
        /// Represents a AIS Entry as defined in Table 127 of PDF 32000-1:2008 .
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo AISEntryInfo = new PdfDictionaryEntryInfo("AIS", PdfValueTypes.Boolean, 138, PdfVersion.PDF_1_4, PdfValueOptions.Optional);
        /// <summary>
        /// Represents a TK Entry as defined in Table 127 of PDF 32000-1:2008 .
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo TKEntryInfo = new PdfDictionaryEntryInfo("TK", PdfValueTypes.Boolean, 138, PdfVersion.PDF_1_4, PdfValueOptions.Optional);
        #endregion general
        #region PDF 2.0
        /// <summary>
        /// Represents a UseBlackPTComp Entry.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo UseBlackPTCompEntryInfo = new PdfDictionaryEntryInfo("UseBlackPTComp", PdfValueTypes.Name, 0, PdfVersion.PDF_2_0, PdfValueOptions.Optional);
        /// <summary>
        /// A PDF 2.0 entry that is stored and returned as a plain name. It is one of the color
        /// entries, so it is dropped when color entries are removed.
        /// </summary>
        public PdfName UseBlackPTComp
        {
            // A cast, not a conversion: a stored value that is not a name throws here.
            get { return (PdfName)this.dictionary[UseBlackPTCompEntryInfo]; }
            set { this.dictionary[UseBlackPTCompEntryInfo] = value; }
        }
        /// <summary>
        /// Represents a HTO Entry.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly PdfDictionaryEntryInfo HTOEntryInfo = new PdfDictionaryEntryInfo("HTO", PdfValueTypes.Array, 0, PdfVersion.PDF_2_0, PdfValueOptions.Optional);
        /// <summary>
        /// A PDF 2.0 entry that is stored as a two-number array and exposed as a point. It is
        /// treated as a color entry.
        /// </summary>
        public PdfPoint? HTO
        {
            get
            {
                var array = (PdfArray)this.dictionary[HTOEntryInfo];
                if (array == null)
                    return null;
                // Expects exactly [x y] with direct numbers. Index 0 is X and index 1 is Y, the
                // same order the setter writes.
                return new PdfPoint(((PdfNumber)array[0]).Value, ((PdfNumber)array[1]).Value);
            }
            set
            {
                PdfArray array = null;
                // A null value removes the HTO entry instead of writing an empty array.
                if (value != null)
                {
                    array = PdfArray.Create(2);
                    array.Add(PdfNumber.Create(value.Value.X));
                    array.Add(PdfNumber.Create(value.Value.Y));
                }
                this.dictionary[HTOEntryInfo] = array;
            }
        }
        #endregion PDF 2.0
        /// <summary>
        /// Represents the set of known color-related entries.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        static readonly IDictionary<PdfName, PdfDictionaryEntryInfo> ColorEntryInfos = new PdfDictionaryEntryInfo[] { RIEntryInfo, BGEntryInfo, BG2EntryInfo, UCREntryInfo, UCR2EntryInfo, TREntryInfo, TR2EntryInfo, HTEntryInfo, UseBlackPTCompEntryInfo, HTOEntryInfo
        }.ToDictionary(entryInfo => entryInfo.Key);
        #endregion entries
        #region fields
        /// <summary>
        /// Represents the ExtGState dictionary.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal readonly PdfDictionary dictionary;
        #endregion fields
        internal override PdfBasicCollection Source
        {
            get { return dictionary; }
        }
        internal override PdfDictionary Dictionary
        {
            get { return dictionary; }
        }
        internal override PdfObjectType Type
        {
            // The false argument is passed to the shared helpers. The default type used is
            // ExtGState.
            get { return this.GetTypeValue(false, PdfObjectType.ExtGState); }
            set { this.SetTypeValue(value, false, PdfObjectType.ExtGState); }
        }
        /// <summary>
        /// Registers the factory that attaches a <see cref="PdfGraphicsState"/> to a dictionary.
        /// </summary>
        static PdfGraphicsState()
        {
            // Runs once, on first use of the type, so that the library can wrap any ExtGState
            // dictionary it meets in a PdfGraphicsState. The lambda parameter hides the instance
            // field of the same name; the new instance is built from the dictionary passed in by
            // the factory.
            PdfBasicCollection.RegisterAttachedObjectFactory(PdfObjectFactory.FromDictionary(dictionary => new PdfGraphicsState(dictionary)));
        }
        /// <summary>
        /// Gets a new instance of the <see cref="PdfGraphicsState"/> class.
        /// </summary>
        internal static PdfGraphicsState Create()
        {
            // Starts from an empty dictionary, so every property reads as null until it is set.
            return new PdfGraphicsState(PdfDictionary.Create());
        }
        private static PdfGraphicsState FromDictionary(PdfDictionary dictionary)
        {
            // Keeps one wrapper per dictionary: if a PdfGraphicsState is already attached, it is
            // reused, so two reads of the same resource return the same instance. This check must
            // run before the constructor, because the constructor always replaces AttachedObject.
            if (dictionary.AttachedObject != null)
                return (PdfGraphicsState)dictionary.AttachedObject;
            return new PdfGraphicsState(dictionary);
        }
        private PdfGraphicsState(PdfDictionary dictionary)
        {
            this.dictionary = dictionary;
            // Attaching the wrapper to its dictionary is what lets FromDictionary and the
            // registered factory find it again. A second constructor call on the same dictionary
            // would make that newer object the attached one.
            this.dictionary.AttachedObject = this;
        }
        /// <summary>
        /// Gets a value indicating whether the current collection has a color-related entry.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal bool HasColorEntry
        {
            // A key counts as present when the dictionary returns a non-null value for it.
            // ColorEntryInfos is keyed by PdfName and is shared with CloneWithoutColorEntries, so
            // adding an entry to that table changes both this check and the clone filter.
            // ToDictionary throws on duplicate keys, which would fail type initialization, so each
            // entry may appear in the table only once.
            get { return ColorEntryInfos.Values.Any(entryInfo => this.dictionary[entryInfo] != null); }
        }
        /// <summary>
        /// Clones the entries without color, returned a new instance of representing the clone.
        /// <remarks>This method assume the document don't care of indirect object.</remarks>
        /// </summary>
        internal PdfGraphicsState CloneWithoutColorEntries()
        {
            // The identity mapper keeps indirect references as they are, so the clone and the
            // original share every indirect object, such as the font dictionary. Only the key
            // filter changes the result: keys listed in ColorEntryInfos (RI, BG, BG2, UCR, UCR2,
            // TR, TR2, HT, UseBlackPTComp and HTO) are dropped. Every other key, known or not, is
            // copied. The new instance gets its own new dictionary, so later edits to the clone do
            // not change this state's direct entries.
            return new PdfGraphicsState(this.dictionary.Clone(indirect => indirect, key => !ColorEntryInfos.ContainsKey(key)));
        }

        /// <summary>
        /// Gets or sets the line width (§8.4.3.2, "Line Width").
        /// </summary>
        public double? LW
        {
            get
            {
                var value = (PdfNumber)this.dictionary[LWEntryInfo];
                if (value == null)
                    return null;
                return value.Value;
            }
            set
            {
                this.dictionary[LWEntryInfo] = PdfNumber.Create(value);
            }
        }
        /// <summary>
        /// Gets or sets the line-cap style.
        /// </summary>
        public PdfLineCap? LC
        {
            get
            {
                // GetValue<PdfInteger> is used instead of a direct cast, so that a stored value
                // that is not a PdfInteger is handled by GetValue rather than throwing a cast
                // exception here.
                var value = this.dictionary.GetValue<PdfInteger>(LCEntryInfo);
                if (value == null)
                    return null;
                // The cast from integer to enum does not check the range. A stored value outside
                // PdfLineCap is returned as an undefined enum value, not rejected.
                return (PdfLineCap)value.Value;
            }
            set
            {
                // A null value removes the entry. Otherwise the enum is stored as its integer
                // value; for example, a value whose numeric value is 1 is written as 1.
                this.dictionary[LCEntryInfo] = value == null ? (PdfInteger)null : PdfInteger.Create((int)value.Value);
            }
        }
        /// <summary>
        /// Gets or sets the line-join style.
        /// </summary>
        public PdfLineJoin? LJ
        {
            get
            {
                var value = this.dictionary.GetValue<PdfInteger>(LJEntryInfo);
                if (value == null)
                    return null;
                // As with LC, the integer is cast to PdfLineJoin without a range check.
                return (PdfLineJoin)value.Value;
            }
            set
            {
                // A null value removes the entry; otherwise the enum's integer value is stored.
                this.dictionary[LJEntryInfo] = value == null ? (PdfInteger)null : PdfInteger.Create((int)value.Value);
            }
        }
        /// <summary>
        /// Gets or sets the miter limit (§8.4.3.5, "Miter Limit").
        /// </summary>
        public double? ML
        {
            get
            {
                var value = (PdfNumber)this.dictionary[MLEntryInfo];
                if (value == null)
                    return null;
                return value.Value;
            }
            set
            {
                this.dictionary[MLEntryInfo] = PdfNumber.Create(value);
            }
        }
        /// <summary>
        /// Gets or sets the dash pattern (§8.4.3.6, "Line Dash Pattern").
        /// </summary>
        public PdfLineDashPattern? D
        {
            get
            {
                var array = (PdfArray)this.dictionary[DEntryInfo];
                if (array == null)
                    return null;
                // The entry has the form [dashArray phase]; both elements are resolved through
                // Direct, so either may be an indirect reference. For example, [[3 2] 1] gives a
                // dash of 3 units, a gap of 2 units and a phase of 1.
                return PdfLineDashPattern.FromArray((PdfArray)array[0].Direct, ((PdfNumber)array[1].Direct).Value);
            }
            set
            {
                PdfArray array = null;
                if (value != null)
                {
                    // value is known to be non-null here, so this yields the stored pattern, never
                    // the default.
                    PdfLineDashPattern dashPattern = value.GetValueOrDefault();
                    array = PdfArray.Create(2);
                    // The first element must be an array even when there is no dash. A null result
                    // from ToArray is therefore written as [], so a solid line becomes [[] phase].
                    array.Add(dashPattern.ToArray() ?? PdfArray.Create());
                    array.Add(PdfNumber.Create(dashPattern.Phase));
                }
                this.dictionary[DEntryInfo] = array;
            }
        }
        /// <summary>
        /// Gets or sets the color rendering intent that shall be used when painting graphics objects.
        /// </summary>
        public PdfColorRenderingIntent? RI
        {
            get
            {
                var value = (PdfName)this.dictionary[RIEntryInfo];
                if (value == null)
                    return null;
                // Each read wraps the stored name in a new PdfColorRenderingIntent value.
                return new PdfColorRenderingIntent(value);
            }
            set
            {
                // Stores the PdfName held inside PdfColorRenderingIntent, so the entry round-trips
                // through the getter's constructor. A null value removes the entry. RI is one of
                // the entries that CloneWithoutColorEntries drops.
                this.dictionary[RIEntryInfo] = value == null ? null : value.Value.Value;
            }
        }
        /// <summary>
        /// Gets or sets the overprint flag (§8.6.7, "Overprint Control").
        /// </summary>
        public bool? OP
        {
            get
            {
                var value = (PdfBoolean)this.dictionary[OPEntryInfo];
                if (value == null)
                    return null;
                return value.Value;
            }
            set
            {
                this.dictionary[OPEntryInfo] = PdfBoolean.Create(value);
            }
        }
        /// <summary>
        /// Gets or sets the flag indicating whether overprinting shall be applied to painting operations other than stroking (§8.6.7, "Overprint Control").
        /// </summary>
        public bool? op
        {
            get
            {
                var value = (PdfBoolean)this.dictionary[opEntryInfo];
                if (value == null)
                    return null;
                return value.Value;
            }
            set
            {
                this.dictionary[opEntryInfo] = PdfBoolean.Create(value);
            }
        }
        /// <summary>
        /// Gets or sets the overprint mode (§8.6.7, "Overprint Control").
        /// </summary>
        public int? OPM
        {
            get
            {
                // Read as an integer, like LC and LJ, although the entry table declares the
                // general Number type.
                var value = this.dictionary.GetValue<PdfInteger>(OPMEntryInfo);
                if (value == null)
                    return null;
                return value.Value;
            }
            set
            {
                this.dictionary[OPMEntryInfo] = PdfInteger.Create(value);
            }
        }
        /// <summary>
        /// Gets the font in its <see cref="PdfBasicFont" /> object and size (§9.3, "Text State Parameters and Operators"), returning a value indicating if this entry was present.
        /// </summary>
        public bool GetFont(out PdfBasicFont font, out double size)
        {
            // Returns false, with null and NaN, only when the Font entry is absent. A present but
            // malformed entry throws instead.
            var textState = (PdfArray)this.dictionary[FontEntryInfo];
            if (textState != null)
            {
                // The first element must be an indirect reference to a font dictionary; a direct
                // dictionary at index 0 fails the cast. The size is resolved through Direct, so it
                // may be given either directly or indirectly.
                font = PdfBasicFont.FromDictionaryInternal((PdfDictionary)((PdfIndirectObject)textState[0]).Value);
                size = ((PdfNumber)textState[1].Direct).Value;
                return true;
            }
            font = null;
            // NaN, not 0, marks the size as absent, so a caller that ignores the return value
            // cannot mistake it for a real zero size.
            size = Double.NaN;
            return false;
        }
        /// <summary>
        /// Sets the font and its size (§9.3, "Text State Parameters and Operators").
        /// </summary>
        public void SetFont(PdfBasicFont font, double size)
        {
            PdfArray textState = null;
            // A null font removes the Font entry, and the size is then ignored.
            if (font != null)
            {
                textState = PdfArray.Create(2);
                // The font is always written as an indirect reference, as in [fontRef size]. An
                // existing indirect object is reused so the font is not duplicated; otherwise a
                // new one wraps the dictionary. For example, SetFont(f, 12) stores [f's reference,
                // 12].
                textState.Add(font.Dictionary.Indirect ?? PdfIndirectObject.Create(font.Dictionary));
                textState.Add(PdfNumber.Create(size));
            }
            this.dictionary[FontEntryInfo] = textState;
        }

        #region BG
        /// <summary>
        /// Gets or sets the black-generation function (§10.3.3, "Conversion from DeviceRGB to DeviceCMYK").
        /// The object type is either <see cref="PdfDictionary"/> or <see cref="PdfStream"/>.
        /// </summary>
        public PdfBasicContainer BG
        {
            get
            {
                // The getter casts to PdfBasicContainer, so a stored value of any other type
                // throws here instead of returning null.
                return (PdfBasicContainer)this.dictionary[BGEntryInfo];
            }
            set
            {
                // A null value removes the entry. Any other container passes through
                // AsSettable(false) before it is stored, not assigned as is; BG and UCR use the
                // false overload, while the name-capable entries use the parameterless one.
                this.dictionary[BGEntryInfo] = value == null ? null : value.AsSettable(false);
            }
        }
        /// <summary>
        /// Gets or sets the black-generation function (§10.3.3, "Conversion from DeviceRGB to DeviceCMYK").
        /// The object type is a <see cref="PdfName"/> (<see cref="PdfName.Default"/>), <see cref="PdfDictionary"/> or <see cref="PdfStream"/>.
        /// </summary>
        public PdfBasicObject BG2
        {
            get
            {
                return this.dictionary[BG2EntryInfo];
            }
            set
            {
                // BG2 can also be a name, so the value is typed PdfBasicObject and uses the
                // parameterless AsSettable. A null value removes the entry.
                this.dictionary[BG2EntryInfo] = value == null ? null : value.AsSettable();
            }
        }
        #endregion BG
        #region UCR
        /// <summary>
        /// Gets or sets the undercolor-removal function (§10.3.3, "Conversion from DeviceRGB to DeviceCMYK").
        /// The object type is either <see cref="PdfDictionary"/> or <see cref="PdfStream"/>.
        /// </summary>
        public PdfBasicContainer UCR
        {
            get
            {
                return (PdfBasicContainer)this.dictionary[UCREntryInfo];
            }
            set
            {
                // Same rule as BG: null removes the entry, and other values go through
                // AsSettable(false).
                this.dictionary[UCREntryInfo] = value == null ? null : value.AsSettable(false);
            }
        }
        /// <summary>
        /// Gets or sets the undercolor-removal function (§10.3.3, "Conversion from DeviceRGB to DeviceCMYK").
        /// The object type is a <see cref="PdfName"/> (<see cref="PdfName.Default"/>), <see cref="PdfDictionary"/> or <see cref="PdfStream"/>.
        /// </summary>
        public PdfBasicObject UCR2
        {
            get
            {
                return this.dictionary[UCR2EntryInfo];
            }
            set
            {
                // Same rule as BG2: null removes the entry, and other values go through
                // AsSettable().
                this.dictionary[UCR2EntryInfo] = value == null ? null : value.AsSettable();
            }
        }
        #endregion UCR
        #region TR
        /// <summary>
        /// Gets or sets the transfer function.
        /// The object type is one of the following: a <see cref="PdfName"/> (<see cref="PdfTransferFunctionsMode.Identity" />), a <see cref="PdfArray" /> of 4 functions, a <see cref="PdfDictionary" /> or a <see cref="PdfStream" />.
        /// </summary>
        public PdfBasicObject TR
        {
            get
            {
                return this.dictionary[TREntryInfo];
            }
            set
            {
                // The value is stored as given after AsSettable; this setter does not check which
                // of the documented forms it is, such as a name or an array of four functions.
                this.dictionary[TREntryInfo] = value == null ? null : value.AsSettable();
            }
        }
        /// <summary>
        /// Gets or sets the transfer function.
        /// The object type is one of the following: a <see cref="PdfName"/> (<see cref="PdfTransferFunctionsMode.Identity" />), a <see cref="PdfArray" /> of 4 functions, a <see cref="PdfDictionary" /> or a <see cref="PdfStream" />.
        /// </summary>
        public PdfBasicObject TR2
        {
            get
            {
                return this.dictionary[TR2EntryInfo];
            }
            set
            {
                // Same storage rule as TR. Both TR and TR2 are dropped by
                // CloneWithoutColorEntries.
                this.dictionary[TR2EntryInfo] = value == null ? null : value.AsSettable();
            }
        }
        #endregion TR
        #region HT
        /// <summary>
        /// Gets or sets the halftone dictionary or stream (§10.5, "Halftones").
        /// The object type is either a <see cref="PdfName" /> (<see cref="PdfHalftone.Default" />), a <see cref="PdfDictionary" /> or a <see cref="PdfStream" />.
        /// </summary>
        public PdfBasicObject HT
        {
            get
            {
                return this.dictionary[HTEntryInfo];
            }
            set
            {
                // Null removes the entry. HT is a color entry, so it counts toward HasColorEntry.
                this.dictionary[HTEntryInfo] = value == null ? null : value.AsSettable();
            }
        }
        #endregion HT
        #region FL
        /// <summary>
        /// Gets or sets the flatness tolerance (§10.6.5, "Flatness tolerance").
        /// </summary>
        public double? FL
        {
            get
            {
                var value = (PdfNumber)this.dictionary[FLEntryInfo];
                if (value == null)
                    return null;
                return value.Value;
            }
            set
            {
                this.dictionary[FLEntryInfo] = PdfNumber.Create(value);
            }
        }
        #endregion FL
        #region SM
        public double? SM
        {
            get
            {
                var value = (PdfNumber)this.dictionary[SMEntryInfo];
                if (value == null)
                    return null;
                return value.Value;
            }
            set
            {
                this.dictionary[SMEntryInfo] = PdfNumber.Create(value);
            }
        }
        #endregion SM
        #region SA
        /// <summary>
        /// Gets or sets the automatic stroke-adjustment flag (§10.6.6, "Automatic Stroke Adjustment").
        /// </summary>
        public bool? SA
        {
            get
            {
                var value = (PdfBoolean)this.dictionary[SAEntryInfo];
                if (value == null)
                    return null;
                return value.Value;
            }
            set
            {
                this.dictionary[SAEntryInfo] = PdfBoolean.Create(value);
            }
        }
        #endregion SA
        #region BM
        /// <summary>
        /// Gets or sets the blend mode (§11.3.5, "Blend mode selection") or an array of inner blend modes.
        /// It can be either a <see cref="PdfName"/> or a <see cref="PdfArray"/>.
        /// </summary>
        public PdfBasicObject BM
        {
            get
            {
                return this.dictionary[BMEntryInfo];
            }
            set
            {
                // Either a single name or an array of names is accepted as is; the setter does not
                // check the form.
                this.dictionary[BMEntryInfo] = value == null ? null : value.AsSettable();
            }
        }
        #endregion BM
        #region SMask
        /// <summary>
        /// Gets or sets a value that represents either opacity or the current soft mask (§11.3.6.2, "Graphics State Soft Masks").
        /// It can be either a <see cref="PdfName"/> (<see cref="PdfName.None"/>) or a <see cref="PdfDictionary"/>.
        /// </summary>
        public PdfBasicObject SMask
        {
            get
            {
                return this.dictionary[SMaskEntryInfo];
            }
            set
            {
                // Null removes the SMask entry. This is different from storing the name None,
                // which is a real value of the entry.
                this.dictionary[SMaskEntryInfo] = value == null ? null : value.AsSettable();
            }
        }
        #endregion SMask
        #region CA
        /// <summary>
        /// Gets or sets the constant alpha source for stroking operations (§11.3.6.3, "Constant Shape and Opacity").
        /// </summary>
        public double? CA
        {
            get
            {
                var value = (PdfNumber)this.dictionary[CAEntryInfo];
                if (value == null)
                    return null;
                return value.Value;
            }
            set
            {
                this.dictionary[CAEntryInfo] = PdfNumber.Create(value);
            }
        }
        #endregion
        #region ca
        /// <summary>
        /// Gets or sets the constant alpha source for non-stroking operations (§11.3.6.3, "Constant Shape and Opacity").
        /// </summary>
        public double? ca
        {
            get
            {
                var value = (PdfNumber)this.dictionary[caEntryInfo];
                if (value == null)
                    return null;
                return value.Value;
            }
            set
            {
                this.dictionary[caEntryInfo] = PdfNumber.Create(value);
            }
        }
        #endregion
        #region AIS
        /// <summary>
        /// Gets or sets the alpha source flag ("alpha is shape") (§11.3.7, "Alpha Source and Alpha is Shape").
        /// </summary>
        public bool? AIS
        {
            get
            {
                var value = (PdfBoolean)this.dictionary[AISEntryInfo];
                if (value == null)
                    return null;
                return value.Value;
            }
            set
            {
                this.dictionary[AISEntryInfo] = PdfBoolean.Create(value);
            }
        }
        #endregion AIS
        #region TK
        /// <summary>
        /// Gets or sets the text knockout flag.
        /// </summary>
        public bool? TK
        {
            get
            {
                var value = (PdfBoolean)this.dictionary[TKEntryInfo];
                if (value == null)
                    return null;
                return value.Value;
            }
            set
            {
                this.dictionary[TKEntryInfo] = PdfBoolean.Create(value);
            }
        }
        #endregion TK
        /// <inheritdoc />
        private protected sealed override PdfContentResource CloneIfNeededCore(PdfDocument document)
        {
            // The virtual override only forwards to the typed method, so callers that hold a
            // PdfGraphicsState do not need a cast.
            return this.CloneIfNeeded(document);
        }
        /// <summary>
        /// Clones the current <see cref="PdfGraphicsState"/> collection if not same the collection is already contained in the specified document, returned the current object if the object is already contained in the specified document.
        /// </summary>
        internal PdfGraphicsState CloneIfNeeded(PdfDocument document)
        {
            PdfBasicContainer clone;
            // Returns true only when the dictionary belongs to another document and a clone was
            // made. It returns false when the dictionary is already in the target document, or
            // after it has been set into it, and this instance is then returned unchanged.
            if (VerifyOrSetOrClone(this.dictionary, document, true, out clone))
            {
                // Goes through FromDictionary so that a clone which already has a wrapper attached
                // reuses it instead of getting a second one.
                return FromDictionary((PdfDictionary)clone);
            }
            else
            {
                return this;
            }
        }
    }
}
