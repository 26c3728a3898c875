/*
 * Holds one style, weight and stretch member of a composite family, together with its own metrics
 * and device-font data. Vertical metrics are range-checked through two static helpers, which the
 * family class also uses. Those helpers reject NaN and clamp values to plus or minus 100 em.
 * Baseline and line spacing are not stored here and are read from the owning family, which is
 * attached by SetFontFamily and cleared again by Clone. Every setter first asks the owning family,
 * if any, whether changes are still allowed.
 */
using RalsaLin.Drawing.Text.Fonts.GlyphTypeface.TableCollections;
using RalsaLin.Drawing.Text.Fonts.OpenTypeFile;
using System.Collections.Generic;
using System.Diagnostics;
using System.Globalization;

namespace RalsaLin.Drawing.Text
{
    /// <summary>
    /// Represents a combination of style, weight, and stretch characteristics, usually a member of a font family.
    /// Implemented: <see cref="Axes" />, capsHeight, xHeight, underlineThickness, underlinePosition, strikethroughPosition, strikethroughThickness, deviceFontName.
    /// </summary>
    internal sealed class CanonicalCompositeTypeface : CanonicalTypeface
    {
        /// <summary>
        /// Upper bound, in em, of every metric checked by the helpers below. Larger values are
        /// clamped to it rather than rejected.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        internal const double GreatestMutiplierOfEm = 100;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        TypefaceAxes axes;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        double capsHeight;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        double xHeight;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        double underlinePosition;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        double underlineThickness;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        double strikethroughPosition;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        double strikethroughThickness;

        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        string deviceFontName;

        /// <summary>
        /// Created lazily by the DeviceFontCharacterMetrics getter, so it can be null until first
        /// read. Clone copies it only when it is writable.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        CharacterMetricsDictionary deviceFontCharacterMetrics;
        
        /// <summary>
        /// Gets the kerning pairs of the device font.
        /// </summary>
        internal Dictionary<int, double> DeviceFontKerningPairs { get; }

        /// <summary>
        /// Initializes a new instance of the <see cref="CanonicalCompositeTypeface" /> class for serialization.
        /// </summary>
        public CanonicalCompositeTypeface()
        { }

        /// <summary>
        /// Applies the same checks as the setters, so zero or negative heights and thicknesses
        /// throw here. For example, capsHeight 0.7 is kept, xHeight 250 becomes 100 and
        /// underlineThickness 0 throws. Positions may be negative and are only clamped.
        /// </summary>
        internal CanonicalCompositeTypeface(TypefaceAxes axes, double capsHeight, double xHeight, double underlinePosition, double underlineThickness, double strikethroughPosition, double strikethroughThickness, string deviceFontName, CharacterMetricsDictionary deviceFontCharacterMetrics, Dictionary<int, double> deviceFontKerningPairs)
        {
            this.axes = axes;
            VerifyPositiveMultiplierOfEm(ref capsHeight, "CapsHeight");
            this.capsHeight = capsHeight;
            VerifyPositiveMultiplierOfEm(ref xHeight, "XHeight");
            this.xHeight = xHeight;
            VerifyMultiplierOfEm(ref underlinePosition, "UnderlinePosition");
            this.underlinePosition = underlinePosition;
            VerifyPositiveMultiplierOfEm(ref underlineThickness, "UnderlineThickness");
            this.underlineThickness = underlineThickness;
            VerifyMultiplierOfEm(ref strikethroughPosition, "StrikethroughPosition");
            this.strikethroughPosition = strikethroughPosition;
            VerifyPositiveMultiplierOfEm(ref strikethroughThickness, "StrikethroughThickness");
            this.strikethroughThickness = strikethroughThickness;
            // The name, the character metrics and the kerning pairs are stored as given, without
            // checks or copying.
            this.deviceFontName = deviceFontName;
            this.deviceFontCharacterMetrics = deviceFontCharacterMetrics;
            this.DeviceFontKerningPairs = deviceFontKerningPairs;
        }

        public override bool IsComposite
        {
            get { return true; }
        }

        /// <summary>
        /// Null while the typeface is detached. In that state Baseline, BaselineWithHalfLineGap and
        /// LineSpacing throw NotSupportedException, and setters skip the changeability check.
        /// </summary>
        [DebuggerBrowsable(DebuggerBrowsableState.Never)]
        public CanonicalCompositeFontFamily FontFamily { get; private set; }

        protected override CanonicalFontFamily FontFamilyCore
        {
            get { return FontFamily; }
        }

        public override TypefaceAxes Axes
        {
            get { return this.axes; }
            set
            {
                VerifyChangeable();
                // Uses the owning family's FindIndex on the new axes. A match makes the change
                // throw before the field is updated, which keeps style, weight and stretch unique
                // within one family.
                if (FontFamily != null && FontFamily.Typefaces.FindIndex(value) >= 0)
                    throw new System.ArgumentException("A FontFamily cannot have more than one FamilyTypeface with the same Style, Weight, and Stretch.");
                this.axes = value;
            }
        }

        /// <summary>Called from <see cref="CanonicalFontFamily.AddFamilyTypeface" />.</summary>
        internal void SetFontFamily(CanonicalCompositeFontFamily value)
        {
            this.FontFamily = value;
        }

        /// <summary>Called from <see cref="CanonicalFontFamily.AddFamilyTypeface" />.</summary>
        internal override void SetFontFamily(CanonicalFontFamily value)
        {
            // The cast throws InvalidCastException if a non-composite family is passed, so a
            // composite typeface can only be attached to a composite family.
            this.SetFontFamily((CanonicalCompositeFontFamily)value);
        }

        internal override IEnumerable<KeyValuePair<CultureInfo, string>> AdjustedFaceNames
        {
            get
            {
                // Always a single entry, under the culture with LCID 1033, whatever languages the
                // family names use.
                return new[] { new KeyValuePair<CultureInfo, string>(CultureInfoProvider.GetCultureInfo(1033), AdjustedFaceNameForFamilyTypeface) };
            }
        }

        public override double Baseline
        {
            get { return (FontFamily ?? throw new System.NotSupportedException()).Baseline; }
        }

        internal override double BaselineWithHalfLineGap
        {
            // Returns the family baseline unchanged, the same value as Baseline, with no half line
            // gap added.
            get { return (FontFamily ?? throw new System.NotSupportedException()).Baseline; }
        }

        public override double LineSpacing
        {
            get { return (FontFamily ?? throw new System.NotSupportedException()).LineSpacing; }
        }

        public override double CapsHeight
        {
            get { return this.capsHeight; }
            set
            {
                VerifyChangeable();
                // Order matters: the changeability check runs before validation, so a frozen
                // family throws even for an invalid value.
                VerifyPositiveMultiplierOfEm(ref value, "CapsHeight");
                this.capsHeight = value;
            }
        }

        public override double XHeight
        {
            get { return this.xHeight; }
            set
            {
                VerifyChangeable();
                VerifyPositiveMultiplierOfEm(ref value, "XHeight");
                this.xHeight = value;
            }
        }

        public override double UnderlinePosition
        {
            get { return this.underlinePosition; }
            set
            {
                VerifyChangeable();
                VerifyMultiplierOfEm(ref value, "UnderlinePosition");
                this.underlinePosition = value;
            }
        }

        public override double UnderlineThickness
        {
            get { return this.underlineThickness; }
            set
            {
                VerifyChangeable();
                VerifyPositiveMultiplierOfEm(ref value, "UnderlineThickness");
                this.underlineThickness = value;
            }
        }

        public override double StrikethroughPosition
        {
            get { return this.strikethroughPosition; }
            set
            {
                VerifyChangeable();
                VerifyMultiplierOfEm(ref value, "StrikethroughPosition");
                this.strikethroughPosition = value;
            }
        }

        public override double StrikethroughThickness
        {
            get { return this.strikethroughThickness; }
            set
            {
                VerifyChangeable();
                VerifyPositiveMultiplierOfEm(ref value, "StrikethroughThickness");
                this.strikethroughThickness = value;
            }
        }

        public override string DeviceFontName
        {
            get { return this.deviceFontName; }
            set
            {
                VerifyChangeable();
                this.deviceFontName = value;
            }
        }

        public override CharacterMetricsDictionary DeviceFontCharacterMetrics
        {
            // The first read creates and stores an empty dictionary. After that the getter never
            // returns null.
            get { return this.deviceFontCharacterMetrics ?? (this.deviceFontCharacterMetrics = new CharacterMetricsDictionary()); }
        }

        protected override CanonicalTypeface CloneCore()
        {
            return Clone();
        }

        internal CanonicalCompositeTypeface Clone()
        {
            // MemberwiseClone copies every field shallowly, including the kerning-pair dictionary
            // reference, so the clone shares it. The family link is then cleared so that the clone
            // can be added to another family.
            var destination = (CanonicalCompositeTypeface)MemberwiseClone();
            destination.FontFamily = null;
            // A read-only metrics dictionary is shared rather than cloned, because neither copy
            // can change it.
            if (this.deviceFontCharacterMetrics != null && !this.deviceFontCharacterMetrics.IsReadOnly)
                destination.deviceFontCharacterMetrics = this.deviceFontCharacterMetrics.Clone();
            return destination;
        }

        void VerifyChangeable()
        {
            // Does nothing when detached. Otherwise it defers to the family, which decides whether
            // edits are still allowed.
            FontFamily?.VerifyChangeable();
        }

        internal static void VerifyPositiveMultiplierOfEm(ref double value, string propertyName)
        {
            if (double.IsNaN(value))
                throw new System.ArgumentException(Messages.PropertyValueCannotBeNaN(propertyName));
            // The clamp is tested before the sign, so +∞ becomes 100 while 0, negatives and -∞
            // throw. For example, 0.45 stays 0.45 and 180 becomes 100.
            if (value > GreatestMutiplierOfEm)
                value = GreatestMutiplierOfEm;
            else if (value <= 0)
                throw new System.ArgumentException(Messages.PropertyMustBeGreaterThanZero(propertyName));
        }

        internal static void VerifyMultiplierOfEm(ref double value, string propertyName)
        {
            if (double.IsNaN(value))
                throw new System.ArgumentException(Messages.PropertyValueCannotBeNaN(propertyName));

            // Clamps into the range -100 to 100 without rejecting any sign. For example, -250
            // becomes -100, 130 becomes 100 and -0.1 stays -0.1.
            value = (value > GreatestMutiplierOfEm) ? GreatestMutiplierOfEm : (value < -GreatestMutiplierOfEm) ? -GreatestMutiplierOfEm : value;
        }
    }
}
