/*
 * Holds one set of character formatting values and is shared through a per-document flyweight
 * cache, so equal formats can be stored once. Each property is nullable, and null means "not set
 * at this level", which lets Merge and the resolving visitors fall back to other sources. Twelve
 * of the tri-state flags are packed into one integer instead of separate fields. Three equality
 * checks of different strictness serve different uses. Two Clone overloads copy an instance, and
 * Merge fills its gaps from another instance.
 */
using System;
using System.Diagnostics;
using System.Globalization;

using RalsaLin.Office.Document.Tracking;
using RalsaLin.Office.Document.Utilities;
using RalsaLin.Office.Document.Utilities.Flyweight;

namespace RalsaLin.Office.Document.StyleImplementation
{
    internal sealed class CharacterFormatData: FormatData<CharacterFormatData>
    {
        /// <summary>
        /// Shared instance with nothing set, built by FlyweightUtilities; it is hidden from the
        /// debugger so inspecting a format does not expand it again and again.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly CharacterFormatData Empty = FlyweightUtilities.CreateEmpty<CharacterFormatData>();

        /// <summary>
        /// Packed storage for the twelve bool? flags (indexes 0–11) read and written through
        /// BoolToIntCompressor, so flags are compared, hashed, copied and merged as a single int.
        /// </summary>
        private int values;

        private CharacterStyle style;

        private double? size;
        private FontsData? fonts;
        private UnderlineType? underlineStyle;
        private Color? fontColor;
        private Color? highlightColor;
        private Color? underlineColor;
        private double? kerning;
        private double? spacing;
        private double? position;
        private int? scaling;
        private SingleBorder? border;
        private CultureInfo language;
        private ShadingData? shading;
        /// <summary>
        /// Exposed publicly as ParagraphRevision, and written both through that property and
        /// directly in the Clone and Merge initializers.
        /// </summary>
        private Revision insDelRevision;
        private CharacterFormatRevision formatRevision;

        /// <summary>
        /// Like most setters here, this calls ExceptionIfFrozen before it writes, so an instance
        /// that the base class marks as frozen is guarded against change.
        /// </summary>
        public CharacterStyle Style
        {
            get { return style; }
            set
            {
                ExceptionIfFrozen();
                style = value;
            }
        }

        /// <summary>
        /// Untyped view used by the base class; the setter casts, so assigning a Style that is not
        /// a CharacterStyle throws InvalidCastException.
        /// </summary>
        protected override Style StyleCore
        {
            get { return Style; }
            set { Style = (CharacterStyle)value; }
        }

        /// <summary>
        /// A null value leaves the size to another source, such as the style or Merge; a set value
        /// wins over those.
        /// </summary>
        public double? Size
        {
            get { return size; }
            set { ExceptionIfFrozen(); size = value; }
        }

        public FontsData? Fonts
        {
            get { return fonts; }
            set { ExceptionIfFrozen(); fonts = value; }
        }

        public UnderlineType? UnderlineStyle
        {
            get { return underlineStyle; }
            set { ExceptionIfFrozen(); underlineStyle = value; }
        }

        public Color? FontColor
        {
            get { return fontColor; }
            set { ExceptionIfFrozen(); fontColor = value; }
        }

        public Color? HighlightColor
        {
            get { return highlightColor; }
            set { ExceptionIfFrozen(); highlightColor = value; }
        }

        public Color? UnderlineColor
        {
            get { return underlineColor; }
            set { ExceptionIfFrozen(); underlineColor = value; }
        }

        public double? Kerning
        {
            get { return kerning; }
            set { ExceptionIfFrozen(); kerning = value; }
        }

        public double? Spacing
        {
            get { return spacing; }
            set { ExceptionIfFrozen(); spacing = value; }
        }

        public double? Position
        {
            get { return position; }
            set { ExceptionIfFrozen(); position = value; }
        }

        public int? Scaling
        {
            get { return scaling; }
            set { ExceptionIfFrozen(); scaling = value; }
        }

        /// <summary>
        /// Each flag property maps to a fixed index in values, and changing an index would
        /// reinterpret data that is already stored.
        /// </summary>
        public bool? Strikethrough
        {
            get { return GetValue(0); }
            set { SetValue(value, 0); }
        }

        public bool? DoubleStrikethrough
        {
            get { return GetValue(1); }
            set { SetValue(value, 1); }
        }

        public bool? Superscript
        {
            get { return GetValue(2); }
            set { SetValue(value, 2); }
        }

        public bool? Subscript
        {
            get { return GetValue(3); }
            set { SetValue(value, 3); }
        }

        public bool? SmallCaps
        {
            get { return GetValue(4); }
            set { SetValue(value, 4); }
        }

        public bool? AllCaps
        {
            get { return GetValue(5); }
            set { SetValue(value, 5); }
        }

        public bool? Hidden
        {
            get { return GetValue(6); }
            set { SetValue(value, 6); }
        }

        public bool? Bold
        {
            get { return GetValue(7); }
            set { SetValue(value, 7); }
        }

        public bool? Italic
        {
            get { return GetValue(8); }
            set { SetValue(value, 8); }
        }

        public bool? RightToLeft
        {
            get { return GetValue(9); }
            set { SetValue(value, 9); }
        }

        public bool? ComplexScript
        {
            get { return GetValue(10); }
            set { SetValue(value, 10); }
        }

        public SingleBorder? Border
        {
            get { return border; }
            set { ExceptionIfFrozen(); border = value; }
        }

        public CultureInfo Language
        {
            get { return language; }
            set { ExceptionIfFrozen(); language = value; }
        }

        public ShadingData? Shading
        {
            get { return shading; }
            set { ExceptionIfFrozen(); shading = value; }
        }

        public Revision ParagraphRevision
        {
            get { return insDelRevision; }
            set { ExceptionIfFrozen(); insDelRevision = value; }
        }

        public CharacterFormatRevision FormatRevision
        {
            get { return formatRevision; }
            set { ExceptionIfFrozen(); formatRevision = value; }
        }

        public bool? NoProof
        {
            get { return GetValue(11); }
            set { SetValue(value, 11); }
        }

        /// <summary>
        /// These auto-properties write directly, without the ExceptionIfFrozen call the other
        /// setters make.
        /// </summary>
        public string Glow { get; set; }

        public string Shadow { get; set; }

        public string Reflection { get; set; }

        public string TextOutline { get; set; }

        public string TextFill { get; set; }

        public string Props3D { get; set; }

        public string EastAsianLanguage { get; set; }

        public string ComplexScriptLanguage { get; set; }

        public bool? SpecVanish { get; set; }

        /// <summary>
        /// The flyweight cache is taken from the owning Document, so Document must be set before
        /// the instance goes through the factory.
        /// </summary>
        protected override FlyweightFactory<CharacterFormatData> FactoryCore
        {
            get { return Document.FormatCache.CharacterFormatDataCache; }
        }

        /// <summary>
        /// Returns null when the flag at this index was never set, true or false otherwise, as
        /// BoolToIntCompressor decodes it.
        /// </summary>
        private bool? GetValue(int index)
        {
            return BoolToIntCompressor.DecompressValue(values, index);
        }

        /// <summary>
        /// Rewrites the whole packed int, so it needs the same frozen check as the ordinary
        /// setters.
        /// </summary>
        private void SetValue(bool? value, int index)
        {
            ExceptionIfFrozen();
            values = BoolToIntCompressor.CompressValue(values, value, index);
        }

        /// <summary>
        /// The strictest check: same data, the same Style instance and the same owning Document.
        /// </summary>
        public override bool Equals(CharacterFormatData item)
        {
            return EqualsData(item) && Document == item.Document;
        }

        /// <summary>
        /// Compares the style by reference, which suits two formats within one document, where
        /// styles are shared instances.
        /// </summary>
        internal bool EqualsData(CharacterFormatData item)
        {
            return PartiallyEquals(item)
                && ReferenceEquals(style, item.style)
                && FormatRevision == item.FormatRevision;
        }

        /// <summary>
        /// The style is compared by content, so formats whose styles are equal but distinct
        /// instances still match. Two null styles match through ==. A null style against a non-null
        /// one fails, because the &amp;&amp; short-circuits.
        /// </summary>
        internal bool StructurallyEquals(CharacterFormatData item)
        {
            return PartiallyEquals(item)
                && (style == item.style || (style != null) && (style.StructurallyEquals(item.style)))
                && FormatRevision == item.FormatRevision;
        }

        /// <summary>
        /// Returns false for a null item. Nullable values use lifted ==, so null equals null and
        /// null never equals a value. Language uses CultureInfo's reference ==, and strings compare
        /// by content.
        /// </summary>
        private bool PartiallyEquals(CharacterFormatData item)
        {
            return item != null
                && Size == item.Size
                && Fonts == item.Fonts
                && UnderlineStyle == item.UnderlineStyle
                && FontColor == item.FontColor
                && HighlightColor == item.HighlightColor
                && Shading == item.Shading
                && UnderlineColor == item.UnderlineColor
                && Kerning == item.Kerning
                && Spacing == item.Spacing
                && Position == item.Position
                && Scaling == item.Scaling
                && values == item.values
                && Border == item.Border
                && Language == item.Language
                && Equals(insDelRevision, item.insDelRevision)
                && Equals(formatRevision, item.formatRevision) //this is questionable whether to compare or not since they are different instances :(
                && Glow == item.Glow && Shadow == item.Shadow && Reflection == item.Reflection
                && TextOutline == item.TextOutline && TextFill == item.TextFill && Props3D == item.Props3D
                && ComplexScriptLanguage == item.ComplexScriptLanguage && EastAsianLanguage == item.EastAsianLanguage
                && SpecVanish == item.SpecVanish;
        }

        /// <summary>
        /// XOR of member hashes, with each null member giving 0. Order does not matter, so swapping
        /// two values with equal hashes leaves the result unchanged.
        /// </summary>
        public override int GetHashCode()
        {
            return (Style?.GetHashCode() ?? 0) ^ (Size?.GetHashCode() ?? 0) ^ (Fonts?.GetHashCode() ?? 0) ^ (UnderlineStyle?.GetHashCode() ?? 0)
                ^ (FontColor?.GetHashCode() ?? 0) ^ (HighlightColor?.GetHashCode() ?? 0) ^ (Shading?.GetHashCode() ?? 0) ^ (UnderlineColor?.GetHashCode() ?? 0)
                ^ (Kerning?.GetHashCode() ?? 0) ^ (Spacing?.GetHashCode() ?? 0) ^ (Position?.GetHashCode() ?? 0) ^ (Scaling?.GetHashCode() ?? 0)
                ^ values.GetHashCode() ^ (Border?.GetHashCode() ?? 0) ^ Document?.GetHashCode() ?? 0 ^ (Language?.GetHashCode() ?? 0)
                ^ (Glow?.GetHashCode() ?? 0) ^ (Shadow?.GetHashCode() ?? 0) ^ (Reflection?.GetHashCode() ?? 0)
                ^ (TextOutline?.GetHashCode() ?? 0) ^ (TextFill?.GetHashCode() ?? 0) ^ (Props3D?.GetHashCode() ?? 0)
                ^ (ComplexScriptLanguage?.GetHashCode() ?? 0) ^ (EastAsianLanguage?.GetHashCode() ?? 0)
                ^ (insDelRevision?.GetHashCode() ?? 0) ^ (formatRevision?.GetHashCode() ?? 0) ^ (SpecVanish?.GetHashCode() ?? 0);
        }

        /// <summary>
        /// When resolveValues is false, this is plain Clone. Otherwise the values from Size to
        /// FormatRevision are read from source's getters, while style, flags, fonts, shading, the
        /// effect strings and languages come from this instance.
        /// </summary>
        public CharacterFormatData Clone(bool resolveValues, CharacterFormat source)
        {
            if (!resolveValues)
            {
                return Clone();
            }
            /* Logic:
             * Create an uninitialized CharacterData object.
             * Call all the getters on the CFormat class.
             * Set these getter values into the new object.
             * Assign it to the parent CharacterFormat.
             */
            return new CharacterFormatData
            {
                Size = source.Size,
                UnderlineStyle = source.UnderlineStyle,
                FontColor = source.FontColor,
                HighlightColor = source.HighlightColor,
                UnderlineColor = source.UnderlineColor,
                Kerning = source.Kerning,
                Spacing = source.Spacing,
                Position = source.Position,
                Scaling = source.Scaling,
                Border = source.Border,
                Language = source.Language,
                FormatRevision = source.FormatRevision?.Clone(),
                ParagraphRevision = source.ParagraphRevision?.Clone(),
                Style = Style,
                Document = Document,
                values = values,
                Fonts = Fonts,
                Shading = Shading,
                insDelRevision = insDelRevision?.Clone(),
                Glow = Glow,
                Shadow = Shadow,
                Reflection = Reflection,
                TextOutline = TextOutline,
                TextFill = TextFill,
                Props3D = Props3D,
                ComplexScriptLanguage = ComplexScriptLanguage,
                EastAsianLanguage = EastAsianLanguage,
                SpecVanish = SpecVanish
            };
        }
        
        /// <summary>
        /// Most members are copied as is, reference-type values included. FormatRevision is cloned,
        /// and so is ParagraphRevision, whose clone replaces the insDelRevision copy set earlier in
        /// the list.
        /// </summary>
        public override CharacterFormatData Clone()
        {
            return new CharacterFormatData
            {
                Style = Style,
                Size = Size,
                Fonts = Fonts,
                UnderlineStyle = UnderlineStyle,
                FontColor = FontColor,
                HighlightColor = HighlightColor,
                Shading = Shading,
                UnderlineColor = UnderlineColor,
                Kerning = Kerning,
                Spacing = Spacing,
                Position = Position,
                Scaling = Scaling,
                values = values,
                Border = Border,
                Document = Document,
                Language = Language,
                insDelRevision = insDelRevision,
                Glow = Glow,
                Shadow = Shadow,
                Reflection = Reflection,
                TextOutline = TextOutline,
                TextFill = TextFill,
                Props3D = Props3D,
                ComplexScriptLanguage = ComplexScriptLanguage,
                EastAsianLanguage = EastAsianLanguage,
                SpecVanish = SpecVanish,
                FormatRevision = FormatRevision?.Clone(),
                ParagraphRevision = ParagraphRevision?.Clone()
            };
        }

        /// <summary>
        /// Fills each unset member from other while this instance keeps its own set values. For
        /// example, if this has Size null and other has 12, the result is 12; if this has 10, it
        /// stays 10.
        /// </summary>
        internal void Merge(CharacterFormatData other)
        {
            // A frozen instance is left unchanged without an error, unlike the setters.
            if (IsFrozen) return;
            //Flags
            values = BoolToIntCompressor.Merge(values, other.values, 15);

            //Simple properties
            Style = Style ?? other.Style;
            Size = Size ?? other.Size;
            Fonts = Fonts ?? other.Fonts;
            UnderlineStyle = UnderlineStyle ?? other.UnderlineStyle;
            FontColor = FontColor ?? other.FontColor;
            HighlightColor = HighlightColor ?? other.HighlightColor;
            Shading = Shading ?? other.Shading;
            UnderlineColor = UnderlineColor ?? other.UnderlineColor;
            Kerning = Kerning ?? other.Kerning;
            Spacing = Spacing ?? other.Spacing;
            Position = Position ?? other.Position;
            Scaling = Scaling ?? other.Scaling;
            Border = Border ?? other.Border;
            // Document is merged too, so a detached instance takes the owner of other and with it
            // other's flyweight cache.
            Document = Document ?? other.Document;
            Language = Language ?? other.Language;
            insDelRevision = insDelRevision ?? other.insDelRevision;
            Glow = Glow ?? other.Glow;
            Shadow = Shadow ?? other.Shadow;
            Reflection = Reflection ?? other.Reflection;
            TextOutline = TextOutline ?? other.TextOutline;
            TextFill = TextFill ?? other.TextFill;
            Props3D = Props3D ?? other.Props3D;
            ComplexScriptLanguage = ComplexScriptLanguage ?? other.ComplexScriptLanguage;
            EastAsianLanguage = EastAsianLanguage ?? other.EastAsianLanguage;
            SpecVanish = SpecVanish ?? other.SpecVanish;
            // Revisions taken from other are cloned so the two instances don't share revision
            // objects, while insDelRevision above keeps other's reference.
            FormatRevision = FormatRevision ?? other.FormatRevision?.Clone();
            ParagraphRevision = ParagraphRevision ?? other.ParagraphRevision?.Clone();

            //Compound properties
            if (other.Fonts.HasValue)
            {
                // By now Fonts is non-null whenever other.Fonts is, so each font slot keeps this
                // instance's value and falls back to other's slot only when this one's is null.
                FontHint? hint = Fonts?.Hint ?? other.Fonts.Value.Hint;
                string ascii = Fonts?.ASCII ?? other.Fonts.Value.ASCII;
                string highANSI = Fonts?.HighANSI ?? other.Fonts.Value.HighANSI;
                string eastAsian = Fonts?.EastAsian ?? other.Fonts.Value.EastAsian;
                string cs = Fonts?.CS ?? other.Fonts.Value.CS;
                Fonts = new FontsData(hint, ascii, highANSI, eastAsian, cs);
            }
        }

        /// <summary>
        /// Flyweight data behind FormatRevision, reached through its IFlyweightProvider view; null
        /// when there is no FormatRevision.
        /// </summary>
        public override CharacterFormatData RevisionFormatData
        {
            get { return ((IFlyweightProvider<CharacterFormatData>)FormatRevision)?.Item; }
        }
    }
}
