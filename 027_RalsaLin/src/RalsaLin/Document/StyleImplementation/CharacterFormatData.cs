using System;
using System.Diagnostics;
using System.Diagnostics.CodeAnalysis;
using System.Globalization;
using RalsaLin.Document.Tracking;
using RalsaLin.Document.Utilities;
using RalsaLin.Document.Utilities.Flyweight;
using RalsaLin.Document.Drawing;
using Table = RalsaLin.Document.Tables.Table;
using RalsaLin.Document.Tables;

namespace RalsaLin.Document.StyleImplementation
{
    /// <summary>
    /// Holds one set of character formatting values; null means "not set here", so the value is
    /// inherited through the style chain. Instances are shared through the document's flyweight
    /// cache, which is why every setter first checks that the instance is not frozen.
    /// </summary>
    internal sealed class CharacterFormatData : FormatData<CharacterFormatData>
    {
        #region Fields

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal static readonly CharacterFormatData Empty = FlyweightUtilities.CreateEmpty<CharacterFormatData>();
        /// <summary>
        /// Packs the nullable bool properties into one int through BoolToIntCompressor, one slot
        /// per index from 0 to 11. Each index must stay unique, and Merge must cover at least the
        /// highest index in use.
        /// </summary>
        private int values; // For Bool type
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
        /// Exposed as ParagraphRevision, and compared, hashed and merged under this field name.
        /// </summary>
        private Revision insDelRevision;
        private CharacterFormatRevision formatRevision;

        #endregion

        #region Properties

        /// <summary>
        /// Gets or sets the character style applied to character format.
        /// </summary>
        public CharacterStyle Style
        {
            get
            {
                return style;
            }
            set
            {
                ExceptionIfFrozen();
                style = value;
            }
        }

        protected override Style StyleCore
        {
            get
            {
                return Style;
            }

            set
            {
                Style = (CharacterStyle)value;
            }
        }

        /// <summary>
        /// Gets or sets the size of the text, in points.
        /// </summary>
        public double? Size
        {
            get
            {
                return size;
            }
            set
            {
                ExceptionIfFrozen();
                size = value;
            }
        }

        /// <summary>
        /// Gets or sets the names of the fonts to apply.
        /// </summary>
        public FontsData? Fonts
        {
            get
            {
                return fonts;
            }
            set
            {
                ExceptionIfFrozen();
                fonts = value;
            }
        }

        /// <summary>
        /// Gets or sets the type of underline formatting to apply to a text run.
        /// </summary>
        public UnderlineType? UnderlineStyle
        {
            get
            {
                return underlineStyle;
            }
            set
            {
                ExceptionIfFrozen();
                underlineStyle = value;
            }
        }

        /// <summary>
        /// Gets or sets the font color of the run.
        /// </summary>
        public Color? FontColor
        {
            get
            {
                return fontColor;
            }
            set
            {
                ExceptionIfFrozen();
                fontColor = value;
            }
        }

        /// <summary>
        /// Gets or sets the highlighting color that has been applied to this text run.
        /// </summary>
        public Color? HighlightColor
        {
            get
            {
                return highlightColor;
            }
            set
            {
                ExceptionIfFrozen();
                highlightColor = value;
            }
        }

        /// <summary>
        /// Gets or sets the foreground color to be used to render the underline in the main text layer.
        /// </summary>
        public Color? UnderlineColor
        {
            get
            {
                return underlineColor;
            }
            set
            {
                ExceptionIfFrozen();
                underlineColor = value;
            }
        }

        /// <summary>
        /// Gets or sets the minimum font size at which manual pair kerning occurs.
        /// </summary>
        public double? Kerning
        {
            get
            {
                return kerning;
            }
            set
            {
                ExceptionIfFrozen();
                kerning = value;
            }
        }

        /// <summary>
        /// Gets or sets the amount of character spacing applied to every glyph in the run.
        /// </summary>
        public double? Spacing
        {
            get
            {
                return spacing;
            }
            set
            {
                ExceptionIfFrozen();
                spacing = value;
            }
        }

        /// <summary>
        /// Gets or sets the raising or lowering of content in a run, in points.
        /// </summary>
        public double? Position
        {
            get
            {
                return position;
            }
            set
            {
                ExceptionIfFrozen();
                position = value;
            }
        }

        /// <summary>
        /// Gets or sets the percentage scaling applied to all characters in a text run.
        /// </summary>
        public int? Scaling
        {
            get
            {
                return scaling;
            }
            set
            {
                ExceptionIfFrozen();
                scaling = value;
            }
        }

        /// <summary>
        /// Gets or sets whether a run is displayed with single horizontal line through the center of the line.
        /// </summary>
        public bool? Strikethrough
        {
            get
            {
                // The index passed to GetValue and SetValue must match the same property's setter;
                // reusing an index makes two properties share one slot.
                return GetValue(0);
            }
            set
            {
                SetValue(value, 0);
            }
        }

        /// <summary>
        /// Gets or sets whether a run is displayed with two horizontal lines through each character.
        /// </summary>
        public bool? DoubleStrikethrough
        {
            get
            {
                return GetValue(1);
            }
            set
            {
                SetValue(value, 1);
            }
        }

        /// <summary>
        /// Gets or sets whether the characters are placed at the top of the text line and the character size is smaller than normal character size.
        /// </summary>
        public bool? Superscript
        {
            get
            {
                return GetValue(2);
            }
            set
            {
                SetValue(value, 2);
            }
        }

        /// <summary>
        /// Gets or sets whether the characters are placed at the bottom of the text line and the character size is smaller than normal character size.
        /// </summary>
        public bool? Subscript
        {
            get
            {
                return GetValue(3);
            }
            set
            {
                SetValue(value, 3);
            }
        }

        /// <summary>
        /// Gets or sets whether lower-case characters in this text run are formatted so they appear as capital letters, but are displayed slightly smaller than actual capital letters.
        /// </summary>
        public bool? SmallCaps
        {
            get
            {
                return GetValue(4);
            }
            set
            {
                SetValue(value, 4);
            }
        }

        /// <summary>
        /// Gets or sets whether every character in this text run is formatted so it appears as a capital letter.
        /// </summary>
        public bool? AllCaps
        {
            get
            {
                return GetValue(5);
            }
            set
            {
                SetValue(value, 5);
            }
        }

        /// <summary>
        /// Gets or sets whether a text run is displayed or hidden.
        /// </summary>
        public bool? Hidden
        {
            get
            {
                return GetValue(6);
            }
            set
            {
                SetValue(value, 6);
            }
        }

        /// <summary>
        /// Gets or sets text as bold.
        /// </summary>
        public bool? Bold
        {
            get
            {
                return GetValue(7);
            }
            set
            {
                SetValue(value, 7);
            }
        }

        /// <summary>
        /// Gets or sets text as italic.
        /// </summary>
        public bool? Italic
        {
            get
            {
                return GetValue(8);
            }
            set
            {
                SetValue(value, 8);
            }
        }

        /// <summary>
        /// Gets or sets a value incating whether the language of the current run is a right to left language, such as Hebrew or Arabic.
        /// </summary>
        public bool? RightToLeft
        {
            get
            {
                return GetValue(9);
            }
            set
            {
                SetValue(value, 9);
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether script-specific sizing and formatting should be used when displaying the current run’s text.
        /// </summary>
        public bool? ComplexScript
        {
            get
            {
                return GetValue(10);
            }
            set
            {
                SetValue(value, 10);
            }
        }

        /// <summary>
        /// Gets or sets the border that is to be applied around a run of text.
        /// </summary>
        public SingleBorder? Border
        {
            get
            {
                return border;
            }
            set
            {
                ExceptionIfFrozen();
                border = value;
            }
        }

        /// <summary>
        /// Gets or sets the language assigned to the contents of this text run.
        /// </summary>
        public CultureInfo Language
        {
            get
            {
                return language;
            }
            set
            {
                ExceptionIfFrozen();
                language = value;
            }
        }

        /// <summary>
        /// Gets or sets the shading to be applied to the run element’s contents’ background.
        /// </summary>
        public ShadingData? Shading
        {
            get
            {
                return shading;
            }
            set
            {
                ExceptionIfFrozen();
                shading = value;
            }
        }

        /// <summary>
        /// Gets or sets the Revision of run when track changes is enabled.
        /// </summary>
        public Revision ParagraphRevision
        {
            get
            {
                return insDelRevision;
            }
            set
            {
                ExceptionIfFrozen();
                insDelRevision = value;
            }
        }

        /// <summary>
        /// Gets or sets the Revision of run when track changes is enabled. This element specifies the author and time of a formatting change to the parent run element.
        /// </summary>
        public CharacterFormatRevision FormatRevision
        {
            get
            {
                return formatRevision;
            }
            set
            {
                ExceptionIfFrozen();
                formatRevision = value;
            }
        }

        /// <summary>
        /// Gets or sets a value indicating whether a proofing error should be ignored.
        /// </summary>
        public bool? NoProof
        {
            get
            {
                return GetValue(11);
            }
            set
            {
                SetValue(value, 11);
            }
        }

        /// <summary>
        /// Gets or sets the preserved raw glow properties.
        /// </summary>
        public string Glow
        {
            // The raw string properties below do not call ExceptionIfFrozen, so they can still be
            // changed after the instance is frozen.
            get; set;
        }

        /// <summary>
        /// Gets or sets the preserved raw shadow properties.
        /// </summary>
        public string Shadow
        {
            get; set;
        }

        public string Reflection
        {
            get; set;
        }

        public string TextOutline
        {
            get; set;
        }

        public string TextFill
        {
            get; set;
        }
        
        public string Props3D
        {
            get; set;
        }

        /// <summary>
        /// Gets or sets the East Asian language.
        /// </summary>
        public string EastAsianLanguage
        {
            get; set;
        }

        /// <summary>
        /// Gets or sets the ComplexScript language.
        /// </summary>
        public string ComplexScriptLanguage
        {
            get;
            set;
        }

        /// <summary>
        /// Gets or sets the specVanish property.
        /// </summary>
        public bool? SpecVanish
        {
            get; set;
        }

        protected override FlyweightFactory<CharacterFormatData> FactoryCore
        {
            get
            {
                // Instances of this type are cached per document, so Document must be set before
                // the factory is used.
                return Document.FormatCache.CharacterFormatDataCache;
            }
        }

        #endregion

        #region Methods

        private bool? GetValue(int index)
        {
            return BoolToIntCompressor.DecompressValue(values, index);
        }

        private void SetValue(bool? value, int index)
        {
            ExceptionIfFrozen();
            values = BoolToIntCompressor.CompressValue(values, value, index);
        }

        /// <summary>
        /// Two instances are equal only if they belong to the same document. EqualsData ignores
        /// Document, so formatting from different documents can still be compared.
        /// </summary>
        public override bool Equals(CharacterFormatData item)
        {
            return EqualsData(item) && Document == item.Document;
        }

        internal bool EqualsData(CharacterFormatData item)
        {
            return PartiallyEquals(item) &&
                Style == item.Style &&
                FormatRevision == item.FormatRevision;
        }

        /// <summary>
        /// Compares styles by structure instead of by reference, so equal formatting that uses
        /// matching styles from different documents counts as equal.
        /// </summary>
        internal bool StructurallyEquals(CharacterFormatData item)
        {
            return PartiallyEquals(item) &&
                (style == item.style || (style != null && style.StructurallyEquals(item.style))) &&
                FormatRevision == item.FormatRevision;
        }

        private bool PartiallyEquals(CharacterFormatData item)
        {
            if (item == null)
                return false;

            // Uses lifted == on the nullable structs, so two nulls are equal and a null never
            // equals a set value. String properties are compared by value.
            return Size == item.Size &&
                Fonts == item.Fonts &&
                UnderlineStyle == item.UnderlineStyle &&
                FontColor == item.FontColor &&
                HighlightColor == item.HighlightColor &&
                Shading == item.Shading &&
                UnderlineColor == item.UnderlineColor &&
                Kerning == item.Kerning &&
                Spacing == item.Spacing &&
                Position == item.Position &&
                Scaling == item.Scaling &&
                values == item.values &&
                Border == item.Border &&
                Language == item.Language &&
                object.Equals(insDelRevision, item.insDelRevision) &&
                object.Equals(formatRevision, item.formatRevision) &&
                Glow == item.Glow &&
                Shadow == item.Shadow &&
                Reflection == item.Reflection &&
                TextOutline == item.TextOutline &&
                TextFill == item.TextFill &&
                Props3D == item.Props3D &&
                ComplexScriptLanguage == item.ComplexScriptLanguage &&
                EastAsianLanguage == item.EastAsianLanguage &&
                this.SpecVanish == item.SpecVanish;
        }

        /// <summary>
        /// Style and the scalar fields always feed the hash. Once Document is set, the method
        /// returns early, so language, the raw strings, revisions and SpecVanish then add nothing
        /// to it. That keeps the hash valid, because Equals also checks them.
        /// </summary>
        public override int GetHashCode()
        {
            var hashCode = (style != null ? style.GetHashCode() : 0) ^
                (size != null ? size.GetHashCode() : 0) ^
                (fonts != null ? fonts.Value.GetHashCode() : 0) ^
                (underlineStyle != null ? underlineStyle.GetHashCode() : 0) ^
                (fontColor != null ? fontColor.GetHashCode() : 0) ^
                (highlightColor != null ? highlightColor.GetHashCode() : 0) ^
                (shading != null ? shading.GetHashCode() : 0) ^
                (underlineColor != null ? underlineColor.GetHashCode() : 0) ^
                (kerning != null ? kerning.GetHashCode() : 0) ^
                (spacing != null ? spacing.GetHashCode() : 0) ^
                (position != null ? position.GetHashCode() : 0) ^
                (scaling != null ? scaling.GetHashCode() : 0) ^
                values.GetHashCode() ^
                (border != null ? border.GetHashCode() : 0);

            if (Document != null)
                return hashCode ^ Document.GetHashCode();

            // This assignment replaces the hash computed above instead of combining with it, so
            // when Document is null, only the fields below affect the hash.
            hashCode =
                (language != null ? language.GetHashCode() : 0) ^
                (Glow != null ? Glow.GetHashCode() : 0) ^
                (Shadow != null ? Shadow.GetHashCode() : 0) ^
                (Reflection != null ? Reflection.GetHashCode() : 0) ^
                (TextOutline != null ? TextOutline.GetHashCode() : 0) ^
                (TextFill != null ? TextFill.GetHashCode() : 0) ^
                (Props3D != null ? Props3D.GetHashCode() : 0) ^
                (ComplexScriptLanguage != null ? ComplexScriptLanguage.GetHashCode() : 0) ^
                (EastAsianLanguage != null ? EastAsianLanguage.GetHashCode() : 0) ^
                (insDelRevision != null ? insDelRevision.GetHashCode() : 0) ^
                (formatRevision != null ? formatRevision.GetHashCode() : 0) ^
                (this.SpecVanish != null ? this.SpecVanish.Value.GetHashCode() : 0);

            return hashCode;
        }

        /// <summary>
        /// With resolveValues set, most values are taken from the resolved source format, but
        /// Style, Document, Fonts, Shading, the bool slots and the raw strings still come from this
        /// instance. Revisions are cloned so the copy never shares them with the source.
        /// </summary>
        public CharacterFormatData Clone(bool resolveValues, CharacterFormat source)
        {
            if (!resolveValues)
                return Clone();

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
                values = this.values,
                Border = source.Border,
                Language = source.Language,
                FormatRevision = source.FormatRevision?.Clone(),
                ParagraphRevision = source.ParagraphRevision?.Clone(),

                Style = this.Style,                
                Document = this.Document,
                Fonts = this.Fonts,
                Shading = this.Shading,
                insDelRevision = this.insDelRevision?.Clone(),
                Glow = this.Glow,
                Shadow = this.Shadow,
                Reflection = this.Reflection,
                TextOutline = this.TextOutline,
                TextFill = this.TextFill,
                Props3D = this.Props3D,
                ComplexScriptLanguage = this.ComplexScriptLanguage,
                EastAsianLanguage = this.EastAsianLanguage,
                SpecVanish = this.SpecVanish
            };
        }

        /// <summary>
        /// Creates a new instance that is not frozen and shares the same values. Only the two
        /// revision objects are cloned. Because ParagraphRevision comes after insDelRevision in the
        /// initializer, the clone replaces the shared reference.
        /// </summary>
        public override CharacterFormatData Clone()
        {
            return new CharacterFormatData
            {
                Style = this.Style,
                Size = this.Size,
                Fonts = this.Fonts,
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
                insDelRevision = this.insDelRevision,
                Glow = this.Glow,
                Shadow = this.Shadow,
                Reflection = this.Reflection,
                TextOutline = this.TextOutline,
                TextFill = this.TextFill,
                Props3D = this.Props3D,
                ComplexScriptLanguage = this.ComplexScriptLanguage,
                EastAsianLanguage = this.EastAsianLanguage,
                SpecVanish = this.SpecVanish,
                FormatRevision = this.FormatRevision?.Clone(),
                ParagraphRevision = this.ParagraphRevision?.Clone(),
            };
        }

        /// <summary>
        /// Fills only the values that are still null from other, so values already set here take
        /// priority. A frozen instance is left unchanged without an error. other must not be null.
        /// </summary>
        internal void Merge(CharacterFormatData other)
        {
            if (IsFrozen)
            {
                return;
            }

            // Merges the packed bool slots so that a slot already set here wins. The count of 15
            // covers indexes 0 to 11 with room to spare.
            values = BoolToIntCompressor.Merge(values, other.values, 15);

            if (Style == null)
            {
                Style = other.Style;
            }
            if (Size == null)
            {
                Size = other.Size;
            }
            if (Fonts == null)
            {
                Fonts = other.Fonts;
            }
            if (UnderlineStyle == null)
            {
                UnderlineStyle = other.UnderlineStyle;
            }
            if (FontColor == null)
            {
                FontColor = other.FontColor;
            }
            if (HighlightColor == null)
            {
                HighlightColor = other.HighlightColor;
            }
            if (Shading == null)
            {
                Shading = other.Shading;
            }
            if (UnderlineColor == null)
            {
                UnderlineColor = other.UnderlineColor;
            }
            if (Kerning == null)
            {
                Kerning = other.Kerning;
            }
            if (Spacing == null)
            {
                Spacing = other.Spacing;
            }
            if (Position == null)
            {
                Position = other.Position;
            }
            if (Scaling == null)
            {
                Scaling = other.Scaling;
            }
            if (Border == null)
            {
                Border = other.Border;
            }
            // Document is filled from other as well, so a merged instance may take on the other's
            // document, which affects both Equals and the hash.
            if (Document == null)
            {
                Document = other.Document;
            }
            if (Language == null)
            {
                Language = other.Language;
            }
            if (insDelRevision == null)
            {
                insDelRevision = other.insDelRevision;
            }

            if (Glow == null)
            {
                Glow = other.Glow;
            }
            if (Shadow == null)
            {
                Shadow = other.Shadow;
            }
            if (Reflection == null)
            {
                Reflection = other.Reflection;
            }
            if (TextOutline == null)
            {
                TextOutline = other.TextOutline;
            }
            if (TextFill == null)
            {
                TextFill = other.TextFill;
            }
            if (Props3D == null)
            {
                Props3D = other.Props3D;
            }
            if (ComplexScriptLanguage == null)
            {
                ComplexScriptLanguage = other.ComplexScriptLanguage;
            }
            if (EastAsianLanguage == null)
            {
                EastAsianLanguage = other.EastAsianLanguage;
            }
            if (this.SpecVanish == null)
            {
                this.SpecVanish = other.SpecVanish;
            }
            if (FormatRevision == null)
            {
                FormatRevision = other.FormatRevision?.Clone();
            }
            if (ParagraphRevision == null)
            {
                ParagraphRevision = other.ParagraphRevision?.Clone();
            }

            // Fonts is merged name by name, not as a whole value. For example, if this instance
            // sets only ASCII and other sets ASCII and EastAsian, the result keeps this ASCII and
            // takes EastAsian from other. This step must follow the whole-value copy above, which
            // only works when Fonts is null.
            if (other.Fonts != null)
            {
                var fonts = Fonts;
                var otherFonts = other.Fonts.Value;
                var hint = fonts?.Hint ?? default(FontHint?);
                Fonts = new FontsData(
                    hint ?? otherFonts.Hint,
                    fonts?.ASCII ?? otherFonts.ASCII,
                    fonts?.HighANSI ?? otherFonts.HighANSI,
                    fonts?.EastAsian ?? otherFonts.EastAsian,
                    fonts?.CS ?? otherFonts.CS);
            }
        }

        /// <summary>
        /// Gives the formatting recorded in the format revision, or null when no format change is
        /// tracked.
        /// </summary>
        public override CharacterFormatData RevisionFormatData
        {
            get
            {
                return ((IFlyweightProvider<CharacterFormatData>)FormatRevision)?.Item;
            }
        }

        #endregion
    }
}
