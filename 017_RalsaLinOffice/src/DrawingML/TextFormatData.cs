/*
 * Holds the character formatting of a text run as a set of optional values, where null means the
 * value is not set. Each setter passes its backing field through SetField from the Freezable base.
 * The four fill and line members are also handed to the base's freeze and clone helpers. Underline
 * fill and stroke each pair with a follow-text flag, and setting either side of a pair clears the
 * other. Equals and GetHashCode cover every formatting field, and static delegates built from
 * property names give get and set access to a subset of the properties.
 */
using System;
using System.Diagnostics;
using RalsaLin.Office.Caching;

namespace RalsaLin.Office.DrawingML
{
    [System.Reflection.Obfuscation]
    class TextFormatData : Freezable, IEquatable<TextFormatData>
    {
        #region fields

        /// <summary>
        /// Tag has no role in formatting. Equals and GetHashCode ignore it, so two instances that
        /// differ only in Tag compare equal.
        /// </summary>
        public Object Tag { get; set; }
        
        /// <summary>
        /// Four separate font slots, each null until set. Font reads and writes only the Latin
        /// slot.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        Nullable<TextFontData> latinFont;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        Nullable<TextFontData> eastAsianFont;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        Nullable<TextFontData> complexScriptFont;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        Nullable<TextFontData> symbolFont;

        /// <summary>
        /// Tri-state flags. Null means unspecified, which Equals treats as different from an
        /// explicit false.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        Nullable<bool> bold;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        Nullable<bool> italic;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        Nullable<bool> normalizeHeights;

        /// <summary>
        /// Like the other formatting flags, these take part in Equals and GetHashCode, so changing
        /// one changes equality.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        Nullable<bool> dirty;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        Nullable<bool> spellingError;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        Nullable<bool> kumimoji;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        Nullable<bool> noProofing;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        Nullable<bool> smartTagClean;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        Nullable<bool> rightToLeft;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        Nullable<bool> underlineFillFollowText;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        Nullable<bool> underlineStrokeFollowText;

        /// <summary>
        /// Integer measures that are compared exactly in Equals.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        Nullable<long> size;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        Nullable<long> spacing;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        Nullable<long> kerning;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        Nullable<TextFormatUnderlineStyle> underline;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        Nullable<TextFormatStrikethroughType> strikethrough;

        /// <summary>
        /// The only floating-point field. Equals compares it approximately, not exactly.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        Nullable<double> baseline;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        Nullable<TextFormatCapsType> capitalization;

        /// <summary>
        /// Plain strings. Null means unset, and Equals compares their contents.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        String alternativeLanguage;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        String language;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        Nullable<uint> smartTagId;

        /// <summary>
        /// A reference-typed value that Equals and GetHashCode handle null-safely. It is not passed
        /// to the freeze or clone helpers.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        ColorData highlight;

        /// <summary>
        /// Mutable reference members. They are the only fields frozen and cloned with the instance,
        /// and Equals compares them structurally.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        FillFormatData fill;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        FillFormatData underlineFill;

        /// <summary>
        /// underlineStroke pairs with underlineStrokeFollowText. At most one of the two is left set
        /// by the property setters.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        LineFormatData outline;
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        LineFormatData underlineStroke;

        #endregion

        #region properties

        /// <summary>
        /// Every setter in this class goes through SetField with a ref to its backing field. Code
        /// that writes a field directly skips whatever SetField does.
        /// </summary>
        public Nullable<TextFontData> LatinFont
        {
            get { return this.latinFont; }
            set { this.SetField(ref this.latinFont, value); }
        }

        public Nullable<TextFontData> EastAsianFont
        {
            get { return this.eastAsianFont; }
            set { this.SetField(ref this.eastAsianFont, value); }
        }

        public Nullable<TextFontData> ComplexScriptFont
        {
            get { return this.complexScriptFont; }
            set { this.SetField(ref this.complexScriptFont, value); }
        }

        public Nullable<TextFontData> SymbolFont
        {
            get { return this.symbolFont; }
            set { this.SetField(ref this.symbolFont, value); }
        }

        #region proxy properties

        /// <summary>
        /// A string view of the Latin font that exposes only its typeface.
        /// </summary>
        public String Font
        {
            get
            {
                // When no Latin font is set, the getter returns null and does not read Value.
                var latinFont = this.LatinFont;
                if(latinFont == null) return null;

                return latinFont.Value.Typeface;
            }
            // The whole LatinFont value is replaced by one built from the typeface string alone,
            // so any other data held in the previous TextFontData is not carried over.
            set { this.LatinFont = new TextFontData(value); }
        }

        #endregion

        public Nullable<bool> Bold
        {
            get { return this.bold; }
            set { this.SetField(ref this.bold, value); }
        }

        public Nullable<bool> Italic
        {
            get { return this.italic; }
            set { this.SetField(ref this.italic, value); }
        }

        public Nullable<long> Size
        {
            get { return this.size; }
            set { this.SetField(ref this.size, value); }
        }

        public Nullable<TextFormatUnderlineStyle> Underline
        {
            get { return this.underline; }
            set { this.SetField(ref this.underline, value); }
        }

        public Nullable<TextFormatStrikethroughType> Strikethrough
        {
            get { return this.strikethrough; }
            set { this.SetField(ref this.strikethrough, value); }
        }

        /// <summary>
        /// Equals uses an approximate comparison for this value, so two baselines that differ by a
        /// tiny amount can still make two formats equal.
        /// </summary>
        public Nullable<double> Baseline
        {
            get { return this.baseline; }
            set { this.SetField(ref this.baseline, value); }
        }

        public Nullable<TextFormatCapsType> Capitalization
        {
            get { return this.capitalization; }
            set { this.SetField(ref this.capitalization, value); }
        }

        public Nullable<bool> NormalizeHeights
        {
            get { return this.normalizeHeights; }
            set { this.SetField(ref this.normalizeHeights, value); }
        }

        public Nullable<long> Spacing
        {
            get { return this.spacing; }
            set { this.SetField(ref this.spacing, value); }
        }

        public Nullable<long> Kerning
        {
            get { return this.kerning; }
            set { this.SetField(ref this.kerning, value); }
        }

        /// <summary>
        /// Compared by string contents in Equals. For hashing, null is treated as 0.
        /// </summary>
        public string AlternativeLanguage
        {
            get { return this.alternativeLanguage; }
            set { this.SetField(ref this.alternativeLanguage, value); }
        }

        public Nullable<bool> Dirty
        {
            get { return dirty; }
            set { this.SetField(ref this.dirty, value); }
        }

        public Nullable<bool> SpellingError
        {
            get { return spellingError; }
            set { this.SetField(ref this.spellingError, value); }
        }

        public Nullable<bool> Kumimoji
        {
            get { return this.kumimoji; }
            set { this.SetField(ref this.kumimoji, value); }
        }

        public string Language
        {
            get { return this.language; }
            set { this.SetField(ref this.language, value); }
        }

        public Nullable<bool> NoProofing
        {
            get { return this.noProofing; }
            set { this.SetField(ref this.noProofing, value); }
        }

        public Nullable<bool> SmartTagClean
        {
            get { return this.smartTagClean; }
            set { this.SetField(ref this.smartTagClean, value); }
        }

        public Nullable<uint> SmartTagId
        {
            get { return this.smartTagId; }
            set { this.SetField(ref this.smartTagId, value); }
        }

        public ColorData Highlight
        {
            get { return this.highlight; }
            set { this.SetField(ref this.highlight, value); }
        }

        public Nullable<bool> RightToLeft
        {
            get { return this.rightToLeft; }
            set { this.SetField(ref this.rightToLeft, value); }
        }

        public FillFormatData Fill
        {
            get { return this.fill; }
            set { this.SetField(ref this.fill, value); }
        }

        /// <summary>
        /// Setting an explicit underline fill cancels following the text fill.
        /// </summary>
        public FillFormatData UnderlineFill
        {
            get { return this.underlineFill; }
            set 
            {
                this.SetField(ref this.underlineFill, value);
                // The flag is cleared by writing the field directly, not through SetField.
                this.underlineFillFollowText = null;
            }
        }

        /// <summary>
        /// Resolves the underline fill that is in effect. fillResolver is called only when the
        /// underline is set to follow the text.
        /// </summary>
        public FillFormatData GetUnderlineFill(Func<FillFormatData> fillResolver)
        {
            // Only an explicit true uses the resolver. Null and false both fall through to the
            // stored fill.
            if(this.UnderlineFillFollowText == true)
            {
                return fillResolver();
            }
            // When follow-text is on, this stored fill is normally null, because setting the flag
            // clears it.
            return underlineFill;
        }

        public LineFormatData Outline
        {
            get { return this.outline; }
            set { this.SetField(ref this.outline, value); }
        }

        /// <summary>
        /// Mirrors UnderlineFill: an explicit stroke cancels following the text outline.
        /// </summary>
        public LineFormatData UnderlineStroke
        {
            get { return this.underlineStroke; }
            set 
            {
                this.SetField(ref this.underlineStroke, value);
                // The flag is cleared directly, without SetField.
                this.underlineStrokeFollowText = null;
            }
        }

        /// <summary>
        /// Setting this flag to any value, including false or null, discards the explicit underline
        /// fill.
        /// </summary>
        public Nullable<bool> UnderlineFillFollowText
        {
            get { return this.underlineFillFollowText; }
            set
            {
                this.SetField(ref this.underlineFillFollowText, value);
                // The fill is cleared by writing the field directly. UnderlineFill then returns
                // null until it is set again.
                this.underlineFill = null;
            }
        }

        /// <summary>
        /// Like UnderlineFillFollowText, any assignment discards the explicit underline stroke.
        /// </summary>
        public Nullable<bool> UnderlineStrokeFollowText
        {
            get { return this.underlineStrokeFollowText; }
            set
            {
                this.SetField(ref this.underlineStrokeFollowText, value);
                this.underlineStroke = null;
            }
        }

        #endregion

        /// <summary>
        /// Only the four fill and line reference fields are passed to FreezeMutableField, together
        /// with the freeze context. The other fields are nullable values, strings or highlight.
        /// </summary>
        protected override void FreezeMutableFields(Object context)
        {
            this.FreezeMutableField(ref this.fill, context);
            this.FreezeMutableField(ref this.outline, context);
            this.FreezeMutableField(ref this.underlineFill, context);
            this.FreezeMutableField(ref this.underlineStroke, context);
        }

        /// <summary>
        /// Replaces the same four reference fields through CloneMutableField, so a clone can get
        /// its own fill and line objects.
        /// </summary>
        protected override void CloneMutableFields()
        {
            this.CloneMutableField(ref this.fill);
            this.CloneMutableField(ref this.outline);
            this.CloneMutableField(ref this.underlineFill);
            this.CloneMutableField(ref this.underlineStroke);
        }

        /// <summary>
        /// Routes through the typed overload. A non-TextFormatData argument becomes null and so
        /// compares unequal.
        /// </summary>
        public override bool Equals(object other)
        {
            return this.Equals(other as TextFormatData);
        }

        public Boolean Equals(TextFormatData other)
        {
            // The same instance is equal without checking any field. Otherwise every field must
            // match, and the first mismatch returns false.
            if(Object.ReferenceEquals(this, other) != true)
            {
                // A null argument, or one that was not a TextFormatData, is never equal.
                if(other == null) return false;

                // Nullable equality: two unset fonts are equal, and a set font never equals an
                // unset one.
                if((this.latinFont == other.latinFont) != true) return false;
                if((this.eastAsianFont == other.eastAsianFont) != true) return false;
                if((this.complexScriptFont == other.complexScriptFont) != true) return false;
                if((this.symbolFont == other.symbolFont) != true) return false;

                // Lifted comparisons on nullable flags: null equals only null, so unset and false
                // differ.
                if(this.bold != other.bold) return false;
                if(this.italic != other.italic) return false;
                if(this.size != other.size) return false;
                if(this.underline != other.underline) return false;
                if(this.strikethrough != other.strikethrough) return false;
                // The one approximate comparison. Any baseline pair that EqualsApprox rejects
                // makes the formats unequal.
                if(RuntimeHelper.EqualsApprox(this.baseline, other.baseline) != true) return false;
                if(this.capitalization != other.capitalization) return false;
                if(this.normalizeHeights != other.normalizeHeights) return false;
                if(this.spacing != other.spacing) return false;
                if(this.kerning != other.kerning) return false;
                // The string != operator compares contents, and two nulls are equal.
                if(this.alternativeLanguage != other.alternativeLanguage) return false;
                if(this.dirty != other.dirty) return false;
                if(this.spellingError != other.spellingError) return false;
                if(this.kumimoji != other.kumimoji) return false;
                if(this.language != other.language) return false;
                if(this.noProofing != other.noProofing) return false;
                if(this.smartTagClean != other.smartTagClean) return false;
                if(this.smartTagId != other.smartTagId) return false;
                if(this.rightToLeft != other.rightToLeft) return false;
                // Object.Equals handles either side being null before it calls the value's own
                // Equals.
                if(!(Object.Equals(this.highlight, other.highlight))) return false;
                if(this.underlineFillFollowText != other.underlineFillFollowText) return false;
                if(this.underlineStrokeFollowText != other.underlineStrokeFollowText) return false;

                // Fill and line objects are compared by content through StructuralEquals, not by
                // reference.
                if(!(RuntimeHelper.StructuralEquals(this.fill, other.fill))) return false;
                if(!(RuntimeHelper.StructuralEquals(this.outline, other.outline))) return false;
                if(!(RuntimeHelper.StructuralEquals(this.underlineFill, other.underlineFill))) return false;
                if(!(RuntimeHelper.StructuralEquals(this.underlineStroke, other.underlineStroke))) return false;
            }

            return true;
        }

        /// <summary>
        /// Combines a hash of every field that Equals compares, in a fixed order. Tag is left out,
        /// matching Equals.
        /// </summary>
        public override int GetHashCode()
        {
            var hashCodes = new HashCodes();
            // A nullable with no value hashes to 0, so unset fields still add an entry.
            hashCodes.Add(this.latinFont.GetHashCode());
            hashCodes.Add(this.eastAsianFont.GetHashCode());
            hashCodes.Add(this.complexScriptFont.GetHashCode());
            hashCodes.Add(this.symbolFont.GetHashCode());
            hashCodes.Add(this.bold.GetHashCode());
            hashCodes.Add(this.italic.GetHashCode());
            hashCodes.Add(this.size.GetHashCode());
            hashCodes.Add(this.underline.GetHashCode());
            hashCodes.Add(this.strikethrough.GetHashCode());
            hashCodes.Add(this.baseline.GetHashCode());
            hashCodes.Add(this.capitalization.GetHashCode());
            hashCodes.Add(this.normalizeHeights.GetHashCode());
            hashCodes.Add(this.spacing.GetHashCode());
            hashCodes.Add(this.kerning.GetHashCode());
            // Null strings and null reference fields are mapped to 0 explicitly, because calling
            // GetHashCode on them would throw.
            hashCodes.Add(this.alternativeLanguage == null ? 0 : this.alternativeLanguage.GetHashCode());
            hashCodes.Add(this.dirty.GetHashCode());
            hashCodes.Add(this.spellingError.GetHashCode());
            hashCodes.Add(this.kumimoji.GetHashCode());
            hashCodes.Add(this.language == null ? 0 : this.language.GetHashCode());
            hashCodes.Add(this.noProofing.GetHashCode());
            hashCodes.Add(this.smartTagClean.GetHashCode());
            hashCodes.Add(this.smartTagId.GetHashCode());
            hashCodes.Add(this.rightToLeft.GetHashCode());
            // Object.Equals is used for the null check on highlight, with 0 added for null.
            hashCodes.Add(Object.Equals(this.highlight, null) ? 0 : this.highlight.GetHashCode());
            hashCodes.Add(this.underlineFillFollowText.GetHashCode());
            hashCodes.Add(this.underlineStrokeFollowText.GetHashCode());
            hashCodes.Add(this.fill == null ? 0 : this.fill.GetHashCode());
            hashCodes.Add(this.outline == null ? 0 : this.outline.GetHashCode());
            hashCodes.Add(this.underlineFill == null ? 0 : this.underlineFill.GetHashCode());
            hashCodes.Add(this.underlineStroke == null ? 0 : this.underlineStroke.GetHashCode());

            // The accumulated HashCodes value is turned into the result by its explicit int
            // conversion.
            return (int)hashCodes;
        }

        /// <summary>
        /// Accessor delegates are built once, when the type is initialized, from property names
        /// given as strings. Renaming a property without updating its string here breaks that
        /// delegate.
        /// </summary>
        public static readonly Func<TextFormatData, Nullable<TextFontData>> LatinFontGet = ReflectionHelper.CreatePropertyGetDelegate<TextFormatData, Nullable<TextFontData>>("LatinFont");
        public static readonly Func<TextFormatData, Nullable<TextFontData>> EastAsianFontGet = ReflectionHelper.CreatePropertyGetDelegate<TextFormatData, Nullable<TextFontData>>("EastAsianFont");
        public static readonly Func<TextFormatData, Nullable<TextFontData>> ComplexScriptFontGet = ReflectionHelper.CreatePropertyGetDelegate<TextFormatData, Nullable<TextFontData>>("ComplexScriptFont");
        public static readonly Func<TextFormatData, Nullable<TextFontData>> SymbolFontGet = ReflectionHelper.CreatePropertyGetDelegate<TextFormatData, Nullable<TextFontData>>("SymbolFont");
        public static readonly Func<TextFormatData, String> FontGet = ReflectionHelper.CreatePropertyGetDelegate<TextFormatData, String>("Font");
        public static readonly Func<TextFormatData, String> LanguageGet = ReflectionHelper.CreatePropertyGetDelegate<TextFormatData, String>("Language");

        /// <summary>
        /// The setter delegates call the property setters, so their writes also go through
        /// SetField.
        /// </summary>
        public static readonly Action<TextFormatData, String> FontSet = ReflectionHelper.CreatePropertySetDelegate<TextFormatData, String>("Font");
        public static readonly Func<TextFormatData, Nullable<Boolean>> BoldGet = ReflectionHelper.CreatePropertyGetDelegate<TextFormatData, Nullable<Boolean>>("Bold");
        public static readonly Func<TextFormatData, Nullable<Boolean>> ItalicGet = ReflectionHelper.CreatePropertyGetDelegate<TextFormatData, Nullable<Boolean>>("Italic");
        public static readonly Func<TextFormatData, Nullable<Boolean>> NormalizeHeightsGet = ReflectionHelper.CreatePropertyGetDelegate<TextFormatData, Nullable<Boolean>>("NormalizeHeights");
        public static readonly Action<TextFormatData, Nullable<Boolean>> BoldSet = ReflectionHelper.CreatePropertySetDelegate<TextFormatData, Nullable<Boolean>>("Bold");
        public static readonly Action<TextFormatData, Nullable<Boolean>> ItalicSet = ReflectionHelper.CreatePropertySetDelegate<TextFormatData, Nullable<Boolean>>("Italic");
        public static readonly Action<TextFormatData, Nullable<Boolean>> NormalizeHeightsSet = ReflectionHelper.CreatePropertySetDelegate<TextFormatData, Nullable<Boolean>>("NormalizeHeights");

        public static readonly Func<TextFormatData, Nullable<long>> SizeGet = ReflectionHelper.CreatePropertyGetDelegate<TextFormatData, Nullable<long>>("Size");
        public static readonly Func<TextFormatData, Nullable<long>> SpacingGet = ReflectionHelper.CreatePropertyGetDelegate<TextFormatData, Nullable<long>>("Spacing");
        public static readonly Func<TextFormatData, Nullable<long>> KerningGet = ReflectionHelper.CreatePropertyGetDelegate<TextFormatData, Nullable<long>>("Kerning");
        public static readonly Action<TextFormatData, Nullable<long>> SizeSet = ReflectionHelper.CreatePropertySetDelegate<TextFormatData, Nullable<long>>("Size");
        public static readonly Action<TextFormatData, Nullable<long>> SpacingSet = ReflectionHelper.CreatePropertySetDelegate<TextFormatData, Nullable<long>>("Spacing");
        public static readonly Action<TextFormatData, Nullable<long>> KerningSet = ReflectionHelper.CreatePropertySetDelegate<TextFormatData, Nullable<long>>("Kerning");

        public static readonly Func<TextFormatData, Nullable<TextFormatUnderlineStyle>> UnderlineGet = ReflectionHelper.CreatePropertyGetDelegate<TextFormatData, Nullable<TextFormatUnderlineStyle>>("Underline");
        public static readonly Action<TextFormatData, Nullable<TextFormatUnderlineStyle>> UnderlineSet = ReflectionHelper.CreatePropertySetDelegate<TextFormatData, Nullable<TextFormatUnderlineStyle>>("Underline");
        public static readonly Func<TextFormatData, Nullable<TextFormatStrikethroughType>> StrikethroughGet = ReflectionHelper.CreatePropertyGetDelegate<TextFormatData, Nullable<TextFormatStrikethroughType>>("Strikethrough");
        public static readonly Action<TextFormatData, Nullable<TextFormatStrikethroughType>> StrikethroughSet = ReflectionHelper.CreatePropertySetDelegate<TextFormatData, Nullable<TextFormatStrikethroughType>>("Strikethrough");

        public static readonly Func<TextFormatData, Nullable<double>> BaselineGet = ReflectionHelper.CreatePropertyGetDelegate<TextFormatData, Nullable<double>>("Baseline");
        public static readonly Action<TextFormatData, Nullable<double>> BaselineSet = ReflectionHelper.CreatePropertySetDelegate<TextFormatData, Nullable<double>>("Baseline");
        public static readonly Func<TextFormatData, Nullable<TextFormatCapsType>> CapitalizationGet = ReflectionHelper.CreatePropertyGetDelegate<TextFormatData, Nullable<TextFormatCapsType>>("Capitalization");
        public static readonly Action<TextFormatData, Nullable<TextFormatCapsType>> CapitalizationSet = ReflectionHelper.CreatePropertySetDelegate<TextFormatData, Nullable<TextFormatCapsType>>("Capitalization");
        public static readonly Func<TextFormatData, FillFormatData> FillGet = ReflectionHelper.CreatePropertyGetDelegate<TextFormatData, FillFormatData>("Fill");
        public static readonly Action<TextFormatData, FillFormatData> FillSet = ReflectionHelper.CreatePropertySetDelegate<TextFormatData, FillFormatData>("Fill");
        /// <summary>
        /// Goes through the UnderlineFill setter, so it also clears the underline follow-text flag.
        /// </summary>
        public static readonly Action<TextFormatData, FillFormatData> UnderlineFillSet = ReflectionHelper.CreatePropertySetDelegate<TextFormatData, FillFormatData>("UnderlineFill");
        public static readonly Func<TextFormatData, LineFormatData> OutlineGet = ReflectionHelper.CreatePropertyGetDelegate<TextFormatData, LineFormatData>("Outline");
        public static readonly Action<TextFormatData, LineFormatData> OutlineSet = ReflectionHelper.CreatePropertySetDelegate<TextFormatData, LineFormatData>("Outline");
        public static readonly Func<TextFormatData, ColorData> HighlightColorGet = ReflectionHelper.CreatePropertyGetDelegate<TextFormatData, ColorData>("Highlight");
        public static readonly Action<TextFormatData, ColorData> HighlightColorSet = ReflectionHelper.CreatePropertySetDelegate<TextFormatData, ColorData>("Highlight");
    }

}
